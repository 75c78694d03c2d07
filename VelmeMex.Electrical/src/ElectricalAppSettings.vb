' Holds the user's electrical settings for the application: the project standard, which values the
' single-line diagram shows, and whether the alternative list-of-loads report is used. The
' settings are kept as an XML file in the application data folder. Instance loads them once and
' returns the same object after that. Load writes a default file when none exists, or else reads
' the existing one. Property setters only change the object in memory, so Save must be called to
' keep a change.
Imports VelmeMex.Applications
Imports VelmeMex.Serialization.XMLDeserializer
Imports VelmeMex.Serialization.XMLSerializer
Imports VelmeMex.DataTypes

Public Class ElectricalAppSettings
    Implements ISerializable
    Private _guid As Guid = Guid.NewGuid
    Private _ProjectStandard As New TInteger
    ''' <summary>
    ''' The cable length and power flags are built with True, unlike the other diagram flags.
    ''' </summary>
    Private _cableLengthVisibleToSinglelineDiagram As New TBoolean(True)
    Private _dUCableVisibleToSinglelineDiagram As New TBoolean
    Private _ibVisibleToSinglelineDiagram As New TBoolean
    Private _iconVisibleToSinglelineDiagram As New TBoolean
    Private _pVisibleToSinglelineDiagram As New TBoolean(True)
    Private _cosfVisibleToSinglelineDiagram As New TBoolean
    Private _duTotalVisibleToSinglelineDiagram As New TBoolean
    Private _alternativeListOfLoadsReport As New TBoolean

    ''' <summary>
    ''' Worked out again on every read from the application's data folder under the
    ''' "electricalappsettings" key, so Load and Save always use the same path.
    ''' </summary>
    Public ReadOnly Property Filename As String
        Get
            Return Application.Current.Folders.GetAppDataFolder("electricalappsettings")
        End Get
    End Property

    ''' <summary>
    ''' When the file is missing, the defaults are written so the next Load reads a file. Otherwise
    ''' the default instance is used only for its Filename and is replaced by the object read with
    ''' the "Electrical" key.
    ''' </summary>
    Public Shared Function Load() As ElectricalAppSettings
        Dim res As New ElectricalAppSettings
        If Not IO.File.Exists(res.Filename) Then
            res.Save()
        Else
            res = LoadSettingsFile(Of ElectricalAppSettings)(res.Filename, "Electrical")
        End If
        Return res
    End Function

    ''' <summary>
    ''' Any serialization exception is caught and dropped, so callers get no sign of failure. If no
    ''' file was ever written, the next Load writes the defaults again.
    ''' </summary>
    Public Sub Save()
        Try
            SerializeToXml(Filename, Me)
        Catch exc As Exception

        End Try
    End Sub

    Public Property guid() As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal Value As Guid)
            _guid = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept as an integer in a TInteger and converted to and from ElectricalStandard on each get
    ''' and set.
    ''' </summary>
    Public Property ProjectStandard() As ElectricalStandard
        Get
            Return _ProjectStandard.Value
        End Get
        Set(ByVal Value As ElectricalStandard)
            _ProjectStandard.Value = Value
        End Set
    End Property

    Public Property CableLengthVisibleToSinglelineDiagram() As Boolean
        Get
            Return _cableLengthVisibleToSinglelineDiagram.Value
        End Get
        Set(value As Boolean)
            _cableLengthVisibleToSinglelineDiagram.Value = value
        End Set
    End Property

    Public Property DUCableVisibleToSinglelineDiagram() As Boolean
        Get
            Return _dUCableVisibleToSinglelineDiagram.Value
        End Get
        Set(value As Boolean)
            _dUCableVisibleToSinglelineDiagram.Value = value
        End Set
    End Property

    Public Property IbVisibleToSinglelineDiagram() As Boolean
        Get
            Return _ibVisibleToSinglelineDiagram.Value
        End Get
        Set(value As Boolean)
            _ibVisibleToSinglelineDiagram.Value = value
        End Set
    End Property

    Public Property IconVisibleToSinglelineDiagram() As Boolean
        Get
            Return _iconVisibleToSinglelineDiagram.Value
        End Get
        Set(value As Boolean)
            _iconVisibleToSinglelineDiagram.Value = value
        End Set
    End Property

    Public Property PVisibleToSinglelineDiagram() As Boolean
        Get
            Return _pVisibleToSinglelineDiagram.Value
        End Get
        Set(value As Boolean)
            _pVisibleToSinglelineDiagram.Value = value
        End Set
    End Property

    Public Property CosfVisibleToSinglelineDiagram() As Boolean
        Get
            Return _cosfVisibleToSinglelineDiagram.Value
        End Get
        Set(value As Boolean)
            _cosfVisibleToSinglelineDiagram.Value = value
        End Set
    End Property

    Public Property DuTotalVisibleToSinglelineDiagram() As Boolean
        Get
            Return _duTotalVisibleToSinglelineDiagram.Value
        End Get
        Set(value As Boolean)
            _duTotalVisibleToSinglelineDiagram.Value = value
        End Set
    End Property

    Public Property AlternativeListOfLoadsReport As Boolean
        Get
            Return _alternativeListOfLoadsReport.Value
        End Get
        Set(value As Boolean)
            _alternativeListOfLoadsReport.Value = value
        End Set
    End Property

#Region "SingleTone"
    ''' <summary>
    ''' Filled on the first read of Instance. Later reads return this same object, so edits made
    ''' through it are visible everywhere until Save is called on it.
    ''' </summary>
    Private Shared _instance As ElectricalAppSettings
    Public Shared ReadOnly Property Instance As ElectricalAppSettings
        Get
            If (_instance Is Nothing) Then
                _instance = Load()
            End If
            Return _instance
        End Get
    End Property
#End Region

End Class
