' Shows a checkable tree of a custom feeder library so the user can pick feeders to import or
' export. The caller passes the library to ShowDialog, which builds the tree through the recursive
' LoadMyTree: a root node, then low- and medium-voltage category nodes, then feeder groups, then
' feeder leaves. Checking a node copies its state to all its descendants. After the dialog closes,
' SelectedFeeders returns the Feeder objects of the checked leaves. A VectorDraw control on the
' form gets an empty white document on load, and its pending command is cancelled on closing.
Imports VelmeMex.Drawings
Imports VelmeMex.WindowsForms
Imports VelmeMex.Models
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VelmeMex.Applications


Namespace Libraries.UI

Public Class frmLibImportExportFeeders

    ''' <summary>
    ''' Library set by ShowDialog. It is the root node's tag and the source of the groups listed
    ''' under each voltage category.
    ''' </summary>
    Private _libCustomFeeders As Feeders = Nothing

    ''' <summary>
    ''' Re-entrancy guard. Setting Checked on child nodes raises AfterCheck again, and this flag
    ''' makes those nested calls return at once.
    ''' </summary>
    Private _lCheckByCode As Boolean = False

    Public Sub New()

        InitializeComponent()

        _Controls = New WindowsForms.XControlList(Me, "Electrical\" & Me.Name, False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)


        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)

        Me.TextBoxPath.ReadOnly = True

        VelmeMex.Applications.WindowsForms.VdInit.SetGlobalProperties(VD)
    End Sub

    ''' <summary>
    ''' Walks every checked node and keeps only those tagged with a Feeder, so category and group
    ''' nodes are skipped. Gives an empty list when no feeder is checked.
    ''' </summary>
    Public ReadOnly Property SelectedFeeders As List(Of Libraries.Feeder)
        Get
            Dim lstFeeders As New List(Of Libraries.Feeder)
            For Each Node As TreeNode In VelmeMex.WindowsForms.Treeview.GetAllCheckedNodes(MyTree)
                If Node.Tag IsNot Nothing AndAlso TypeOf Node.Tag Is Libraries.Feeder Then
                    lstFeeders.Add(DirectCast(Node.Tag, Libraries.Feeder))
                End If
            Next
            Return lstFeeders
        End Get
    End Property

    ''' <summary>
    ''' Stores the library before LoadMyTree runs, because every level of the tree reads it. Calling
    ''' the base ShowDialog directly would skip building the tree.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal CustomLib As Feeders) As DialogResult
        _libCustomFeeders = CustomLib

        Me.SetIcons()

        VelmeMex.WindowsForms.Treeview.SetTreeViewTheme(MyTree)
        Me.Text = _Controls.GetString("SelectFeeders")
        Me.LoadMyTree()

        Return MyBase.ShowDialog
    End Function

    ''' <summary>
    ''' Loads the tree of the form
    ''' </summary>
    Private Sub LoadMyTree(Optional ByVal Node As TreeNode = Nothing)
        ' Called with no node, it builds the root. The branches below fill the root with two
        ' voltage categories and fill each category with groups and feeders. Node keys carry the
        ' prefixes R:, V:, C: and F: followed by an ID.
        If Node Is Nothing Then
            Me.MyTree.BeginUpdate()
            Me.MyTree.Nodes.Clear()
            Me.MyTree.ImageList = Treeview.GetImageList("Common\folder_16.png", "Common\folder_16_locked.png", "Common\feeder.png")
            MyTree.CheckBoxes = True

            Dim RootNode As TreeNode = MyTree.Nodes.Add("R:" & 9999.ToString, _Controls.GetString("LibCircuits"), "Common\folder_16.png", "Common\folder_16.png")
            RootNode.Tag = _libCustomFeeders
            LoadMyTree(RootNode)
            RootNode.Expand()

            ' Checking the root raises AfterCheck, which checks every descendant, so the whole
            ' tree starts out selected.
            RootNode.Checked = True

            MyTree.EndUpdate()

        ElseIf (Node.Tag Is _libCustomFeeders OrElse Node.Tag.GetType Is GetType(VelmeMex.Libraries.LibraryType)) Then
            Dim cat As Category = VoltageCategories.SharedLib.LowVoltage
            Dim NewNode As TreeNode
            NewNode = Node.Nodes.Add("V:" & cat.ID.ToString, cat.Name, "Common\folder_16.png", "Common\folder_16.png")
            NewNode.Tag = cat
            LoadMyTree(NewNode)
            NewNode.Expand()

            cat = VoltageCategories.SharedLib.MediumVoltage
            NewNode = Node.Nodes.Add("V:" & cat.ID.ToString, cat.Name, "Common\folder_16.png", "Common\folder_16.png")
            NewNode.Tag = cat
            LoadMyTree(NewNode)
            NewNode.Expand()
        ElseIf (TypeOf Node.Tag Is Category) Then

            Dim c As Category = DirectCast(Node.Tag, Category)
            Dim sImage As String = "Common\folder_16.png"
            ' Indexing the library by category gives that category's feeder groups. Feeder leaves
            ' get no further recursion.
            For Each NF In _libCustomFeeders(c)
                Dim NCategory As TreeNode = Node.Nodes.Add("C:" & NF.guid.ToString, NF.Name, "Common\folder.png", "Common\folder.png")
                NCategory.Tag = NF
                For Each F In NF.Feeders
                    Dim Nfeeder As TreeNode = NCategory.Nodes.Add("F:" & F.guid.ToString, F.ToString, "Common\feeder.png", "Common\feeder.png")
                    Nfeeder.Tag = F
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Set Icons in the form controls
    ''' </summary>
    Private Sub SetIcons()
        Me.Icon = Imaging.Utils.GetIcon("Common\feeder.png", -1)


    End Sub

    ''' <summary>
    ''' Enable or disable menu items and tools
    ''' </summary>
    Private Sub EnableDisableTools()

    End Sub

    ''' <summary>
    ''' Returns the selected node's Feeder, or Nothing when the selection is a folder node or there
    ''' is no selection.
    ''' </summary>
    Private ReadOnly Property Feeder As Feeder
        Get
            If Not Me._IsFeederSelected Then
                Return Nothing
            Else
                Return DirectCast(MyTree.SelectedNode.Tag, Feeder)
            End If
        End Get
    End Property

    Public Sub UpdateCircuitSingleLineDiagram()

    End Sub

    Private Function RelativeImagePath(ByVal SwitchgearImage As String) As String
        Return "SwitchgearMaterials\" & SwitchgearImage
    End Function

    ''' <summary>
    ''' True only when a node is selected and its tag is a Feeder, which is what lets the
    ''' double-click and menu handlers close the dialog.
    ''' </summary>
    Private ReadOnly Property _IsFeederSelected() As Boolean
        Get
            Return Me.MyTree.SelectedNode IsNot Nothing AndAlso Me.MyTree.SelectedNode.Tag IsNot Nothing AndAlso TypeOf Me.MyTree.SelectedNode.Tag Is Feeder
        End Get
    End Property

