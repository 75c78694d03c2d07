' Builds debug scenes from block files. Each .archblock file in the SurfaceDiscovery folder beside
' the running assembly becomes a named Scene. The scene's action deserializes the block and pastes
' all of its building elements into the test building, using a copy followed by a paste command.
Imports VelmeMex.Architectural.SurfaceDiscovery
Imports VelmeMex.Tests
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.CrossDomain.Heating
Imports VelmeMex.Geometry
Imports VelmeMex.Serialization
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Undo
Imports System.IO
Namespace Debug
Public Class SceneTester
Inherits VelmeMex.Architectural.SurfaceDiscovery.SceneTester
#Region "Scene functions"
    Private Function GetBlockScenes() As IEnumerable(Of Scene)
        Return GetSceneFiles().Select(Function(f)
                                          ' Replace strips the extension, so "Hall.archblock" is
                                          ' listed as "Hall". The file is only read when the
                                          ' scene's action runs.
                                          Return New Scene(f.Name.Replace(".archblock", String.Empty), Sub() SetScene(f.FullName))
                                      End Function)
    End Function

    Private Function GetSceneFiles() As IEnumerable(Of FileInfo)
        ' Creating path of test directory
        Dim fiTestDirectory = New DirectoryInfo(System.IO.Path.Combine(TestBed.ExecutingFolder.FullName, "SurfaceDiscovery\"))
        ' Getting files
        Dim Result = fiTestDirectory.GetFiles("*.archblock").ToList
        Return Result
    End Function
    Private Sub SetScene(blockfile As String)
        Dim bl As Block = Nothing
        With New XMLDeserializer(Nothing, True)
            bl = .Deserialize(File.ReadAllText(blockfile), Nothing)
            ' Each floor's Building reference is set to the deserialized building before any
            ' element is copied.
            bl.Building.Floors.ToList.ForEach(Sub(f) f.Building = bl.Building)
        End With
        ' Copying from buffer
        Dim hxt = New VelmeMex.Heating.Tools.HeatingExtraTools(VelmeMex.Heating.Tests.Abbreviations.prjh)
        ' The elements are cut or copied into a list of serializable items, which the paste
        ' command below replays with a zero offset at Point.Zero.
        Dim clps As List(Of VelmeMex.DataTypes.ISerializable) = Copier.CutCopyElements(bl.Building, bl.Building.Elements.ToList, hxt, Nothing, Nothing)
        Dim cmd = Copier.GetPasteCommand(VelmeMex.Architectural.Tests.Abbreviations.bld, hxt, VelmeMex.Geometry.Point.Zero(), clps)
        ' Nothing is added to bld until pnl processes the command.
        VelmeMex.Architectural.Tests.Abbreviations.pnl.ProcessCommand(cmd)
    End Sub
#End Region
End Class
End Namespace
