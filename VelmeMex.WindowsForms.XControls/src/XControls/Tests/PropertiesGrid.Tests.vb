Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid

Namespace XControls.Tests
<TestClass()> Public Class PropertiesGridEditing

    ''' <summary>
    ''' A click on an editable property puts its editor over the value; what is typed there is kept
    ''' in the bound object when the edit ends.
    ''' </summary>
    <TestMethod()> Public Sub ClickOnAValueEditsIt()
        Dim obj As New ObjWithProperty(Of String)("old")
        Dim grid As New PropertiesGrid(Nothing, Nothing) With {.Dock = DockStyle.Fill}
        grid.InitializeProperties({New PropertiesGrid.PropData("MyProperty", False, "My property", eControlType:=PropertiesGrid.EditorTypes.Text)})
        grid.Source = obj
        Using form As New Form
            form.Controls.Add(grid)
            form.Show()
            Application.DoEvents()
            Dim tree = CType(grid.Controls.Find("ultraTree1", True)(0), UltraTree)
            Dim node = CType(tree, System.Windows.Forms.TreeView).Nodes.Cast(Of TreeNode).Single(Function(n) CType(n.Tag, UltraTreeNode).Key = "MyProperty")
            ' The click as the tree control raises it.
            GetType(System.Windows.Forms.TreeView).GetMethod("OnNodeMouseClick", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(tree, {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, node.Bounds.Right - 2, node.Bounds.Top + 2)})
            tree.Controls.OfType(Of TextBox).Single().Text = "new"
            grid.EndActiveEdit(True)
        End Using
        Assert.AreEqual("new", obj.MyProperty)
    End Sub

    ''' <summary>
    ''' A combo of DropDown style (a room's name, among the room types) keeps a name typed into it
    ''' when Return ends the edit.
    ''' </summary>
    <TestMethod()> Public Sub TypedNameInADropDownComboIsKept()
        Dim obj As New ObjWithProperty(Of String)("Living room")
        Dim prop As New PropertiesGrid.PropData("MyProperty", False, "Name", eControlType:=PropertiesGrid.EditorTypes.Combobox) With {.ComboBoxStyle = ComboBoxStyle.DropDown}
        prop.ComboBoxItems.Add(New XComboItem("Living room", "Living room"))
        prop.ComboBoxItems.Add(New XComboItem("Kitchen", "Kitchen"))
        Dim grid As New PropertiesGrid(Nothing, Nothing) With {.Dock = DockStyle.Fill}
        grid.InitializeProperties({prop})
        grid.Source = obj
        Using form As New Form
            form.Controls.Add(grid)
            form.Show()
            Application.DoEvents()
            Dim tree = CType(grid.Controls.Find("ultraTree1", True)(0), UltraTree)
            Dim node = CType(tree, System.Windows.Forms.TreeView).Nodes.Cast(Of TreeNode).Single(Function(n) CType(n.Tag, UltraTreeNode).Key = "MyProperty")
            GetType(System.Windows.Forms.TreeView).GetMethod("OnNodeMouseClick", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(tree, {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, node.Bounds.Right - 2, node.Bounds.Top + 2)})
            Dim combo = tree.Controls.OfType(Of System.Windows.Forms.ComboBox).Single()
            combo.Text = "Office A"
            ' Return pressed in the combo, as the control raises it.
            GetType(Control).GetMethod("OnKeyDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(combo, {New KeyEventArgs(Keys.Enter)})
        End Using
        Assert.AreEqual("Office A", obj.MyProperty)
    End Sub

    ''' <summary>
    ''' Properties replaced while a value is being edited (a floor added with its cell open): the
    ''' edit ends on the object it was begun on, dropping what was typed, with no exception.
    ''' </summary>
    <TestMethod()> Public Sub PropertiesReplacedDuringAnEditDropIt()
        Dim obj As New ObjWithProperty(Of String)("old")
        Dim props = {New PropertiesGrid.PropData("MyProperty", False, "My property", eControlType:=PropertiesGrid.EditorTypes.Text)}
        Dim grid As New PropertiesGrid(Nothing, Nothing) With {.Dock = DockStyle.Fill}
        grid.InitializeProperties(props)
        grid.Source = obj
        Using form As New Form
            form.Controls.Add(grid)
            form.Show()
            Application.DoEvents()
            Dim tree = CType(grid.Controls.Find("ultraTree1", True)(0), UltraTree)
            Dim node = CType(tree, System.Windows.Forms.TreeView).Nodes.Cast(Of TreeNode).Single(Function(n) CType(n.Tag, UltraTreeNode).Key = "MyProperty")
            GetType(System.Windows.Forms.TreeView).GetMethod("OnNodeMouseClick", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(tree, {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, node.Bounds.Right - 2, node.Bounds.Top + 2)})
            tree.Controls.OfType(Of TextBox).Single().Text = "new"
            grid.InitializeProperties(props)
            Assert.IsFalse(grid.IsInEdit)
        End Using
        Assert.AreEqual("old", obj.MyProperty)
    End Sub

    ''' <summary>
    ''' A combo property shows the text of the item that is its value, also when the items'
    ''' objects write the same text of their own (as rooms do).
    ''' </summary>
    <TestMethod()> Public Sub ComboShowsTheItemOfItsOwnValue()
        Dim first As New ObjWithProperty(Of String)("Room 1"), second As New ObjWithProperty(Of String)("Room 2")
        Dim obj As New ObjWithProperty(Of ObjWithProperty(Of String))(second)
        Dim prop As New PropertiesGrid.PropData("MyProperty", False, "Room", eControlType:=PropertiesGrid.EditorTypes.Combobox)
        prop.ComboBoxItems.Add(New XComboItem(first.MyProperty, first))
        prop.ComboBoxItems.Add(New XComboItem(second.MyProperty, second))
        Dim grid As New PropertiesGrid(Nothing, Nothing) With {.Dock = DockStyle.Fill}
        grid.InitializeProperties({prop})
        grid.Source = obj
        Dim tree = CType(grid.Controls.Find("ultraTree1", True)(0), UltraTree)
        Assert.AreEqual("Room 2", tree.GetNodeByKey("MyProperty").Cells("Value").Text)
    End Sub


    ''' <summary>
    ''' A number typed into a grid cell outside its property's Min..Max (150, Max 100) is dropped
    ''' when the edit ends, and the object keeps its old value.
    ''' </summary>
    <TestMethod()> Public Sub GridEditOutOfRangeIsDropped()
        Dim obj As New ObjWithRange
        Dim ug As New UltraGrid With {.Dock = DockStyle.Fill}
        Dim translations As New Dictionary(Of String, Dictionary(Of String, String)) From {{"en", New Dictionary(Of String, String)}}
        Dim xg As New XGrid(ug, Infragistics.Grids.GridMode.Editor, "en", translations, "")
        xg.Datasource = New System.ComponentModel.BindingList(Of ObjWithRange) From {obj}
        Using form As New Form
            form.Controls.Add(ug)
            form.Show()
            Application.DoEvents()
            ug.ActiveCell = ug.Rows(0).Cells("MyProperty")
            ug.PerformAction(UltraGridAction.EnterEditMode)
            ug.EditingControl.Text = "150"
            ug.PerformAction(UltraGridAction.ExitEditMode)
        End Using
        Assert.AreEqual(0.2, obj.MyProperty)
    End Sub

    ''' <summary>
    ''' A test object with one number property whose schema allows 0..100.
    ''' </summary>
    Public Class ObjWithRange
        Dim _MyProperty As New DataTypes.TDouble(0.2, "", "N3", 0, 100)
        Public Property MyProperty As Double
            Get
                Return _MyProperty.Value
            End Get
            Set(value As Double)
                _MyProperty.Value = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A read-only list shown by a collection editor (a radiator's inlet accessories): a click on its
    ''' value, off the Prev/Next buttons, asks the caller to open the list's editor.
    ''' </summary>
    <TestMethod()> Public Sub ClickOnAReadOnlyCollectionOpensItsEditor()
        Dim obj As New ObjWithProperty(Of List(Of String))(New List(Of String) From {"Ball valve"})
        Dim grid As New PropertiesGrid(Nothing, Nothing) With {.Dock = DockStyle.Fill}
        grid.InitializeProperties({New PropertiesGrid.PropData("MyProperty", False, "Inlet accessories", bAllowEdit:=False, eControlType:=PropertiesGrid.EditorTypes.CollectionEditor)})
        grid.Source = obj
        Dim clicked As String = Nothing
        AddHandler grid.PropertyButtonClicked, Sub(sender, propData) clicked = propData.Path
        Using form As New Form
            form.Controls.Add(grid)
            form.Show()
            Application.DoEvents()
            Dim tree = CType(grid.Controls.Find("ultraTree1", True)(0), UltraTree)
            Dim node = CType(tree, System.Windows.Forms.TreeView).Nodes.Cast(Of TreeNode).Single(Function(n) CType(n.Tag, UltraTreeNode).Key = "MyProperty")
            ' The mouse let go over the end of the value's text, as the tree control raises it.
            GetType(Control).GetMethod("OnMouseUp", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(tree, {New MouseEventArgs(MouseButtons.Left, 1, node.Bounds.Right - 2, node.Bounds.Top + 2, 0)})
        End Using
        Assert.AreEqual("MyProperty", clicked)
    End Sub

    ''' <summary>
    ''' A combo property whose value is Nothing shows the text of the list's item for Nothing ("-").
    ''' </summary>
    <TestMethod()> Public Sub ComboShowsTheItemOfNothing()
        Dim room As New ObjWithProperty(Of String)("Room 1")
        Dim obj As New ObjWithProperty(Of ObjWithProperty(Of String))(Nothing)
        Dim prop As New PropertiesGrid.PropData("MyProperty", False, "Room", eControlType:=PropertiesGrid.EditorTypes.Combobox)
        prop.ComboBoxItems.Add(New XComboItem("-", Nothing))
        prop.ComboBoxItems.Add(New XComboItem(room.MyProperty, room))
        Dim grid As New PropertiesGrid(Nothing, Nothing) With {.Dock = DockStyle.Fill}
        grid.InitializeProperties({prop})
        grid.Source = obj
        Dim tree = CType(grid.Controls.Find("ultraTree1", True)(0), UltraTree)
        Assert.AreEqual("-", tree.GetNodeByKey("MyProperty").Cells("Value").Text)
    End Sub

    ''' <summary>
    ''' Sorted into categories, the rows of no category (a feeder's Code) sit under a category node
    ''' whose heading is blank, not its key.
    ''' </summary>
    <TestMethod()> Public Sub RowsOfNoCategoryHaveABlankHeading()
        Dim grid As New PropertiesGrid(Nothing, Nothing) With {.Categorized = True}
        grid.InitializeProperties({New PropertiesGrid.PropData("MyProperty", False, "Code", eControlType:=PropertiesGrid.EditorTypes.Text)})
        grid.Source = New ObjWithProperty(Of String)("F1-1")
        Dim dashes = New String("-"c, 50)
        Assert.AreEqual(dashes & vbCrLf & vbCrLf & dashes & vbCrLf & "  Code: F1-1", grid.GetTextualRepresentation())
        Dim tree = CType(grid.Controls.Find("ultraTree1", True)(0), System.Windows.Forms.TreeView)
        Assert.AreEqual("", tree.Nodes(0).Text)
    End Sub

    ''' <summary>
    ''' Two objects shown at once (two rooms selected): a value typed for them is kept in each.
    ''' </summary>
    <TestMethod()> Public Sub EditOfSeveralObjectsIsKeptInEach()
        Dim first As New ObjWithProperty(Of String)("old"), second As New ObjWithProperty(Of String)("old")
        Dim grid As New PropertiesGrid(Nothing, Nothing) With {.Dock = DockStyle.Fill}
        grid.InitializeProperties({New PropertiesGrid.PropData("MyProperty", False, "My property", eControlType:=PropertiesGrid.EditorTypes.Text)})
        grid.Source = New List(Of Object) From {first, second}
        Using form As New Form
            form.Controls.Add(grid)
            form.Show()
            Application.DoEvents()
            Dim tree = CType(grid.Controls.Find("ultraTree1", True)(0), UltraTree)
            Dim node = CType(tree, System.Windows.Forms.TreeView).Nodes.Cast(Of TreeNode).Single(Function(n) CType(n.Tag, UltraTreeNode).Key = "MyProperty")
            GetType(System.Windows.Forms.TreeView).GetMethod("OnNodeMouseClick", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(tree, {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, node.Bounds.Right - 2, node.Bounds.Top + 2)})
            tree.Controls.OfType(Of TextBox).Single().Text = "new"
            grid.EndActiveEdit(True)
        End Using
        Assert.AreEqual("new", first.MyProperty)
        Assert.AreEqual("new", second.MyProperty)
    End Sub

    ''' <summary>
    ''' A web address property with no address yet is shown.
    ''' </summary>
    <TestMethod()> Public Sub UrlWithoutValueIsShown()
        Dim grid As New PropertiesGrid(Nothing, Nothing)
        grid.InitializeProperties({New PropertiesGrid.PropData("MyProperty", False, "Web site", eControlType:=PropertiesGrid.EditorTypes.URL)})
        grid.Source = New ObjWithProperty(Of String)(Nothing)
        Dim tree = CType(grid.Controls.Find("ultraTree1", True)(0), UltraTree)
        Assert.IsNotNull(tree.GetNodeByKey("MyProperty"))
    End Sub

    ''' <summary>
    ''' Selecting a picture file property with no file yet shows an empty preview.
    ''' </summary>
    <TestMethod()> Public Sub EmptyPictureFileShowsAnEmptyPreview()
        Dim prop As New PropertiesGrid.PropData("MyProperty", False, "Picture", eControlType:=PropertiesGrid.EditorTypes.Filepath) With {.DisplayImageAsDescription = True}
        Dim grid As New PropertiesGrid(Nothing, Nothing)
        grid.InitializeProperties({prop})
        grid.Source = New ObjWithProperty(Of String)(Nothing)
        Dim tree = CType(grid.Controls.Find("ultraTree1", True)(0), UltraTree)
        tree.GetNodeByKey("MyProperty").Selected = True
        Assert.IsNull(grid.Controls.Find("pnlDescriptionControl", True)(0).Controls.OfType(Of PictureBox).Single().Image)
    End Sub

End Class
End Namespace
