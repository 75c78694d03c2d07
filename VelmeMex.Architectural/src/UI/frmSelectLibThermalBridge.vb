' Lets the user choose a thermal bridge from the program's library. The constructor loads the
' library, fills a tree with its categories and their subcategories, and lists every bridge.
' Picking a category node refills the list with that category's bridges. OK or a double click on
' the list stores the chosen bridge in SelectedBridge, and SetSelectedBridge can preselect one by
' code before the dialog is shown.
Imports VelmeMex.Libraries
Imports VelmeMex.Models

Namespace UI
''' <summary>
''' Dialog listing the bridges of the program's thermal bridges library by category. Choosing one
''' (double click or OK) closes with OK and sets SelectedBridge; SetSelectedBridge preselects a
''' bridge by its code.
''' </summary>
Public Class frmSelectLibThermalBridge
    Inherits Form

    Private ReadOnly _Library As Architectural.Libraries.ThermalBridges
    Private ReadOnly _Categories As New TreeView With {.Dock = DockStyle.Left, .Width = 220, .HideSelection = False, .Name = "CategoriesTree"}
    Private ReadOnly _Bridges As New ListBox With {.Dock = DockStyle.Fill, .Name = "BridgesList"}
    Private ReadOnly _OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right, .Name = "OKButton"}
    Private ReadOnly _Cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right, .Name = "CancelButton"}
    ''' <summary>
    ''' Null until a bridge is chosen or preselected; SetSelectedBridge also sets it to null when
    ''' the code is unknown.
    ''' </summary>
    Private _SelectedBridge As Architectural.Libraries.ThermalBridge

    Public Sub New()
        Text = Global.VelmeMex.Applications.SimpleLocalization.L("Thermal bridges library", "Βιβλιοθήκη θερμογεφυρών")
        Size = New Size(640, 480)
        StartPosition = FormStartPosition.CenterParent
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        buttons.Controls.Add(_OK)
        buttons.Controls.Add(_Cancel)
        ' The Fill list is added before the Left tree and the Bottom buttons, so the docked edges
        ' are laid out first and the list takes the space left.
        Controls.Add(_Bridges)
        Controls.Add(_Categories)
        Controls.Add(buttons)
        AcceptButton = _OK
        CancelButton = _Cancel
        ' Each list entry is shown by its CodePsi property.
        _Bridges.DisplayMember = NameOf(Architectural.Libraries.ThermalBridge.CodePsi)

        _Library = New Architectural.Libraries.ThermalBridges(LibraryType.VelmeMex)
        For Each c In _Library.Categories
            _Categories.Nodes.Add(GetCategoryNode(c))
        Next
        AddHandler _Categories.AfterSelect, AddressOf Categories_AfterSelect
        AddHandler _Bridges.DoubleClick, AddressOf Bridges_DoubleClick
        AddHandler _OK.Click, AddressOf OK_Click
        ' The list starts with all bridges of the library, before any category is chosen.
        ShowBridges(_Library.ThermalBridges)
    End Sub

    ''' <summary>
    ''' The bridge chosen when the dialog closed with OK.
    ''' </summary>
    Public ReadOnly Property SelectedBridge As Architectural.Libraries.ThermalBridge
        Get
            Return _SelectedBridge
        End Get
    End Property

    ''' <summary>
    ''' Preselects the bridge with this code, with its category, when the library has it.
    ''' </summary>
    Public Sub SetSelectedBridge(code As String)
        Dim b = _Library.GetThermalBridge(code)
        ' Assigned before the null check, so an unknown code clears any earlier choice.
        _SelectedBridge = b
        If b Is Nothing Then Return
        Dim node = FindNode(_Categories.Nodes, b.Category)
        ' Selecting the node raises AfterSelect, which refills the list with that category's
        ' bridges before the bridge is selected in it; without a category node the whole library
        ' is listed instead.
        If node IsNot Nothing Then _Categories.SelectedNode = node Else ShowBridges(_Library.ThermalBridges)
        _Bridges.SelectedItem = b
    End Sub

    Private Function GetCategoryNode(c As Category) As TreeNode
        ' The category itself is kept in Tag, which FindNode and Categories_AfterSelect read back.
        Dim node As New TreeNode(c.Name) With {.Tag = c}
        For Each s In c.SubCategories
            node.Nodes.Add(GetCategoryNode(s))
        Next
        Return node
    End Function

    Private Function FindNode(nodes As TreeNodeCollection, c As Category) As TreeNode
        If c Is Nothing Then Return Nothing
        For Each n As TreeNode In nodes
            ' Matches the Tag by reference, searching depth first through every subcategory.
            If n.Tag Is c Then Return n
            Dim found = FindNode(n.Nodes, c)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Sub ShowBridges(bridges As IEnumerable(Of Architectural.Libraries.ThermalBridge))
        _Bridges.BeginUpdate()
        _Bridges.Items.Clear()
        For Each b In bridges
            _Bridges.Items.Add(b)
        Next
        _Bridges.EndUpdate()
    End Sub

    Private Sub Categories_AfterSelect(sender As Object, e As TreeViewEventArgs)
        ShowBridges(_Library.GetThermalBridgesFromCategory(TryCast(e.Node.Tag, Category)))
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs)
        Dim b = TryCast(_Bridges.SelectedItem, Architectural.Libraries.ThermalBridge)
        If b Is Nothing Then
            ' The OK button closes the form with its DialogResult; resetting it to None here keeps
            ' the dialog open while no bridge is selected, also when OK is reached by Enter as
            ' AcceptButton.
            DialogResult = DialogResult.None
            Return
        End If
        _SelectedBridge = b
    End Sub

    Private Sub Bridges_DoubleClick(sender As Object, e As EventArgs)
        ' A double click with nothing selected is ignored; otherwise it closes with OK, the same
        ' as the OK button.
        If _Bridges.SelectedItem Is Nothing Then Return
        _SelectedBridge = DirectCast(_Bridges.SelectedItem, Architectural.Libraries.ThermalBridge)
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
End Namespace