#Region " VectorDraw "

    ''' <summary>
    ''' Cancels any running VectorDraw command before the form goes away. The capture toggle below
    ''' then refreshes the control.
    ''' </summary>
    Private Sub frmBrowseSwitchgearMaterials_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Release snap point and object tracking memory (OK)
        Me.VD.ActiveDocument.CommandAction.Cancel()

        'Refresh screen
        Me.VD.ActiveDocument.ActionControl.Capture = True
        Me.VD.ActiveDocument.ActionControl.Capture = False
    End Sub

#End Region

    Private Sub MyTree_AfterSelect(sender As System.Object, e As System.EventArgs) Handles MyTree.AfterSelect

    End Sub

    ''' <summary>
    ''' Copies the checked state of the clicked node to all its descendants. For example, unchecking
    ''' a medium-voltage category unchecks its groups and their feeders. Parent nodes are not
    ''' updated, so a checked group can sit under an unchecked category.
    ''' </summary>
    Private Sub TreeView_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterCheck
        If Me._lCheckByCode Then Exit Sub
        Me._lCheckByCode = True

        ' Moves the selection to the node whose box was clicked.
        Me.MyTree.SelectedNode = e.Node
        Dim lstNodes As New List(Of TreeNode)
        Treeview.GetChildren(e.Node, lstNodes)
        For Each cNode As TreeNode In lstNodes
            cNode.Checked = e.Node.Checked
        Next

        Me._lCheckByCode = False
    End Sub

    Private Sub BtnOK_Click(sender As System.Object, e As System.EventArgs) Handles BtnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Accepts only when a feeder leaf is selected. Folder selections leave the dialog open.
    ''' </summary>
    Private Sub cmnuMaterialsAdd_Click(sender As System.Object, e As System.EventArgs)
        If Me._IsFeederSelected Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub MyTree_NodeDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles MyTree.NodeMouseDoubleClick
        If Me._IsFeederSelected Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub BtnCancel_Click(sender As System.Object, e As System.EventArgs) Handles BtnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Right-clicking does not select a node by default, so the handler selects it here. That way a
    ''' later action applies to the node that was right-clicked.
    ''' </summary>
    Private Sub MyTree_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles MyTree.NodeMouseClick
        If e.Button = MouseButtons.Right Then
            DirectCast(sender, System.Windows.Forms.TreeView).SelectedNode = e.Node()
        End If
    End Sub

    ''' <summary>
    ''' Opens an empty VectorDraw document and zooms out slightly from its extents. It sets a white
    ''' background and redraws.
    ''' </summary>
    Private Sub frmLibSelectMaterial_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.VD.ActiveDocument.[New]()

        Me.VD.SetCustomMousePointer(Cursors.Default)

        Me.VD.ActiveDocument.ShowUCSAxis = False
        Me.VD.ActiveDocument.ZoomExtents()
        Me.VD.ActiveDocument.ZoomScale(1.2)


        Me.VD.ActiveDocument.ActiveLayOut.BkColorEx = System.Drawing.Color.White

        Me.VD.ActiveDocument.Redraw(True)
    End Sub


End Class




End Namespace
