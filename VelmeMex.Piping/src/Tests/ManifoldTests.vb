' Tests manifolds in three ways: placing and selecting one through the ribbon and the 2D editor,
' moving per-circuit accessory lists when the model changes, and the property-grid content shown
' for several manifolds at once. The model-change test uses a tool subclass whose GetPipeTool
' returns Nothing.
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
        ' Clearing first makes the newly placed manifold the building's last element, which the
        ' cast below depends on.
        ClearBuilding()
        frm.ClickRibbonTab("TabModel")
        frm.ClickRibbonButtonLike("ManifoldTool")
        pnl.Editor2dClick(1.2, 3.4)
        Dim man = CType(bld.Elements.Last, Manifold)
        frm.ClickRibbonButton("ArrowTool")
        Dim mancenter = man.PolyLine.Center
        pnl.Editor2dClick(mancenter.X, mancenter.Y)
        Assert.AreEqual(1, bld.ActiveFloor.Selection.Count)
        Assert.AreEqual(man, bld.ActiveFloor.Selection(0))
        Dim newelevation = man.Elevation + 1
        ' The elevation is changed through a simulated grid edit, from the old value to the new
        ' one.
        TestBed.SimulatePropertyGridValueChange(pnl, "Elevation", man.Elevation, newelevation)
        Assert.AreEqual(newelevation, man.Elevation)
    End Sub

    ''' <summary>
    ''' Changing the model keeps each circuit's accessories: the return block of a 4-way manifold
    ''' (lists 4..7) becomes lists 6..9 of the 6-way one.
    ''' </summary>
    <TestMethod>
    Public Sub ChangingTheModelKeepsTheReturnBlocksAccessories()
        ' The table and both models are built in memory, so no library is loaded.
        Dim manifolds As New Products.ManifoldTable("Apartment manifold", Products.TypeOfManifold.ApartmentManifold)
        Dim m1 As New Products.ManifoldModel(1, "4 ways", manifolds) With {.Ports = 4}
        Dim m2 As New Products.ManifoldModel(2, "6 ways", manifolds) With {.Ports = 6}
        Dim man As New Manifold() With {.ModelTable = manifolds}
        Dim old = man.SecondaryAccessoryLists
        Assert.AreEqual(8, old.Length)
        Dim cmd As New VelmeMex.Undo.Command(New List(Of VelmeMex.Undo.UndoableChange) From {New VelmeMex.Undo.UndoableChange(man, "Model", m2, m1)})
        ' Only the tool's prefilter runs on the command; the assertions then read the raw lists
        ' directly.
        Call New TestManifoldTool().PrefilterCommand(cmd)
        For i = 0 To 3
            ' AreSame checks identity, so the lists must be moved rather than copied: for example,
            ' i = 0 maps old(4) to raw(6), and i = 3 maps old(7) to raw(9).
            Assert.AreSame(old(i), man.RawSecondaryAccessoryLists(i))
            Assert.AreSame(old(4 + i), man.RawSecondaryAccessoryLists(6 + i))
        Next
    End Sub

    ''' <summary>
    ''' Selecting several manifolds replaces the grid's properties with the shared ones and fills the
    ''' Flat list with the building's flats.
    ''' </summary>
    <TestMethod>
    Public Sub SeveralManifoldsShowTheirSharedProperties()
        frm.ClickRibbonTab("TabModel")
        frm.ClickRibbonButtonLike("ManifoldTool")
        Dim tool = CType(pnl.ActiveTool, Tools.ManifoldTool)
        Dim grid As New VelmeMex.WindowsForms.XPropertyGrid("English")
        grid.Initialize({"Name", "Model"})
        tool.InitializePropertyGrid(grid, New List(Of Architectural.Elements.Element) From {New Manifold(), New Manifold()})
        ' Model was requested in Initialize but must be gone for a selection of two.
        Assert.IsFalse(grid.Properties.ContainsKey("Model"))
        ' The Flat list must hold one item more than the building has flats.
        Assert.AreEqual(bld.Flats.Count + 1, grid.Properties("Flat").ComboBoxItems.Count)
    End Sub

    Private Class TestManifoldTool
        Inherits Tools.ManifoldTool
        ''' <summary>
        ''' Returns Nothing so that PrefilterCommand can run without any pipe tool.
        ''' </summary>
        Protected Overrides Function GetPipeTool() As Tools.PipeTool
            Return Nothing
        End Function
    End Class

End Class
End Namespace
