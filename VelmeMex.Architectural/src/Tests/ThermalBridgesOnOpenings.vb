' Tests that draw a wall and place doors or windows on it through simulated tool, canvas and menu
' clicks, then check the resulting opening and thermal-bridge elements of the building. The
' class-wide test bed is set up once, and the building is emptied before every test, so queries
' with Single see only what the current test created. A tool is chosen first and the canvas clicks
' after it supply its points, while the arrow tool switches to selection.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports System.Linq
Imports System.Windows.Forms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Tests
Imports VelmeMex.TSystem

Namespace Tests
  <TestClass>
  Public Class ThermalBridgesOnOpenings

    <ClassInitialize>
    Public Shared Sub Initialize(tc As TestContext)
      TestBed.Initialize(tc, True)
    End Sub

    <TestInitialize>
    Public Sub Init()
      ' Without this reset, a door left by an earlier test would make OfType(Of Door).Single
      ' throw.
      Abbreviations.ClearBuilding()
    End Sub

    <TestMethod>
    Public Sub ChangeDoorWidthFromPropGrid()
      ' Η Walls.Modify δε δουλεύει από το Robot Mode
      ClickWallTool()

      ' The two points give a wall from (0,0) to (10,0), and the finish menu item ends wall
      ' drawing before another tool is picked.
      Click({0, 0}, {10, 0})
      ClickFinishContextMenuItem()

      ClickDoorTool()
      Click(5.0, -0.1)
      Click(6.0, 1.0)
      ClickArrowTool()
      Dim door As Door = bld.Elements.OfType(Of Door).Single
      ' A click at the door's bounding-box centre with the arrow tool selects it, and the
      ' assertion confirms this, since the property grid edits the selected element.
      Click(door.BoundingBox.Center, Keys.None)
      Assert.AreEqual(door, SelectedElement)

      SetPropertyGridValue("Width", 1.2D)
      ' The grid receives a Decimal, while the door width is checked as a Double within 0.001.
      Util.AssertDoublesAreEqual(1.2, door.Width, 0.001)

    End Sub

    <TestMethod>
    Public Sub AddOpening_BeforeAddingRooms()
      ' Δημιουργείται κάτι λάθος με τις θερμογέφυρες (ισόχωρα?) όταν δεν ορίζονται θερμικές ζώνες

      ClickWallTool()
      Click(0, 0)
      Click(10, 0)
      ClickFinishContextMenuItem()
      ClickDoorTool()
      Click(5.0, -0.1)
      Click(5.0, -1.0)

      Dim thermalBridges = bld.Elements.OfType(Of ThermalBridge).ToList
      Dim door As Door = bld.Elements.OfType(Of Door).Single

    End Sub

    <TestMethod>
    <Ignore("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")>
    Public Sub AddDoorMoveGrip()
      ClickWallTool()
      Click({4, 0}, {0, 0})
      ClickFinishContextMenuItem()

      ClickDoorTool()
      Click(2.0, 0.1)
      Click(2.0, 1.0)
      Dim door As Door = bld.Elements.OfType(Of Door).Single
      ClickArrowTool()
      Click(2, 0.1)
      Assert.AreEqual(door, SelectedElement)

      ' After the drag the expected bridges span x 1.0 to 2.4: four horizontal lines at y 0 and
      ' 0.26 and z 0 and 2.2, then four vertical jamb lines at x 2.4 and x 1.0.
      ClickAndDrag(New Point(1.6, 0, 0, -1, -1), New Point(1, 0, 0, -1, -1), Keys.None)

      Dim nl = Environment.NewLine
      Dim thermalBridgesString = String.Join(nl, bld.Elements.OfType(Of ThermalBridge).Select(Function(b) b.LinesDebugString))
      ' The literal starts with a line break, which Trim removes so it can match the joined string
      ' exactly, in element order.
      Dim correctThermalBridges =
"
(2.400, 0.260, 0.000), (1.000, 0.260, 0.000)
(2.400, 0.000, 0.000), (1.000, 0.000, 0.000)
(2.400, 0.260, 2.200), (1.000, 0.260, 2.200)
(2.400, 0.000, 2.200), (1.000, 0.000, 2.200)
(2.400, 0.260, 0.000), (2.400, 0.260, 2.200)
(2.400, 0.000, 0.000), (2.400, 0.000, 2.200)
(1.000, 0.260, 0.000), (1.000, 0.260, 2.200)
(1.000, 0.000, 0.000), (1.000, 0.000, 2.200)".Trim

      Assert.AreEqual(correctThermalBridges, thermalBridgesString)
    End Sub

    <TestMethod>
    <Ignore("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")>
    Public Sub AddWindowWithThermalBridges_CheckThermalBridgeNames()
      ClickWallTool()
      Click({4, 0}, {0, 0})
      ClickFinishContextMenuItem()

      ClickWindowTool()
      Click(2.0, 0.1)
      Dim window = bld.Elements.OfType(Of Window).Single
      Dim ThermalBridges = bld.Elements.OfType(Of ThermalBridge).ToList
      Dim verticalThermalBridges = ThermalBridges.Where(Function(t) t.IsVertical).ToList
      ' Among the non-vertical bridges, ordering by Bottom puts the top bridge last and the base
      ' bridge first.
      Dim topThermalBridge = ThermalBridges.Where(Function(t) Not t.IsVertical).OrderBy(Function(t) t.Bottom).Last
      Dim baseThermalBridge = ThermalBridges.Where(Function(t) Not t.IsVertical).OrderBy(Function(t) t.Bottom).First

      Assert.IsTrue(verticalThermalBridges.All(Function(t) t.Code = window.OpeningType.ThermalBridgeSides.Code))
      Assert.AreEqual(window.OpeningType.ThermalBridgeTop.Code, topThermalBridge.Code)
      Assert.AreEqual(window.OpeningType.ThermalBridgeBase.Code, baseThermalBridge.Code)

    End Sub

  End Class
End Namespace
