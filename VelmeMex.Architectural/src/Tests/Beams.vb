' Exercises the beam tool in the building model: snapping between columns and onto walls, refusing
' placements with nothing to snap to or already occupied, and side effects on walls and thermal
' bridges. Every test returns at once unless the current application's Id is 22, which MSTest
' reports as a pass. The test bed is initialized once per class and the building cleared before
' each test.
Imports TestClassAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.TestClassAttribute
Imports TestMethodAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.TestMethodAttribute
Imports ClassInitializeAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.ClassInitializeAttribute
Imports TestContext = Microsoft.VisualStudio.TestTools.UnitTesting.TestContext
Imports TestInitializeAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.TestInitializeAttribute
Imports Assert = Microsoft.VisualStudio.TestTools.UnitTesting.Assert
Imports CollectionAssert = Microsoft.VisualStudio.TestTools.UnitTesting.CollectionAssert
Imports ExpectedException = Microsoft.VisualStudio.TestTools.UnitTesting.ExpectedExceptionAttribute
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Tests
Imports VelmeMex.Geometry

Namespace Tests
  <TestClass> Public Class Beams

    <ClassInitialize>
    Public Shared Sub Initialize(tc As TestContext)
      TestBed.Initialize(tc, True)
    End Sub

    <TestInitialize>
    Public Sub Init()
      ClearBuilding()
    End Sub

    Private ReadOnly Property InHeatingDesign As Boolean
      Get
        Return VelmeMex.Applications.Application.Current.Id = 22
      End Get
    End Property

    <TestMethod>
    Public Sub BeamToolIsAvailable()
      If Not InHeatingDesign Then Exit Sub
      ' The ribbon text must name BeamTool and not in its invisible form, so the button exists and
      ' is shown.
      Dim textual = GetRibbonTextualRepresentation()
      Assert.IsTrue(textual.Contains("BeamTool"))
      Assert.IsFalse(textual.Contains("BeamTool [Invisible]"))
    End Sub

    <TestMethod>
    Public Sub BeamsShouldNotBeAddedAnywhere()
      If Not InHeatingDesign Then Exit Sub
      Dim tool = ClickBeamTool()
      ' Far from any column or wall, the preview draws no figures and the click adds no Beam.
      Dim result = TestActionDraw(-10, -10)
      Assert.IsFalse(result.Figures.Any)
      Click(-10, -10)
      Assert.IsFalse(bld.Elements.OfType(Of Beam).Any)
    End Sub

    <TestMethod>
    Public Sub BeamSnapsBetweenTwoColumnsHorizontaly()
      If Not InHeatingDesign Then Exit Sub
      Dim col1 = AddColumn(0, 0, False)
      Dim col2 = AddColumn(5, 0, False)

      ClickBeamTool()

      ' Columns 5 apart put the midpoint at 2.5; an empty tooltip and a couple holding both
      ' columns show the beam snapped between them.
      Dim result = TestActionDraw_SlightltOffset(2.5, 0)
      Assert.AreEqual(String.Empty, result.TooltipText)
      Assert.IsTrue(DirectCast(result.Point, Tools.Beams.BeamPoint).SnappedColumnsCouple.Contains(col1, col2))

    End Sub

    <TestMethod>
    Public Sub BeamSnapsBetweenTwoColumnsVerticaly()
      If Not InHeatingDesign Then Exit Sub
      Dim col1 = AddColumn(0, 0, False)
      Dim col2 = AddColumn(0, 5, False)

      ClickBeamTool()

      Dim result = TestActionDraw_SlightltOffset(0, 2.5)
      Assert.AreEqual(String.Empty, result.TooltipText)
      Assert.IsTrue(DirectCast(result.Point, Tools.Beams.BeamPoint).SnappedColumnsCouple.Contains(col1, col2))

    End Sub

    <TestMethod>
    Public Sub BeamShouldNotOverlapWithExisting()
      If Not InHeatingDesign Then Exit Sub
      ClickWallTool()
      Click(0, 0)
      Click(2, 0)
      ClickFinishContextMenuItem()

      ClickBeamTool()
      Assert.AreEqual(0, bld.Elements.OfType(Of Beam).Count)

      ' The wall runs from (0,0) to (2,0), so (1,-0.1) lies beside its middle; clicking there
      ' twice must still leave one beam.
      Click(1, -0.1)
      Assert.AreEqual(1, bld.Elements.OfType(Of Beam).Count)

      Click(1, -0.1)
      Assert.AreEqual(1, bld.Elements.OfType(Of Beam).Count)

    End Sub

    <TestMethod>
    Public Sub BeamSnapsToWall()
      If Not InHeatingDesign Then Exit Sub
      ClickWallTool()
      Click(0, 0)
      Click(2, 0)
      ClickFinishContextMenuItem()
      Dim wall = bld.Elements.OfType(Of Wall).Single
      ' Height is read before the beam goes in, because placing a beam lowers the wall by the
      ' beam's height.
      Dim wallHeight = wall.Height

      ClickBeamTool()

      'snap
      Dim result = TestActionDraw(1, -0.1)
      Assert.AreEqual(wall, DirectCast(result.Point, Tools.Beams.BeamPoint).SnappedWall.Wall)


      'draw
      Click(1, -0.1)

      Dim beam = bld.Elements.OfType(Of Beam).Single
      AssertDoublesAreEqual(bld.ToolSettings.BeamHeight, beam.Height, 0.001)

      AssertDoublesAreEqual(wallHeight - beam.Height, wall.Height, 0.001)

      Assert.IsTrue(pnl.Get2dSketchOf(beam).Figures.Any)
      Assert.IsTrue(pnl.Get3dSketchOf(beam).Figures.Any)

    End Sub

    <TestMethod>
    Public Sub BeamSnapsToNearestCoupleOnly()
      If Not InHeatingDesign Then Exit Sub
      ' Columns stand at x = 3, 6, 9, 12, 15 and beams are clicked at 4, 7, 10, 13; each beam
      ' narrower than the 3 spacing spans only its nearest pair.
      Dim columns = Enumerable.Range(1, 5).Select(Function(x) AddColumn(3 * x, 0, False)).ToList
      Dim beams = Enumerable.Range(1, 4).Select(Function(x) AddBeam(3 * x + 1, -0.1)).ToList

      Assert.IsTrue(beams.All(Function(b) b.BoundingBox.Width < 3))
    End Sub

    <TestMethod>
    Public Sub AddBeamAboveWallAutomaticAddThermalBreadge()
      If Not InHeatingDesign Then Exit Sub
      ClickWallTool()
      Click(0, 1)
      Click(5, 1)
      ClickFinishContextMenuItem()

      ClickBeamTool()
      ' The wall runs along y = 1, so a beam at (2, 0.9) lies on it and exactly one ThermalBridge
      ' must follow.
      Click(2, 0.9)

      Assert.AreEqual(1, bld.Elements.OfType(Of ThermalBridge).Count)

    End Sub

  End Class
End Namespace
