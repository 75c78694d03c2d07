' Drives the dry underfloor slab tools by clicking through the building model ribbon. Clicks
' around a closed outline create a slab, and clicks inside it add tiles, whose count is then
' checked. A further test builds a slab with two tiles directly and checks the neighbour lookup.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Rooms
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.UI
Imports VelmeMex.Projects
Imports VelmeMex.Tests
Imports VelmeMex.WindowsForms
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings

<TestClass()>
Public Class UnderfloorDrySlab

  <ClassInitialize()>
  Public Shared Sub Init(ByVal testContext As TestContext)
    TestBed.Initialize(testContext)
  End Sub

  <TestMethod()>
  Public Sub AddPerimeterAndTiles()
    ' Called explicitly because this class declares no TestInitialize method of its own.
    TestInitialize()
    ClickBuildingModelRibbonTab()
    ClickRibbonButton("UFHDryCreateSlab")
    ' The last click repeats the first point and closes the outline.
    Click({0, 0}, {0, 5}, {5, 6}, {6, 0}, {0, 0})
    Assert.AreEqual("UFHSlab1", bld.TakeSnapshot().ElementNames)
    ClickRibbonButton("UFHDryAddTiles")
    Click(0.1, 0.1)
    Dim slab As UFHSlab = CType(LastElement, UFHSlab)
    Assert.AreEqual(1, slab.Tiles.Count)
  End Sub


  <TestMethod()>
  Public Sub AddPerimeterAndTiles_DoubleTile()
    TestInitialize()
    ClickBuildingModelRibbonTab()
    ClickRibbonButton("UFHDryCreateSlab")
    Click(-0.304, 2.604)
    Click(-0.625, 7.836)
    Click(7.172, 8.452)
    Click(6.596, 4.218)
    Click(-0.304, 2.59)
    Assert.AreEqual("UFHSlab1", bld.TakeSnapshot().ElementNames)
    Dim slab As UFHSlab = CType(LastElement, UFHSlab)
    ClickRibbonButton("UFHDryAddTiles")
    ' Two clicks at different spots inside the irregular outline each add one tile, so two are
    ' expected.
    Click(0.607, 7.534)
    Click(1.357, 7.728)
    Assert.AreEqual(2, slab.Tiles.Count)
  End Sub

  ''' <summary>
  ''' Two equal tiles laid side by side, sharing a full edge, are each other's neighbours.
  ''' </summary>
  <TestMethod()>
  Public Sub TilesSharingAnEdge_AreNeighbours()
    Dim slab As New UFHSlab()
    Dim first As New UFHTile(New VelmeMex.Geometry.Point(0, 0, 0), 0, Nothing) With {.Slab = slab}
    ' The second tile starts 0.6 along X from the first, and the test expects that spacing to make
    ' them share a full edge.
    Dim second As New UFHTile(New VelmeMex.Geometry.Point(0.6, 0, 0), 0, Nothing) With {.Slab = slab}
    slab.Tiles.Add(first)
    slab.Tiles.Add(second)
    CollectionAssert.AreEqual({second}, slab.GetTileNeighbors(first))
  End Sub

End Class
