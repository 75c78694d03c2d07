' Lets the user pick one material from the construction materials library and returns it through
' SelectedMaterial. The category tree is built recursively from the root categories. Selecting a
' node refills the list with that category's materials, or with every material when the node
' carries no category. Each row keeps its material in Tag, and preselection and both closing paths
' use that Tag to map a row back to its object.
Imports VelmeMex.Libraries
Imports VelmeMex.Architectural.Elements

Namespace UI.ConstructionTypes
''' <summary>
''' Dialog listing the materials of the program's construction materials library by category, with
''' their code, name, λ and density. Choosing one (double click or OK) closes with OK and sets
''' SelectedMaterial; ShowDialog(guid) preselects the material the layer has now.
''' </summary>
Public Class frmSelectLibConstructionMaterials
    Inherits Form

    Private ReadOnly _Library As Libraries.ConstructionMaterials
    Private ReadOnly _Categories As New TreeView With {.Dock = DockStyle.Left, .Width = 240, .HideSelection = False, .Name = "CategoriesTree"}
    Private ReadOnly _Materials As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False, .Name = "MaterialsList"}
    Private ReadOnly _OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right, .Name = "OKButton"}
    Private ReadOnly _Cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right, .Name = "CancelButton"}
    ''' <summary>
    ''' Written only by OK_Click and Materials_DoubleClick and cleared by ShowDialog(guid), so after
    ''' Cancel through that overload it holds Nothing.
    ''' </summary>
    Private _SelectedMaterial As ConstructionMaterial

    ''' <summary>
    ''' Reads the library with the given units, in which λ and density are shown.
    ''' </summary>
    Public Sub New(units As Units)
        Text = Global.VelmeMex.Applications.SimpleLocalization.L("Construction materials library", "Βιβλιοθήκη δομικών υλικών")
        Size = New Size(760, 520)
        StartPosition = FormStartPosition.CenterParent
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        buttons.Controls.Add(_OK)
        buttons.Controls.Add(_Cancel)
        ' The Fill list is added before the Left tree and the Bottom panel because WinForms docks
        ' controls in reverse order of the collection. The panel and the tree take their edges
        ' first, and the list gets what remains.
        Controls.Add(_Materials)
        Controls.Add(_Categories)
        Controls.Add(buttons)
        AcceptButton = _OK
        CancelButton = _Cancel
        _Materials.Columns.Add("Code", 90)
        _Materials.Columns.Add("Name", 330)
        _Materials.Columns.Add("λ", 80)
        _Materials.Columns.Add("ρ", 80)

        _Library = New Libraries.ConstructionMaterials(LibraryType.VelmeMex, units)
        For Each c In _Library.Categories.Where(Function(cat) cat.Parent Is Nothing)
            _Categories.Nodes.Add(GetCategoryNode(c))
        Next
        AddHandler _Categories.AfterSelect, AddressOf Categories_AfterSelect
        AddHandler _Materials.DoubleClick, AddressOf Materials_DoubleClick
        AddHandler _OK.Click, AddressOf OK_Click
        ShowMaterials(_Library.Materials)
    End Sub

    ''' <summary>
    ''' The material chosen when the dialog closed with OK.
    ''' </summary>
    Public ReadOnly Property SelectedMaterial As ConstructionMaterial
        Get
            Return _SelectedMaterial
        End Get
    End Property

    ''' <summary>
    ''' Shows the dialog with the material of this guid (text) preselected, with its category, when
    ''' the library has it.
    ''' </summary>
    Public Overloads Function ShowDialog(originalMaterialGuid As String) As DialogResult
        ' Cleared so that a reused instance does not return an earlier choice after Cancel.
        _SelectedMaterial = Nothing
        Dim g As Guid
        If Not String.IsNullOrEmpty(originalMaterialGuid) AndAlso Guid.TryParse(originalMaterialGuid, g) Then
            Dim m = _Library.GetMaterial(g)
            If m IsNot Nothing Then
                ' FindNode returns Nothing for a material with no category, and the tree then
                ' keeps its current selection.
                Dim node = FindNode(_Categories.Nodes, m.Category)
                If node IsNot Nothing Then _Categories.SelectedNode = node
                ' Rows are matched by reference, so a row is selected only when the list holds the
                ' very object GetMaterial returned.
                For Each item As ListViewItem In _Materials.Items
                    If item.Tag Is m Then
                        item.Selected = True
                        item.EnsureVisible()
                    End If
                Next
            End If
        End If
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Builds the branch depth first and tags each node with its category, which FindNode and
    ''' Categories_AfterSelect read back.
    ''' </summary>
    Private Function GetCategoryNode(c As MaterialsCategory) As TreeNode
        Dim node As New TreeNode(c.Name) With {.Tag = c}
        For Each s In c.SubCategories
            node.Nodes.Add(GetCategoryNode(s))
        Next
        Return node
    End Function

    Private Function FindNode(nodes As TreeNodeCollection, c As MaterialsCategory) As TreeNode
        If c Is Nothing Then Return Nothing
        For Each n As TreeNode In nodes
            If n.Tag Is c Then Return n
            Dim found = FindNode(n.Nodes, c)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Repainting is held off while the list is cleared and refilled. λ gets three decimals and
    ''' density none, in the current culture; for example λ 0.5 and ρ 1800 show as "0.500" and
    ''' "1,800" under en-US.
    ''' </summary>
    Private Sub ShowMaterials(materials As IEnumerable(Of ConstructionMaterial))
        _Materials.BeginUpdate()
        _Materials.Items.Clear()
        For Each m In materials
            Dim item As New ListViewItem({m.Code, m.Name, m.Lamda.ToString("N3"), m.Density.ToString("N0")}) With {.Tag = m}
            _Materials.Items.Add(item)
        Next
        _Materials.EndUpdate()
    End Sub

    Private Sub Categories_AfterSelect(sender As Object, e As TreeViewEventArgs)
        Dim c = TryCast(e.Node.Tag, MaterialsCategory)
        If c Is Nothing Then ShowMaterials(_Library.Materials) Else ShowMaterials(_Library.GetCategoryMaterials(c, True))
    End Sub

    Private Function CurrentMaterial() As ConstructionMaterial
        If _Materials.SelectedItems.Count = 0 Then Return Nothing
        Return TryCast(_Materials.SelectedItems(0).Tag, ConstructionMaterial)
    End Function

    ''' <summary>
    ''' The OK button has already set the form's DialogResult to OK when Click runs. Resetting it to
    ''' None keeps the dialog open while no row is selected.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs)
        Dim m = CurrentMaterial()
        If m Is Nothing Then
            DialogResult = DialogResult.None
            Return
        End If
        _SelectedMaterial = m
    End Sub

    ''' <summary>
    ''' Does nothing when the double click leaves no row selected; otherwise it closes with OK, as
    ''' the OK button does.
    ''' </summary>
    Private Sub Materials_DoubleClick(sender As Object, e As EventArgs)
        Dim m = CurrentMaterial()
        If m Is Nothing Then Return
        _SelectedMaterial = m
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
End Namespace
