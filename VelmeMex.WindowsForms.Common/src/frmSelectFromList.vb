' Shows a dialog in which the user picks one or several entries from a TreeView named Tree. Each
' constructor fills the tree from one of three sources: a flat ComboBoxIDItem list, a ready-made
' TreeNode root, or nested ListItem objects. Each node's Tag keeps its source object, so the
' Selected* properties can hand back ListItem, ComboBoxIDItem or TreeNode values. MultiSelect
' switches the tree's checkboxes on or off. It also decides whether results come from the checked
' nodes or from the single SelectedNode, so set it before the dialog is shown and read the results
' after ShowDialog returns.
Imports VelmeMex.DataStructures
Imports VelmeMex.TSystem
Imports VelmeMex.Imaging

Public Class frmSelectFromList

    ''' <summary>
    ''' Records which kind of source filled the tree: ComboItems for the ComboBoxIDItem list, and
    ''' Nodes for both the TreeNode root and the ListItem list.
    ''' </summary>
    Private Enum Mode As Integer
        ComboItems = 1
        Nodes = 2
    End Enum
    ''' <summary>
    ''' Only the ListItem constructor and the FormSize setter assign this field, so the other
    ''' constructors leave it at its default of SizeSmall (0), which matches the size they apply.
    ''' </summary>
    Private _FormSize As FormSizes
    Private _mode As Mode
    ''' <summary>
    ''' Backing field for MultiSelect; the selection properties read it to choose between checked
    ''' nodes and the current node.
    ''' </summary>
    Private _multiSelect As Boolean

