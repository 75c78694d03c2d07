' Builds a heating layout through simulated tool clicks and checks the element names, pipe G
' values and calculated pipe values that result. A wall hung boiler is placed and joined by a
' double pipe to a riser column on the first floor. Then, on a newly added floor, a manifold whose
' G is switched to manual and set to 3 is joined to the same riser. The helper functions each
' place one element and return the point or connection point that the double pipe tool clicks
' next. The floor must be added before AddRiserColumn, which asserts two floors, and it must be
' made active before the manifold is placed.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Tests.Abbreviations
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Tests

<TestClass()> Public Class GasBoilerRiserManifold

    <ClassInitialize()> Public Shared Sub Init(ByVal testContext As TestContext)
        ' Runs once before any test in the class and sets up the shared test bed with this context
        ' and True.
        Call TestBed.Initialize(testContext, True)
    End Sub

    ''' <summary>
    ''' Adds a gas boiler and a riser column. Connects them to the same manifold with
    ''' manual G. They form an hydraulic divider.
    ''' </summary>
    <TestMethod()> Public Sub cf()

        TestInitialize()

        ' Add a wall hung boiler with automatic G
        prjh.PipeRoutes.Clear()
        ' cp1 is the boiler's only unconnected paired connection point, so the double pipe starts
        ' on the boiler.
        Dim cp1 = AddBoiler()

        ' fl is kept so the manifold can later be placed on this floor, and it gives
        ' AddRiserColumn the second floor it asserts.
        Dim fl = Architectural.Tests.Abbreviations.AddFloor()

        ' Add riser column with automatic G
        Dim cp2 = AddRiserColumn()

        ' Connect with double pipe
        ClickDoublePipeTool()
        ' The route starts at the boiler, rises 3, turns right 3, then ends on the riser point,
        ' giving three segments.
        Click(cp1)
        Click(cp1.PolarUp(3))
        Click(cp1.PolarUp(3).PolarRight(3))
        Click(cp2)

        ' The pipe of riser column with zero G will disappear because
        ' there is already another pipe.
        Assert.AreEqual("GB1, P1, P1.Bottom, P1.Top, P2, P2.Top, P2.Bottom, F5, P3, F6, P4, F7, P5, F8, P6, F9, P7, P8, F10, P9, F11, P10, F12, P11, F13, P12, F14, P13, F15, P14, F16, P15, P16",
            bld.TakeSnapshot.ElementNames)

        ' Select the added floor
        With bld
            ' AddManifold places the manifold on whichever floor is active, so it lands on the
            ' added floor rather than the first one.
            .ActiveFloor = fl
        End With

        Dim mnfCp = AddManifoldWithManualG()

        ClickDoublePipeTool()
        Click(cp2)
        Click(cp2.PolarUp(5))
        Click(mnfCp) ' This will create a zero G but this time the double pipe stays since we already have a new pipe

        ' Check pipe count
        Assert.AreEqual("GB1, P1, P1.Bottom, P1.Top, P2, P2.Top, P2.Bottom, F5, P3, F6, P4, F7, P5, F8, P6, F9, P7, P8, F10, P9, F11, P10, F12, P11, F13, P12, F14, P13, F15, P14, F16, P15, P16, " &
                        "MNF1, F17, P17, F18, P18, F19, P19, F20, P20, F21, P21, P22, F22, P23, F23, P24, F24, P25, F25, P26, P27, F26, P28",
            bld.TakeSnapshot.ElementNames)


        ' Check G's
        Assert.AreEqual("P3, P4, P5, P6, P7, P8, P9, P10, P11, P12, P13, P14, P15, P16, P17, P19, P20, P21, P22, P23, P24, P25, P26, P27",
            String.Join(", ", (From pipe As VelmeMex.Piping.Elements.ConnectionPipe In bld.Elements.OfType(Of VelmeMex.Piping.Elements.ConnectionPipe)()
                               Where pipe.PipeRoute.G = 3
                               Select pipe.Name)))
        ' The second query lists the pipes whose route G is 0, which are the ones that do not take
        ' the value 3 from the boiler, riser or manifold.
        Assert.AreEqual("P1, P2, P18, P28",
            String.Join(", ", (From pipe As VelmeMex.Piping.Elements.ConnectionPipe In bld.Elements.OfType(Of VelmeMex.Piping.Elements.ConnectionPipe)()
                               Where pipe.PipeRoute.G = 0
                               Select pipe.Name)))


        ' Calculate pressure drop of a pipe
        Dim pp = bld.GetElement(Of VelmeMex.Piping.Elements.ConnectionPipe)("P20")
        ' Calculate fills the derived route values before they are read, and the click on the
        ' first segment's midpoint with the arrow tool must select this same pipe.
        pp.PipeRoute.Calculate()
        ClickArrowTool()
        Click(pp.Polyline.FirstSegment.MidPoint)
        Assert.AreEqual(pp, SelectedElement)

        ' Check values of selected pipe
        Assert.AreEqual("F18", pp.PipeRoute.FromElement.Name)
        Assert.AreEqual("MNF1", pp.PipeRoute.ToElement.Name)
        ' Every check allows 0.01 either way, so Z1 passes for any value from 0.033 to 0.053.
        Util.AssertDoublesAreEqual(3, pp.PipeRoute.G, 0.01)
        Util.AssertDoublesAreEqual(20, pp.PipeRoute.Dmin, 0.01)
        Util.AssertDoublesAreEqual(0.7, pp.PipeRoute.V, 0.01)
        Util.AssertDoublesAreEqual(1.0, pp.PipeRoute.Vmax, 0.01)
        Util.AssertDoublesAreEqual(60, pp.PipeRoute.Rmax, 0.01)
        Util.AssertDoublesAreEqual(0, pp.PipeRoute.Extra_zeta, 0.01)
        Util.AssertDoublesAreEqual(0, pp.PipeRoute.Extra_kv, 0.01)
        Util.AssertDoublesAreEqual(0.043, pp.PipeRoute.Z1, 0.01)
        Util.AssertDoublesAreEqual(0, pp.PipeRoute.Z2, 0.01)
        Util.AssertDoublesAreEqual(0.0, pp.PipeRoute.Z3_FO, 0.01)
        Util.AssertDoublesAreEqual(0.274, pp.PipeRoute.TubeR, 0.01)
        Util.AssertDoublesAreEqual(0.317, pp.PipeRoute.PD_FO, 0.01)
        Util.AssertDoublesAreEqual(1.62, pp.PipeRoute.Valve_kv_FO, 0.01)
        Util.AssertDoublesAreEqual(5, pp.PipeRoute.Valve_Turns_Balanced, 0.01)
        Util.AssertDoublesAreEqual(1.62, pp.PipeRoute.Valve_kv_Balanced, 0.01)
        Util.AssertDoublesAreEqual(0, pp.PipeRoute.Z3_BAL, 0.01)
        Util.AssertDoublesAreEqual(0.318, pp.PipeRoute.PD_BAL, 0.01)

        ' The first vertex has X 5, the same X used when the riser column was placed at (5, 5).
        Util.AssertDoublesAreEqual(5, pp.Polyline.Vertexes(0).X, 0.01)
        Util.AssertDoublesAreEqual(10.025, pp.Polyline.Vertexes(0).Y, 0.01)
        Util.AssertDoublesAreEqual(2.225, pp.Polyline.Vertexes(0).Z, 0.01)

    End Sub

    ''' <summary>
    ''' Places the boiler at the origin and looks it up as GB1; Single fails unless exactly one
    ''' unconnected paired point exists.
    ''' </summary>
    Private Function AddBoiler() As Point

        ' Add a wall hung boiler with automatic G
        ClickTool("WallhungBoiler")
        Click(0, 0)

        Dim bo = bld.GetElement(Of GasBoiler)("GB1")
        Dim cp1 = bo.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).Single
        Return cp1

    End Function

    ''' <summary>
    ''' Places the riser on the first floor at (5, 5) and returns the point halfway between the
    ''' first segment midpoints of the first two riser pipes; fewer than two such pipes makes the
    ''' indexing fail.
    ''' </summary>
    Private Function AddRiserColumn() As Point
        Assert.AreEqual(2, bld.Floors.Count)
        bld.ActiveFloor = bld.Floors.First
        ClickTool("RiserColumn")
        Click(5, 5)
        Dim pipes = (From pipe In bld.Elements.OfType(Of VelmeMex.Piping.Elements.ConnectionPipe)()
                     Where pipe.RiserColumn IsNot Nothing).ToList
        Dim cp1 = pipes(0).Polyline.FirstSegment.MidPoint
        Dim cp2 = pipes(1).Polyline.FirstSegment.MidPoint
        Dim cp3 = cp1.Middle(cp2)
        Return cp3
    End Function

    ''' <summary>
    ''' Places the manifold at (10, 10) and selects it by clicking its bounding box centre. It
    ''' checks that G starts in automatic mode at 0, then switches GModeManually from False to True
    ''' before editing G from 0 to 3. It returns the first unconnected paired port whose type is G.
    ''' </summary>
    Private Function AddManifoldWithManualG() As ConnectionPoint

        Dim mnf = AddManifold(New Point(10, 10))

        ' Select and set G manually
        ClickArrowTool()
        Click(mnf.BoundingBox.Center)
        Assert.AreEqual("MNF1", DirectCast(SelectedElement, Architectural.Elements.Element).Name)
        Assert.IsFalse(mnf.GModeManually)
        Assert.AreEqual(0.0, mnf.G)
        pnl.Editor2dSimulatePropertyGridValueChange("GModeManually", False, True)
        Assert.IsTrue(mnf.GModeManually)
        pnl.Editor2dSimulatePropertyGridValueChange("G", 0.0, 3.0)
        Assert.AreEqual(3.0, mnf.G)

        ' Get a connection point to be connected
        Dim cp1 = (From p In mnf.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired)
                   Where p.ElementType = Global.VelmeMex.Piping.Products.ConnectionPort.ConnectionTypes.G).First
        Return cp1

    End Function

End Class
