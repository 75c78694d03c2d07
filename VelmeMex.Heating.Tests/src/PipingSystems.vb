' End-to-end UI tests for heating piping, driving the editor through simulated ribbon, mouse and
' keyboard actions and then checking the resulting model. Each class sets up a shared test bed
' once. Each test calls Reset first so it starts from an empty model, then places elements, draws
' pipes with the double-pipe tool and asserts on snapshot text or element counts. The first test
' routes a flexible supply/return pair from a manifold to a radiator and compares the whole
' project snapshot. The second leaves a pipe run unconnected, deletes one pipe and checks that the
' manifold accessories created with the run are removed.
Imports VelmeMex.Heating.Tests
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports System.Windows.Forms
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Tests
Imports VelmeMex.TSystem.ComponentModel
Imports Infragistics.Win.UltraWinToolbars
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products

Namespace Global.VelmeMex.Heating.Tests
<TestClass()>
Public Class PipingSystems
     ''' <summary>
     ''' Runs once before any test in the class, so the test bed is shared by its tests.
     ''' </summary>
     <ClassInitialize()>
    Public Shared Sub Init(ByVal testContext As TestContext)
        Call TestBed.Initialize(testContext, True)
    End Sub

    <TestMethod>
    Public Sub ConnectRadiatorToManifoldWithPex()
        ' Clears elements left by earlier tests, since the test bed is not rebuilt per test.
        Call Reset()

        Dim mnf = AddManifold(1, 1)
        Dim rad = AddRadiator(0, 0)

        ' First throws if the manifold has no single-pairing CTEnd point, which fails the test.
        Dim manifoldPoint = mnf.GetConnectionPoints(ConnectionPoint.Status.Indifferent, ConnectionPoint.Pairing.Single).First(Function(pt) pt.ElementType = ConnectionPort.ConnectionTypes.CTEnd)
        Dim radiatorPoint = rad.GetConnectionPoints(ConnectionPoint.Status.Indifferent, ConnectionPoint.Pairing.Single).First

        Call ClickDoublePipeTool()
        ' Takes the first non-rigid piping system and selects it in the ribbon combo, so the
        ' double pipe is drawn with it.
        Dim ps = prjh.PipeSettings.PipingSystems.First(Function(p) p.IsRigid = False)
        Call ClickSelectRibbonComboItem("DoublePipingSystem", ps)

        Call Click(manifoldPoint, Keys.None)
        ' This intermediate click, 2 up from the manifold point, adds the bend vertices seen in
        ' the expected pipe coordinates.
        Call Click(CType(manifoldPoint, VelmeMex.Geometry.Point).PolarUp(2), Keys.None)
        Call Click(radiatorPoint, Keys.None)

        Dim actualSnapshot = prjh.TakeSnapshot().ToString()

        ' The comparison is exact text, so any change to geometry rounding or snapshot layout
        ' fails it.
        Assert.AreEqual(ExpectedSnapshot_new, actualSnapshot)
    End Sub

    Private ReadOnly Property ExpectedSnapshot_new As String
        Get
            ExpectedSnapshot_new =
"--------------------------------------------------
Element names
--------------------------------------------------
MNF1, RAD1, SP1, SP2

--------------------------------------------------
Pipe routes
--------------------------------------------------
R01 | HeatingWaterSupply | from MNF1 to RAD1 | pipes: SP1, SP2 | twin:  | G = 53.94 l/h

--------------------------------------------------
Connection pipes
--------------------------------------------------
SP1: HeatingWaterSupply from MNF1 to RAD1 (1.149, 1.025, 0.650), (1.149, 1.025, 0.000), (1.150, 1.150, 0.000), (0.000, 0.000, 0.000), (0.000, 0.000, 0.064)
SP2: HeatingWaterReturn from RAD1 to MNF1 (0.050, 0.000, 0.064), (0.050, 0.000, 0.000), (1.150, 1.100, 0.000), (1.149, 0.975, 0.000), (1.149, 0.975, 0.437)
"
        End Get
    End Property

End Class

<TestClass()>
Public Class PipingAndAccessories
    <ClassInitialize()>
    Public Shared Sub Init(ByVal testContext As TestContext)
        Call TestBed.Initialize(testContext, True)
    End Sub

    <TestMethod()>
    Public Sub DoublePipeToolAddPipeLeaveUnconnected_DeletePipe_AccessoriesShouldBeDeletedToo()
        Call Reset()

        Call frm.ClickBuildingModelRibbonTab()
        Call pnl.Editor2dSetViewSize(3.35)

        ' Draw manifold
        Call frm.ClickRibbonButton("ManifoldTool")
        ' Click positions depend on the view size set just above.
        Call pnl.Editor2dClick(1.398, 4.936, MouseButtons.Left, Keys.None)
        
        Call frm.ClickRibbonButton("DoublePipeTool")
        Call pnl.Editor2dClick(1.618, 4.958, MouseButtons.Left, Keys.None)

        Call pnl.Editor2dClick(1.595, 6.345, MouseButtons.Left, Keys.None)
        Call pnl.Editor2dClick(6.842, 6.307, MouseButtons.Left, Keys.None)

        ' The Finish item is identified by both its English and Greek text.
        Call pnl.ClickContextMenuItem("Ολοκλήρωση", "Finish")

        ' Finishing with an open end creates fittings, pipes and end elements along with the
        ' manifold.
        Assert.AreEqual("MNF1, F1, P1, F2, P2, P3, E3, F4, P4, F5, P5, P6, E6", bld.TakeSnapshot.ElementNames)

        Dim pipes = bld.Elements.OfType(Of Heating.Elements.ConnectionPipe)().ToList

        Dim accessories = (From p In pipes
                           From a In p.GetPipeOriginatingManifoldAccessories()).ToList
        ' The pipe-originating accessories should match the two accessories on the manifold.
        Assert.AreEqual(2, accessories.Count)

        Dim mnf = bld.GetElement(Of Manifold)("MNF1")
        Assert.AreEqual(2, mnf.GetAllAccessories().Count)
        
        Call ClickArrowTool()
        Dim p3 = bld.GetElement(Of Heating.Elements.ConnectionPipe)("P3")
        Call Click(p3.Polyline.FirstSegment.MidPoint, Keys.None)
        Assert.AreEqual(p3, SelectedElement)
        ' Deleting P3 should cascade to the whole unconnected run and its manifold accessories.
        Call frm.ProcessKeyStroke(False, False, False, Keys.Delete)

        Assert.AreEqual("MNF1", bld.TakeSnapshot.ElementNames)
        Assert.AreEqual(0, mnf.GetAllAccessories.Count)
        Assert.AreEqual(0, p3.GetPipeOriginatingManifoldAccessories.Count)

    End Sub

End Class
End Namespace
