' Shows the suppliers of a product-pricing catalogue in three grids and lets the user add, edit
' and remove suppliers and pick a default supplier for each category. Edits become undo Commands
' that are passed to listeners through DataChanged. SuppliersChanged or
' DefaultCategorySupplierChanged follows so listeners can refresh. Ribbon buttons reach the panel
' through Action, and grid cell buttons use the same edit path. The constructor must run first
' because it builds the XControlList and the XGrid wrappers that every other member uses.
' SetdataSource then binds the grids, and the default supplier is chosen from a floating dropdown
' grid, DBGrid2Aux.
Imports Infragistics.Win.UltraWinGrid

Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls

Namespace Pricing.UI
Public Class pnlSuppliers
    Implements IDataChanger
    Implements IHasToolSet
    Implements WindowsForms.ILocalizable
    Implements IRaisesGenericEvent
    Implements IReceivesActions

#Region "propeties"

    ''' <summary>
    ''' Key of the ribbon tab that ToolSet creates; the same key is used again to look the tab up
    ''' when the Suppliers group is added.
    ''' </summary>
    Private _RibbonTabKey As String
    ''' <summary>
    ''' Catalogue stored at construction. Add, edit and remove work on its Suppliers list, and the
    ''' default-supplier dropdown is filled from it, whatever list SetdataSource later binds to the
    ''' grids.
    ''' </summary>
    Private _Source As IProductPricingCatalogue

#End Region

#Region "interface"

    ''' <summary>
    ''' Always carries the full Suppliers list of _Source rather than just the changed item, so
    ''' listeners can rebuild from it.
    ''' </summary>
    Public Event SuppliersChanged(sender As Object, CurrentSuppliers As IList(Of Supplier))
    ''' <summary>
    ''' Raised both from the dropdown double-click and from edits made directly in the
    ''' default-suppliers grid, with the category and the suppliers before and after.
    ''' </summary>
    Public Event DefaultCategorySupplierChanged(sender As Object, category As Categories, OldSupplier As Supplier, NewSupplier As Supplier)
    Public Event DataChanged(cmd As Command, sender As Object) Implements IDataChanger.DataChanged
    Public Event DeleteRibbonGroupTools As Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements Toolsets.IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements Toolsets.IHasToolSet.FocusRibbonTab
    Public Event GetTool As Toolsets.IHasToolSet.GetToolEventHandler Implements Toolsets.IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements Toolsets.IHasToolSet.UpdateVisualisedToolset
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
#End Region

    ''' <summary>
    ''' Order matters: designer controls must exist before they are wrapped, and _Controls must
    ''' exist before the XGrids because each receives _Controls.Translations. The grids stay unbound
    ''' until SetdataSource is called.
    ''' </summary>
    Public Sub New(RibbonTabKey As String, ProductPricing As IProductPricingCatalogue)
        InitializeComponent()

        _RibbonTabKey = RibbonTabKey
        _Source = ProductPricing
        ' The resource path "products\" & Name is also the one ResxFiles reports, so translations
        ' and listed resource files come from the same place.
        _Controls = New XControlList(Me, "products\" & Name, False)
        _Controls.Localize(Applications.Application.Current.Language)
        Fonts.SetFont(Me, True)

        ' Suppliers panel
        _XSuppliers = New XGrid(GridSuppliers, Grids.GridMode.Options, Applications.Application.Current.Language,
                                _Controls.Translations, Name, {"Name", "WebSite", "Unbound_ContactInfo"}, 2)
        ' The layout callback adds the Unbound_ContactInfo column listed above when the grid lays
        ' out, since the bound Supplier list does not supply it.
        _XSuppliers.SetInitiateGridMethod(AddressOf InitiateGridSuppliers)


        ' Default Suppliers panel
        _XDefaultSuppliers = New XGrid(GridDefalultSuppliers, Grids.GridMode.Options, Applications.Application.Current.Language,
                                       _Controls.Translations, Name, {"LocalizedCategoryName", "Supplier"}, 2)
        ' This grid lists DefaultCategorySupplier rows; its Supplier cell button opens the
        ' DBGrid2Aux dropdown instead of editing in place.
        _XDefaultSuppliers.SetInitiateGridMethod(AddressOf InitiateGridDefaultSuppliers)


        '  Aux tab
        _xSuppliers2 = New XGrid(DBGridSuppliers, Grids.GridMode.Options, Applications.Application.Current.Language,
                              _Controls.Translations, Name, Supplier2Columns, 1)
        ' Supplier2Columns supplies the column keys, and InitiateGridSuppliers2 locks those same
        ' columns.
        _xSuppliers2.SetInitiateGridMethod(AddressOf InitiateGridSuppliers2)

        ' Colour setup is attached directly to the grid's InitializeLayout event, separately from
        ' the XGrid layout callback, so both run on layout.
        AddHandler DBGridSuppliers.InitializeLayout, AddressOf GridSuppliers2_InitiateColors

    End Sub

    ' initialize
    Public Sub SetdataSource(ippc As IProductPricingCatalogue)
        ' _XSuppliers and _xSuppliers2 are bound to the same Suppliers list, giving two views of
        ' one collection. _Source is not replaced here.
        _XSuppliers.Datasource = ippc.Suppliers
        _XDefaultSuppliers.Datasource = ippc.DefaultCategorySuppliers
        _xSuppliers2.Datasource = ippc.Suppliers
    End Sub

#Region "procedures"


    ''' <summary>
    ''' Reads only GridSuppliers, not DBGridSuppliers, and returns Nothing when that grid has no
    ''' active row; edit and delete both start from this.
    ''' </summary>
    ReadOnly Property ActiveSupplier As Supplier
        Get
            If GridSuppliers.ActiveRow Is Nothing Then Return Nothing
            Return CType(GridSuppliers.ActiveRow.ListObject, Supplier)
        End Get
    End Property


    ''' <summary>
    ''' Comparison is on the lower-cased key, so the ToolSet button keys "AddSupplier",
    ''' "EditSupplier" and "RemoveSupplier" match. Unknown commands return False. Add returns True
    ''' even if its dialog is cancelled.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action

        Select Case cmd.ToLowerInvariant
            Case "addsupplier"
                AddSupplier()
                Return True

            Case "editsupplier"
                Return EditActiveSupplier()

            Case "removesupplier"
                Return DeleteActiveSupplier()

            Case Else
                Return False

        End Select

    End Function

    ''' <summary>
    ''' The new Supplier is edited in the dialog before it belongs to any list; on cancel it is
    ''' simply dropped. The list insertion is appended to the dialog's own Command, so the property
    ''' edits and the insertion travel as one Command. The grid is then refreshed and the new row
    ''' activated.
    ''' </summary>
    Public Sub AddSupplier()
        Dim s As New Supplier
        Dim cmd As Command = EditSupplier(s)
        If cmd Is Nothing Then Return

        cmd.Changes.Add(UndoableChange.AddToList(s, _Source.Suppliers, Nothing, "", -1))
        RaiseEvent DataChanged(cmd, Me)
        RaiseEvent SuppliersChanged(Me, _Source.Suppliers)
        _XSuppliers.Update(Nothing)
        Grids.ActivateGridRow(GridSuppliers, s)
    End Sub

    ''' <summary>
    ''' Returns False only when no supplier is active; a cancelled dialog still returns True but
    ''' raises no events.
    ''' </summary>
    Function EditActiveSupplier() As Boolean
        If ActiveSupplier Is Nothing Then Return False

        Dim cmd As Command = EditSupplier(ActiveSupplier)
        If cmd Is Nothing Then Return True

        RaiseEvent DataChanged(cmd, Me)
        RaiseEvent SuppliersChanged(Me, _Source.Suppliers)
        _XSuppliers.Update(Nothing)
        Return True
    End Function

    ''' <summary>
    ''' A generic supplier is refused with an information message and False. Otherwise a Command
    ''' holding only the list removal is raised, and the first row of the grid is activated
    ''' afterwards.
    ''' </summary>
    Public Function DeleteActiveSupplier() As Boolean
        If ActiveSupplier Is Nothing Then Return False

        If ActiveSupplier.IsGeneric Then
            MessageBox.Show(_Controls.GetString("GenericSupplierDeleteMsg"),
                            _Controls.GetString("GenericSupplierDeleteTitle"),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        Else
            Dim cmd As New Command(UndoableChange.RemoveFromList(ActiveSupplier, _Source.Suppliers, Nothing, "", -1), "", Nothing, Nothing)
            RaiseEvent DataChanged(cmd, Me)
            RaiseEvent SuppliersChanged(Me, _Source.Suppliers)
            Grids.ActivateGridRow(GridSuppliers, GridSuppliers.Rows(0))
            Return True
        End If

    End Function

#End Region

#Region "keys"

    ''' <summary>
    ''' Keystrokes forwarded to this panel have no effect.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

#End Region

#Region "toolset"
    Private WithEvents _toolSet As Toolset
    ''' <summary>
    ''' Built on first access and cached in _toolSet, so the tab and the three buttons are created
    ''' once. Each button key matches an Action case.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _toolSet IsNot Nothing Then Return _toolSet

            _toolSet = New Toolset({})
            _toolSet.Ribbon.AddTabs({New RibbonTab(_RibbonTabKey, "", "", True)})
            Dim grpSuppliers As New RibbonGroup("Suppliers", _Controls.GetString("Suppliers"))
            grpSuppliers.AddTool(New Toolsets.Button("AddSupplier", _Controls.GetString("ToolAddSupplier"), _Controls.GetString("ToolTipAddSupplier"), "common/Add.png", "common/Add32.png", Tool.ToolSize.Large, "", True, True))
            grpSuppliers.AddTool(New Toolsets.Button("EditSupplier", _Controls.GetString("ToolEditSupplier"), _Controls.GetString("ToolTipEditSupplier"), "common/pencil_16.png", "common/pencil_32.png", Tool.ToolSize.Large, "", True, True))
            grpSuppliers.AddTool(New Toolsets.Button("RemoveSupplier", _Controls.GetString("ToolDeleteSupplier"), _Controls.GetString("ToolTipDeleteSupplier"), "common/Delete.png", "common/Delete32.png", Tool.ToolSize.Large, "", True, True))
            _toolSet.Ribbon.Tab(_RibbonTabKey).AddGroups({grpSuppliers})

            Return _toolSet
        End Get
    End Property

    ''' <summary>
    ''' Tool state changes are not acted on by this panel.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As Toolsets.ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset

    End Sub

#End Region

#Region "Localization"
    Private WithEvents _Controls As XControlList
    ''' <summary>
    ''' The Language argument is not used; the application's current language is applied, as in the
    ''' constructor.
    ''' </summary>
    Public Sub Localize(Language As String) Implements WindowsForms.ILocalizable.Localize
        _Controls.Localize(Applications.Application.Current.Language)
    End Sub
    Public ReadOnly Property ResxFiles As List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles("products\" & Name)
        End Get
    End Property
#End Region

#Region "XCOntrols"
    ' grid
    Private WithEvents _XSuppliers As XGrid
    ' grid 2
    Private WithEvents _XDefaultSuppliers As XGrid
    Private WithEvents _xSuppliers2 As XGrid
    ''' <summary>
    ''' Column keys shown in the auxiliary suppliers grid; also passed to LockColumns when that grid
    ''' lays out.
    ''' </summary>
    Public ReadOnly Property Supplier2Columns As String()
        Get
            Return {"Image", "Name", "Website", "UNBOUND_Description"}
        End Get
    End Property
#End Region

#Region "xcontrols events"

    ''' <summary>
    ''' Leaves the suppliers grid without an add row, delete or column headers, and numbers rows by
    ''' visible index. Edits happen through the dialog that the contact-info cell button opens.
    ''' </summary>
    Private Sub InitiateGridSuppliers(layout As UltraGridLayout)


        layout.Override.AllowAddNew = AllowAddNew.No
        Dim band0 As UltraGridBand = layout.Bands(0)

        band0.ColHeaderLines = 1
        band0.ColHeadersVisible = False
        band0.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        band0.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.VisibleIndex
        band0.Override.HeaderClickAction = HeaderClickAction.[Select]
        band0.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]

        ' The layout callback can run more than once, so the unbound button column is added and
        ' styled only the first time. Activation and width below are reapplied on every pass.
        If Not band0.Columns.Exists("Unbound_ContactInfo") Then
            band0.Columns.Add("Unbound_ContactInfo")
            band0.Columns("Unbound_ContactInfo").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
            band0.Columns("Unbound_ContactInfo").ButtonDisplayStyle = ButtonDisplayStyle.Always
            band0.Columns("Unbound_ContactInfo").CellButtonAppearance.Image = Imaging.Utils.GetImage("common\pencil_16.png")
        End If
        band0.Columns("Unbound_ContactInfo").CellActivation = Activation.Disabled
        band0.Columns("Unbound_ContactInfo").Width = 18

        ' Sizes columns to the rows currently visible, so it reflects the data present when the
        ' layout runs.
        band0.PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows, True)
        band0 = Nothing

    End Sub

    ''' <summary>
    ''' Same row-selector and no-add/no-delete settings as the suppliers grid, without extra
    ''' columns; the Supplier cell button is handled by GridDefalultSuppliers_ClickCellButton.
    ''' </summary>
    Private Sub InitiateGridDefaultSuppliers(layout As UltraGridLayout)

        layout.Override.AllowAddNew = AllowAddNew.No
        Dim band0 As UltraGridBand = layout.Bands(0)

        band0.ColHeaderLines = 1
        band0.ColHeadersVisible = False
        band0.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        band0.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.VisibleIndex
        band0.Override.HeaderClickAction = HeaderClickAction.[Select]
        band0.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]

        band0 = Nothing

        layout.Bands(0).PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows, True)
    End Sub

    ''' <summary>
    ''' The Name and Website columns come from the bound list, so band-level setup runs only once a
    ''' data source is assigned. Before that, only layout-wide overrides apply and row and column
    ''' selection stay off.
    ''' </summary>
    Private Sub InitiateGridSuppliers2(layout As UltraGridLayout)
        _xSuppliers2.LockColumns(Supplier2Columns, True)

        ' init layout
        With layout
            .EmptyRowSettings.ShowEmptyRows = False
            .Override.HeaderClickAction = HeaderClickAction.[Select]
            .Override.SelectTypeCol = SelectType.None
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
            .Override.SelectTypeRow = SelectType.None

            If _xSuppliers2.Datasource IsNot Nothing Then
                With .Bands(0)
                    ' Description is unbound, so it is created as a String column once and never
                    ' duplicated on later layout passes.
                    If Not .Columns.Exists("UNBOUND_Description") Then .Columns.Add("UNBOUND_Description").DataType = GetType(String)
                    .Columns("Name").SortIndicator = SortIndicator.Ascending
                    .Columns("Name").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .Columns("Name").CellButtonAppearance.Image = Imaging.Utils.GetImage("common\pencil_16.png")
                    .Columns("Name").CellActivation = Activation.AllowEdit

                    .Columns("Website").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

                    .Columns("UNBOUND_Description").Header.Caption = "Desc"
                    .Columns("UNBOUND_Description").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .Columns("UNBOUND_Description").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
                    .Columns("UNBOUND_Description").CellMultiLine = Infragistics.Win.DefaultableBoolean.[False]

                End With
            End If

        End With

        ' set control text
        _xSuppliers2.Control.Text = _Controls.GetString("Suppliers")

    End Sub

    ''' <summary>
    ''' Colour settings for the auxiliary grid. The band borders are set only after binding, for the
    ''' same reason as in InitiateGridSuppliers2.
    ''' </summary>
    Private Sub GridSuppliers2_InitiateColors(sender As Object, e As InitializeLayoutEventArgs)
        ' init "designer" colors
        e.Layout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        With e.Layout
            If _xSuppliers2.Datasource IsNot Nothing Then
                With .Bands(0)
                    .Override.ActiveRowAppearance.BorderColor = Color.DarkBlue
                    .Override.ActiveRowCellAppearance.BorderColor = Color.Silver
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns the dialog's UndoCommand only on OK and Nothing for any other result. The Using
    ''' block disposes the form on both paths, including the early Return.
    ''' </summary>
    Private Function EditSupplier(s As Supplier) As Command
        Using frm As New frmEditSupplier(s)
            If frm.ShowDialog = DialogResult.OK Then
                Return frm.UndoCommand
            End If
        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' In-grid edits to suppliers are forwarded in the same way as dialog edits, so listeners see
    ''' one pattern for every change.
    ''' </summary>
    Private Sub _XSuppliers_ChangedData(sender As XControl, cmd As Command) Handles _XSuppliers.ChangedData
        RaiseEvent DataChanged(cmd, Me)
        RaiseEvent SuppliersChanged(Me, _Source.Suppliers)
    End Sub

    ''' <summary>
    ''' Takes the first change of the Command as the Supplier change of one DefaultCategorySupplier,
    ''' reading its object, old value and new value to build the category event.
    ''' </summary>
    Private Sub _XDefaultSuppliers_ChangedData(sender As XControl, cmd As Command) Handles _XDefaultSuppliers.ChangedData
        Dim oDefaultSupplier As DefaultCategorySupplier = cmd.Changes(0).DataObject
        Dim supplier0 As Supplier = cmd.Changes(0).OldValue
        Dim supplier1 As Supplier = cmd.Changes(0).NewValue

        RaiseEvent DataChanged(cmd, Me)
        RaiseEvent DefaultCategorySupplierChanged(Me, oDefaultSupplier.Category, supplier0, supplier1)
    End Sub

    Private Sub GridSuppliers_ClickCellButton(sender As Object, e As CellEventArgs) _
        Handles GridSuppliers.ClickCellButton

        EditActiveSupplier()

    End Sub

    ''' <summary>
    ''' Picks the double-clicked supplier for the active default-category row. The change is wrapped
    ''' in an undoable Command on the DefaultCategorySupplier.Supplier property and raised, not
    ''' assigned here. The dropdown is then hidden and focus returned whether or not anything was
    ''' chosen.
    ''' </summary>
    Private Sub DBGrid2Aux_DoubleClick(sender As Object, e As EventArgs) Handles DBGrid2Aux.DoubleClick
        If GridDefalultSuppliers.ActiveRow IsNot Nothing AndAlso GridDefalultSuppliers.ActiveRow.IsDataRow Then
            If DBGrid2Aux.ActiveRow IsNot Nothing Then
                Dim oDefaultSupplier As DefaultCategorySupplier = CType(GridDefalultSuppliers.ActiveRow.ListObject, DefaultCategorySupplier)
                Dim supplier0 As Supplier = oDefaultSupplier.Supplier
                Dim supplier1 As Supplier = CType(DBGrid2Aux.ActiveRow.ListObject, Supplier)

                ' undo
                Dim cmd = New Command(New UndoableChange(oDefaultSupplier, NameOf(DefaultCategorySupplier.Supplier), supplier1, supplier0, Nothing, ""), "", Nothing, Nothing)
                RaiseEvent DataChanged(cmd, Me)

                RaiseEvent DefaultCategorySupplierChanged(Me, oDefaultSupplier.Category, supplier0, supplier1)
            End If
        End If

        DBGrid2Aux.Visible = False
        GridDefalultSuppliers.Select()
    End Sub

    ''' <summary>
    ''' AUX_Name is unbound, so its text is copied from each supplier's Name as rows are created;
    ''' rows without a Supplier object are left blank.
    ''' </summary>
    Private Sub DBGrid2Aux_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles DBGrid2Aux.InitializeRow

        Dim oSupplier As Supplier = TryCast(e.Row.ListObject, Supplier)
        If oSupplier Is Nothing Then Return

        e.Row.Cells("AUX_Name").Value = oSupplier.Name
    End Sub

    ' extra functionality to hide the dropdown
    Private Sub GridDefalultSuppliers_OnMouseDown(sender As Object, e As MouseEventArgs) Handles GridDefalultSuppliers.MouseDown
        ' Any mouse press on the default-suppliers grid closes an open dropdown, so clicking away
        ' dismisses it without a selection.
        If DBGrid2Aux.Visible Then
            DBGrid2Aux.Visible = False
        End If
    End Sub

    ' assign dropdown page columns
    Private Sub DBGrid2Aux_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles DBGrid2Aux.InitializeLayout
        ' The dropdown shows one column only, the unbound supplier name filled in
        ' DBGrid2Aux_InitializeRow.
        Dim cols As String() = {"AUX_Name"}
        Dim gridcolumns As List(Of Grids.Column) = Grids.GetColumns(DBGrid2Aux.Name, cols)

        e.Layout.Bands(0).ColHeadersVisible = False
        Grids.InitiateDisplayedColumns(DBGrid2Aux.DisplayLayout, Grids.GridMode.none, gridcolumns)
        e.Layout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        e.Layout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None


        ' Added once only, because the layout event can fire again each time the dropdown is
        ' rebound.
        If Not e.Layout.Bands(0).Columns.Exists("AUX_Name") Then
            e.Layout.Bands(0).Columns.Add("AUX_Name", "")
        End If
        e.Layout.Bands(0).Columns("AUX_Name").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left

        ' no appearance
        e.Layout.Appearance.BorderColor = Color.Gray
        e.Layout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Horizontal
    End Sub

    ' user newly clicks on the combobox of default suppliers
    Private Sub GridDefalultSuppliers_ClickCellButton(sender As Object, e As CellEventArgs) _
        Handles GridDefalultSuppliers.ClickCellButton

        ' check if the supplier itself was clicked on
        Select Case e.Cell.Column.Key
            ' Only the Supplier column's button opens the dropdown; buttons in other columns do
            ' nothing.
            Case "Supplier"
                ' activate the little dropdown next to the cell
                Dim oDefaultSupplier As DefaultCategorySupplier = CType(e.Cell.Row.ListObject, DefaultCategorySupplier)

                ' fill the dropdown
                Dim suppliers As TSystem.ComponentModel.ExtendedList(Of Supplier) = _Source.Suppliers
                ' Rebound on every opening so the dropdown lists the current suppliers, including
                ' ones added since the last time.
                DBGrid2Aux.DataSource = suppliers
                DBGrid2Aux.SelectedRow = Nothing
                ' The current default is preselected by matching guid rather than object
                ' reference; if none matches, no row stays selected.
                For Each r As UltraGridRow In DBGrid2Aux.Rows
                    If CType(r.ListObject, Supplier).guid = oDefaultSupplier.Supplier.guid Then
                        DBGrid2Aux.SelectedRow = r
                        Exit For
                    End If
                Next

                ' position correctly
                Dim el0 As Infragistics.Win.UIElement = e.Cell.GetUIElement
                Dim rect0 As Rectangle = el0.Rect
                ' The dropdown's right edge lines up 3 pixels to the right of the cell's right
                ' edge, and its top sits 3 pixels below the cell. For example, with cell Right
                ' 300, Bottom 120 and dropdown width 200, the location is (103, 123).
                DBGrid2Aux.Location = New Point(rect0.Right - DBGrid2Aux.Width + 3, rect0.Bottom + 3)
                DBGrid2Aux.BringToFront()
                DBGrid2Aux.Visible = True
                ' Commits pending edits of the clicked row before it is made active and the
                ' dropdown columns are sized.
                e.Cell.Row.Update()
                GridDefalultSuppliers.ActiveRow = e.Cell.Row
                DBGrid2Aux.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows, True)

        End Select
    End Sub

    ' details update
    Private Sub DBGridSuppliers_AfterRowActivate(sender As Object, e As EventArgs) Handles DBGridSuppliers.AfterRowActivate

        ' Row activation in the auxiliary grid reads the active row but changes nothing.
        Dim row As UltraGridRow = DBGridSuppliers.ActiveRow

    End Sub

    ' image button clicked
    Private Sub DBGridSuppliers_ClickCellButton(sender As Object, e As CellEventArgs) Handles DBGridSuppliers.ClickCellButton
        ' "edit supplier"
        EditActiveSupplier()

    End Sub

    ''' <summary>
    ''' The Image cell is filled from the supplier on each row initialisation, so the picture
    ''' follows the bound Supplier object.
    ''' </summary>
    Private Sub DBGridSuppliers_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles DBGridSuppliers.InitializeRow
        Dim s As Supplier = CType(e.Row.ListObject, Supplier)

        ' set image
        e.Row.Cells("Image").Value = s.Image

        ' disable buttons if generic
        If s.IsGeneric Then

        End If
    End Sub
#End Region

End Class
End Namespace
