Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Serialization

Public Class UnitSettings
    Implements ISerializable

    Public Sub New()
        _guid = System.Guid.NewGuid
        _Units = New Units
    End Sub
    Public Shared Function Load() As UnitSettings
        ' ----------------------------------------------------------------
        '  Create a new UnitSettings instance to store the settings
        Dim Settings As New UnitSettings

        ' ----------------------------------------------------------------
        ' Check that the directory exists, otherwise create it
        Dim Dir As String = IO.Path.GetDirectoryName(FilePath)
        ' Save writes straight to FilePath, so its parent folder must exist before the default
        ' file is created.
        If Not IO.Directory.Exists(Dir) Then
            IO.Directory.CreateDirectory(Dir)
        End If

        ' ----------------------------------------------------------------
        ' Check that the file exists, otherwise create it
        If Not System.IO.File.Exists(FilePath) Then
            ' Create a new default file
            Settings.Save()
        Else
            ' ----------------------------------------------------------------
            '  Load the settings from disk
            Settings = XMLDeserializer.LoadSettingsFile(Of UnitSettings)(FilePath, "Units")
        End If

        ' With no file yet, this is the fresh default instance that was just saved.
        Return Settings
    End Function
    ''' <summary>
    ''' Read-only, so the units change only through SetUnits, which saves them.
    ''' </summary>
    ReadOnly Property Units() As Units
    ''' <summary>
    ''' Every call rewrites the settings file at once.
    ''' </summary>
    Public Sub SetUnits(Units As Units)
        _Units = Units
        Save()
    End Sub

#Region "Serialization"
    Private Shared ReadOnly Property FilePath() As String
        Get
            Return Application.Current.Folders.GetAppDataFolder("unit_settings")
        End Get
    End Property
    Public Sub Save()
        VelmeMex.Serialization.XMLSerializer.SerializeToXml(Me, FilePath)
    End Sub

    Public Property guid As System.Guid Implements ISerializable.guid

#End Region

End Class
