' Drives the building-model panel as a user would, through tool clicks, ribbon buttons, context
' menu items and settings forms, and then checks the building's elements, the floor sketches, the
' 3-D bodies and the files written or read. The class initializer sets up one test bed that every
' test shares. Before each test the building is emptied, so element counts start from zero. Most
' wall tests start from the same four-wall box drawn by DrawBoxOfWalls.
Imports TestClassAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.TestClassAttribute
Imports TestMethodAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.TestMethodAttribute
Imports TestInitializeAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.TestInitializeAttribute
Imports ClassInitializeAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.ClassInitializeAttribute
Imports TestContext = Microsoft.VisualStudio.TestTools.UnitTesting.TestContext
Imports Assert = Microsoft.VisualStudio.TestTools.UnitTesting.Assert
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Tests

Namespace Tests
  ''' <summary>
  ''' Building-model jobs as the program runs them: walls drawn in plan and 3-D, copy and paste of
  ''' a wall, a column between two slabs, the project's construction types in the envelope tab.
  ''' </summary>
  <TestClass()> Public Class BuildingModelJobs

    ''' <summary>
    ''' Runs once, before any test in the class, so every test works on the same test bed and panel.
    ''' </summary>
    <ClassInitialize>
    Public Shared Sub Initialize(tc As TestContext)
      TestBed.Initialize(tc, True)
    End Sub

    <TestInitialize()>
    Public Sub Init()
      ' Emptying the building here keeps the counts each test expects (4 walls, a single slab or
      ' column) free of elements left over from earlier tests.
      ClearBuilding()
    End Sub

    ''' <summary>
    ''' The tests expect this box, 5 by 4 from (0, 0), to give exactly four walls.
    ''' </summary>
    Private Shared Sub DrawBoxOfWalls()
      ClickWallTool()
      ClickBoxPoints(0, 0, 5, 4)
      ClickFinishContextMenuItem()
    End Sub

    <TestMethod>
    Public Sub BoxOfWalls_IsDrawnInPlanAnd3D()
      DrawBoxOfWalls()
      Dim walls = bld.Elements.OfType(Of Wall).ToList
      Assert.AreEqual(4, walls.Count)
      Dim sketches = pnl.Editor2d.ActiveFloorSketch.Sketches
      ' Every wall must own a sketch on the active floor that has at least one figure, so a wall
      ' that exists only in the model fails the test.
      Assert.IsTrue(walls.All(Function(w) sketches.Any(Function(s) s.Element Is w AndAlso s.Figures.Count > 0)))
      ' Any polyface in the 3-D model counts here, not only wall bodies, so the check sets only a
      ' lower bound.
      Dim faces = pnl.Doc3d.Model.Entities.OfType(Of VectorDraw.Professional.vdFigures.vdPolyface).Count
      Assert.IsTrue(faces >= 4, $"{faces} wall bodies in 3-D")
    End Sub

    <TestMethod>
    Public Sub WallsOnASecondFloor_LeaveTheFirstFloorsDrawingWhole()
      DrawBoxOfWalls()
      ' The ground floor's sketch is held before AddFloor. The assertion then checks that drawing
      ' the second box left exactly the four walls of that floor in it.
      Dim ground = pnl.Editor2d.ActiveFloorSketch
      AddFloor()
      DrawBoxOfWalls()
      Assert.AreEqual(4, ground.Sketches.Where(Function(s) TypeOf s.Element Is Wall AndAlso s.Element.Floor Is ground.Floor).Count)
    End Sub

    <TestMethod>
    Public Sub CopyAndPasteOfAWall_AddsAWall()
      DrawBoxOfWalls()
      ClickTool("Arrow")
      ' The selection is replaced by the first wall alone, so Copy and Paste add one wall: 4 drawn
      ' + 1 pasted = 5.
      bld.ActiveFloor.SetSelected(New List(Of Element) From {bld.Elements.OfType(Of Wall).First}, SelectionModifier.ReplaceCurrentSelection, True)
      VelmeMex.Tests.Abbreviations.ClickRibbonButton("Copy")
      VelmeMex.Tests.Abbreviations.ClickRibbonButton("Paste")
      Dim walls = bld.Elements.OfType(Of Wall).ToList
      Assert.AreEqual(5, walls.Count)
      ' The pasted wall takes the project's own construction type, not a second copy of it.
      Assert.AreSame(walls(0).ConstructionType, walls(4).ConstructionType)
    End Sub

    <TestMethod>
    Public Sub RenamedWalls_NamingChecksAndNewNamesFollowTheHighestNumber()
      DrawBoxOfWalls()
      Dim walls = bld.Elements.OfType(Of Wall).ToList
      ' The prefix is the text part of the next wall name the labeler offers, so the names below
      ' match its own pattern.
      Dim prefix = VelmeMex.TSystem.StringExtensions.GetStringPart(New Labeler(bld).GetNewWallName)
      ' Walls numbered 2, 3 and 5, and one whose name has no number.
      walls(0).Name = prefix & "2"
      walls(1).Name = prefix & "3"
      walls(2).Name = prefix & "5"
      walls(3).Name = "Stair wall"
      ' With the numbers 2, 3 and 5 taken, the gaps are 1 and 4, reported in rising order. The
      ' name without a number plays no part.
      Assert.AreEqual($"Name numbering gap: {prefix}1|Name numbering gap: {prefix}4",
                      String.Join("|", New Labeler(bld).GetNameNumberingGaps))
      ' A new name follows the highest number, 5 + 1 = 6, and does not fill gap 1 or 4.
      Assert.AreEqual(prefix & "6", New Labeler(bld).GetNewWallName)
    End Sub

    <TestMethod>
    Public Sub ColumnBetweenTwoSlabs_SpansTheGap()
      ClickSlabTool()
      ' Each slab is outlined as the same 5 by 5 box and ended by a click back at its first
      ' corner, (0, 0).
      ClickBoxPoints(New Geometry.Box(New Geometry.Point(0, 0), New Geometry.Point(5, 5)), connect:=False)
      Click(0, 0)
      Dim upper As Slab = bld.Elements.OfType(Of Slab).Single
      ' The cellar lies 3 below, so the column placed later has a slab above it and a slab below
      ' it.
      AddFloor(name:="Cellar", elevation:=-3)
      ClickSlabTool()
      ClickBoxPoints(New Geometry.Box(New Geometry.Point(0, 0), New Geometry.Point(5, 5)), connect:=False)
      Click(0, 0)
      ' The cellar slab was added after the upper one, so Last picks it.
      Dim lower As Slab = bld.Elements.OfType(Of Slab).Last
      ClickColumnTool()
      Click(2, 2)
      Dim c As Column = bld.Elements.OfType(Of Column).Single
      ' The column placed at (2, 2) lies inside both slabs. Its span must run from the cellar
      ' slab's top to the upper slab's bottom, within 0.001.
      Util.AssertDoublesAreEqual(lower.AbsoluteTop, c.HeightSpan.Bottom, 0.001)
      Util.AssertDoublesAreEqual(upper.AbsoluteBottom, c.HeightSpan.Top, 0.001)
    End Sub

    <TestMethod>
    Public Sub ColumnFromPerimeter_FirstPointClickedTwice_AddsNoColumn()
      ClickColumnTool()
      VelmeMex.Tests.Abbreviations.ClickRibbonButton("ColumnCreateModeFromPerimeter")
      Click(2, 2)
      ' Clicking the first perimeter point a second time must leave the tool without a column.
      Click(2, 2)
      Assert.AreEqual(0, bld.Elements.OfType(Of Column).Count)
    End Sub

    ''' <summary>
    ''' A column outlined across a wall cuts it and adds a thermal bridge at each cut, each named.
    ''' </summary>
    <TestMethod>
    Public Sub ColumnFromPerimeterAcrossAWall_NamesItsThermalBridges()
      ClickWallTool()
      Click(0, 10)
      Click(10, 10)
      ClickFinishContextMenuItem()
      ClickColumnTool()
      VelmeMex.Tests.Abbreviations.ClickRibbonButton("ColumnCreateModeFromPerimeter")
      ' A 1 by 1 square with its top edge on the wall's line y = 10, closed by returning to (5,
      ' 10).
      Click({5, 10}, {6, 10}, {6, 9}, {5, 9}, {5, 10})
      Dim names = bld.Elements.OfType(Of ThermalBridge).Select(Function(tb) tb.Name).ToList
      ' Blank names are dropped and Distinct merges equal ones, so two bridges that share a name,
      ' or one bridge left unnamed, fail the count of 2.
      Assert.AreEqual(2, names.Where(Function(n) n <> "").Distinct.Count, String.Join("|", names))
    End Sub

    <TestMethod>
    Public Sub IfcExportOfTwoFloors_PutsEachRoomUnderItsOwnStorey()
      AddRoom(New Geometry.Point(0, 0), name:="Kitchen")
      AddFloor()
      AddRoom(New Geometry.Point(0, 0), name:="Bedroom")
      ' The file gets a unique temporary name and is deleted in Finally, even when an assertion
      ' fails.
      Dim file = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString & ".ifc")
      Try
        Assert.IsTrue(TestBed.Current.project.Export(file, VelmeMex.TSystem.IO.FileType.GetAllIfc.First))
        ' Each storey line is followed by the product lines of that storey.
        Dim storeys As New List(Of String)
        For Each line In IO.File.ReadAllLines(file)
          ' Each STOREY line opens a new entry, and any product line before the first storey is
          ' skipped.
          If line.StartsWith("STOREY" & vbTab) Then storeys.Add("")
          ' The name field of a Kitchen or Bedroom product line is appended to the latest storey.
          ' Rooms on two storeys give "Kitchen|Bedroom". Both rooms under one storey would give
          ' "KitchenBedroom".
          If storeys.Any AndAlso (line.StartsWith("PRODUCT" & vbTab & "Kitchen" & vbTab) OrElse line.StartsWith("PRODUCT" & vbTab & "Bedroom" & vbTab)) Then storeys(storeys.Count - 1) &= line.Split(vbTab(0))(1)
        Next
        Assert.AreEqual("Kitchen|Bedroom", String.Join("|", storeys))
      Finally
        IO.File.Delete(file)
      End Try
    End Sub

    <TestMethod>
    Public Sub SlabToolset_WithoutGlazedOpeningTypes_IsBuilt()
      ' ToList takes the glazed types first, so removing them does not change the collection while
      ' it is being enumerated.
      For Each o In bld.OpeningTypes.Where(Function(t) t.HasGlassPane).ToList
        bld.OpeningTypes.Remove(o)
      Next
      Try
        Assert.IsNotNull(New Tools.SlabToolset(bld))
      Finally
        ClearBuilding()
      End Try
    End Sub

    <TestMethod>
    Public Sub ImportOfAMissingFile_LeavesTheBuildingAsItWas()
      DrawBoxOfWalls()
      Dim missing = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString & ".heatingproj")
      ' The import must throw FileNotFoundException for the absent file, and the box drawn before
      ' it must still have four walls.
      Assert.ThrowsException(Of IO.FileNotFoundException)(Sub() Call New Tools.BuildingImporter(bld, Nothing).ImportFromFile(missing))
      Assert.AreEqual(4, bld.Elements.OfType(Of Wall).Count)
    End Sub

    <TestMethod>
    Public Sub PolylineTool_RightClickOpensItsMenuAndAddsNoPoint()
      ClickTool("Polyline")
      Click({0.0, 0.0}, {5.0, 0.0}, {5.0, 4.0})
      ' A right-click at a fourth point must add no point to the tool, which keeps the three
      ' left-clicked ones.
      pnl.Editor2dClick(2.0, 3.0, MouseButtons.Right)
      Assert.AreEqual(3, CType(pnl.ActiveTool, Tools.PolylineTool).Points.Count)
    End Sub

    <TestMethod>
    Public Sub FloorOpacity_AppliesToWallsSketchedAfterIt()
      ' The 3-D opacity dialog keys a floor's opacity by the floor's guid.
      bld.ViewSettings.SetElementGroupOpacity(bld.ActiveFloor.guid.ToString, 50)
      DrawBoxOfWalls()
      Dim bodies = pnl.Doc3d.Model.Entities.OfType(Of VectorDraw.Professional.vdFigures.vdPolyface).ToList
      ' The opacity is set before the walls exist, so each polyface drawn afterwards must carry
      ' alpha 50.
      Assert.IsTrue(bodies.Count >= 4 AndAlso bodies.All(Function(f) f.PenColor.AlphaBlending = 50))
    End Sub

    <TestMethod>
    Public Sub ImportOfADamagedFile_LeavesNoWaitCursor()
      Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "damaged-building.heatingproj")
      ' An unfinished start tag gives a file that cannot be read as a building.
      IO.File.WriteAllText(file, "<Building")
      Try
        pnl.ImportBuilding(file)
      Catch ex As Exception
      End Try
      Assert.AreNotEqual(Cursors.WaitCursor, pnl.pnlVD2DBig.Cursor)
    End Sub

    <TestMethod>
    Public Sub ImportIntoABuildingWithAFloor_KeepsTheFilesFloorsOnly()
      ' The template is read from the templates folder beside the test assembly.
      Dim file = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(BuildingModelJobs).Assembly.Location), "templates", "newproject_English.heatingproj")
      Dim fresh As New Building With {.Units = bld.Units}
      ' Importing into an empty building gives the reference count of floors to compare against.
      Call New Tools.BuildingImporter(fresh, Nothing).ImportFromFile(file)
      ' A building that has a floor of its own before the import takes the file's floors in its place.
      Dim target As New Building With {.Units = bld.Units}
      target.Floors.Add(New Floor("Old floor", 0, target))
      Call New Tools.BuildingImporter(target, Nothing).ImportFromFile(file)
      Assert.AreEqual(fresh.Floors.Count, target.Floors.Count)
      Assert.IsFalse(target.Floors.Any(Function(f) f.Name = "Old floor"))
    End Sub

    <TestMethod>
    Public Sub CompositeWallSettings_OpenOnANewBuildingWithItsPreview()
      Using frm As New UI.frmCompositeWallSettings(bld)
        frm.Show()
        Assert.IsTrue(frm.vd.ActiveDocument.Model.Entities.Count > 0)
      End Using
    End Sub

    <TestMethod>
    Public Sub CompositeWallSettings_KeepTheChosenColumnConstructionType()
      Dim s = bld.ToolSettings.CompositeWallSettings
      Using frm As New UI.frmCompositeWallSettings(bld)
        ' Any construction type other than the current left one will do, so that the change is
        ' visible.
        Dim other = bld.ConstructionTypes.First(Function(c) c IsNot s.LeftColumnConstructionType.Obj)
        frm.ComboLeftColumnConstructionType.SelectedItem = other
        ' The right column is the same as the left one unless told otherwise.
        Assert.AreSame(other, s.LeftColumnConstructionType.Obj)
        Assert.AreSame(other, s.RightColumnConstructionType.Obj)
      End Using
    End Sub

    <TestMethod>
    Public Sub CompositeWallSettings_RightColumnSameAsLeftTakesTheLeftPsiAndBridgeTick()
      Dim s = bld.ToolSettings.CompositeWallSettings
      Using frm As New UI.frmCompositeWallSettings(bld)
        ' "Same as left" is cleared first so that the left and right columns can be given
        ' different values.
        frm.CheckRightColumnSameAsLeft.Checked = False
        frm.TextLeftColumnThermalBridgeCode.Text = "C1"
        frm.TextRightColumnThermalBridgeCode.Text = "C2"
        frm.nmLeftColumnThermalBridgePsi.Value = 0.3D
        frm.nmRightColumnThermalBridgePsi.Value = 0.1D
        frm.CheckAddLeftColumnThermalBridge.Checked = True
        frm.CheckAddRightColumnThermalBridge.Checked = False
        ' Ticking "same as left" copies the whole left column into the right one.
        frm.CheckRightColumnSameAsLeft.Checked = True
        ' The values are read from the settings object, not from the form, so ticking the box must
        ' reach the stored settings.
        Assert.AreEqual(0.3, s.RightColumnThermalBridgePsi.Value, 0.0001)
        Assert.IsTrue(s.AddRightColumnThermalBridge.Value)
      End Using
    End Sub

    <TestMethod>
    Public Sub EnvelopeTab_AddsAConstructionTypeToTheProject()
      ' The count is taken before the clicks, so the check is exactly one added construction type.
      Dim count = bld.ConstructionTypes.Count
      VelmeMex.Tests.Abbreviations.ClickRibbonTab("TabBuildingEnvelope")
      VelmeMex.Tests.Abbreviations.ClickRibbonButton("AddConstructionType")
      Assert.AreEqual(count + 1, bld.ConstructionTypes.Count)
    End Sub

  End Class
End Namespace
