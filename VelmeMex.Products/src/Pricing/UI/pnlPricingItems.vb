' A panel that lists quantity-estimation items next to their catalogue pricing items in a grid and
' lets the user pick a supplier for each row from a pop-up grid. UpdateDatasource rebuilds a
' binding list that pairs each item whose KeyReference is a Model with the catalogue's pricing
' item for that model's GUID. The grid is bound to that list. Clicking a row's supplier cell
' button fills DBGrid2Aux with the catalogue's suppliers and places it under the cell.
' Double-clicking a supplier there packs the change into one Command and raises DataChanged. The
' mouse handlers and lGridSelectedSupplierButtonClicked work together to decide when the pop-up is
' hidden or moved back to the origin.
Imports System.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.Imaging
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.WindowsForms.Toolsets
Imports Infragistics.Win.UltraWinGrid

Namespace Pricing.UI
''' <summary>
''' Receives ribbon commands through Action, supplies a lazily built ribbon toolset, and reports
''' supplier choices as undoable commands through DataChanged.
''' </summary>
Public Class pnlPricingItems
    Implements IReceivesActions, IHasToolSet, ILocalizable, IDataChanger, IRaisesGenericEvent

    ''' <summary>
    ''' Catalogue used to look up pricing items by model GUID, supplier items by model and supplier
    ''' GUID, and the list of available suppliers.
    ''' </summary>
    Private _ippc As IProductPricingCatalogue
    ''' <summary>
    ''' Supplies localized strings for the ribbon tools and the translations handed to the grid
    ''' wrapper.
    ''' </summary>
    Private WithEvents _Controls As XControlList

    Private WithEvents _xGrid As XGrid
    Private _PricingManager As Manager
    ''' <summary>
    ''' Hides the Name column while True; it is read only in InitiateGrid, so a change shows only
    ''' after the layout is built again.
    ''' </summary>
    Private _IsBrief As Boolean = True

    Public Sub New(ippc As IProductPricingCatalogue)
        InitializeComponent()

        _ippc = ippc

        ' Localization runs before the grid wrapper is created because the wrapper receives
        ' _Controls.Translations.
        _Controls = New XControlList(Me, "Products\" & Name, False)
        _Controls.Localize(Application.Current.Language)


        Fonts.SetFont(Me, True)

        ' Each key is a dotted path into EstimationPriceItem's properties; InitiateGrid and
        ' SetDefaultColumnSizes index columns by these same strings, so a renamed key must change
        ' in all three places.
        _xGrid = New XGrid(Me.GridItems, GridMode.SingleEdit, Application.Current.Language, _Controls.Translations, Me.Name, {
            "EstimationItem.Picture",
            "EstimationItem.Name",
            "EstimationItem.Description",
            "EstimationItem.Model",
            "EstimationItem.QuantityWithUnit",
            "PricingItem.CustomCode",
            "PricingItem.SelectedSupplierItem",
            "PricingItem.SelectedSupplierItem.Code",
            "PricingItem.SelectedSupplierItem.Price",
            "PricingItem.SelectedSupplierItem.CurrencySymbol"
        }, 1)

        _xGrid.SetInitiateGridMethod(AddressOf InitiateGrid)
        ' AggregatedPricingItems is already non-null here, since field initializers run before the
        ' constructor body; being a BindingList, later Clear and Add calls reach the grid without
        ' rebinding.
        _xGrid.DataSource = AggregatedPricingItems
        ' Turning auto-fit off keeps the fixed widths set by SetDefaultColumnSizes from being
        ' stretched to fit the grid.
        AddHandler GridItems.InitializeLayout, AddressOf GridItems_FinalInitializeLayout
        _IsBrief = True
    End Sub

    ''' <summary>
    ''' Layout callback given to the wrapper: estimation columns are made read-only, and the
    ''' supplier column gets an always-visible edit button that raises GridItems_ClickCellButton.
    ''' </summary>
    Private Sub InitiateGrid(ByVal layout As UltraGridLayout)
        With layout
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.VisibleIndex
            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
            .Override.HeaderPlacement = Infragistics.Win.UltraWinGrid.HeaderPlacement.FixedOnTop
            .Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            ' Three header lines let long localized captions wrap instead of being cut off.
            .Bands(0).ColHeaderLines = 3
            .Bands(0).Columns("PricingItem.SelectedSupplierItem").Style = ColumnStyle.EditButton
            .Bands(0).Columns("PricingItem.SelectedSupplierItem").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            .Bands(0).Columns("PricingItem.SelectedSupplierItem").CellButtonAppearance.Image = Imaging.Utils.GetImage("Common\dropdown16.png")
            .Bands(0).Columns("EstimationItem.Picture").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            .Bands(0).Columns("EstimationItem.Name").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            .Bands(0).Columns("EstimationItem.Description").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            .Bands(0).Columns("EstimationItem.Model").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            .Bands(0).Columns("EstimationItem.QuantityWithUnit").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            .Bands(0).Columns("EstimationItem.Picture").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
            .Bands(0).Columns("EstimationItem.Picture").Header.VisiblePosition = 0
            .Bands(0).Columns("EstimationItem.Picture").CellAppearance.ImageHAlign = Infragistics.Win.HAlign.Center
            .Bands(0).Columns("EstimationItem.Name").Hidden = _IsBrief
            .Bands(0).Columns("PricingItem.CustomCode").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            .Bands(0).Columns("PricingItem.SelectedSupplierItem.Price").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .Bands(0).Columns("PricingItem.SelectedSupplierItem.CurrencySymbol").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            .Bands(0).Columns("EstimationItem.Description").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
            .Bands(0).Columns("EstimationItem.Description").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Bands(0).Columns("PricingItem.SelectedSupplierItem.Code").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Bands(0).Columns("EstimationItem.QuantityWithUnit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            ' Widths are applied last, after the column styles are set.
            SetDefaultColumnSizes()
        End With
    End Sub

    Private Sub GridItems_FinalInitializeLayout(sender As Object, e As InitializeLayoutEventArgs)
        e.Layout.AutoFitStyle = AutoFitStyle.None
    End Sub

    ''' <summary>
    ''' Commands are matched case-insensitively. True is returned for every command, including
    ''' unknown ones. Undo and redo rebuild the rows from the stored estimate items so cells show
    ''' the restored supplier choices.
    ''' </summary>
    Public Function Action(cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "gridexporttoexcel"
                ExportDBGridToExcel(GridItems, "")
            Case "gridautosizecolumns"
                SetDefaultColumnSizes()
            Case "afterundo", "afterredo"
                ' Passing the stored list itself relies on the identity check in UpdateDatasource
                ' to avoid clearing it before it is read.
                UpdateDatasource(LastEstimateItems)
        End Select
        Return True
    End Function

    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

    Private WithEvents _MyToolSet As Toolset
    ''' <summary>
    ''' Built on first read and cached afterwards, so the _Controls strings are read only once.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _MyToolSet Is Nothing Then
                Dim GroupOptions As New RibbonGroup("GroupQuantities", _Controls.GetString("GroupQuantities"))
                ' Both option buttons share the group key DistributionViewMode, so they form one
                ' option set.
                GroupOptions.AddTool(New OptionButton("ViewBOQ", _Controls.GetString("ToolBOQ"), _Controls.GetString("ToolTipBOQ"), "Common\table_sum.png", "Common\table_sum32.png", "DistributionViewMode", Tool.ToolSize.Large, "", Nothing, True))
                GroupOptions.AddTool(New OptionButton("ViewLOM", _Controls.GetString("ToolLOM"), _Controls.GetString("ToolTipLOM"), "Common\table_plain.png", "Common\table_plain32.png", "DistributionViewMode", Tool.ToolSize.Large, "", Nothing, False))

                Dim lr As New List(Of RibbonGroup)
                lr.AddRange({GroupOptions, RibbonGroups.GetDBGridViewGroup(Application.Current.Language)})

                ' _RibbonTabKey is declared below but set by its field initializer at
                ' construction, so it is already set here.
                _MyToolSet = Toolset.GetToolset(_RibbonTabKey, _Controls.GetString("Quantities"), "", lr.ToArray)
            End If
            Return _MyToolSet
        End Get
    End Property

    Public Property HelpTopic As String = "project/bill-of-quantities"

    Private _RibbonTabKey As String = "TabQuantities"

    ''' <summary>
    ''' Reading ToolSet here builds the toolset if no other code has read it yet.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ToolSet.UpdateToolState(ToolKey, e)
    End Sub

    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize

    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    ''' <summary>
    ''' The grid's only data source, set once in the constructor; it must be changed in place,
    ''' because assigning a new list would leave the grid showing the old one.
    ''' </summary>
    Private AggregatedPricingItems As New BindingList(Of EstimationPriceItem)
    ''' <summary>
    ''' Holds the items from the last UpdateDatasource call so Action can rebuild the rows after
    ''' undo or redo.
    ''' </summary>
    Private LastEstimateItems As New ExtendedList(Of QuantityEstimation.Item)
    Public Sub UpdateDatasource(ByVal EstimateItems As ExtendedList(Of QuantityEstimation.Item))
        ' Without this check, passing LastEstimateItems itself would clear it and then add from
        ' the now-empty list, leaving the grid empty.
        If EstimateItems IsNot LastEstimateItems Then
            LastEstimateItems.Clear()
            LastEstimateItems.AddRange(EstimateItems)
        End If
        AggregatedPricingItems.Clear()
        ' Items whose KeyReference is not a Model are skipped, so the grid can have fewer rows
        ' than the input list.
        For Each Item In EstimateItems
            Dim ItemModel = TryCast(Item.KeyReference, Model)
            If ItemModel Is Nothing Then
                Continue For
            End If
            AggregatedPricingItems.Add(New EstimationPriceItem(Item, _ippc.GetItem(ItemModel.guid.ToString)))
        Next
    End Sub

    ''' <summary>
    ''' Before binding creates columns, indexing them by key would fail, hence the early exit.
    ''' </summary>
    Private Sub SetDefaultColumnSizes()
        If GridItems.DisplayLayout.Bands(0).Columns.Count = 0 Then
            Exit Sub
        End If
        With GridItems.DisplayLayout.Bands(0)
            .Columns("EstimationItem.Picture").Width = 100
            .Columns("EstimationItem.Name").Width = 120
            ' The other nine columns take 1060 px (100 + 160 + 80 + six at 120, the hidden Name
            ' column included), so Description fills the rest. A 1500 px grid gives it 440; a 1100
            ' px grid would give 40, which is raised to 180.
            .Columns("EstimationItem.Description").Width = Math.Max(180, GridItems.Width - 1060)
            .Columns("EstimationItem.Model").Width = 120
            .Columns("EstimationItem.QuantityWithUnit").Width = 120
            .Columns("PricingItem.CustomCode").Width = 120
            .Columns("PricingItem.SelectedSupplierItem").Width = 120
            .Columns("PricingItem.SelectedSupplierItem.Code").Width = 160
            .Columns("PricingItem.SelectedSupplierItem.Price").Width = 120
            .Columns("PricingItem.SelectedSupplierItem.CurrencySymbol").Width = 80
        End With
    End Sub


    ''' <summary>
    ''' Row object bound to GridItems. Its dotted column keys resolve through the EstimationItem and
    ''' PricingItem properties.
    ''' </summary>
    Private Class EstimationPriceItem
        Implements INotifyPropertyChanged

        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

        Public Property EstimationItem As QuantityEstimation.Item
        Public Property PricingItem As Item

        Sub New()
        End Sub

        Sub New(ByVal EstimationItem As QuantityEstimation.Item, PricingItem As Item)
            Me.EstimationItem = EstimationItem
            Me.PricingItem = PricingItem
        End Sub

        ''' <summary>
        ''' Uses the dotted column key as the property name so the bound grid redraws the supplier
        ''' cells after a new selection.
        ''' </summary>
        Public Sub SelectedSupplierChanged()
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("PricingItem.SelectedSupplierItem"))
        End Sub
    End Class

    Private Class SupplierItems
        Public Property Supplier As Supplier
        Public Property Items As List(Of EstimationPriceItem)

        Sub New()
        End Sub

        Sub New(ByVal Supplier As Supplier, ByVal Items As List(Of EstimationPriceItem))
            Me.Supplier = Supplier
            Me.Items = Items
        End Sub
    End Class

#Region "Data changed"
    Private Sub SubPanel_DataChanged(cmd As Command, sender As Object)
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    Public Event DataChanged(cmd As Command, sender As Object) Implements IDataChanger.DataChanged
#End Region

    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab

    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool

    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset

    Public Event GenericEvent(sender As Object, ByVal name As String, ByRef arg As Object) Implements IRaisesGenericEvent.GenericEvent

    Private Sub SubPanel_GenericEvent(sender As Object, ByVal name As String, ByRef arg As Object)
        RaiseEvent GenericEvent(sender, name, arg)
    End Sub

    ''' <summary>
    ''' A fixed 64 px height leaves room for the centered picture in each row.
    ''' </summary>
    Private Sub GridItems_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridItems.InitializeRow
        e.Row.Height = 64
    End Sub

    ''' <summary>
    ''' Needs an active data row in the main grid and a chosen supplier in the pop-up. When the
    ''' catalogue has no supplier item for this model and supplier, a new one is created and its
    ''' addition is put in the same change list. This way one Command carries both the addition and
    ''' the selection.
    ''' </summary>
    Private Sub DBGrid2Aux_DoubleClick(sender As Object, e As EventArgs) Handles DBGrid2Aux.DoubleClick
        If GridItems.ActiveRow IsNot Nothing AndAlso GridItems.ActiveRow.IsDataRow Then
            If DBGrid2Aux.ActiveRow IsNot Nothing Then
                Dim lr As New List(Of UndoableChange)
                Dim pi As EstimationPriceItem = GridItems.ActiveRow.ListObject
                Dim i As Item = pi.PricingItem
                Dim si As SupplierItem = i.SelectedSupplierItem
                Dim s As Supplier = DBGrid2Aux.ActiveRow.ListObject
                Dim NewSupplierItem As SupplierItem = _ippc.GetSupplierItem(i.ModelGUID, s.guid.ToString)
                If NewSupplierItem Is Nothing Then
                    NewSupplierItem = New SupplierItem(s, i, i.OriginalCode, 0, 1001, "", 0)
                    lr.Add(UndoableChange.AddToList(NewSupplierItem, _ippc.SupplierItems, Nothing, "", -1))
                End If

                ' Records the previous SelectedSupplierItem as the old value so undo can restore
                ' it. It is listed after any addition of the new supplier item.
                lr.Add(New UndoableChange(i, "SelectedSupplierItem", NewSupplierItem, si, Nothing, ""))

                ' The changes are only packaged here and handed to DataChanged listeners; this
                ' method never sets SelectedSupplierItem itself.
                RaiseEvent DataChanged(New Command(lr, "", Nothing, Nothing), Me)
                pi.SelectedSupplierChanged()
            End If
        End If
        ' The pop-up is closed and moved back to the origin in every case, so the next button
        ' click counts as a fresh open.
        DBGrid2Aux.Visible = False
        DBGrid2Aux.Location = New Point(0, 0)
    End Sub
    ''' <summary>
    ''' Builds the pop-up label from the supplier name, adding the price when the main grid's active
    ''' row has a priced item for it. For example, price 12.5 with symbol "€" becomes "Supplier A,
    ''' 12.50 €" in a culture using "." decimals.
    ''' </summary>
    Private Sub DBGrid2Aux_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles DBGrid2Aux.InitializeRow
        Dim s As Supplier = e.Row.ListObject
        Dim pr As String = ""
        If s Is Nothing Then
            Exit Sub
        End If
        Dim si As SupplierItem = _ippc.GetSupplierItem(DirectCast(GridItems.ActiveRow.ListObject, EstimationPriceItem).PricingItem.ModelGUID, s.guid.ToString)
        ' Suppliers with no item, or with a price of zero or less, show only their name.
        If Not si Is Nothing AndAlso si.Price > 0 Then
            If si.Price > 0 Then
                pr = ", " & si.Price.ToString("N2") & " " & si.CurrencySymbol
            End If
        End If

        e.Row.Cells("AUX_Name").Value = s.Name & pr
    End Sub

    ''' <summary>
    ''' A press on the main grid clears the button flag and hides the pop-up. ClickCellButton sets
    ''' the flag again if the press was on a supplier button.
    ''' </summary>
    Private Sub GridDefalultSuppliers_OnMouseDown(sender As Object, e As Windows.Forms.MouseEventArgs) Handles GridItems.MouseDown

        lGridSelectedSupplierButtonClicked = False
        If DBGrid2Aux.Visible Then
            DBGrid2Aux.Visible = False
        End If
    End Sub
    Private Sub GridDefalultSuppliers_OnMouseUp(sender As Object, e As Windows.Forms.MouseEventArgs) Handles GridItems.MouseUp
        ' When the press did not hit a supplier button, moving the pop-up to the origin makes the
        ' next button click open it instead of reading as a second click.
        If lGridSelectedSupplierButtonClicked = False Then
            DBGrid2Aux.Location = New Point(0, 0)
        End If
    End Sub

    ''' <summary>
    ''' The pop-up shows one unlabeled, borderless column. AUX_Name is added when the bound
    ''' suppliers give no such column, and DBGrid2Aux_InitializeRow fills it per row.
    ''' </summary>
    Private Sub DBGrid2Aux_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles DBGrid2Aux.InitializeLayout
        Dim fields As String() = New String() {"AUX_Name"}
        Dim lAUX_Columns As List(Of Column) = GetColumns(DBGrid2Aux.Name, fields)

        e.Layout.Bands(0).ColHeadersVisible = False
        InitiateDisplayedColumns(DBGrid2Aux.DisplayLayout, GridMode.Grid, lAUX_Columns)
        e.Layout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        e.Layout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None

        If Not e.Layout.Bands(0).Columns.Exists("AUX_Name") Then
            e.Layout.Bands(0).Columns.Add("AUX_Name", "")
        End If
        e.Layout.Bands(0).Columns("AUX_Name").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left


        e.Layout.Appearance.BorderColor = Drawing.Color.Gray
        e.Layout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical


    End Sub

    ''' <summary>
    ''' Set by ClickCellButton and cleared on mouse down, so on mouse up it tells whether the press
    ''' hit a supplier button.
    ''' </summary>
    Dim lGridSelectedSupplierButtonClicked As Boolean = False


    Private Sub GridItems_ClickCellButton(sender As Object, e As CellEventArgs) Handles GridItems.ClickCellButton


        Select Case e.Cell.Column.Key
            Case "PricingItem.SelectedSupplierItem"

                lGridSelectedSupplierButtonClicked = True
                Dim i = DirectCast(e.Cell.Row.ListObject, EstimationPriceItem).PricingItem

                Dim availableSuppliers As ExtendedList(Of Supplier) = _ippc.Suppliers
                DBGrid2Aux.DataSource = Nothing
                DBGrid2Aux.DataSource = availableSuppliers
                DBGrid2Aux.SelectedRow = Nothing
                Dim r As UltraGridRow
                ' Preselects the row's current supplier by comparing supplier GUIDs as strings.
                For Each r In DBGrid2Aux.Rows
                    If DirectCast(r.ListObject, Supplier).guid.ToString = i.SelectedSupplierItem.Supplier.guid.ToString Then
                        DBGrid2Aux.SelectedRow = r
                        Exit For
                    End If
                Next
                Dim lUIE As Infragistics.Win.UIElement = e.Cell.GetUIElement
                Dim lrect As Rectangle = lUIE.Rect
                Dim lNewpoint As Point
                ' Right-aligns the pop-up with the cell and puts it one pixel below. A cell whose
                ' right edge is 600 and bottom is 200, with a 250 px pop-up, gives (350, 201).
                lNewpoint = New Point(lrect.Right - DBGrid2Aux.Width, lrect.Bottom + 1)
                ' A matching location means the pop-up was last opened from this same cell, so a
                ' second click closes it.
                If lNewpoint = DBGrid2Aux.Location Then
                    DBGrid2Aux.Visible = False
                    DBGrid2Aux.Location = New Point(0, 0)
                Else
                    DBGrid2Aux.Location = lNewpoint
                    DBGrid2Aux.BringToFront()
                    DBGrid2Aux.Visible = True
                    ' Commits the row and makes it active, because the pop-up's row labels and
                    ' double-click handler read GridItems.ActiveRow.
                    e.Cell.Row.Update()
                    GridItems.ActiveRow = e.Cell.Row

                    DBGrid2Aux.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, True)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Recomputes the column widths so Description keeps filling the width left after a resize.
    ''' </summary>
    Private Sub pnlPricingItems_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        SetDefaultColumnSizes()
    End Sub
End Class
End Namespace
