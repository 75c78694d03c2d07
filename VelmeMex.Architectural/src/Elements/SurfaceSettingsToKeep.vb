' Records, as one Boolean flag each, which properties of a surface are to be kept, and persists
' that choice as indented JSON in the application data folder. KeepNothing and Default each build
' a fresh instance, so callers can change what they get freely. LoadFromDisk falls back to Default
' when no file exists, and SaveToDisk overwrites the file with the current flags.
Imports Newtonsoft.Json
Imports VelmeMex.Applications

Namespace Elements
    Public Class SurfaceSettingsToKeep
        '******************************************
        '* MISC INFO about the surface
        '******************************************
        Public Property Shading As Boolean
        Public Property Bi As Boolean
        Public Property InsulationCategory As Boolean
        Public Property ElementType As Boolean
        Public Property ContactType As Boolean
        Public Property WallColor As Boolean
        Public Property SurfaceArea As Boolean
        Public Property ThermalBridgeLength As Boolean


        Public Shared ReadOnly Property KeepNothing As SurfaceSettingsToKeep
            Get
                Return New SurfaceSettingsToKeep
            End Get
        End Property

        Public Shared ReadOnly Property [Default] As SurfaceSettingsToKeep
            Get
                ' Every setting is kept except Shading.
                Return New SurfaceSettingsToKeep With {
                    .Shading = False, ' Shading is normally useless for the user
                    .Bi = True,
                    .InsulationCategory = True,
                    .ElementType = True,
                    .ContactType = True,
                    .WallColor = True,
                    .SurfaceArea = True,
                    .ThermalBridgeLength = True
                }
            End Get
        End Property

        ''' <summary>
        ''' Is false if this is configured to do nothing
        ''' </summary>
        Public ReadOnly Property AnythingToKeep As Boolean
            Get
                ' False only when all eight flags are off, as with KeepNothing or a loaded file in
                ' which every flag was false.
                Return Shading OrElse Bi OrElse InsulationCategory OrElse ElementType OrElse ContactType OrElse WallColor OrElse SurfaceArea OrElse ThermalBridgeLength
            End Get
        End Property

        '****************************************************************************************************
        '* Serialize / deserialize this
        '****************************************************************************************************
        Private Shared ReadOnly Property FilePath As String
            Get
                Return Application.Current.Folders.GetAppDataFolder("surfaceSettingsToKeep")
            End Get
        End Property

        Public Shared Function LoadFromDisk() As SurfaceSettingsToKeep
            If IO.File.Exists(FilePath) Then
                Dim tempS = IO.File.ReadAllText(FilePath)
                Try
                    ' Flags absent from the JSON stay False, so renaming a property makes older
                    ' saved files lose that setting.
                    Return JsonConvert.DeserializeObject(Of SurfaceSettingsToKeep)(tempS)
                Catch ex As Exception
                    ' A file that cannot be parsed yields every flag off, not the Default set used
                    ' when the file is missing.
                    Return New SurfaceSettingsToKeep
                End Try
            Else
                Return [Default]
            End If
        End Function

        Public Sub SaveToDisk()
            Dim tempS = JsonConvert.SerializeObject(Me, Formatting.Indented)
            ' Replaces any earlier file in full, and the previous content is not kept.
            IO.File.WriteAllText(FilePath, tempS)
        End Sub
    End Class
End Namespace
