' Shows the product models of the products container's current table in a grid and lets the user
' view, edit, cut, copy and paste them. The constructor builds a localized control list and a grid
' wrapper, and registers InitiateDBGridModels as the wrapper's layout callback, which adds value
' lists, read-only columns and unbound button columns. Update takes the visible columns, lock
' state, units, data source and groups from CurrentTable, and does nothing while that table is
' Nothing. Grid edits pass through _xModels_ChangedData, which adds the table's revision stamp to
' the undo command before raising DataChanged. Row activation, double-clicks and menu clicks
' become AfterModelSelected, GenericEvent or Action calls.
Imports Infragistics
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Drawings
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports VelmeMex.TSystem
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.XControls

Namespace Products.UI
Public Class pnlElectricalModels
    Implements VelmeMex.Products.UI.IModelMainPanel
    Implements IRaisesGenericEvent
    Implements IReceivesActions
    Implements VelmeMex.WindowsForms.ILocalizable

    ''' <summary>
    ''' The owning container supplies the current table, units, lock and edit flags, and the
    ''' clipboard operations. The constructor assigns it before Localize runs, because Localize
    ''' reads its Units.
    ''' </summary>
    Public Property pnlProducts As VelmeMex.Products.UI.IProductsContainer Implements VelmeMex.Products.UI.IModelMainPanel.pnlProducts
    ''' <summary>
    ''' Wraps GridModels for mode, columns, units, data source and localization; its ChangedData
    ''' event is handled in _xModels_ChangedData.
    ''' </summary>
    Private WithEvents _xModels As WindowsForms.XGrid
    ''' <summary>
    ''' Used for merged localized strings and for the units shown on this panel's labels.
    ''' </summary>
    Private WithEvents _xControls As WindowsForms.XControlList

    ''' <summary>
    ''' Raised when a bound control's data changed
    ''' </summary>
    Public Event DataChanged As Undo.IDataChanger.DataChangedEventHandler Implements Undo.IDataChanger.DataChanged

    ''' <summary>
    ''' Raises when any value changed on a control
    ''' </summary>
    Public Event GenericEvent(Sender As Object, Command As String, ByRef Argument As Object) Implements IRaisesGenericEvent.GenericEvent

    ''' <summary>
    ''' Raised after an active model is selected
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="Model"></param>
    Public Event AfterModelSelected(sender As Object, Model As Model) Implements VelmeMex.Products.UI.IModelMainPanel.AfterModelSelected

    ''' <summary>
    ''' Default indexer, so Me(key, args) returns a merged localized string. It returns an empty
    ''' string until _xControls exists. Update uses it to caption each column group.
    ''' </summary>
    Default Friend ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            If _xControls IsNot Nothing Then Return _xControls.GetMergedString(p1, param) Else Return ""
        End Get
    End Property

