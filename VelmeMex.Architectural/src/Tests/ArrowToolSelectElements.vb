' Drives the Arrow tool through the test bed helpers: each test draws a wall with the wall tool,
' switches to Arrow and clicks the wall's GrossPolyline center to select it. The class initializes
' the test bed once, and ClearBuilding empties the building before every test so Elements.Last is
' the wall just drawn.
Imports System.Windows.Forms
Imports TestClassAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.TestClassAttribute
Imports TestMethodAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.TestMethodAttribute
Imports TestInitializeAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.TestInitializeAttribute
Imports ClassInitializeAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.ClassInitializeAttribute
Imports TestContext = Microsoft.VisualStudio.TestTools.UnitTesting.TestContext
Imports Assert = Microsoft.VisualStudio.TestTools.UnitTesting.Assert
Imports CollectionAssert = Microsoft.VisualStudio.TestTools.UnitTesting.CollectionAssert
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Snaps
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Geometry
Imports VelmeMex.Tests

Namespace Tests
  <TestClass()> Public Class ArrowToolSelectElements

    <ClassInitialize>
    Public Shared Sub Init(testContext As TestContext)
      TestBed.Initialize(testContext, True)
    End Sub

    <TestInitialize()>
    Public Sub TestInitialize()
      ClearBuilding()
    End Sub

    <TestMethod()>
    Public Sub MouseDownOnWallGrip_MouseUp_WithoutMovingIt()
      ClickWallTool()
      Assert.AreEqual("WallTool", pnl.ActiveTool.Name)
      Click(0, 0)
      Click(1, 0)
      Click(10, 0)
      ClickFinishContextMenuItem()

      Dim wall = CType(bld.Elements.Last, Wall)

      ClickTool("Arrow")
      ' The grip is read before selection; the later click on it presses and releases without
      ' moving, and passes as long as nothing throws.
      Dim grip = wall.Grips(0)

      Click(wall.GrossPolyline.Center, Keys.None)

      Assert.AreEqual(wall, SelectedElement)

      Click(grip, Keys.None)

    End Sub

    <TestMethod()>
    Public Sub ClickOnAFloor_PicksThatFloorsWall_NotTheOneAboveIt()
      ClickWallTool()
      Click(0, 0)
      Click(1, 0)
      Click(10, 0)
      ClickFinishContextMenuItem()
      Dim groundWall = CType(bld.Elements.Last, Wall)
      Dim ground = bld.ActiveFloor

      ' The same wall on the floor above reaches higher, so it would win a tie between floors.
      AddFloor()
      ClickWallTool()
      Click(0, 0)
      Click(1, 0)
      Click(10, 0)
      ClickFinishContextMenuItem()
      Assert.AreNotEqual(groundWall, bld.Elements.Last)

      ' Switching back to the ground floor first means the click must resolve against that floor's
      ' wall even though both walls share the same footprint.
      SelectFloor(ground)
      ClickTool("Arrow")
      Click(groundWall.GrossPolyline.Center, Keys.None)
      Assert.AreEqual(groundWall, SelectedElement)
    End Sub

  End Class
End Namespace
