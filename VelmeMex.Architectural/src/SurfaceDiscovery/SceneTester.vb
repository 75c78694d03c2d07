' Drives the building-model UI through scripted tool and ribbon clicks to build a fixed set of
' named scenes, then shows or exports each result. Each Scene pairs a name with a build routine,
' and AllScenes joins the coded scenes with the block scenes, which are currently an empty list.
' The debug tests switch to the building ribbon tab, build each scene and open its debug view. The
' PDF test turns each built scene into a section of one document. The building is cleared before
' every test, and before every scene in the PDF run, so scenes never pile on each other's
' elements.
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Generation
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Documents
Imports VelmeMex.Geometry
Imports VelmeMex.Tests
Imports VectorDraw.Geometry

Namespace SurfaceDiscovery

 <TestClass()>
 Public Class SceneTester

  <ClassInitialize()>
  Public Shared Sub Initialize(ByVal tc As TestContext)
   ' Runs once for the whole class, before any test and before Init.
   TestBed.Initialize(tc, True)
  End Sub

  <TestInitialize()>
  Public Sub Init()
   ' Each test starts from an empty building, so a scene's build routine can assume nothing is
   ' already drawn.
   ClearBuilding()
  End Sub

  ''' <summary>
  '''  This is a development only tester that plays the code and allows you to inspect the result using the 3DViewer, among
  '''  other tests. It is not intended for production or regression testing.
  ''' </summary>
  <TestMethod, Ignore("Develop only")>
  Public Sub DebugAllScenes()
   ClickBuildingModelRibbonTab()
   For Each scene In AllScenes()
    scene.DebugView()
   Next scene
  End Sub

  ''' <summary>
  '''  This is a development only tester that plays the code and allows you to inspect the result using the 3DViewer, among
  '''  other tests. It is not intended for production or regression testing.
  ''' </summary>
  <TestMethod, Ignore("Develop only")>
  Public Sub DebugSingleScene()
   ClickBuildingModelRibbonTab()
   Dim singleSceneName As String = "Δωμάτιο με πλάκα"
   ' StartsWith is a prefix match, and First takes the earliest match in list order. This prefix
   ' matches both slab scenes, and RoomWithSlab wins because it is added before
   ' RoomWithSlabAndCeiling. If nothing matches, First throws InvalidOperationException.
   Dim scene = AllScenes().Where(Function(s) s.Name.StartsWith(singleSceneName)).First()
   ' The view is only opened under a debugger, so a plain run just builds the scene list.
   If Debugger.IsAttached Then scene.DebugView()
  End Sub

  ''' <summary>
  '''  This is a development only tester that plays the code and allows you to inspect the result using the 3DViewer, among
  '''  other tests. It is not intended for production or regression testing.
  ''' </summary>
  <TestMethod, Ignore("Develop only")>
  Public Sub HeatLosses()
   Dim singleSceneName As String = "Τέσσερις τοίχοι με παράθυρα"
   Dim scene = AllScenes().Where(Function(s) s.Name.StartsWith(singleSceneName)).First()
  End Sub

  ''' <summary>
  '''  This is a development only tester that plays the code and inspect the result writing a PDF file, among
  '''  other tests. It is not intended for production or regression testing.
  ''' </summary>
  <TestMethod, Ignore("Develop only")>
  Public Sub ScenesPDF()
   Dim doc = New Document("Scene", Nothing, "VelmeMex", "", "", Date.MinValue, "", True)
   ClickBuildingModelRibbonTab()
   ' Select is lazy, so AddRange builds one scene at a time. Each step clears the building and the
   ' 3D document, runs the scene's build routine, and converts the current model before the next
   ' scene clears it. Converting later would capture only the last scene.
   doc.Sections.AddRange(AllScenes().Select(Function(scene)
                                              prjb.Building.ClearAllElements()
                                              pnl.Doc3d.ClearAll()
                                              scene.Build.Invoke()
                                              Return scene.ToDocSection(doc)
                                            End Function))

   Dim converter = New PDFConverter(String.Empty, PDFConverter.Modes.Create, PdfAType.None)
   Dim pdfFileName = Path.GetTempFileName.Replace(".tmp", ".pdf")

  End Sub

  Private Function AllScenes() As IEnumerable(Of Scene)
   ' Coded scenes come first. Because GetBlockScenes returns an empty list, the sequence holds
   ' exactly the eleven coded scenes.
   Return CodedScenes().Concat(GetBlockScenes())
  End Function

  ''' <summary>
  '''  Returns all scenes defined by code
  ''' </summary>
  Private Function CodedScenes() As IEnumerable(Of Scene)
   Dim scenes As New List(Of Scene)
   scenes.Add(New Scene("Τέσσερις τοίχοι", AddressOf FourWalls))
   scenes.Add(New Scene("Επιμηκυσμένο δωμάτιο", AddressOf ElongatedRoom))
   scenes.Add(New Scene("Τέσσερις τοίχοι και παράθυρο", AddressOf FourWallsOneWindow))
   scenes.Add(New Scene("Τέσσερις τοίχοι με παράθυρα", AddressOf FourWallsFourWindows))
   scenes.Add(New Scene("Δωμάτιο στον 3ο όροφο", AddressOf RoomOnThirdFloor))
   scenes.Add(New Scene("Τρεις όροφοι", AddressOf ThreeFloors))
   scenes.Add(New Scene("Δωμάτιο με πλάκα", AddressOf RoomWithSlab))
   scenes.Add(New Scene("Δωμάτιο με πλάκα και οροφή", AddressOf RoomWithSlabAndCeiling))
   scenes.Add(New Scene("Τούρτα", AddressOf BabelTower))
   scenes.Add(New Scene("Δωμάτιο που αιωρείται", AddressOf OverhangingRoom))
   scenes.Add(New Scene("Δωμάτια σε σταυρό", AddressOf CrossedRooms))
   Return scenes
  End Function

#Region "Scene Definitions"
  Private Sub FourWalls()
   ClickWallTool()
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 10, 5, True, True)
   ClickRoomTool()
   Click(2, 3)
  End Sub

  Private Sub FourWallsFourWindows()
   ClickWallTool()
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 10, 5, True, True)
   ClickWindowTool()
   ' On the 10 by 5 box these four clicks each sit 0.1 inside a different wall (x=0.1, x=9.9,
   ' y=0.1, y=4.9), one window per wall. The room click at (2,3) lands inside the box.
   Click(0.1, 2)
   Click(9.9, 2)
   Click(2, 0.1)
   Click(2, 4.9)
   ClickRoomTool()
   Click(2, 3)
  End Sub

  Private Sub FourWallsOneWindow()
   ClickWallTool()
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 5, 5, True, True)
   ClickWindowTool()
   Click(0.1, 1)
   ClickRoomTool()
   Click(2, 3)
  End Sub

  Private Sub ElongatedRoom()
   ClickWallTool()
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 20, 5, True, True)
   ClickRoomTool()
   Click(2, 3)
  End Sub

  Private Sub RoomOnThirdFloor()
   ' Each call makes the new floor active, so after two calls the walls, room and windows are
   ' drawn on the third floor.
   AddFloor(SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
   AddFloor(SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
   ClickWallTool()
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 20, 5, True, True)
   ClickRoomTool()
   Click(2, 3)
   ClickWindowTool()
   Click(0.05, 1)
   Click(0.05, 3)
  End Sub

  Private Sub ThreeFloors()
   For floorCount = 1 To 3
    ClickSlabTool(Nothing)
    ClickRibbonButton("SlabFloor")
    ClickBoxPoints(New Point(0, 0, 0, -1, -1), 5, 5, True, True)
    ClickWallTool()
    ClickBoxPoints(New Point(0, 0, 0, -1, -1), 5, 5, True, True)
    ClickRoomTool()
    Click(2, 3)
    ClickWindowTool()
    Click(0.05, 1)
    Click(0.05, 3)
    ' Floors 1 and 2 are followed by a new active floor. Floor 3 instead gets a ceiling slab, so
    ' only the top floor is capped.
    If floorCount <> 3 Then
     AddFloor(SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
    Else
     ClickSlabTool(Nothing)
     ClickRibbonButton("SlabCeiling")
     ClickBoxPoints(New Point(0, 0, 0, -1, -1), 5, 5, True, True)
    End If
   Next floorCount
  End Sub

  Private Sub RoomWithSlab()
   ClickWallTool()
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 5, 5, True, True)
   ClickRoomTool()
   Click(2, 3)
   ClickWindowTool()
   Click(0.05, 1)
   Click(0.05, 3)
   ClickSlabTool(Nothing) : ClickRibbonButton("SlabFloor")
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 5, 5, True, True)
  End Sub

  Private Sub RoomWithSlabAndCeiling()
   ClickWallTool()
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 5, 5, True, True)
   ClickRoomTool()
   Click(2, 3)
   ClickWindowTool()
   Click(0.05, 1)
   Click(0.05, 3)
   ClickSlabTool(Nothing) : ClickRibbonButton("SlabFloor")
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 5, 5, True, True)
   ClickRibbonButton("SlabCeiling")
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 5, 5, True, True)
  End Sub

  Private Sub BabelTower()
   For i = 0 To 5
    ' For i from 0 to 5 the slab sizes are 10, 9, 8, 7, 6 and 5, and only the last pass (i=5) adds
    ' a ceiling. AddFloor also runs after that sixth pass.
    AddFloorElements(10 - i, i = 5)
    AddFloor(SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
   Next i
  End Sub

  Private Sub AddFloorElements(ByVal size As Double, addCeiling As Boolean)
   ClickSlabTool(Nothing) : ClickRibbonButton("SlabFloor")
   ClickBoxPoints(Point.Zero, size, True)
   ClickWallTool()
   ' The walls are one unit smaller than the floor slab; for example, a slab of 10 gets walls of
   ' 9. The ceiling below reuses that wall size.
   ClickBoxPoints(Point.Zero, size - 1, True)
   ClickRoomTool()
   Click(Point.Zero, Keys.None)
   ClickWindowTool()
   ' Without a ceiling the routine stops here, leaving the window tool selected.
   If Not addCeiling Then Exit Sub
   ClickSlabTool(Nothing) : ClickRibbonButton("SlabCeiling")
   ClickBoxPoints(Point.Zero, size - 1, True)
  End Sub

  Private Sub CrossedRooms()
   ClickSlabTool(Nothing) : ClickRibbonButton("SlabFloor")
   ' The walls below repeat this slab outline. Two inner walls then run 0.05 inside the outer box
   ' at x=5 and y=5, splitting it into four quadrants.
   ClickBoxPoints(0, 0, 10, 10, True, True)
   ClickWallTool()
   ClickBoxPoints(0, 0, 10, 10, True, True)
   ClickWallTool()
   Click(5, 0.05)
   Click(5, 9.95)
   ' Finishing the context menu ends the open wall polyline, so the next wall starts a separate
   ' run.
   ClickFinishContextMenuItem()
   ClickWallTool()
   Click(0.05, 5)
   Click(9.95, 5)
   ClickFinishContextMenuItem()
   ClickRoomTool()
   ' One room click lands in each quadrant: (1,1), (7,7), (7,1) and (1,7).
   Click(1, 1)
   Click(7, 7)
   Click(7, 1)
   Click(1, 7)
   ClickWallTool()
   ClickBoxPoints(0, 0, 10, 10, True, True)
   AddFloor(SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
   ClickSlabTool(Nothing) : ClickRibbonButton("SlabFloor")
   ClickBoxPoints(0, 0, 10, 10, True, True)
   ClickWallTool()
   ClickBoxPoints(2, 2, 6, 6, True, True)
   ClickRoomTool()
   Click(4, 4)
   ClickSlabTool(Nothing) : ClickRibbonButton("SlabCeiling")
   ClickBoxPoints(2, 2, 6, 6, True, True)
   ' Marks the first two rooms in the building's room collection as unheated; which rooms those
   ' are depends on that collection's order. If there are fewer rooms, Take simply returns fewer.
   bld.Rooms.Take(2).ToList().ForEach(Sub(r As Elements.Room) r.IsHeated = False)
  End Sub

  Private Sub OverhangingRoom()
   ClickSlabTool(Nothing) : ClickRibbonButton("SlabFloor")
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 5, 5, True, True)
   ClickWallTool()
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 5, 5, True, True)
   ClickRoomTool()
   Click(1, 1)
   AddFloor(SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
   ClickSlabTool(Nothing) : ClickRibbonButton("SlabFloor")
   ' The upper floor's 10 by 10 slab, walls and ceiling are larger than the 5 by 5 floor below, so
   ' part of the upper floor has no room underneath.
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 10, 10, True, True)
   ClickWallTool()
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 10, 10, True, True)
   ClickRoomTool()
   Click(1, 1)
   ClickSlabTool(Nothing) : ClickRibbonButton("SlabCeiling")
   ClickBoxPoints(New Point(0, 0, 0, -1, -1), 10, 10, True, True)
  End Sub
#End Region

  Private Function GetBlockScenes() As IEnumerable(Of Scene)
   'BLOCKS ARE NOT CHECKED AS DATA FOR SCENE REGRESSION TESTER DEVELOPMENT
   Return New List(Of Scene)
  End Function

  Private Function GetSceneFiles() As IEnumerable(Of FileInfo)
   ' Looks in the SurfaceDiscovery subfolder of the test executing folder. GetFiles throws
   ' DirectoryNotFoundException if that folder is absent.
   Dim folder As New DirectoryInfo(Path.Combine(TestBed.ExecutingFolder.FullName, "SurfaceDiscovery\"))
   Dim files = folder.GetFiles("*.archblock").ToList()
   Return files
  End Function

 End Class
End Namespace
