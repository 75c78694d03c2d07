' Tests that build piping panels and dialogs once the test bed is initialized. Several of them
' pass as long as the constructor raises no exception. Others drive the accessory chooser's tree
' and favorites grid and the manifold ports toolstrip, finding each control by its name. Tests
' marked Ignore do not run while that attribute stays.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Tests
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Piping.Elements

Namespace Tests
<TestClass> Public Class InstantiatePanelsAndForms

    ''' <summary>
    ''' ClassInitialize runs once, before any test in this class.
    ''' </summary>
    <ClassInitialize>
    Public Shared Sub Initialize(ByVal tc As TestContext)
        TestBed.Initialize(tc, True)
    End Sub

    <TestMethod>
    Public Sub ValveKvs()
        Dim valvePanel = New Products.UI.pnlValveKVs(New Units())
    End Sub

    <TestMethod>
    Public Sub PipingModels()
        Dim libProductsPanel = New VelmeMex.Products.UI.pnlLibProducts({VelmeMex.Products.Categories.RigidPipes}, "")
        Dim modelsPanel = New Products.UI.pnlPipingModels(libProductsPanel)
    End Sub

    <Ignore, TestMethod>
    Public Sub frmSelectAccessory()
        Dim accessoryDialog = New Products.UI.frmSelectAccessory(New Units(), True, Nothing)
    End Sub

    ''' <summary>
    ''' Added to the project from the library (Pipe Accessories, Add accessory from lib): with no
    ''' filter the chooser lists every family of the library, and the families are chosen by
    ''' checking their nodes.
    ''' </summary>
    <TestMethod>
    Public Sub frmSelectAccessory_ListsTheLibraryFamiliesToCheck()
        Using dialog = New Products.UI.frmSelectAccessory(New Units())
            ' Find searches nested controls, and Single throws if the name is missing or appears
            ' twice, so renaming MyTree breaks this test.
            Dim tree = CType(dialog.Controls.Find("MyTree", True).Single, System.Windows.Forms.TreeView)
            ' Only nodes tagged with a PipeAccessoryTable count as families; grouping nodes are
            ' skipped.
            Dim families = WindowsForms.Treeview.GetAllNodes(tree).Where(Function(n) TypeOf n.Tag Is Products.PipeAccessoryTable).ToList
            Assert.IsTrue(families.Count > 0)
            Assert.IsTrue(tree.CheckBoxes)
            families.Last.Checked = True
            ' AreEqual also compares count, so checking one family must leave exactly its table in
            ' SelectedAccessories.
            CollectionAssert.AreEqual({families.Last.Tag}, dialog.SelectedAccessories)
        End Using
    End Sub

    ''' <summary>
    ''' A family added with "Add to favorites" is chosen on the favorites tab by selecting its row.
    ''' </summary>
    <TestMethod>
    Public Sub frmSelectAccessory_ReturnsTheSelectedFavorite()
        Using dialog = New Products.UI.frmSelectAccessory(New Units())
            dialog.Show()
            Dim tree = CType(dialog.Controls.Find("MyTree", True).Single, System.Windows.Forms.TreeView)
            Dim family = WindowsForms.Treeview.GetAllNodes(tree).Last(Function(n) TypeOf n.Tag Is Products.PipeAccessoryTable)
            family.Checked = True
            CType(dialog.Controls.Find("btnΑddToFavorites", True).Single, System.Windows.Forms.Button).PerformClick()
            Dim grid = CType(dialog.Controls.Find("DBGridFavorites", True).Single, Infragistics.Win.UltraWinGrid.UltraGrid)
            ' The row is matched by the identity of its ListObject's Reference with the node's
            ' tag, and Single requires exactly one such row in the favorites grid.
            grid.Rows.Single(Function(r) r.ListObject.Reference Is family.Tag).Selected = True
            ' Contains only requires the favorite to be among the selection, not to be the whole
            ' of it.
            CollectionAssert.Contains(dialog.SelectedAccessories, family.Tag)
        End Using
    End Sub

    ''' <summary>
    ''' The ports panel of a manifold family shown before any model is chosen: its render-mode
    ''' buttons leave the empty view as it is.
    ''' </summary>
    <TestMethod>
    Public Sub pnlManifoldPorts_RenderModeWithoutModel()
        ' The empty first argument gives a panel with no model. The test passes if the Wireframe
        ' click below raises no exception, since nothing is asserted after it.
        Using panel = New Products.UI.pnlManifoldPorts("", Products.UI.pnlManifoldPorts.PortTypes.Primary, "TabLibProducts", New Units())
            Dim view = CType(panel.Controls.Find("VDPorts", True).Single, VectorDraw.Professional.Control.VectorDrawBaseControl)
            Assert.IsNotNull(view.ActiveDocument)
            CType(panel.Controls.Find("vdToolstrip", True).Single, System.Windows.Forms.ToolStrip).Items("Wireframe").PerformClick()
        End Using
    End Sub

    <TestMethod>
    Public Sub pnlPipingSystems()
        Dim systemsPanel = New UI.pnlPipingSystems(Abbreviations.prji)
    End Sub

    <Ignore, TestMethod>
    Public Sub pnlLibPipingSystems()
        Dim libSystemsPanel = New Piping.Libraries.UI.pnlLibPipingSystems(Piping.Libraries.UI.pnlLibPipingSystems.Modes.SelectSystems)
        ' Ignored; the flattened nodes are gathered but not checked.
        Dim tester = New ControlTester(libSystemsPanel)
        Dim nodes = tester.GetTreeViewTester("").FlattenNodes()
    End Sub

    <Ignore, TestMethod>
    Public Sub frmElementAccessories_NonPipe()
        frm.ClickBuildingModelRibbonTab()
        frm.ClickRibbonButtonLike("ManifoldTool")
        pnl.Editor2dClick(1.2, 3.4, MouseButtons.Left, Keys.None)
        Dim man = CType(bld.Elements.LastItem, Manifold)
        Dim accessoriesDialog = New UI.frmElementAccessories(Abbreviations.prji, man, Nothing, Nothing)
    End Sub

    <TestMethod>
    Public Sub pnlPumpModel()
        Dim pumpPanel = New Products.UI.pnlPumpModelSpecific(New Units(), Applications.Application.Current.Language)
    End Sub

End Class
End Namespace