#Region "Contructor"
    ''' <summary>
    ''' The order matters: pnlProducts is set before Localize reads its Units, and _xControls and
    ''' _xModels both exist before Localize touches them. Both share the "pnlLibProducts" resource
    ''' manager.
    ''' </summary>
    Public Sub New(parent As VelmeMex.Products.UI.IProductsContainer)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.pnlProducts = parent
        WindowsForms.Fonts.SetFont(Me, True)
        SetIcons()

        ' Initiate Controls
        Dim rm = VelmeMex.Products.Resources.GetResourceManager("pnlLibProducts")
        _xControls = New WindowsForms.XControlList(Me, rm, False)
        ' The grid starts editable. Update switches it to ViewOnly whenever the container is
        ' locked.
        _xModels = New WindowsForms.XGrid(GridModels, Grids.GridMode.EditOnly, Applications.Application.Current.Language, rm, Nothing, 1)
        _xModels.SetInitiateGridMethod(AddressOf InitiateDBGridModels)
        Localize(Applications.Application.Current.Language)
    End Sub

#End Region

#Region "Properties ActiveModel ,ActiveLibrary ,SelectedModels as List Of models"
    Public ReadOnly Property ActiveLibrary As ProductsLibrary
        Get
            ' Resolves the library node that owns the container's selected node. Returns Nothing
            ' when there is none, otherwise the node's Tag cast to ProductsLibrary.
            Dim lNode = pnlProducts.GetLibraryNode(pnlProducts.SelectedNode)
            If lNode Is Nothing Then Return Nothing
            Return CType(lNode.Tag, ProductsLibrary)
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets a active model 
    ''' </summary>
    Public Property ActiveModel As VelmeMex.Products.Model Implements VelmeMex.Products.UI.IModelMainPanel.ActiveModel
        Get
            ' Returns Nothing when no row is active or when the active row is not a data row, such
            ' as a group-by row. Otherwise it returns the bound Model.
            If GridModels.ActiveRow Is Nothing Then Return Nothing
            If GridModels.ActiveRow.IsDataRow = False Then Return Nothing
            Return CType(GridModels.ActiveRow.ListObject, Model)
        End Get
        Set(value As VelmeMex.Products.Model)
            ' Assigning Nothing is ignored, so the current row stays active.
            If value IsNot Nothing Then
                Grids.ActivateGridRow(GridModels, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' List of selected models
    ''' </summary>
    Public ReadOnly Property SelectedModels As List(Of VelmeMex.Products.Model) Implements VelmeMex.Products.UI.IModelMainPanel.SelectedModels
        Get
            ' Collects the selected data rows, then adds the active model if it is not already
            ' among them. Example: with rows 2 and 5 selected and row 7 active the result is [2,
            ' 5, 7]; if row 5 is active it is [2, 5].
            Dim lm As New List(Of Model)
            For Each r In Me.GridModels.Selected.Rows
                If r.IsDataRow Then lm.Add(CType(r.ListObject, Model))
            Next
            If Me.ActiveModel IsNot Nothing AndAlso lm.Contains(Me.ActiveModel) = False Then lm.Add(Me.ActiveModel)

            Return lm
        End Get
    End Property
#End Region

#Region "Actions and Update,ProcessKeyStroke and Localize"
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action, VelmeMex.Products.UI.IModelMainPanel.Action
        ' Commands match case-insensitively. Menu item names are accepted as well as the short
        ' verbs, so cmnuModels_Click can pass an item's Name directly. The function returns True
        ' whether or not a case matched.
        Select Case cmd.ToLowerInvariant
            Case "gridexporttoexcel", "exportexcel"
                Grids.ExportDBGridToExcel(GridModels, "")

            Case "gridautosizecolumns", "columnautofit"
                GridModels.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.AllRowsInBand, True)

            Case "cut", cmnuCutModels.Name.ToLowerInvariant
                ' The first argument is True for cut and False for copy. Both calls pass the grid
                ' and its wrapper so the container can read the selection.
                pnlProducts.ClipboardCopyModels(True, Me.GridModels, Me._xModels)

            Case "copy", cmnuCopyModels.Name.ToLowerInvariant
                pnlProducts.ClipboardCopyModels(False, Me.GridModels, Me._xModels)

            Case "paste", cmnuPasteModels.Name.ToLowerInvariant
                pnlProducts.ClipboardPasteModels(Me._xModels)

            Case "undo", "redo"

            Case "wizard"

        End Select

        Return True
    End Function

    ''' <summary>
    ''' Updates the source control panel cotaining the grid Collections
    ''' </summary>
    Public Sub Update() Implements VelmeMex.Products.UI.IModelMainPanel.Update

        ' With no current table the grid keeps whatever it showed before.
        If pnlProducts.CurrentTable IsNot Nothing Then

            Me._xModels.VisibleColumns("", True) = pnlProducts.CurrentTable.ModelVisibleProperties.ToArray
            ' The list is cleared on every Update so an unlocked view shows every column. Only the
            ' locked branch refills it from ModelHiddenColumnsIfRowsAreZero.
            Me._xModels.HiddenColumnsIfAllRowsEmpty.Clear()
            If pnlProducts.Locked Then
                Me._xModels.Mode = Grids.GridMode.ViewOnly
                Me._xModels.HiddenColumnsIfAllRowsEmpty.AddRange(pnlProducts.CurrentTable.ModelHiddenColumnsIfRowsAreZero)
            Else
                Me._xModels.Mode = Grids.GridMode.EditOnly
            End If
            Me._xModels.AllowRowReorder = True
            ' Passes True here, while Localize passes False for the panel's own controls.
            Me._xModels.CurrentUnits = pnlProducts.Units.GetUnitDescriptions(True)
            ' The data source is assigned after mode, visible columns and units are set, so the
            ' new rows bind under those settings.
            Me._xModels.Datasource = Manager.Instance.GetModelsDatasource(pnlProducts.CurrentTable)
            Me._xModels.Localize(pnlProducts.Language, True)
            ' Groups are cleared before being re-added, so repeated Update calls do not stack
            ' duplicates. Each group uses p.A as its key and Me(p.A) as its localized caption.
            Grids.ClearGroups(Me.GridModels.DisplayLayout)
            For Each p In pnlProducts.CurrentTable.ModelGroupProperties
                Grids.AddGroup(Me.GridModels.DisplayLayout, p.A, Me(p.A), p.B, p.C, Nothing)
            Next

            Me.GridModels.Text = pnlProducts.CurrentTable.FullName
            ' Column widths follow the visible rows only, so the resize cost does not grow with
            ' the full row count.
            Me.GridModels.DisplayLayout.PerformAutoResizeColumns(False, Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, Win.UltraWinGrid.AutoResizeColumnWidthOptions.All)
            ' Enable/disable tools
            EnableDisableTools()

        End If
    End Sub

    ''' <summary>
    ''' Updates the Sketch In VectorDrawBaseControl
    ''' </summary>
    Public Sub UpdateSketch(vd As VectorDraw.Professional.Control.VectorDrawBaseControl, ByRef HasDrawing As Boolean, RenderMode As ViewTypes3D, Optional AssemblyView As Boolean = False, Optional CurveResolution As Integer = 6) Implements VelmeMex.Products.UI.IModelMainPanel.UpdateSketch
        ' Draws the active model in the requested render mode. With no active row, the model
        ' passed is Nothing.
        Sketches.Util.Update3DDrawing(Me.ActiveModel, vd, RenderMode, Nothing)
    End Sub

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

    Public Sub Localize(Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
        ' Project units are applied to the panel's unit labels before _xControls localizes, so the
        ' captions show the current units.
        UnitsFunctions.ChangeUnitLabelsToProjectUnits(pnlProducts.Units, Me)
        _xControls.CurrentUnits = pnlProducts.Units.GetUnitDescriptions(False)
        _xControls.Localize(Language)
        _xModels.Localize(Language, True)
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            ' Resx files are looked up by this control's Name.
            Return ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property
#End Region

#Region "Common Private Functions"

    ''' <summary>
    ''' Every menu item is disabled first. Then cut, copy and paste are enabled together when the
    ''' active library's Type equals 9999 or the container reports CanEdit. Any other menu items
    ''' stay disabled.
    ''' </summary>
    Private Sub EnableDisableTools()
        ' Disabled all
        For Each t As ToolStripItem In cmnuModels.Items
            t.Enabled = False
        Next
        ' Determine ActiveLibrary (custom library selected)
        If (Me.ActiveLibrary IsNot Nothing AndAlso Me.ActiveLibrary.Type = 9999) Or pnlProducts.CanEdit Then
            Me.cmnuCutModels.Enabled = True
            Me.cmnuCopyModels.Enabled = True
            Me.cmnuPasteModels.Enabled = True
        End If

    End Sub

    Private Sub SetIcons()
        Me.cmnuCutModels.Image = Imaging.Utils.GetImage("Common\Cut_red.png")
        Me.cmnuCopyModels.Image = Imaging.Utils.GetImage("Common\copy_edit_co.png")
        Me.cmnuPasteModels.Image = Imaging.Utils.GetImage("Common\paste.png")
    End Sub

    Private Sub _xModels_ChangedData(sender As WindowsForms.XControl, cmd As Undo.Command) Handles _xModels.ChangedData
        ' One timestamp serves both the undo record and the property. The change is added while
        ' LastRevision still holds the old value, so undo can restore it; swapping the two lines
        ' would record the new value as the old one.
        Dim rev As Date = Date.Now
        ' Change parent's, grand parent's etc Revision
        cmd.Changes.Add(New Undo.UndoableChange(pnlProducts.CurrentTable, "LastRevision", rev, pnlProducts.CurrentTable.LastRevision, Nothing, ""))
        pnlProducts.CurrentTable.LastRevision = rev
        ' Raise
        RaiseEvent DataChanged(cmd, sender)
    End Sub


    ''' <summary> 
    ''' Initiates Grids's Layout
    ''' </summary>
    ''' <param name="layout">The layout of the grid</param>
    Private Sub InitiateDBGridModels(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        ' Enable RowSelectors
        layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        ' Row selector numbers show each row's data index, not its visible position.
        layout.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.DataRowIndex

        With layout.Bands(0)
            ' Four header lines let long captions wrap instead of widening the columns.
            .ColHeaderLines = 4
            ' The value lists must exist before the LampType and energy-label columns look them up
            ' by key below.
            InitializeValueLists(layout)
            ' These three columns stay visible but their cells cannot be entered or edited.
            If .Columns.Exists("ElectricPower") Then .Columns("ElectricPower").CellActivation = Activation.Disabled
            If .Columns.Exists("LuminousFlux") Then .Columns("LuminousFlux").CellActivation = Activation.Disabled
            If .Columns.Exists("EnergyClass") Then .Columns("EnergyClass").CellActivation = Activation.Disabled

            If .Columns.Exists("LampType") Then
                .Columns("LampType").Style = Win.UltraWinGrid.ColumnStyle.DropDownList
                ' The drop-down list style restricts LampType to items of the "LampTypes" list.
                .Columns("LampType").ValueList = layout.ValueLists("LampTypes")
                .Columns("LampType").CellAppearance.TextHAlign = Win.HAlign.Left
            End If

            'EnergyLabel_Heating
            If .Columns.Exists("EnergyLabel_Heating") Then
                .Columns("EnergyLabel_Heating").Style = Win.UltraWinGrid.ColumnStyle.DropDownList
                .Columns("EnergyLabel_Heating").ValueList = layout.ValueLists("EnergyLabelLetters")
            End If

            'EnergyLabel_DHW
            If .Columns.Exists("EnergyLabel_DHW") Then
                .Columns("EnergyLabel_DHW").Style = Win.UltraWinGrid.ColumnStyle.DropDownList
                .Columns("EnergyLabel_DHW").ValueList = layout.ValueLists("EnergyLabelLetters")
            End If

            If .Columns.Exists("InletDiameterMM") Then
                ' Gives this column a fixed caption and a pink background.
                .Columns("InletDiameterMM").Header.Caption = "Διάμετρος πόρτας εισόδου"
                .Columns("InletDiameterMM").CellAppearance.BackColor = Color.Pink
            End If

            'ProductDataSheet
            If .Columns.Exists("ProductDataSheet") Then
                ' The data sheet column is hidden while the selected node is locked, but the two
                ' button columns are still set up.
                .Columns("ProductDataSheet").Hidden = pnlProducts.NodeLocked(pnlProducts.SelectedNode)
                ' PDF Button
                If Not .Columns.Exists("UNBOUND_PDFButton") Then .Columns.Add("UNBOUND_PDFButton")
                .Columns("UNBOUND_PDFButton").Group = .Columns("ProductDataSheet").Group
                .Columns("UNBOUND_PDFButton").Style = Win.UltraWinGrid.ColumnStyle.Button
                .Columns("UNBOUND_PDFButton").ButtonDisplayStyle = Win.UltraWinGrid.ButtonDisplayStyle.Always
                .Columns("UNBOUND_PDFButton").CellButtonAppearance.Image = Imaging.Utils.GetImage("Common\PDF.png")
                .Columns("UNBOUND_PDFButton").Header.Caption = ""
                ' GSearch Button
                If Not .Columns.Exists("UNBOUND_GSearch") Then .Columns.Add("UNBOUND_GSearch")
                .Columns("UNBOUND_GSearch").Group = .Columns("ProductDataSheet").Group
                .Columns("UNBOUND_GSearch").Style = Win.UltraWinGrid.ColumnStyle.Button
                .Columns("UNBOUND_GSearch").ButtonDisplayStyle = Win.UltraWinGrid.ButtonDisplayStyle.Always
                .Columns("UNBOUND_GSearch").CellButtonAppearance.Image = Imaging.Utils.GetImage("Common\firefox-go-white16.png")
                .Columns("UNBOUND_GSearch").Header.Caption = ""

            End If

            ' Runs last, after every column above is configured.
            HideColumns(layout.Bands(0))

        End With
    End Sub

    Private Sub HideColumns(band As Win.UltraWinGrid.UltraGridBand)
        ' Builds 12 keys: Port1.DNViewUnits, Port1.ThreadType, and so on through Port6.ThreadType.
        ' Keys with no matching column are skipped.
        Dim col_names As List(Of String) = Enumerable.Range(1, 6).SelectMany(Function(i)
                                                                                 Return New String() {$"Port{i}.DNViewUnits", $"Port{i}.ThreadType"}
                                                                             End Function).ToList()
        For Each cn In col_names
            If band.Columns.Exists(cn) Then
                band.Columns(cn).Hidden = True
            End If
        Next
    End Sub

    Private Sub InitializeValueLists(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        ' Each list is created only once per layout and found by name. Items store the enum value
        ' with its ToString as display text, so the grid keeps the value and shows the member
        ' name.
        If Not layout.ValueLists.Exists("EnergyLabelLetters") Then
            Dim vl = layout.ValueLists.Add("EnergyLabelLetters")
            Dim enumAll As Array = Enumeration.GetAllEnumValues(EnergyLabelLetters.A)
            For Each le As EnergyLabelLetters In enumAll
                vl.ValueListItems.Add(le, le.ToString)
            Next
        End If
        If Not layout.ValueLists.Exists("LampTypes") Then
            Dim vl = layout.ValueLists.Add("LampTypes")
            Dim enumAll As Array = Enumeration.GetAllEnumValues(LuminaireModel.LampTypes.None)
            For Each lt As LuminaireModel.LampTypes In enumAll
                vl.ValueListItems.Add(lt, lt.ToString)
            Next
        End If
    End Sub

#End Region

#Region "Grid Models Events"

    Private Sub GridModels_AfterRowActivate(sender As Object, e As EventArgs) Handles GridModels.AfterRowActivate
        ' Activating a non-data row, such as a group-by row, raises no event.
        If ActiveModel Is Nothing Then Exit Sub
        RaiseEvent AfterModelSelected(Me, Me.ActiveModel)
    End Sub

    Private Sub GridModels_BeforeCellActivate(sender As Object, e As Infragistics.Win.UltraWinGrid.CancelableCellEventArgs) Handles GridModels.BeforeCellActivate
        Dim lMod = CType(GridModels.ActiveRow.ListObject, Model)
    End Sub

    Private Sub GridModels_AfterRowInsert(sender As Object, e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles GridModels.AfterRowInsert
        ' A newly inserted row's model is filled with defaults as soon as the grid adds it.
        CType(e.Row.ListObject, Model).InitializeDefaults()
    End Sub


    Private Sub GridModels_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles GridModels.DoubleClickRow
        ' Forwards the row's bound object as "ModelDoubleClick". Argument is ByRef, so a handler
        ' may replace it.
        RaiseEvent GenericEvent(Me, "ModelDoubleClick", e.Row.ListObject)
    End Sub


    Private Sub GridModels_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridModels.InitializeLayout
        ' Enable RowSelectors
        e.Layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        With e.Layout.Bands(0)
            .ColHeaderLines = 4
        End With
    End Sub

    Private Sub GridModels_ClickCellButton(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles GridModels.ClickCellButton
        ' The row is cast to Model before the column is checked, so every button case works on
        ' that model.
        Dim lModel = CType(e.Cell.Row.ListObject, Model)
        Select Case e.Cell.Column.Key.ToLowerInvariant
            Case "unbound_pdfbutton"
                Try
                    Process.Start(lModel.ProductDataSheet)
                Catch ex As Exception
                End Try

            Case "unbound_gsearch"
                ' Each part is URL-escaped and Nothing becomes empty; parts are joined with "+"
                ' and "+price" is appended. Example: manufacturer "ACME" and name "X 1" give
                ' "ACME+...+X%201+...+price".
                Dim lNam = "http://www.google.com/search?q=" & Uri.EscapeDataString(If(lModel.Table.ManufacturerName, "")) & "+" & Uri.EscapeDataString(If(lModel.Table.CategoryName, "")) & "+" & Uri.EscapeDataString(If(lModel.Name, "")) & "+" & Uri.EscapeDataString(If(lModel.CatalogueNo, "")) & "+price"
                Process.Start(lNam)

            Case "unbound_datasource"
                Try
                    Process.Start(lModel.DataSourceLink)
                Catch ex As Exception
                End Try

        End Select
    End Sub

    Private Sub GridModels_MouseDown(sender As Object, e As MouseEventArgs) Handles GridModels.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' On a right-click the menu is hidden, then the cell under the pointer becomes active.
            ' Action and SelectedModels then act on the clicked row.
            Me.cmnuModels.Visible = False
            Dim lElement As Win.UIElement = GridModels.DisplayLayout.UIElement.ElementFromPoint(e.Location)
            If lElement Is Nothing Then Exit Sub
            Dim lItem As Infragistics.Shared.ISelectableItem = lElement.SelectableItem
            ' The type comparison is exact, so only an UltraGridCell element activates; other
            ' selectable items such as rows or headers leave the active cell unchanged.
            If lItem IsNot Nothing AndAlso lItem.GetType Is GetType(Win.UltraWinGrid.UltraGridCell) Then
                GridModels.ActiveCell = CType(lItem, Win.UltraWinGrid.UltraGridCell)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The models menu items run the command of their own name (see Action).
    ''' </summary>
    Private Sub cmnuModels_Click(sender As Object, e As EventArgs) Handles cmnuCutModels.Click, cmnuCopyModels.Click, cmnuPasteModels.Click
        ' Passes the clicked item's Name, which Action matches after lowercasing it.
        Action(CType(sender, ToolStripItem).Name)
    End Sub


#End Region

#Region "xPropertyGrid Events"
    Public Sub xPropGrid_ChangedData(sender As WindowsForms.XControl, cmd As Undo.Command, propertyItem As WindowsForms.PropertiesGrid.PropData, boundObject As Object) Implements VelmeMex.Products.UI.IModelMainPanel.xPropGrid_ChangedData

    End Sub
    Public Sub xPropGrid_PropertyButtonClicked(sender As WindowsForms.XPropertyGrid, PropData As WindowsForms.PropertiesGrid.PropData) Implements VelmeMex.Products.UI.IModelMainPanel.xPropGrid_PropertyButtonClicked

    End Sub
#End Region
End Class
End Namespace
