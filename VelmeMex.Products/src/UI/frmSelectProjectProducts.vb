' Shows a modal picker for choosing one product model from the model tables of a single category.
' A tree is built with the category as its root, and tables sit under it either directly or
' grouped in manufacturer folders. The embedded products panel is given that same tree and holds
' the current model, which SelectedModel returns. The panel raises named events that the form
' answers, either by supplying the project's units or by closing with OK. The OK button is enabled
' only while the panel has a current model.
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.TSystem
Imports VelmeMex
Imports VelmeMex.Applications
Imports VelmeMex.Documents

Imports VelmeMex.Models
Imports System.Windows.Forms

Imports Infragistics.Win
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.DataTypes
Imports VelmeMex.Documents.UI
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace UI
Public Class frmSelectProjectProducts

    Private WithEvents _Controls As WindowsForms.XControlList

    ''' <summary>
    ''' Returns the localized, merged string from the control list; before _Controls is created it
    ''' returns "&lt;key&gt; not found" instead of failing.
    ''' </summary>
    Private ReadOnly Property _Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If Not _Controls Is Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return String.Format("{0} not found", p1)
            End If
        End Get
    End Property

    Private _Category As Categories
    Public Property Category() As Categories
        Get
            Return _Category
        End Get
        Set(ByVal value As Categories)
            _Category = value
        End Set
    End Property

    ''' <summary>
    ''' Maps each manufacturer name to its tables and is filled by the ProductTables setter;
    ''' LoadMyTree reads it only when ShowManufacturers is True.
    ''' </summary>
    Private ReadOnly _ManufacturersToTables As New Dictionary(Of String, IList(Of ModelTable))

    Public Property ShowManufacturers() As Boolean = False
    Private ReadOnly _ProductTables As New ExtendedList(Of ModelTable)

    Public Property ProductTables() As System.Collections.IList
        Get
            Return _ProductTables
        End Get
        Set(ByVal Tables As System.Collections.IList)
            ' Both collections are cleared first, so assigning a new list replaces the old
            ' contents and does not add to them.
            _ProductTables.Clear()
            _ManufacturersToTables.Clear()
            For Each tbl As ModelTable In Tables
                _ProductTables.Add(tbl)
                Dim s As String = tbl.ManufacturerName
                ' Blank or whitespace-only names share one group; for example, tables from "A", ""
                ' and "A" give the key "A" with two tables and the key "No Brand" with one.
                If s.Trim = "" Then s = "No Brand"
                If Not _ManufacturersToTables.ContainsKey(s) Then
                    _ManufacturersToTables.Add(s, New ExtendedList(Of ModelTable))
                End If
                _ManufacturersToTables(s).Add(tbl)
            Next
        End Set
    End Property

    Private _Units As VelmeMex.Units
    Private WithEvents _pnlProducts As pnlProjectProducts


    Public ReadOnly Property SelectedModel As Model
        Get
            Return _pnlProducts.CurrentModel
        End Get
    End Property

    ''' <summary>
    ''' The order matters here: the tables must be stored before LoadMyTree runs, and the tree must
    ''' be filled before the title reads its root node text.
    ''' </summary>
    Public Sub New(ByVal Category As Categories, ByVal ProductTables As IEnumerable(Of ModelTable), ByVal project As IProjectWithProducts)
        Me.InitializeComponent()
        _Controls = New WindowsForms.XControlList(Me, "pnlLibProducts", Applications.Application.Current.Language, False)
        _Controls.Localize()

        Me._Category = Category
        Me.ProductTables = ProductTables
        _Units = project.Units
        LoadMyTree()
        _pnlProducts = New pnlProjectProducts(MyTree, project)
        _pnlProducts.Dock = DockStyle.Fill
        ' Collapsing these panes hides the panel's table-data and 3D areas and leaves only the
        ' drawings pane beside the list.
        _pnlProducts.splitTableData.Panel2Collapsed = True
        _pnlProducts.splitter3D.Panel2Collapsed = True
        _pnlProducts.splitDrawings.Panel2Collapsed = False
        Me.splitTree.Panel2.Controls.Add(_pnlProducts)
        Me.Text = $"{ MyTree.Nodes(0).Text } , { _Strings("Title1") }"

        SetIcons()
        MyTree.ExpandAll()
        MyTree.SelectedNode = MyTree.Nodes(0)

    End Sub


    ''' <summary>
    ''' This overload takes no tables and builds no tree except under unit tests; ShowDialog builds
    ''' the tree later, so ProductTables should be set before that call.
    ''' </summary>
    Public Sub New(ByVal Category As Categories, ByVal project As IProjectWithProducts)
        Me.InitializeComponent()
        _Controls = New WindowsForms.XControlList(Me, "pnlLibProducts", False)
        _Controls.Localize(Applications.Application.Current.Language)
        _Category = Category
        _Units = project.Units
        _pnlProducts = New pnlProjectProducts(MyTree, project)
        _pnlProducts.Dock = DockStyle.Fill
        _pnlProducts.splitTableData.Panel2Collapsed = True
        _pnlProducts.splitter3D.Panel2Collapsed = True
        _pnlProducts.splitDrawings.Panel2Collapsed = False
        Me.splitTree.Panel2.Controls.Add(_pnlProducts)

        SetIcons()
        If UnitTestsUtil.InUnitTests Then
            LoadMyTree()
        End If
    End Sub

    ''' <summary>
    ''' The tree is rebuilt on every call, so it reflects the current ProductTables, and this title
    ''' replaces any title set in the constructor.
    ''' </summary>
    Public Overloads Function ShowDialog(Optional ByVal SelectedModel As Model = Nothing) As DialogResult
        LoadMyTree()
        MyTree.ExpandAll()
        Me.Text = $"{ SimpleLocalization.L("Project BIM Libraris", "ΒΙΜ Βιβλιοθήκες Έργου")} , { MyTree.Nodes(0).Text } , { SimpleLocalization.L("Select Family and Model", "Επιλέξτε Οικογένεια και Μοντέλο")}"
        If SelectedModel IsNot Nothing Then
            ' The search matches on node Tag, and table nodes carry their ModelTable as Tag, so
            ' this finds the node for the model's table.
            MyTree.SelectedNode = WindowsForms.Treeview.GetTreeNodeByTag(SelectedModel.Table, MyTree.Nodes)
            Me._pnlProducts.CurrentModel = SelectedModel
        End If
        Return MyBase.ShowDialog
    End Function

    Private Sub SetIcons()
        Me.Icon = Imaging.Utils.GetIcon("Common\table.png", -1)
    End Sub

    ''' <summary>
    ''' Calling this with no node clears and rebuilds the whole tree, then recurses once on the
    ''' root. Node names mark their kind by prefix: "C:" for the category, "M:" for a manufacturer,
    ''' "T:" for a table. Only "C:" nodes get children, so a category value of 3 gives a root named
    ''' "C:3".
    ''' </summary>
    Private Sub LoadMyTree(Optional ByVal mNode As Object = Nothing)
        Dim CurrentNode As TreeNode = mNode

        If CurrentNode Is Nothing Then
            MyTree.Nodes.Clear()
            Dim Images As New ImageList
            Images.ColorDepth = ColorDepth.Depth32Bit
            With Images
                .Images.Add("Folder", Imaging.Utils.GetImage("Common\folder_16.png"))
                ' The image key is the category name, so the root node and every table node share
                ' the category icon.
                .Images.Add(_Category.ToString, Imaging.Utils.GetImage(Manager.Instance(_Category)))
                .Images.Add("Table", Imaging.Utils.GetImage("Common\table.png"))
            End With

            MyTree.ImageList = Images
            Dim RootNode As TreeNode = MyTree.Nodes.Add("C:" & CInt(_Category), Manager.Instance.GetLocalizedCategoryName(_Category), _Category.ToString, _Category.ToString)
            ' The root's Tag is the full table list, while table nodes hold single tables and
            ' manufacturer nodes hold their KeyValuePair.
            RootNode.Tag = _ProductTables
            LoadMyTree(RootNode)

        ElseIf CurrentNode.Name.StartsWith("C:") Then
            'Category 
            If Me.ShowManufacturers Then
                For Each kv As KeyValuePair(Of String, IList(Of ModelTable)) In _ManufacturersToTables
                    Dim tCNode As TreeNode = CurrentNode.Nodes.Add("M:" & kv.Key, kv.Key, "Folder", "Folder")
                    tCNode.Tag = kv
                    For Each tbl As ModelTable In kv.Value
                        Dim tCNode1 As TreeNode = tCNode.Nodes.Add($"T:{tbl.guid}", tbl.FullName, _Category.ToString, _Category.ToString)
                        tCNode1.Tag = tbl
                    Next
                    WindowsForms.Treeview.SortTreeNodeCollection(tCNode.Nodes, Nothing)
                Next
            Else
                For Each tbl As ModelTable In _ProductTables
                    Dim tCNode1 As TreeNode = CurrentNode.Nodes.Add($"T:{tbl.guid}", tbl.FullName, _Category.ToString, _Category.ToString)
                    tCNode1.Tag = tbl
                Next
            End If
            ' This sorts the root's direct children, meaning either the manufacturer folders or
            ' the flat list of tables.
            WindowsForms.Treeview.SortTreeNodeCollection(CurrentNode.Nodes, Nothing)


        End If

    End Sub

    Private Sub UpdateControls()
        ' Reads the panel's current model, so the button state follows the panel and not the tree
        ' node type.
        btnOK.Enabled = (SelectedModel IsNot Nothing)
    End Sub

    Private Sub MyTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        UpdateControls()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult on a modal form closes it, and ShowDialog returns this value.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub


    ''' <summary>
    ''' Event names are matched without regard to case. "getunits" hands back the project units
    ''' through the ByRef argument, both double-click events accept the dialog, and any other name
    ''' is ignored.
    ''' </summary>
    Private Sub _pnlProducts_GenericEvent(sender As Object, name As String, ByRef arg As Object) Handles _pnlProducts.GenericEvent
        Select Case name.ToLowerInvariant
            Case "getunits"
                arg = _Units

            Case "favoritesdoubleclick"
                Me.DialogResult = DialogResult.OK

            Case "modeldoubleclick"
                Me.DialogResult = DialogResult.OK

        End Select
    End Sub
End Class

End Namespace
