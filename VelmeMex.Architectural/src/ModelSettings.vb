' Holds per-user settings for the building model, each kept in a DataTypes wrapper field and
' exposed through a plain-typed property that reads or writes the wrapper's Value or SystemColor.
' Instance creates one shared object on first access by calling LoadFromDisk. LoadFromDisk starts
' from a new object with the field defaults and fills it from the XML file if that file exists;
' otherwise it creates the folder and writes the defaults out through Save. Save serializes the
' whole object to the same path.
Imports System.IO

Public NotInheritable Class ModelSettings
    Implements DataTypes.ISerializable
    ''' <summary>
    ''' A new Guid is made for each object, and the guid property's setter can replace it.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid
    Private _Tooltip As New DataTypes.TBoolean(True)
    Private _VdrawGarbageCollector As New DataTypes.TBoolean(False)
    ''' <summary>
    ''' Holds the integer value of a CopyNaming member; the default is AddNumber, which is 1.
    ''' </summary>
    Private _CopyNames As New DataTypes.TInteger(CopyNaming.AddNumber)
    Private _ShowLabelWhenCreatingSymbols As New DataTypes.TBoolean(True)
    Private _FormFiles As New DataTypes.TList(Of String)
    Private _EmptyCustomRenderTypeName As New DataTypes.TBoolean(False)
    Private _Editor2dBackColor As New DataTypes.TColor(255, 255, 255, 255)
    Private _Editor2dGridColor As New DataTypes.TColor(211, 211, 211, 255)
    Private _Viewer3dBackColor As New DataTypes.TColor(255, 255, 255, 255)


#Region "Properties"
    Public Property guid() As System.Guid Implements DataTypes.ISerializable.guid
        Get
            Return _guid
        End Get
        Set
            _guid = Value
        End Set
    End Property
    Public Property Tooltip As Boolean
        Get
            Return _Tooltip.Value
        End Get
        Set(value As Boolean)
            _Tooltip.Value = value
        End Set
    End Property
    Public Property VdrawGarbageCollector As Boolean
        Get
            Return _VdrawGarbageCollector.Value
        End Get
        Set(value As Boolean)
            _VdrawGarbageCollector.Value = value
        End Set
    End Property
    Public Property EmptyCustomRenderTypeName As Boolean
        Get
            Return _EmptyCustomRenderTypeName.Value
        End Get
        Set(value As Boolean)
            _EmptyCustomRenderTypeName.Value = value
        End Set
    End Property
    Public Property CopyNames As CopyNaming
        Get
            Return _CopyNames.Value
        End Get
        Set(value As CopyNaming)
            _CopyNames.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The numbers are stored through the integer wrapper in _CopyNames, so renumbering members
    ''' would change what already saved files mean.
    ''' </summary>
    Public Enum CopyNaming As Integer
        AddCopySuffix = 0
        AddNumber = 1
    End Enum
    Public Property ShowLabelWhenCreatingSymbols As Boolean
        Get
            Return _ShowLabelWhenCreatingSymbols.Value
        End Get
        Set(value As Boolean)
            _ShowLabelWhenCreatingSymbols.Value = value
        End Set
    End Property
#End Region

#Region "Persistence"
    ''' <summary>
    ''' The same path is read by LoadFromDisk and written by Save, and its directory is what
    ''' LoadFromDisk creates when the file is missing.
    ''' </summary>
    Private Shared ReadOnly Property ModelSettingsFile As String
        Get
            Return Applications.Folders.GetAppDataRootVelmeMexFolder("building_model_settings")
        End Get
    End Property


    ''' <summary>
    ''' Singleton instance
    ''' </summary>
    Private Shared Property _instance As ModelSettings
    ''' <summary>
    ''' The first access loads from disk, and later accesses return the cached object; changes made
    ''' through it reach the file only when Save is called.
    ''' </summary>
    Public Shared ReadOnly Property Instance As ModelSettings
        Get
            If _instance Is Nothing Then
                _instance = LoadFromDisk()
            End If
            Return _instance
        End Get
    End Property
    Public Shared Function LoadFromDisk() As ModelSettings
        Dim _obj As New ModelSettings
        ' The deserializer fills the default object; any exception is discarded, so the returned
        ' object keeps the default of every field not yet set, and the file is not rewritten.
        If File.Exists(ModelSettingsFile) Then
            Try
                Dim _deserializer As New Serialization.XMLDeserializer
                _deserializer.DeserializeFromXml(ModelSettingsFile, _obj)
            Catch ex As Exception

            End Try
        Else
            ' The directory must exist before Save writes, and saving the defaults here means the
            ' next load finds a file.
            Dim _dir = Path.GetDirectoryName(ModelSettingsFile)
            If Not Directory.Exists(_dir) Then
                Directory.CreateDirectory(_dir)
            End If
            _obj.Save()
        End If


        Return _obj
    End Function

    ''' <summary>
    ''' Returns the stored list itself, so callers add or remove entries in the settings directly
    ''' even though the property is read-only.
    ''' </summary>
    Public ReadOnly Property FormFiles As IList(Of String)
        Get
            Return _FormFiles
        End Get
    End Property

    ''' <summary>
    ''' Returns what SerializeToXml reports.
    ''' </summary>
    Public Function Save() As Boolean
        Return Serialization.XMLSerializer.SerializeToXml(ModelSettingsFile, Me)
    End Function

#End Region

#Region "Editors"
    Public Property Editor2dBackColor As Drawing.Color
        Get
            Return _Editor2dBackColor.SystemColor
        End Get
        Set(value As Drawing.Color)
            _Editor2dBackColor.SystemColor = value
        End Set
    End Property
    Public Property Editor2dGridColor As Drawing.Color
        Get
            Return _Editor2dGridColor.SystemColor
        End Get
        Set(value As Drawing.Color)
            _Editor2dGridColor.SystemColor = value
        End Set
    End Property
    Public Property Viewer3dBackColor As Drawing.Color
        Get
            Return _Viewer3dBackColor.SystemColor
        End Get
        Set(value As Drawing.Color)
            _Viewer3dBackColor.SystemColor = value
        End Set
    End Property
#End Region
End Class
