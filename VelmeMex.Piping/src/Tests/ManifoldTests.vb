Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Tests
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Architectural.Tests

Namespace Tests
''' <summary>UI Tests on Manifolds</summary>
<TestClass> Public Class ManifoldTests

    <ClassInitialize>
    Public Shared Sub Initialize(ByVal tc As TestContext)
        TestBed.Initialize(tc)
    End Sub


    <Ignore, TestMethod>
    Public Sub AddManifold()
        ' The building is cleared first so that Elements.Last is the manifold placed by the click
        ' below.
        ClearBuilding()
        frm.ClickRibbonTab("TabModel")
        frm.ClickRibbonButtonLike("ManifoldTool")
        pnl.Editor2dClick(1.2, 3.4)
        Dim man = CType(bld.Elements.Last, Manifold)
        ' Switching to the arrow tool first makes the next click select the manifold instead of
        ' placing another one.
        frm.ClickRibbonButton("ArrowTool")
        Dim mancenter = man.PolyLine.Center
        pnl.Editor2dClick(mancenter.X, mancenter.Y)
        Assert.AreEqual(1, bld.ActiveFloor.Selection.Count)
        Assert.AreEqual(man, bld.ActiveFloor.Selection(0))
        ' The expected value is taken before the change, because the property grid edit updates
        ' man.Elevation.
        Dim newelevation = man.Elevation + 1
        TestBed.SimulatePropertyGridValueChange(pnl, "Elevation", man.Elevation, newelevation)
        Assert.AreEqual(newelevation, man.Elevation)
    End Sub

End Class
End Namespace