#Region "Initialization"
    ''' <summary>
    ''' SizeSmall means 470x290 with the details panel collapsed, and SizeLarge means 870x540 with
    ''' the picture and description panel shown.
    ''' </summary>
    Public Enum FormSizes As Integer
        SizeSmall = 0
        SizeLarge = 1
    End Enum
    ''' <summary>
    ''' Initializes a new instance of the <see cref="frmSelectFromList"/> class.
    ''' </summary>
    ''' <param name="title">The title.</param>
    ''' <param name="itemsList">The items list.</param>
    ''' <param name="multiSelect">if set to <c>true</c> [multi select].</param>
    ''' <param name="icon">The icon.</param>
    Public Sub New(title As String, itemsList As List(Of ComboBoxIDItem), multiSelect As Boolean, Optional icon As String = "")
        InitializeComponent()
        _mode = Mode.ComboItems
        _multiSelect = multiSelect
        Me.Text = title
        ' The ImageList is created only when an icon key is given, and every node then uses that
        ' same key for its normal and selected image.
        If icon <> "" Then
            Tree.ImageList = New ImageList()
            Tree.ImageList.ColorDepth = ColorDepth.Depth32Bit
            Tree.ImageList.Images.Add(icon, Utils.GetImage(icon))
        End If
        If itemsList.Count > 0 Then
            For Each resourceItem As ComboBoxIDItem In itemsList
                ' The node key is the item's ID text, and the ComboBoxIDItem goes into the Tag so
                ' that SelectedComboItems can return it unchanged.
                Dim node As TreeNode = Tree.Nodes.Add(resourceItem.ID.ToString, resourceItem.Text, icon, icon)
                node.Tag = resourceItem
            Next resourceItem
            ' Preselecting the first node means single-select returns an item even if the user
            ' never clicks.
            Tree.SelectedNode = Tree.Nodes.Item(0)
        End If
        ' This goes through the property rather than the field so that Tree.CheckBoxes is updated
        ' too.
        Me.MultiSelect = multiSelect

        ' ComboBoxIDItem tags carry no picture or description, and AfterSelect ignores them, so
        ' the details panel stays hidden.
        Me.splitTree.Panel2Collapsed = True
        Me.Size = SizeSmall
    End Sub
    ''' <summary>
    ''' Initializes a new instance of the <see cref="frmSelectFromList"/> class.
    ''' </summary>
    ''' <param name="Title">The title.</param>
    ''' <param name="RootNode">The root node.</param>
    ''' <param name="multiSelect">if set to <c>true</c> [multi select].</param>
    ''' <param name="sIcon">The s icon.</param>
    Public Sub New(Title As String, RootNode As TreeNode, multiSelect As Boolean, Optional sIcon As String = "")
        InitializeComponent()

        _mode = Mode.Nodes
        _multiSelect = multiSelect
        Me.Text = Title

        ' LoadTreeImages reads Tree.ImageList, so the list is created here even when no icon key
        ' is given.
        Tree.ImageList = New ImageList()
        Tree.ImageList.ColorDepth = ColorDepth.Depth32Bit
        If sIcon <> "" Then
            Tree.ImageList.Images.Add(sIcon, Utils.GetImage(sIcon))
            Icon = Utils.GetIcon(sIcon, -1)
        End If

        If RootNode IsNot Nothing Then Tree.Nodes.Add(RootNode)
        ' SelectedNode is assigned even when RootNode is Nothing, in which case no node is
        ' selected.
        Tree.SelectedNode = RootNode

        Me.MultiSelect = multiSelect

        ' Walks the whole subtree so that every ImageKey used below the root is put into the
        ' ImageList.
        If RootNode IsNot Nothing Then LoadTreeImages(RootNode)
        Me.splitTree.Panel2Collapsed = True
        Me.Size = SizeSmall
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="frmSelectFromList"/> class.
    ''' </summary>
    ''' <param name="Title">The title.</param>
    ''' <param name="items">The items.</param>
    ''' <param name="multiSelect">if set to <c>true</c> [multi select].</param>
    ''' <param name="sIcon">The s icon.</param>
    Public Sub New(Title As String, items As IList(Of ListItem), multiSelect As Boolean, Optional sIcon As String = "")
        InitializeComponent()

        _mode = Mode.Nodes
        _multiSelect = multiSelect
        Me.Text = Title

        Tree.ImageList = New ImageList()
        Tree.ImageList.ColorDepth = ColorDepth.Depth32Bit
        If sIcon <> "" Then
            Tree.ImageList.Images.Add(sIcon, Utils.GetImage(sIcon))
            Icon = Utils.GetIcon(sIcon, -1)
        End If

        If items.Count > 0 Then
            For Each listItem As ListItem In items
                ' ToTreeNode builds the item's children recursively, and LoadTreeImages then loads
                ' the icons for that whole subtree.
                Dim node As TreeNode = listItem.ToTreeNode
                Tree.Nodes.Add(node)
                LoadTreeImages(node)
            Next listItem
            Tree.SelectedNode = Tree.Nodes.Item(0)
        End If
        Me.MultiSelect = multiSelect
        ' ListItem entries carry a picture and a description, so this constructor opens large with
        ' the details panel visible and records SizeLarge to match.
        Me.splitTree.Panel2Collapsed = False
        Me.Size = SizeLarge
        _FormSize = FormSizes.SizeLarge
    End Sub

    ''' <summary>
    ''' Works depth-first through the subtree and adds each image key once. Keys for which
    ''' Utils.GetImage returns Nothing are not added.
    ''' </summary>
    Private Sub LoadTreeImages(node As TreeNode)
        If Not Tree.ImageList.Images.ContainsKey(node.ImageKey) Then
            Dim bmp As Image = Utils.GetImage(node.ImageKey)
            If bmp IsNot Nothing Then
                Tree.ImageList.Images.Add(node.ImageKey, bmp)
            End If
        End If
        For Each subNode As TreeNode In node.Nodes
            LoadTreeImages(subNode)
        Next subNode
    End Sub
    Private Sub Tree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles Tree.AfterSelect
        ' Only ListItem tags update the panel; selecting any other node leaves the previous
        ' picture and description in place.
        If TypeOf e.Node.Tag Is ListItem Then
            Dim item As ListItem = e.Node.Tag
            pic.Image = item.Image
            Me.labelDescription.Text = item.Description
        End If

    End Sub

#End Region

#Region "Properties"
    Private ReadOnly Property SizeSmall As Size
        Get
            Return New Size(470, 290)
        End Get
    End Property
    Private ReadOnly Property SizeLarge As Size
        Get
            Return New Size(870, 540)
        End Get
    End Property

    Public Property FormSize() As FormSizes
        Get
            Return _FormSize
        End Get
        Set(ByVal value As FormSizes)
            _FormSize = value
            ' The details panel is collapsed for the small size and shown for the large one, so
            ' the two stay consistent whichever way the size is changed.
            Me.splitTree.Panel2Collapsed = If(value = FormSizes.SizeSmall, True, False)
            Me.Size = IIf(value = FormSizes.SizeSmall, SizeSmall, SizeLarge)
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets a value indicating whether [multi select].
    ''' </summary>
    ''' <value>
    '''   <c>true</c> if [multi select]; otherwise, <c>false</c>.
    ''' </value>
    Public Property MultiSelect As Boolean
        Get
            Return _multiSelect
        End Get
        Set(value As Boolean)
            _multiSelect = value
            ' Checkboxes are the only way to mark several nodes, so they exist only in
            ' multi-select mode.
            If _multiSelect = True Then
                Tree.CheckBoxes = True
            Else
                Tree.CheckBoxes = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets the selected.
    ''' </summary>
    ''' <param name="ItemsToSelect">The items to select.</param>
    Public Sub SetSelected(ItemsToSelect As IList(Of ListItem))
        ' ListItem does not override Equals, so Contains matches by reference, and only the very
        ' instances used to fill the tree will be found.
        For Each node As TreeNode In Treeview.GetAllNodes(Tree)
            If TypeOf node.Tag Is ListItem AndAlso ItemsToSelect.Contains(node.Tag) Then
                node.Checked = True
                Tree.SelectedNode = node
                ' In single-select mode the first match becomes the selection and the scan stops.
                ' In multi-select mode every match is checked, and SelectedNode ends up on the
                ' last match.
                If _multiSelect = False Then
                    Exit Sub
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Gets the selected items.
    ''' </summary>
    ''' <value>
    ''' The selected items.
    ''' </value>
    Public ReadOnly Property SelectedItems() As IList(Of ListItem)
        Get
            Dim selected As List(Of ListItem) = New List(Of ListItem)
            ' Multi-select returns the Tag of every checked node at any depth. Single-select
            ' returns at most the current node's Tag, so an empty list means nothing was chosen.
            If _multiSelect Then
                Dim sel As IEnumerable(Of TreeNode) = Treeview.GetAllCheckedNodes(Tree)
                For Each node As TreeNode In sel
                    selected.Add(node.Tag)
                Next node
            Else
                If Tree.SelectedNode IsNot Nothing Then selected.Add(Tree.SelectedNode.Tag)
            End If

            Return selected
        End Get
    End Property
    ''' <summary>
    ''' Gets the selected combo items.
    ''' </summary>
    ''' <value>
    ''' The selected combo items.
    ''' </value>
    Public ReadOnly Property SelectedComboItems() As ComboBoxIDItem()
        Get
            Dim selected As List(Of ComboBoxIDItem) = New List(Of ComboBoxIDItem)
            If _multiSelect Then
                ' Checked nodes at every level are scanned, as in SelectedItems and SelectedNodes,
                ' which also use GetAllCheckedNodes.
                For Each node As TreeNode In Treeview.GetAllCheckedNodes(Tree)
                    If node.Checked Then
                        ' Tags of either type are accepted, so this property works for both list
                        ' constructors; tags of any other type are skipped.
                        If TypeOf node.Tag Is ComboBoxIDItem Then
                            selected.Add(node.Tag)
                        ElseIf TypeOf node.Tag Is ListItem Then
                            selected.Add(CType(node.Tag, ListItem).ToComboItem)
                        End If

                    End If
                Next node
            Else
                If Tree.SelectedNode IsNot Nothing Then
                    If TypeOf Tree.SelectedNode.Tag Is ComboBoxIDItem Then
                        selected.Add(Tree.SelectedNode.Tag)
                    ElseIf TypeOf Tree.SelectedNode.Tag Is ListItem Then
                        selected.Add(CType(Tree.SelectedNode.Tag, ListItem).ToComboItem)
                    End If
                End If
            End If

            Return selected.ToArray()
        End Get
    End Property

    ''' <summary>
    ''' Gets the selected tree nodes.
    ''' </summary>
    ''' <value>
    ''' The selected nodes.
    ''' </value>
    Public ReadOnly Property SelectedNodes() As TreeNode()
        Get
            ' With no node selected in single-select mode this returns Nothing, while multi-select
            ' with nothing checked returns an empty array.
            If _multiSelect Then
                Dim sel As IEnumerable(Of TreeNode) = Treeview.GetAllCheckedNodes(Tree)
                Return sel.ToArray
            ElseIf Tree.SelectedNode IsNot Nothing Then
                Return {Tree.SelectedNode}
            End If

            Return Nothing
        End Get
    End Property
#End Region

    ''' <summary>
    ''' A data entry for the tree. ToTreeNode maps ID to the node name, Text to the label and Icon
    ''' to both image keys, and stores the entry itself in Tag. Image and Description feed the
    ''' details panel.
    ''' </summary>
    Public Class ListItem
        Public ID As String
        Public Text As String
        Public Description As String
        Public Icon As String
        Public Property Image As Image
        Public Tag As Object

        Public Sub New(id As String, text As String, desc As String, icon As String, image As String, ParamArray childItems As ListItem())
            Me.ID = id
            Me.Text = text
            Me.Description = desc
            Me.Icon = icon
            ' Setting ImageFile also loads Image through Utils.GetImage, so this constructor gets
            ' its picture from the file path.
            Me.ImageFile = image
            ' A call with no child arguments passes an empty array. The check only guards against
            ' Nothing being passed explicitly.
            If childItems IsNot Nothing Then _childItems.AddRange(childItems)
        End Sub
        Public Sub New(id As String, text As String, desc As String, icon As String, image As Image, ParamArray childItems As ListItem())
            Me.ID = id
            Me.Text = text
            Me.Description = desc
            Me.Icon = icon
            Me.Image = image
            If childItems IsNot Nothing Then _childItems.AddRange(childItems)
        End Sub
        ''' <summary>
        ''' Although declared after the constructors, this initializer runs before their bodies, so
        ''' AddRange always finds a list.
        ''' </summary>
        Private _childItems As New List(Of ListItem)
        Private _imageFile As String
        Public Property ImageFile As String
            Get
                Return _imageFile
            End Get
            Set(value As String)
                _imageFile = value
                Image = Utils.GetImage(value)
            End Set
        End Property

        Public ReadOnly Property ChildItems As IList(Of ListItem)
            Get
                Return _childItems
            End Get
        End Property
        ''' <summary>
        ''' Each call builds a fresh node tree, recursing into ChildItems, so calling it twice
        ''' yields two independent trees whose nodes all share the same ListItem tags.
        ''' </summary>
        Public Function ToTreeNode() As TreeNode
            Dim node As New TreeNode
            node.Name = Me.ID
            node.Text = Me.Text
            node.ImageKey = Me.Icon
            node.SelectedImageKey = Me.Icon
            node.Tag = Me
            For Each item As ListItem In ChildItems
                node.Nodes.Add(item.ToTreeNode)
            Next
            Return node
        End Function

        Public Function ToComboItem() As ComboBoxIDItem
            ' Builds the combo item from this entry's Text, its ID and the entry itself.
            Return New ComboBoxIDItem(Text, ID, Me)
        End Function

    End Class

    Private Sub Tree_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles Tree.NodeMouseClick
        Dim newSelected As TreeNode = e.Node
        ' The clicked node becomes SelectedNode whichever mouse button was used, and single-select
        ' results read SelectedNode.
        Tree.SelectedNode = newSelected
    End Sub

    Private Sub Tree_DoubleClick(sender As Object, e As EventArgs) Handles Tree.DoubleClick
        ' In single-select mode a double click confirms the current node through the OK button; in
        ' multi-select mode it does nothing here.
        If MultiSelect = False AndAlso Tree.SelectedNode IsNot Nothing Then
            btnOK.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' A demo that shows the same dialog twice: first in single-select mode, then with checkboxes
    ''' enabled.
    ''' </summary>
    Public Shared Sub Test()
        Dim theItems As New List(Of frmSelectFromList.ListItem)
        Dim imageDir As String = "C:\Users\Public\Pictures\Sample Pictures\"

        theItems.Add(New frmSelectFromList.ListItem("1", "A1", "This a picture of a crysanthemum", "", imageDir & "Chrysanthemum.jpg"))
        theItems.Add(New frmSelectFromList.ListItem("2", "A2", "oooh im in a desert", "", imageDir & "Desert.jpg"))
        theItems.Add(New frmSelectFromList.ListItem("3", "A3", "WTF is a Hydrangeas..?", "", imageDir & "Hydrangeas.jpg"))
        theItems.Add(New frmSelectFromList.ListItem("4", "A4", "Jelly Jelly Jellyyy fish", "", imageDir & "Jellyfish.jpg"))
        theItems.Add(New frmSelectFromList.ListItem("5", "A5", "I like koalas", "", imageDir & "Koala.jpg"))
        ' This entry has an icon key but no picture file, unlike the others.
        theItems.Add(New frmSelectFromList.ListItem("6", "A6", "No image", "Common\image-drawing.png", ""))

        Dim list As New frmSelectFromList("Select an Image", theItems, False, "Common\image_icon.png")

        If list.ShowDialog = DialogResult.OK Then
            Dim msg As String = "Selected: "
            For Each selected As ComboBoxIDItem In list.SelectedComboItems
                msg &= Environment.NewLine & selected.ID
            Next selected

            MsgBox(msg)
        End If

        ' Switching to multi-select before the second showing turns the checkboxes on, so
        ' SelectedComboItems then reads the checked nodes.
        list.MultiSelect = True
        If list.ShowDialog = DialogResult.OK Then
            Dim msg As String = "Selected: "
            For Each selected As ComboBoxIDItem In list.SelectedComboItems
                msg &= Environment.NewLine & selected.ID
            Next selected

            MsgBox(msg)
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so the demo disposes it
        ' after both showings.
        list.Dispose()
    End Sub

End Class
