' Lets the user browse the construction materials library without choosing or editing anything. A
' category tree is built recursively from the root categories. Each tree selection refills the
' list with that category's materials, or with all materials for a node without a category.
Imports VelmeMex.Libraries
Imports VelmeMex.Architectural.Elements

Namespace UI.ConstructionTypes
''' <summary>
''' The construction materials library of the reference libraries: the categories on the left and
''' the materials of the one selected (all, with none selected), with their code, name, λ and
''' density.
''' </summary>
Public Class pnlLibConstructionMaterials
    Inherits UserControl
    Implements Global.VelmeMex.WindowsForms.IHasHelp

    Private ReadOnly _Library As Libraries.ConstructionMaterials
    Private ReadOnly _Categories As New TreeView With {.Dock = DockStyle.Left, .Width = 260, .HideSelection = False, .Name = "CategoriesTree"}
    Private ReadOnly _Materials As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False, .Name = "MaterialsList"}

    Public Sub New()
        Name = "pnlLibConstructionMaterials"
        ' The Fill list is added before the Left tree because docking runs in reverse collection
        ' order, so the tree takes its edge and the list fills the rest.
        Controls.Add(_Materials)
        Controls.Add(_Categories)
        _Materials.Columns.Add("Code", 90)
        _Materials.Columns.Add(Global.VelmeMex.Applications.SimpleLocalization.L("Name", "Όνομα"), 330)
        _Materials.Columns.Add("λ", 80)
        _Materials.Columns.Add("ρ", 80)

        ' Read once with a new default Units, so λ and density are shown in the units that
        ' instance gives.
        _Library = New Libraries.ConstructionMaterials(LibraryType.VelmeMex, New Units())
        For Each c In _Library.Categories.Where(Function(cat) cat.Parent Is Nothing)
            _Categories.Nodes.Add(GetCategoryNode(c))
        Next
        AddHandler _Categories.AfterSelect, AddressOf Categories_AfterSelect
        ShowMaterials(_Library.Materials)
    End Sub

    Public ReadOnly Property HelpTopic As String = "libraries\materials" Implements Global.VelmeMex.WindowsForms.IHasHelp.HelpTopic

    Private Function GetCategoryNode(c As MaterialsCategory) As TreeNode
        Dim node As New TreeNode(c.Name) With {.Tag = c}
        For Each s In c.SubCategories
            node.Nodes.Add(GetCategoryNode(s))
        Next
        Return node
    End Function

    ''' <summary>
    ''' Repainting is suspended during the refill. Each row carries its material in Tag, with λ to
    ''' three decimals and density to none.
    ''' </summary>
    Private Sub ShowMaterials(materials As IEnumerable(Of ConstructionMaterial))
        _Materials.BeginUpdate()
        _Materials.Items.Clear()
        For Each m In materials
            _Materials.Items.Add(New ListViewItem({m.Code, m.Name, m.Lamda.ToString("N3"), m.Density.ToString("N0")}) With {.Tag = m})
        Next
        _Materials.EndUpdate()
    End Sub

    Private Sub Categories_AfterSelect(sender As Object, e As TreeViewEventArgs)
        ' A node whose Tag is not a category lists the whole library.
        Dim c = TryCast(e.Node.Tag, MaterialsCategory)
        If c Is Nothing Then ShowMaterials(_Library.Materials) Else ShowMaterials(_Library.GetCategoryMaterials(c, True))
    End Sub
End Class
End Namespace
