' Checks the supply and return temperatures of underfloor circuits, first unconnected and then
' chained in series by one pipe from a manifold. Three equal circuits are drawn with the floor
' heating tool and a manifold is placed. The pipe is drawn through the hot inlets in one order,
' removed, and drawn again in reverse. Temperatures are compared as a string of supply and return
' pairs taken in placement order.
Imports System.Globalization
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Tests

<TestClass()>
Public Class UnderfloorTemperatures

  <ClassInitialize()>
  Public Shared Sub Init(ByVal testContext As TestContext)
    TestBed.Initialize(testContext)
  End Sub

  <TestInitialize()>
  Public Sub TestInitialize()
    Tests.Abbreviations.TestInitialize()
  End Sub

  ''' <summary>
  ''' Unconnected, each circuit runs from 45.0 to 40.0. In series, the 5-degree span is split over
  ''' three circuits, about 1.67 each, so each return (43.3, 41.7) equals the next circuit's supply.
  ''' </summary>
  Private Const expectedTemperaturesWhenUnconnected As String = "45.0, 40.0, 45.0, 40.0, 45.0, 40.0"
  Private Const expectedTemperaturesWhenConnected As String = "45.0, 43.3, 43.3, 41.7, 41.7, 40.0"

  <TestMethod()>
  Public Sub SupplyReturn_WhenUnconnected()
    AddThreeCircuits()
    Dim circuits = bld.Elements.OfType(Of UnderfloorCircuit).ToList()
    For Each circuit In circuits
      AssertDoublesAreEqual(circuit.thita_V, prjh.HeatingSettings.Thita_V_H_UF)
      AssertDoublesAreEqual(circuit.thita_R, prjh.HeatingSettings.Thita_R_H_UF + circuit.PipeRoute.Sigma)
    Next
  End Sub

  <TestMethod()>
  Public Sub SupplyReturn_WhenConnected_Serialy()
    AddThreeCircuits()
    AddManifold(-2, -1)
    Assert.AreEqual(expectedTemperaturesWhenUnconnected, GetCircuitTemperatures(PlacementOrder.Normal))

    ConnectCircuits(PlacementOrder.Normal)
    Assert.AreEqual("UFH1, UFH2, UFH3", GetPipeRouteCircuits())
    Assert.AreEqual(expectedTemperaturesWhenConnected, GetCircuitTemperatures(PlacementOrder.Normal))

    DeletePipe()
    ConnectCircuits(PlacementOrder.Reverse)
    Assert.AreEqual("UFH3, UFH2, UFH1", GetPipeRouteCircuits())
    ' Reading in reverse keeps the expected string unchanged, because UFH3 now carries 45.0 to
    ' 43.3.
    Assert.AreEqual(expectedTemperaturesWhenConnected, GetCircuitTemperatures(PlacementOrder.Reverse))
  End Sub

  Private Function GetPipeRoutes() As String
    Return String.Join(", ", prjh.PipeRoutes.Select(Function(pr) pr.Name))
  End Function

  Private Function GetPipeRouteCircuits() As String
    Return String.Join(", ", (CType(prjh.PipeRoutes.Single(), PipeRoute).UnderFloorCircuits).Select(Function(ufh) ufh.Name))
  End Function

  Private Function GetCircuitTemperatures(order As PlacementOrder) As String
    Dim circuits = bld.Elements.OfType(Of UnderfloorCircuit).ToList()
    If order = PlacementOrder.Reverse Then
      circuits.Reverse()
    End If
    ' N1 with the invariant culture gives one decimal and a dot separator on any machine, so
    ' 43.333 becomes 43.3.
    Return String.Join(", ", circuits.SelectMany(Function(c) {c.thita_V, c.thita_R}).Select(Function(t) t.ToString("N1", CultureInfo.InvariantCulture)))
  End Function

  Private Sub AddThreeCircuits()
    ClickFloorHeatingTool()
    ClickBoxPoints(0, 0, 3, 3)
    ' After each box's corner clicks, the click below the box sets that circuit's input point.
    Tests.Abbreviations.Click(1, -1)
    ClickBoxPoints(4, 0, 3, 3)
    Tests.Abbreviations.Click(5, -1)
    ClickBoxPoints(8, 0, 3, 3)
    Tests.Abbreviations.Click(9, -1)
  End Sub

  Private Sub ConnectCircuits(order As PlacementOrder)
    Dim manifold = bld.Elements.OfType(Of VelmeMex.Piping.Elements.Manifold).Single()
    Dim circuits = bld.Elements.OfType(Of UnderfloorCircuit).ToList()
    If order = PlacementOrder.Reverse Then
      circuits.Reverse()
    End If
    ClickSinglePipeTool()
    ' The route runs from the manifold's free supply port to the first inlet, then down 1 unit,
    ' across to below the next inlet, up to it and back down. After the last inlet it drops 2
    ' units before reaching the free return port.
    Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsSupplyPoint())
    Tests.Abbreviations.Click(circuits(0).GetHotInletPoint())
    Tests.Abbreviations.Click(circuits(0).GetHotInletPoint.PolarDown(1))
    Tests.Abbreviations.Click(circuits(1).GetHotInletPoint.PolarDown(1))
    Tests.Abbreviations.Click(circuits(1).GetHotInletPoint)
    Tests.Abbreviations.Click(circuits(1).GetHotInletPoint.PolarDown(1))
    Tests.Abbreviations.Click(circuits(2).GetHotInletPoint.PolarDown(1))
    Tests.Abbreviations.Click(circuits(2).GetHotInletPoint)
    Tests.Abbreviations.Click(circuits(2).GetHotInletPoint.PolarDown(2))
    Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsReturnPoint())
  End Sub

  Private Sub DeletePipe()
    ' The longest connection pipe is selected with the arrow tool by clicking the midpoint of its
    ' first segment.
    Dim csp = bld.Elements.OfType(Of ConnectionPipe).OrderByDescending(Function(p) p.Length).First()
    ClickArrowTool()
    Tests.Abbreviations.Click(csp.Polyline.LineSegments().First().MidPoint)
    PressDeleteKey()
  End Sub

  Public Enum PlacementOrder
    Normal = 0
    Reverse = 1
  End Enum

End Class
