' Lets the user pick a prototype construction type from the construction types library and returns
' it through SelectedPrototype. Categories form a tree built recursively from the roots. Choosing
' a node lists that category's prototypes; the first view, and any node without a category, list
' the name-sorted set from AllPrototypes. The two optional columns are fixed at construction and
' tested again for every row, so headers and cells line up. Rows keep their ConstructionType in
' Tag, and selection, preselection and both closing paths rely on it.
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.Architectural.Elements

Namespace UI.ConstructionTypes
''' <summary>
''' Dialog listing the prototype construction types (the reference structures a type is compared
''' with) of the program's construction types library, by category, with their code, name and U.
''' Choosing one (double click or OK) closes with OK and sets SelectedPrototype; ShowDialog(guid)
''' preselects the prototype the type has now.
''' </summary>
Public Class frmSelectLibPrototypeConstructionType
    Inherits Form

    Private ReadOnly _Library As Libraries.ConstructionTypes
    Private ReadOnly _Categories As New TreeView With {.Dock = DockStyle.Left, .Width = 240, .HideSelection = False, .Name = "CategoriesTree"}
    Private ReadOnly _Prototypes As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False, .Name = "PrototypesList"}
    Private ReadOnly _OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right, .Name = "OKButton"}
    Private ReadOnly _Cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right, .Name = "CancelButton"}
    ''' <summary>
    ''' Set once in the constructor. Both the header setup and ShowPrototypes test these flags,
    ''' which keeps the number of cells per row equal to the number of columns.
    ''' </summary>
    Private ReadOnly _TwoDPropertiesVisible As Boolean
    Private ReadOnly _UMaxCategoryVisible As Boolean
    ''' <summary>
    ''' Written only by OK_Click and Prototypes_DoubleClick; ShowDialog(guid) clears it first.
    ''' </summary>
    Private _SelectedPrototype As ConstructionType

    ''' <summary>
    ''' Reads the library with the given units. TwoDPropertiesVisible adds the thickness column,
    ''' UMaxCategoryVisible the Umax category column.
    ''' </summary>
    Public Sub New(units As Units, Optional TwoDPropertiesVisible As Boolean = True, Optional UMaxCategoryVisible As Boolean = True)
        Text = Global.VelmeMex.Applications.SimpleLocalization.L("Prototype construction types", "Πρότυπα δομικά στοιχεία")
        Size = New Size(760, 520)
        StartPosition = FormStartPosition.CenterParent
        _TwoDPropertiesVisible = TwoDPropertiesVisible
        _UMaxCategoryVisible = UMaxCategoryVisible
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        buttons.Controls.Add(_OK)
        buttons.Controls.Add(_Cancel)
        ' This order matters because docking is applied in reverse order of the collection. The
        ' bottom buttons and the left tree take their edges before the list fills the rest.
        Controls.Add(_Prototypes)
        Controls.Add(_Categories)
        Controls.Add(buttons)
        AcceptButton = _OK
        CancelButton = _Cancel
        _Prototypes.Columns.Add("Code", 90)
        _Prototypes.Columns.Add("Name", 300)
        _Prototypes.Columns.Add("U", 70)
        ' The optional columns follow U in a fixed order, thickness and then Umax. There are five
        ' columns with both flags on and three with both off.
        If _TwoDPropertiesVisible Then _Prototypes.Columns.Add("d", 70)
        If _UMaxCategoryVisible Then _Prototypes.Columns.Add("Umax", 140)

        _Library = New Libraries.ConstructionTypes(LibraryType.VelmeMex, units)
        For Each c In _Library.Categories.Where(Function(cat) cat.Parent Is Nothing)
            _Categories.Nodes.Add(GetCategoryNode(c))
        Next
        AddHandler _Categories.AfterSelect, AddressOf Categories_AfterSelect
        AddHandler _Prototypes.DoubleClick, AddressOf Prototypes_DoubleClick
        AddHandler _OK.Click, AddressOf OK_Click
        ShowPrototypes(AllPrototypes())
    End Sub

    ''' <summary>
    ''' The prototype chosen when the dialog closed with OK.
    ''' </summary>
    Public ReadOnly Property SelectedPrototype As ConstructionType
        Get
            Return _SelectedPrototype
        End Get
    End Property

    ''' <summary>
    ''' Shows the dialog with the prototype of this guid (text) preselected, with its category,
    ''' when the library has it.
    ''' </summary>
    Public Overloads Function ShowDialog(originalNearestGuid As String) As DialogResult
        ' Reset so that a reused instance does not return the previous choice after Cancel.
        _SelectedPrototype = Nothing
        Dim g As Guid
        ' A missing or unparsable guid opens the dialog with nothing preselected.
        If Not String.IsNullOrEmpty(originalNearestGuid) AndAlso Guid.TryParse(originalNearestGuid, g) Then
            Dim p = _Library.GetConstructionType(g)
            If p IsNot Nothing Then
                ' A type without a category yields no node, and the tree selection stays as it is.
                Dim node = FindNode(_Categories.Nodes, p.Category)
                If node IsNot Nothing Then _Categories.SelectedNode = node
                ' Matching is by reference on Tag, so only the object GetConstructionType returned
                ' can be selected.
                For Each item As ListViewItem In _Prototypes.Items
                    If item.Tag Is p Then
                        item.Selected = True
                        item.EnsureVisible()
                    End If
                Next
            End If
        End If
        Return MyBase.ShowDialog()
    End Function

    Private Function AllPrototypes() As IEnumerable(Of ConstructionType)
        ' Keeps the prototypes whose IsPrototypeError_b_d is false and orders them by Name. The
        ' query is deferred, so it reads the library's current list each time it is enumerated.
        Return _Library.ConstructionTypes.Where(Function(c) c.IsPrototype AndAlso Not c.IsPrototypeError_b_d).OrderBy(Function(c) c.Name)
    End Function

    Private Function GetCategoryNode(c As Category) As TreeNode
        Dim node As New TreeNode(c.Name) With {.Tag = c}
        For Each s In c.SubCategories
            node.Nodes.Add(GetCategoryNode(s))
        Next
        Return node
    End Function

    ''' <summary>
    ''' Searches depth first by reference and checks a node before its children. A Nothing category
    ''' returns Nothing at once.
    ''' </summary>
    Private Function FindNode(nodes As TreeNodeCollection, c As Category) As TreeNode
        If c Is Nothing Then Return Nothing
        For Each n As TreeNode In nodes
            If n.Tag Is c Then Return n
            Dim found = FindNode(n.Nodes, c)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Cells follow the constructor's column order: code, name and U, then thickness and Umax only
    ''' when their flags are on. For example, with TwoDPropertiesVisible off and UMaxCategoryVisible
    ''' on, a row is {code, name, U, Umax}, four cells for four columns.
    ''' </summary>
    Private Sub ShowPrototypes(prototypes As IEnumerable(Of ConstructionType))
        _Prototypes.BeginUpdate()
        _Prototypes.Items.Clear()
        For Each p In prototypes
            Dim cells As New List(Of String) From {p.Code, p.Name, p.U.ToString("N3")}
            If _TwoDPropertiesVisible Then cells.Add(p.Thickness.ToString("N3"))
            If _UMaxCategoryVisible Then cells.Add(p.UmaxCategoryName)
            _Prototypes.Items.Add(New ListViewItem(cells.ToArray()) With {.Tag = p})
        Next
        _Prototypes.EndUpdate()
    End Sub

    Private Sub Categories_AfterSelect(sender As Object, e As TreeViewEventArgs)
        Dim c = TryCast(e.Node.Tag, Category)
        ' Category views come from GetCategoryPrototypeCtypes rather than AllPrototypes, so their
        ' filtering and order are whatever the library gives.
        If c Is Nothing Then ShowPrototypes(AllPrototypes()) Else ShowPrototypes(_Library.GetCategoryPrototypeCtypes(c, True))
    End Sub

    Private Function CurrentPrototype() As ConstructionType
        If _Prototypes.SelectedItems.Count = 0 Then Return Nothing
        Return TryCast(_Prototypes.SelectedItems(0).Tag, ConstructionType)
    End Function

    ''' <summary>
    ''' DialogResult is already OK when Click runs; setting None cancels the close while nothing is
    ''' selected.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs)
        Dim p = CurrentPrototype()
        If p Is Nothing Then
            DialogResult = DialogResult.None
            Return
        End If
        _SelectedPrototype = p
    End Sub

    ''' <summary>
    ''' Closes with OK only when a row is selected; a double click on empty space is ignored.
    ''' </summary>
    Private Sub Prototypes_DoubleClick(sender As Object, e As EventArgs)
        Dim p = CurrentPrototype()
        If p Is Nothing Then Return
        _SelectedPrototype = p
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
End Namespace
