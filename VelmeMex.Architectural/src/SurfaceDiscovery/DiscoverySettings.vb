' Holds the thresholds and tolerances used for surface discovery and keeps them as JSON in an
' application data file. LoadFromDisk falls back to constructor defaults when the file is missing
' or cannot be read, and SaveToDisk writes every public property back to the same path.
Imports System.IO
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports Newtonsoft.Json

Namespace SurfaceDiscovery

    Public Class DiscoverySettings
        Public Property MinimumAreaThreshold As Decimal = 0.01D
        Public Property TryMergeOtherElementSurfaces As Boolean = True
        Public Property WallDistanceTolerance As Decimal = 0.05D
        Public Property BeamDistanceTolerance As Decimal = 0.2D
        Public Property SurfacesToKeep As SurfaceSettingsToKeep = SurfaceSettingsToKeep.KeepNothing
        Public Property MinDistanceBetweenFloorRoof As Double = 2

        ''' <summary>
        ''' A plain New instance keeps nothing, while this preset uses SurfaceSettingsToKeep.Default
        ''' instead.
        ''' </summary>
        Public Shared ReadOnly Property [Default] As DiscoverySettings
            Get
                Return New DiscoverySettings() With {.SurfacesToKeep = SurfaceSettingsToKeep.Default}
            End Get
        End Property

        Public Shared Function LoadFromDisk() As DiscoverySettings
            If Not File.Exists(FileName) Then Return New DiscoverySettings
            Try
                Dim json = File.ReadAllText(FileName)
                Dim settings = JsonConvert.DeserializeObject(Of DiscoverySettings)(json)
                ' If the stored JSON gives SurfacesToKeep no value, it is loaded from its own file
                ' rather than left as Nothing. An empty file makes settings itself Nothing, so
                ' this line throws and the catch returns defaults.
                If settings.SurfacesToKeep Is Nothing Then settings.SurfacesToKeep = SurfaceSettingsToKeep.LoadFromDisk()
                Return settings
            Catch ex As Exception
                Return New DiscoverySettings
            End Try
        End Function

        Public Sub SaveToDisk()
            Dim json = JsonConvert.SerializeObject(Me)
            Dim folder = Path.GetDirectoryName(FileName)
            If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
            File.WriteAllText(FileName, json)
        End Sub

        Private Shared ReadOnly Property FileName As String
            Get
                Return Application.Current.Folders.GetAppDataFolder("surfaceDiscoverySettings")
            End Get
        End Property

    End Class
End Namespace
