' UI tests of the heat-load tab for a one-room building. Each test clears the model, draws a 5 × 5
' box of walls, places a room by clicking inside it, then switches to the heat-load ribbon tab.
' One test recalculates and reads the room's node in the heat-load tree, found by its Tag. The
' other changes the room temperature on the room panel and compares the total-load label before,
' right after the edit and after the room is selected again.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Heating.UI.HeatLoad
Imports VelmeMex.Tests
Namespace HeatLoad

<TestClass()> Public Class HeatLoadTreeRooms

    <ClassInitialize()> Public Shared Sub Init(ByVal context As TestContext)
        ' Runs once for the class, before any test.
        TestBed.Initialize(context, True)
    End Sub
    <TestInitialize()> Public Sub TestInitialize()
        ' Runs before each test.
        Abbreviations.TestInitialize()
    End Sub

    ''' <summary>
    ''' After a recalculation the room nodes of the heat-load tree show each room's text and load.
    ''' </summary>
    <TestMethod()> Public Sub RoomNodes_ShowTheirLoadAfterARecalculation()
        ' Clearing first leaves exactly one room, so bld.Rooms.Single does not throw.
        ClearBuilding()
        ClickBuildingModelRibbonTab()
        ClickWallTool()
        ClickBoxPoints(0, 0, 5, 5)
        ClickRoomTool()
        Click(2.5, 2.5)
        Abbreviations.ClickHeatLoadRibbonTab()
        Dim panel = VelmeMex.Tests.Abbreviations.GetPanel(Of pnlHeatLoad)()
        panel.Action("Recalculate")
        Dim tree = FindTree(panel)
        Dim room = bld.Rooms.Single
        ' The room's node is the only node whose Tag is that very room object.
        Dim node = VelmeMex.WindowsForms.Treeview.GetAllNodesFlattened(tree).Single(Function(n) n.Tag Is room)
        StringAssert.StartsWith(node.Text, room.Name)
        ' Besides the room name, the text must contain "=".
        StringAssert.Contains(node.Text, "=")
    End Sub

    ''' <summary>
    ''' A room edit on the room panel (θint,i 20 → 22 °C) shows the room's new loads there at once,
    ''' as selecting the room again shows them.
    ''' </summary>
    <TestMethod()> Public Sub RoomPanel_ShowsTheNewLoadsAfterARoomEdit()
        ClearBuilding()
        ClickBuildingModelRibbonTab()
        ClickWallTool()
        ClickBoxPoints(0, 0, 5, 5)
        ClickRoomTool()
        Click(2.5, 2.5)
        Abbreviations.ClickHeatLoadRibbonTab()
        Dim room = bld.Rooms.Single
        SelectTreeNode("HeatLoadTree", Function(n) n.Tag Is room)
        Dim total = GetControl("label_EN12831_PHI_HL")
        Dim before = total.Text
        SetNumericUpDownValue("textRoom_T", 22)
        Dim shown = total.Text
        ' Selecting another node and then the room again makes the panel show the room afresh.
        ' That value must equal the one shown right after the edit.
        SelectTreeNode("HeatLoadTree", Function(n) n.Tag IsNot room)
        SelectTreeNode("HeatLoadTree", Function(n) n.Tag Is room)
        Assert.AreNotEqual(before, total.Text)
        Assert.AreEqual(total.Text, shown)
    End Sub

    ''' <summary>
    ''' Depth-first search through the child controls, returning the first TreeView found, or
    ''' Nothing when there is none.
    ''' </summary>
    Private Shared Function FindTree(c As Control) As TreeView
        If TypeOf c Is TreeView Then Return CType(c, TreeView)
        For Each child As Control In c.Controls
            Dim t = FindTree(child)
            If t IsNot Nothing Then Return t
        Next
        Return Nothing
    End Function
End Class
End Namespace
