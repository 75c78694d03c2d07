' Shows the product models of the container's current table in an editable grid, with a
' cut/copy/paste context menu and per-row buttons that open a data sheet or a web search. The
' constructor builds the control list first, then the grid wrapper, which uses the list's resource
' manager and calls back into InitiateDBGridModels for its layout. Update reads columns, lock
' mode, units, data source and groups from pnlProducts.CurrentTable and then refreshes the menu
' state. Grid edits pass through _xModels_ChangedData, which stamps the table's revision time into
' the undo command before raising DataChanged. Row activation raises AfterModelSelected.
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms
Imports VelmeMex.Param
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.Applications.WindowsForms

Imports VelmeMex.TSystem
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Documents
Imports VectorDraw.Professional.Control
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.WindowsForms.XControls
Imports VectorDraw.Professional.ActionUtilities
Imports Infragistics.Win
Imports VelmeMex.Drawings

Namespace UI
Public Class pnlProductModels
    Implements IModelMainPanel, IRaisesGenericEvent, IReceivesActions, WindowsForms.ILocalizable

    ''' <summary>
    ''' Container that supplies the current table, units, lock and edit state, the selected tree
    ''' node and the clipboard operations. The constructor sets it before anything else reads it.
    ''' </summary>
    Public Property pnlProducts As IProductsContainer Implements IModelMainPanel.pnlProducts

    ''' <summary>
    ''' Declared WithEvents so that grid edits reach _xModels_ChangedData.
    ''' </summary>
    Private WithEvents _xModels As XGrid
    ''' <summary>
    ''' Supplies the localized strings and the resource manager that the grid wrapper shares.
    ''' </summary>
    Private WithEvents _xControls As XControlList

    Public Event DataChanged(ByVal cmd As Command, ByVal sender As Object) Implements Undo.IDataChanger.DataChanged

    Public Event GenericEvent(sender As Object, evt As String, ByRef Data As Object) Implements IRaisesGenericEvent.GenericEvent
    Public Event AfterModelSelected As IModelMainPanel.AfterModelSelectedEventHandler Implements IModelMainPanel.AfterModelSelected

    '<this code is changed 28.02.2006>
    Public Sub New(ByVal parent As IProductsContainer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.pnlProducts = parent

        ' Initialize fonts (bold font will be used to display default properties).
        Fonts.SetFont(Me, True)

        Me.SetIcons()

        ' Must exist before _xModels, because the grid takes its ResourceManager and _Strings
        ' returns an empty string until it is set.
        Me._xControls = New XControlList(Me, "pnlLibProducts", Applications.Application.Current.Language, False)
        Me._xModels = New XGrid(Me.GridModels, Grids.GridMode.Editable, Applications.Application.Current.Language, Me._xControls.ResourceManager, Nothing, 1)
        ' Hands InitiateDBGridModels to the wrapper, which passes it an UltraGridLayout to receive
        ' the value lists and button columns.
        Me._xModels.SetInitiateGridMethod(AddressOf Me.InitiateDBGridModels)

        ' Runs last because Localize uses both wrappers and pnlProducts.Units.
        Me.Localize(Applications.Application.Current.Language)
    End Sub


    ''' <summary>
    ''' Merges the resource string keyed by p1 with param. Update uses it for group captions.
    ''' </summary>
    Private ReadOnly Property _Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            Return If(Me._xControls Is Nothing, "", Me._xControls.GetMergedString(p1, param))
        End Get
    End Property


    Public ReadOnly Property ActiveLibrary() As ProductsLibrary
        Get
            ' Walks from the selected tree node up to its library node. The node's Tag must hold a
            ' ProductsLibrary, or the CType below throws.
            Dim nodeLibrary = Me.pnlProducts.GetLibraryNode(Me.pnlProducts.SelectedNode)

            Return CType(If(nodeLibrary Is Nothing, Nothing, nodeLibrary.Tag), ProductsLibrary)
        End Get
    End Property

    Public Property ActiveModel() As Model Implements IModelMainPanel.ActiveModel
        Get
            ' Returns Nothing when no row is active or when the active row is not a data row, such
            ' as a group-by row.
            Return If(Me.GridModels.ActiveRow Is Nothing OrElse Not Me.GridModels.ActiveRow.IsDataRow, Nothing, CType(Me.GridModels.ActiveRow.ListObject, Model))
        End Get
        Set(value As Model)
            ' Assigning Nothing is ignored, so the active row cannot be cleared through this
            ' setter.
            If value IsNot Nothing Then
                Grids.ActivateGridRow(Me.GridModels, value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Lists the selected data rows first, then adds the active model if it is not already there.
    ''' Example: rows A and B selected with C active gives [A, B, C]; with A active it gives [A, B].
    ''' With nothing selected and no active row, the list is empty.
    ''' </summary>
    Public ReadOnly Property SelectedModels() As List(Of Model) Implements IModelMainPanel.SelectedModels
        Get
            Dim result As New List(Of Model)
            Dim it = Me.GridModels.Selected.Rows.GetEnumerator
            Dim ugr As UltraGridRow
            Do While it.MoveNext
                ugr = it.Current
                If ugr.IsDataRow Then result.Add(CType(ugr.ListObject, Model))
            Loop
            If Me.ActiveModel IsNot Nothing AndAlso Not result.Contains(Me.ActiveModel) Then
                result.Add(Me.ActiveModel)
            End If
            Return result
        End Get
    End Property



    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action, IModelMainPanel.Action
        ' Matching ignores case, so the menu item names passed by cmnuModels_Click match as well
        ' as the short command words. Every command returns True, including ones that do nothing.
        Select Case cmd.ToLowerInvariant
            Case "gridexporttoexcel", "exportexcel"
                Grids.ExportDBGridToExcel(Me.GridModels, "")
            Case "gridautosizecolumns", "columnautofit"
                Me.GridModels.DisplayLayout.PerformAutoResizeColumns(False, UltraWinGrid.PerformAutoSizeType.AllRowsInBand, UltraWinGrid.AutoResizeColumnWidthOptions.IncludeHeader Or UltraWinGrid.AutoResizeColumnWidthOptions.IncludeCells Or UltraWinGrid.AutoResizeColumnWidthOptions.IncludeSummaryRows)
            ' This case value is the menu item's runtime name, lowercased to match cmd.
            Case "cut", Me.cmnuCutModels.Name.ToLowerInvariant
                ' True marks the copy as a cut.
                Me.pnlProducts.ClipboardCopyModels(True, Me.GridModels, Me._xModels)
            Case "copy", Me.cmnuCopyModels.Name.ToLowerInvariant
                Me.pnlProducts.ClipboardCopyModels(False, Me.GridModels, Me._xModels)
            Case "paste", Me.cmnuPasteModels.Name.ToLowerInvariant
                Me.pnlProducts.ClipboardPasteModels(Me._xModels)
            Case "undo", "redo"

            Case "wizard"

        End Select
        Return True
    End Function

    Public Sub Update() Implements IModelMainPanel.Update

        ' With no current table, nothing is refreshed, not even the menu state.
        If pnlProducts.CurrentTable IsNot Nothing Then
            ' The table's ModelVisibleProperties decides which columns are visible.
            Dim fields = pnlProducts.CurrentTable.ModelVisibleProperties.ToArray

            _xModels.VisibleColumns("", True) = fields

            ' Cleared on every update so that hidden-column rules from a previous table do not
            ' carry over. Only a locked table hides columns whose rows are all empty or zero.
            Me._xModels.HiddenColumnsIfAllRowsEmpty.Clear()
            If pnlProducts.Locked Then
                Me._xModels.Mode = Grids.GridMode.[ReadOnly]
                Me._xModels.HiddenColumnsIfAllRowsEmpty.AddRange(Me.pnlProducts.CurrentTable.ModelHiddenColumnsIfRowsAreZero)
            Else
                Me._xModels.Mode = Grids.GridMode.Editable
            End If
            ' Row reordering stays allowed in both read-only and editable mode.
            Me._xModels.AllowRowReorder = True

            ' The grid gets unit descriptions built with True, while Localize gives the control
            ' list the False variant.
            Me._xModels.CurrentUnits = pnlProducts.Units.GetUnitDescriptions(True)
            Me._xModels.Datasource = Manager.Instance.GetModelsDatasource(Me.pnlProducts.CurrentTable)

            ' Groups are cleared and rebuilt from ModelGroupProperties. Each entry's A is the
            ' group key and, through _Strings, its caption; B and C are passed on unchanged.
            Grids.ClearGroups(Me.GridModels.DisplayLayout)
            For Each el In Me.pnlProducts.CurrentTable.ModelGroupProperties
                Grids.AddGroup(Me.GridModels.DisplayLayout, el.A, Me._Strings(el.A), el.B, el.C, Nothing)
            Next
            ' A category of "-" is left out of the caption: it reads "Manufacturer, Table" instead
            ' of "Manufacturer, Category, Table".
            If Me.pnlProducts.CurrentTable.CategoryName = "-" Then
                Me.GridModels.Text = String.Format("{0}, {1}", Me.pnlProducts.CurrentTable.ManufacturerName, Me.pnlProducts.CurrentTable.Name)
            Else
                Me.GridModels.Text = String.Format("{0}, {1}, {2}", Me.pnlProducts.CurrentTable.ManufacturerName, Me.pnlProducts.CurrentTable.CategoryName, Me.pnlProducts.CurrentTable.Name)
            End If
            ' Measures only the visible rows, unlike the explicit autofit command, which measures
            ' every row in the band.
            Me.GridModels.DisplayLayout.PerformAutoResizeColumns(False, UltraWinGrid.PerformAutoSizeType.VisibleRows, UltraWinGrid.AutoResizeColumnWidthOptions.IncludeHeader Or UltraWinGrid.AutoResizeColumnWidthOptions.IncludeCells Or UltraWinGrid.AutoResizeColumnWidthOptions.IncludeSummaryRows)

            ' Runs last so that the menu reflects the table just loaded.
            Me.EnableDisableTools()
        End If
    End Sub

    Public Sub UpdateSketch(ByVal vd As VectorDrawBaseControl, ByRef HasDrawing As Boolean, ByVal RenderMode As ViewTypes3D, Optional ByVal AssemblyView As Boolean = False, Optional ByVal CurveResolution As Integer = 6) Implements IModelMainPanel.UpdateSketch

        Dim HasBlock As Integer = 1
    End Sub


    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub


    Public Sub Localize(ByVal Language As String) Implements WindowsForms.ILocalizable.Localize
        ' Unit labels on the panel's controls are switched to project units before the wrappers
        ' load their localized texts.
        UnitsFunctions.ChangeUnitLabelsToProjectUnits(Me.pnlProducts.Units, Me)
        Me._xControls.CurrentUnits = Me.pnlProducts.Units.GetUnitDescriptions(False)
        Me._xControls.Localize(Language)
        Me._xModels.CurrentUnits = Me.pnlProducts.Units.GetUnitDescriptions(True)
        Me._xModels.Localize(Language, True)
    End Sub

    Public ReadOnly Property ResxFiles() As List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    Private Sub EnableDisableTools()
        ' Disable all tools and then enable only tools which users can use:
        For Each m As ToolStripItem In Me.cmnuModels.Items
            m.Enabled = False
        Next

        ' The three clipboard items are enabled when the active library is of Manufacturer type or
        ' when the container allows editing. Or does not short-circuit, so CanEdit and both
        ' ActiveLibrary lookups are evaluated every time.
        If (Me.ActiveLibrary IsNot Nothing AndAlso Me.ActiveLibrary.Type = eDatabaseType.Manufacturer) Or Me.pnlProducts.CanEdit Then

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

    Private Sub _xModels_ChangedData(sender As XControl, cmd As Undo.Command) Handles _xModels.ChangedData

        Dim time As Date = Date.Now
        ' The old LastRevision is read here, before the next line overwrites it. Undoing the
        ' command therefore restores the table's previous timestamp along with the cell edit.
        cmd.Changes.Add(New UndoableChange(Me.pnlProducts.CurrentTable, "LastRevision", time, Me.pnlProducts.CurrentTable.LastRevision, Nothing, ""))
        Me.pnlProducts.CurrentTable.LastRevision = time

        ' Raised only after the revision change has joined cmd, so listeners receive the complete
        ' command.
        RaiseEvent DataChanged(cmd, sender)

    End Sub


#Region "Databases"

    ''' <summary>
    ''' Layout setup for the models band: row selectors numbered by list index, four header lines, a
    ''' battery-type drop-down and the data-sheet button columns.
    ''' </summary>
    Private Sub InitiateDBGridModels(ByVal layout As UltraGridLayout)
        layout.Override.RowSelectors = DefaultableBoolean.True
        layout.Override.RowSelectorNumberStyle = UltraWinGrid.RowSelectorNumberStyle.ListIndex
        With layout.Bands(0)

            .ColHeaderLines = 4
            Dim vl As ValueList
            ' The value list is created once per layout and filled with every LuminaireBatteryType
            ' value, each shown by its enum name.
            If Not layout.ValueLists.Exists("BatteryType") Then
                vl = layout.ValueLists.Add("BatteryType")
                Dim batteryTypes = TSystem.Enumeration.GetAllEnumValues(LuminaireBatteryType.Ni_CD)
                For Each value In batteryTypes
                    vl.ValueListItems.Add(value, value.ToString)
                Next
            End If
            ' The style is applied only when the data source has the column.
            If .Columns.Exists("BatteryType") Then
                .Columns("BatteryType").Style = ColumnStyle.DropDownList
                .Columns("BatteryType").ValueList = layout.ValueLists.Item("BatteryType")
            End If

            If .Columns.Exists("ProductDataSheet") Then
                ' The data-sheet path is hidden when the selected node is locked, but the buttons
                ' below are still added.
                .Columns("ProductDataSheet").Hidden = pnlProducts.NodeLocked(pnlProducts.SelectedNode)
                ' The unbound button columns are added only once and placed in the
                ' ProductDataSheet column's group so that they show next to it. They have an empty
                ' caption and a minimum width of 20.
                If Not .Columns.Exists("UNBOUND_PDFButton") Then .Columns.Add("UNBOUND_PDFButton")
                .Columns("UNBOUND_PDFButton").Group = .Columns("ProductDataSheet").Group
                .Columns("UNBOUND_PDFButton").Style = UltraWinGrid.ColumnStyle.Button
                .Columns("UNBOUND_PDFButton").ButtonDisplayStyle = UltraWinGrid.ButtonDisplayStyle.Always
                .Columns("UNBOUND_PDFButton").CellButtonAppearance.Image = Imaging.Utils.GetImage("Common\PDF.png")
                .Columns("UNBOUND_PDFButton").Header.Caption = ""
                .Columns("UNBOUND_PDFButton").MinWidth = 20

                'this is the special column for access of google
                If Not .Columns.Exists("UNBOUND_GSearch") Then .Columns.Add("UNBOUND_GSearch")
                .Columns("UNBOUND_GSearch").Group = .Columns("ProductDataSheet").Group
                .Columns("UNBOUND_GSearch").Style = UltraWinGrid.ColumnStyle.Button
                .Columns("UNBOUND_GSearch").ButtonDisplayStyle = UltraWinGrid.ButtonDisplayStyle.Always
                .Columns("UNBOUND_GSearch").CellButtonAppearance.Image = Imaging.Utils.GetImage("Common\firefox-go-blue16.png")
                .Columns("UNBOUND_GSearch").Header.Caption = ""
                .Columns("UNBOUND_GSearch").MinWidth = 20
            End If

        End With
    End Sub

    Private Sub GridModels_AfterRowActivate(sender As Object, e As EventArgs) Handles GridModels.AfterRowActivate
        '<changed 21.01.2015>
        If Me.ActiveModel Is Nothing Then Exit Sub
        RaiseEvent AfterModelSelected(Me, Me.ActiveModel)
    End Sub

    Private Sub GridModels_BeforeCellActivate(ByVal sender As Object, ByVal e As UltraWinGrid.CancelableCellEventArgs) Handles GridModels.BeforeCellActivate
        ' ActiveRow is dereferenced here without a Nothing check.
        Dim activeRowModel As Model = CType(Me.GridModels.ActiveRow.ListObject, Model)


    End Sub

    Private Sub GridModels_AfterRowInsert(ByVal sender As Object, ByVal e As UltraWinGrid.RowEventArgs) Handles GridModels.AfterRowInsert
        '<changed 28.08.2007>
        CType(e.Row.ListObject, Model).InitializeDefaults()
    End Sub

    Private Sub GridModels_DoubleClickRow(ByVal sender As Object, ByVal e As UltraWinGrid.DoubleClickRowEventArgs) Handles GridModels.DoubleClickRow
        ' The double-clicked row's bound object travels as the event's Data argument.
        RaiseEvent GenericEvent(Me, "ModelDoubleClick", e.Row.ListObject)
    End Sub

    Private Sub GridModels_InitializeLayout(ByVal sender As Object, ByVal e As UltraWinGrid.InitializeLayoutEventArgs) Handles GridModels.InitializeLayout
        ' Repeats the row selector and header line settings that InitiateDBGridModels also
        ' applies.
        e.Layout.Override.RowSelectors = DefaultableBoolean.True
        With e.Layout.Bands(0)

            .ColHeaderLines = 4

        End With
    End Sub

    Private Sub GridModels_InitializeRow(ByVal sender As Object, ByVal e As UltraWinGrid.InitializeRowEventArgs) Handles GridModels.InitializeRow
        ' A row whose data-sheet value is Nothing leaves its button image unchanged. An empty path
        ' gets a transparent 16 by 16 image, so the button shows no icon.
        If e.Row.Cells("ProductDataSheet").Value Is Nothing Then
            Exit Sub
        End If
        If e.Row.Cells("ProductDataSheet").Value.ToString = "" Then
            If e.Row.Cells.Exists("UNBOUND_PDFButton") Then
                e.Row.Cells("UNBOUND_PDFButton").ButtonAppearance.Image = Imaging.Utils.GetEmptyImage(16, 16, Color.Transparent)
            End If
        End If
    End Sub

    Private Sub GridModels_ClickCellButton(ByVal sender As Object, ByVal e As UltraWinGrid.CellEventArgs) Handles GridModels.ClickCellButton
        Dim mod1 As Model = CType(e.Cell.Row.ListObject, Model)

        Select Case e.Cell.Column.Key.ToLowerInvariant
            Case "unbound_pdfbutton"
                ' Opens ModelURL through the shell. Any failure, such as an empty or missing path,
                ' is swallowed, so nothing is shown to the user.
                Try
                    System.Diagnostics.Process.Start(mod1.ModelURL)
                Catch ex As Exception

                End Try
            Case "unbound_gsearch"
                ' Joins manufacturer, category, model name, catalogue number and the word price
                ' with "+" into a Google query. Each part is escaped first, so a name like "LED
                ' 20" becomes "LED%2020".
                Dim searchtext As String = "http://www.google.com/search?q=" & EscapeSearchTerm(mod1.Table.ManufacturerName) & "+" & EscapeSearchTerm(mod1.Table.CategoryName) & "+" & EscapeSearchTerm(mod1.Name) & "+" & EscapeSearchTerm(mod1.CatalogueNo) & "+price"
                System.Diagnostics.Process.Start(searchtext)
        End Select
    End Sub

    Private Shared Function EscapeSearchTerm(ByVal value As String) As String
        ' Nothing becomes an empty string, which leaves an empty term between the plus signs.
        Return Uri.EscapeDataString(If(value, ""))
    End Function

    Private Sub GridModels_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridModels.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Right-click hit-tests the grid and makes the cell under the pointer active, so
            ' ActiveModel and SelectedModels include the row that was clicked.
            Me.cmnuModels.Visible = False
            Dim element As UIElement = Me.GridModels.DisplayLayout.UIElement.ElementFromPoint(e.Location)
            If element Is Nothing Then
                Return
            End If
            Dim item As Infragistics.Shared.ISelectableItem = element.SelectableItem
            If item IsNot Nothing AndAlso item.[GetType]() Is GetType(UltraGridCell) Then
                Me.GridModels.ActiveCell = CType(item, UltraGridCell)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The models menu items run the command of their own name (see Action).
    ''' </summary>
    Private Sub cmnuModels_Click(sender As Object, e As EventArgs) Handles cmnuCutModels.Click, cmnuCopyModels.Click, cmnuPasteModels.Click
        ' Passes the item's name; Action lowercases it before matching.
        Action(CType(sender, ToolStripItem).Name)
    End Sub


#End Region

    Public Sub xPropGrid_ChangedData(ByVal sender As XControl, ByVal cmd As Command, ByVal propertyItem As PropData, ByVal boundObject As Object) Implements IModelMainPanel.xPropGrid_ChangedData

    End Sub

    Public Sub xPropGrid_PropertyButtonClicked(sender As XPropertyGrid, PropData As PropData) Implements IModelMainPanel.xPropGrid_PropertyButtonClicked

    End Sub
End Class


End Namespace
