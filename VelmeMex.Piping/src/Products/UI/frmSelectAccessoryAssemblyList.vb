' Shows a dialog for picking a pipe accessory assembly list from the user library. The constructor
' loads the cached VelmeMex and user accessory libraries. It relinks each user detail's Table and
' Model to the matching VelmeMex objects, then builds the grid and fills the tree. Choosing a tree
' node binds that list's details to the grid and turns the OK button on or off. After OK, the
' caller reads SelectedAssemblyList, which comes from the selected node's Tag.
Imports System.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.Models
Namespace Products.UI
Public Class frmSelectAccessoryAssemblyList

    Private WithEvents _Controls As WindowsForms.XControlList

    ''' <summary>
    ''' Default indexer for localized text. Before the constructor assigns _Controls it returns the
    ''' key plus " not found", so a key "Title2" gives "Title2 not found".
    ''' </summary>
    Default Friend ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return p1 & " not found"
            End If
        End Get
    End Property

#Region "Properties"
    Private WithEvents _xGrid As WindowsForms.XGrid

    ''' <summary>
    ''' Units passed to the manager, so both cached libraries are fetched for the same units.
    ''' </summary>
    Private _Units As Units
    Dim _velmeMexLib As PipeAccessoriesLibrary
    Dim _userLib As PipeAccessoriesLibrary

#End Region 'Properties

#Region "Constructors"

    ''' <summary>Initializes a new instance of the <see cref="frmSelectAccessoryAssemblyList" /> class.</summary>
    ''' <param name="Units">The units.</param>
    Public Sub New(ByVal Units As Units)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Units = Units
        ' Created before every other localized call, because GetString and the grid's Translations
        ' below read from it.
        _Controls = New WindowsForms.XControlList(Me, "Heating\frmElementAccessories", Application.Current.Language, False)
        _Controls.Localize(Application.Current.Language)
        WindowsForms.Fonts.SetFont(Me, True)
        WindowsForms.Treeview.SetTreeViewTheme(MyTree)


        Text = _Controls.GetString("Title2")

        SetIcons()
        ' Two libraries: the VelmeMex one supplies the tables and models that user details point
        ' to, and the user one supplies the lists shown in the tree.
        _velmeMexLib = VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.VelmeMexLibrary, _Units)
        _userLib = VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.UserLibrary, _Units)
        ' Runs before the grid and tree are built, so details bound later already show the
        ' relinked Table, Description and Model.
        ResolvePipeAccessoryAssemblyLists()

        ' The grid is not given a data source here; one is set only when a tree node holding an
        ' assembly list is selected.
        _xGrid = New WindowsForms.XGrid(GridAccessories, WindowsForms.Infragistics.Grids.GridMode.ListOnly, Application.Current.Language, _Controls.Translations, "Heating\frmElementAccessories", {"UNBOUND_Image", "Table", "Model", NameOf(ElementAccessories.PipeAccessoryAssemblyListDetail.DetailSizing), NameOf(ElementAccessories.PipeAccessoryAssemblyListDetail.InvertDirection), NameOf(ElementAccessories.PipeAccessoryAssemblyListDetail.RotationOnAxis)}, 1)
        ' Hands InitializeDBGrids to the grid as its layout callback, which sets up value lists
        ' and column formatting.
        _xGrid.SetInitiateGridMethod(New WindowsForms.XGrid.InitiateGridLayout(AddressOf InitializeDBGrids))
        _xGrid.AllowRowReorder = True

        ' Runs last because selecting the first user list leads to AfterSelect, which needs _xGrid
        ' to exist.
        LoadMyTree()
    End Sub


#End Region 'Constructors

#Region "Methods"
    ''' <summary>
    ''' Gives Nothing for the root node, the two library nodes or no selection. Only user list nodes
    ''' carry a PipeAccessoryAssemblyList in Tag.
    ''' </summary>
    Public ReadOnly Property SelectedAssemblyList As ElementAccessories.PipeAccessoryAssemblyList
        Get
            If MyTree.SelectedNode IsNot Nothing AndAlso TypeOf MyTree.SelectedNode.Tag Is ElementAccessories.PipeAccessoryAssemblyList Then
                Return CType(MyTree.SelectedNode.Tag, ElementAccessories.PipeAccessoryAssemblyList)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Changes the user library's detail objects in place. Nothing is copied, and details without a
    ''' match are left as they were.
    ''' </summary>
    Public Sub ResolvePipeAccessoryAssemblyLists()
        For Each apl In _userLib.AssemblyLists
            For Each apld In apl.Details
                ' Matches on the GUID's string form. A detail whose TableGuid is not in the
                ' VelmeMex library keeps its existing Table, Description and Model, and Model is
                ' looked up only inside a matched table.
                Dim item = _velmeMexLib.Tables.GetItem(Function(t) t.guid.ToString = apld.TableGuid)
                If item IsNot Nothing Then
                    apld.Table = item
                    apld.Description = item.Name
                    ' The Model lookup happens only after the table matched. If the ModelGuid is
                    ' not found, the detail gets the new Table and Description but keeps its old
                    ' Model.
                    Dim m = item.Models.GetItem(Function(m1) m1.guid.ToString = apld.ModelGuid)
                    If m IsNot Nothing Then
                        apld.Model = m
                    End If
                End If
            Next
        Next
    End Sub

    Private Sub SetIcons()
        Me.Icon = Imaging.Utils.GetIcon("Common\tools_16x16.png")
    End Sub

    ''' <summary>
    ''' Each value list is added only when missing, so repeated calls never duplicate the entries.
    ''' </summary>
    Private Sub InitializeDBGrids(ByVal layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        With layout
            .CaptionVisible = Infragistics.Win.DefaultableBoolean.True

            .EmptyRowSettings.ShowEmptyRows = False

            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
            .Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
            ' --> turn on row selectors
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

            ' --> CLICKING on a ROW selects it. 
            .Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Default

            ' Row selectors show list positions, matching the order kept by clearing sorted
            ' columns below and by AllowRowReorder.
            .Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.ListIndex
            .Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
            .Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Automatic
            ' With sorting cleared, rows stay in the order of the Details list.
            .Bands(0).SortedColumns.Clear()
            ' Raises InitializeRow again for every row, so DBGrids_InitializeRow refills the image
            ' cells.
            .Grid.Rows.Refresh(Infragistics.Win.UltraWinGrid.RefreshRow.FireInitializeRow)
            ' Offers eight rotation choices in 45-degree steps; a stored value of 90 shows as
            ' "90°".
            If Not .ValueLists.Exists("Degrees") Then
                Dim list = .ValueLists.Add("Degrees")
                list.ValueListItems.Add(0, "0°")
                list.ValueListItems.Add(45, "45°")
                list.ValueListItems.Add(90, "90°")
                list.ValueListItems.Add(135, "135°")
                list.ValueListItems.Add(180, "180°")
                list.ValueListItems.Add(225, "225°")
                list.ValueListItems.Add(270, "270°")
                list.ValueListItems.Add(315, "315°")
            End If
            If Not .ValueLists.Exists("Invert") Then
                Dim list = .ValueLists.Add("Invert")
                ' Shows the boolean InvertDirection as localized text instead of a check value.
                list.ValueListItems.Add(False, _Controls.GetString("NotInverted"))
                list.ValueListItems.Add(True, _Controls.GetString("Inverted"))
            End If
            If Not .ValueLists.Exists(NameOf(ElementAccessories.PipeAccessoryAssemblyListDetail.DetailSizing)) Then
                Dim list = .ValueLists.Add(NameOf(ElementAccessories.PipeAccessoryAssemblyListDetail.DetailSizing))
                list.ValueListItems.Add(Piping.Elements.Sizing.Auto, "Auto")
                list.ValueListItems.Add(Piping.Elements.Sizing.ByUser, "ByUser")
            End If

            ' if xGrid is updated from datasource then update models datasource additional column
            If _xGrid.Datasource IsNot Nothing Then
                With .Bands(0)
                    If Not .Columns.Exists("UNBOUND_Image") Then
                        ' This column is not bound to the data. DBGrids_InitializeRow fills it per
                        ' row.
                        .Columns.Add("UNBOUND_Image").DataType = GetType(Image)
                    End If
                    .Columns("UNBOUND_Image").MaxWidth = 100
                    If .Columns.Exists("Table") Then
                        With .Columns("Table")
                            .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                            .CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                        End With
                    End If
                    With .Columns(NameOf(ElementAccessories.PipeAccessoryAssemblyListDetail.Model))
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                    End With
                    With .Columns(NameOf(ElementAccessories.PipeAccessoryAssemblyListDetail.DetailSizing))
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                        .ValueList = layout.ValueLists(NameOf(ElementAccessories.PipeAccessoryAssemblyListDetail.DetailSizing))
                    End With

                    With .Columns(NameOf(ElementAccessories.PipeAccessoryAssemblyListDetail.RotationOnAxis))
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                        .ValueList = layout.ValueLists("Degrees")
                    End With
                    With .Columns(NameOf(ElementAccessories.PipeAccessoryAssemblyListDetail.InvertDirection))
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                        .ValueList = layout.ValueLists("Invert")
                    End With
                End With
            End If
        End With
    End Sub

    Private Sub DBGrids_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridAccessories.InitializeRow
        ' Assumes every bound row is a PipeAccessoryAssemblyListDetail. Any other list object
        ' makes the cast throw.
        Dim item As ElementAccessories.PipeAccessoryAssemblyListDetail = CType(e.Row.ListObject, ElementAccessories.PipeAccessoryAssemblyListDetail)
        ' When Table is Nothing, the null-conditional result is Nothing, which VB string equality
        ' treats as "". Such rows, and rows with an empty Image, keep an empty cell. An image
        ' value "x.png" loads "Accessories\x.png".
        If Not (item.Table?.Image = "") Then e.Row.Cells("UNBOUND_Image").Value = Imaging.Utils.GetImage(String.Format("Accessories\{0}", item.Table.Image))
    End Sub

    Public Sub LoadMyTree()
        Dim node As TreeNode
        MyTree.BeginUpdate()
        ' Clears the tree before rebuilding, so calling this again does not duplicate nodes.
        MyTree.Nodes.Clear()
        MyTree.ImageList = WindowsForms.Treeview.GetImageList("Common\AccessoriesFolder.png", "Common\folder_active.png" _
            , "Common\tools_16x16.png", "Common\postit.png")
        Dim velmeMexNode As TreeNode
        Dim UserNode As TreeNode

        With MyTree.Nodes
            node = .Add("AssemblyNode", SimpleLocalization.L("Pipe accessories Assembly list", "Λίστες συναρμολόγησης από εξαρτήματα σωλήνα"), "Common\block_16.png", "Common\block_16.png")
            ' A string Tag marks the root. Because it is not an assembly list,
            ' SelectedAssemblyList and the OK button ignore it.
            node.Tag = "AssemblyRootNode"
            node.Expand()
            ' Node keys are "L:" plus the library type name. Only the user node receives child
            ' lists in this method.
            velmeMexNode = node.Nodes.Add(String.Format("L:{0}", VelmeMex.Libraries.LibraryType.VelmeMexLibrary), "VelmeMex Assembly lists", "Common\block_16.png", "Common\block_16.png")

            UserNode = node.Nodes.Add(String.Format("L:{0}", VelmeMex.Libraries.LibraryType.UserLibrary), "My Assembly lists", "Common\block_16.png", "Common\block_16.png")
            UserNode.Expand()

            For Each assemblyList In _userLib.AssemblyLists
                ' Each list node is keyed by its guid string, labelled with its Code, and carries
                ' the list object in Tag.
                Dim childNode = UserNode.Nodes.Add(assemblyList.guid.ToString, assemblyList.Code, "Common\tools_16x16.png", "Common\tools_16x16.png")
                childNode.Tag = assemblyList
            Next
        End With
        MyTree.EndUpdate()
        ' With no user lists nothing is selected, so the grid stays unbound.
        If UserNode.Nodes.Count > 0 Then
            MyTree.SelectedNode = UserNode.Nodes(0)
        End If
    End Sub

    Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterSelect
        Dim flag As Boolean = True
        ' Comparing True to the TypeOf result is the same as testing the TypeOf alone. For root or
        ' library nodes the grid keeps its previous rows, but the OK button is still updated
        ' below.
        If flag = (TypeOf e.Node.Tag Is ElementAccessories.PipeAccessoryAssemblyList) Then
            Dim assemblyList = CType(e.Node.Tag, ElementAccessories.PipeAccessoryAssemblyList)
            _xGrid.Datasource = assemblyList.Details
            ' The grid caption becomes "Code, Name" of the chosen list.
            GridAccessories.Text = String.Format("{0}, {1}", assemblyList.Code, assemblyList.Name)

        End If
        EnableDisableTools()
    End Sub

    Private Sub MyTree_DoubleClick(sender As Object, e As EventArgs) Handles MyTree.DoubleClick
        EnableDisableTools()
        ' Setting DialogResult on a modal form closes it. Double-clicking a non-list node leaves
        ' the dialog open.
        If OK_Button.Enabled Then DialogResult = DialogResult.OK
    End Sub


    Private Sub EnableDisableTools()
        ' The single rule for OK: enabled only while an assembly list node is selected.
        OK_Button.Enabled = SelectedAssemblyList IsNot Nothing
    End Sub

#End Region 'Methods

#Region "Event Handlers"

    ''' <summary>Handles the Click event of the OK_Button control.</summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The caller reads SelectedAssemblyList after the dialog returns OK.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>Handles the Click event of the Cancel_Button control.</summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region 'Event Handlers

End Class
End Namespace
