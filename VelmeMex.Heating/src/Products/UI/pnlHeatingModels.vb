' Shows the models of the products table selected in the parent products container in an editable
' grid, and turns edits made there into undoable commands that it raises to the parent. The
' constructor links the panel to its parent, then localizes it. Update rebinds the grid whenever
' the current table changes. The grid's layout hook builds drop-down lists and button columns.
' Cell, row and mouse handlers then pick the right list for each cell, open data sheets and search
' pages, and report selection changes. Menu clicks and outside commands all go through Action,
' which uses the parent's clipboard helpers and can run a batch-edit wizard for manifold models.
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.Applications
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.Data
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.UI

Namespace Products.UI
Public Class pnlHeatingModels
    Implements IModelMainPanel
    Implements IRaisesGenericEvent
    Implements IReceivesActions
    Implements ILocalizable

#Region " Fields "

    ''' <summary>
    ''' Raised with an undo command whenever grid edits or the wizard change model data, so the host
    ''' can record and replay them.
    ''' </summary>
    Public Event DataChanged(ByVal cmd As VelmeMex.Undo.Command, ByVal sender As Object) Implements Undo.IDataChanger.DataChanged
    Public Event GenericEvent(ByVal sender As Object, ByVal Type As String, ByRef args As Object) Implements IRaisesGenericEvent.GenericEvent
    ''' <summary>
    ''' Raised from GridModels_AfterRowActivate, but only when the newly active row holds a model.
    ''' </summary>
    Public Event AfterModelSelected As IModelMainPanel.AfterModelSelectedEventHandler Implements IModelMainPanel.AfterModelSelected

    ''' <summary>
    ''' Parent container that supplies the current table, units, language, lock state and clipboard
    ''' helpers; most members dereference it without a null check, so it must be set before Localize
    ''' or Update run.
    ''' </summary>
    Public Property pnlProducts As IProductsContainer Implements IModelMainPanel.pnlProducts

    Public Property ActiveModel As Model Implements IModelMainPanel.ActiveModel
        Get
            ' Group-by rows and other non-data rows have no model behind them, so they yield
            ' Nothing rather than a failed cast.
            If GridModels.ActiveRow Is Nothing OrElse Not GridModels.ActiveRow.IsDataRow Then
                Return Nothing
            Else
                Return CType(GridModels.ActiveRow.ListObject, Model)
            End If
        End Get
        Set(ByVal value As Model)
            ' Assigning Nothing is ignored and leaves the current row active.
            If Not value Is Nothing Then
                ActivateGridRow(GridModels, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Collects the models of every selected data row, then appends the active model if it is not
    ''' already included. For example, with rows 2 and 5 selected and row 7 active the result is the
    ''' models of rows 2, 5 and 7. With row 5 active it is only the models of rows 2 and 5, so no
    ''' model appears twice.
    ''' </summary>
    ReadOnly Property SelectedModels As List(Of Model) Implements IModelMainPanel.SelectedModels
        Get
            Dim retVal As New List(Of Model)
            Dim Ctr As UltraGridRow
            For Each Ctr In GridModels.Selected.Rows
                If Ctr.IsDataRow Then Call retVal.Add(CType(Ctr.ListObject, Model))
            Next

            If Not (ActiveModel Is Nothing) AndAlso Not retVal.Contains(ActiveModel) Then
                Call retVal.Add(ActiveModel)
            End If

            Return retVal
        End Get
    End Property

    ''' <summary>
    ''' Declared WithEvents so that _xModels_ChangedData can handle its ChangedData event.
    ''' </summary>
    Private WithEvents ΧModels As XGrid
    Private WithEvents ΧControls As XControlList

#End Region

#Region " Constructor "

    ''' <summary>
    ''' The parent is stored before localization because Localize reads its units. ΧControls is
    ''' created before ΧModels because the grid wrapper takes its resource manager.
    ''' </summary>
    Sub New(ByVal parent As IProductsContainer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        pnlProducts = parent
        Call VelmeMex.WindowsForms.Fonts.SetFont(Me, True)
        Call SetIcons()
        ΧControls = New XControlList(Me, VelmeMex.Products.Resources.GetResourceManager("pnlLibProducts"), False)
        Call ΧControls.Localize(VelmeMex.Applications.Application.Current.Language)
        ΧModels = New XGrid(GridModels, GridMode.Edit, VelmeMex.Applications.Application.Current.Language, ΧControls.ResourceManager, Nothing, 1)
        ' Registers InitiateDBGridModels as the layout hook that builds the value lists and
        ' special columns each time the grid is initiated.
        Call ΧModels.SetInitiateGridMethod(AddressOf InitiateDBGridModels)

        Me.Localize(VelmeMex.Applications.Application.Current.Language)
    End Sub

#End Region

#Region " Public "

    ''' <summary>
    ''' Rebinds the grid to the parent's current table and does nothing when no table is selected.
    ''' Column visibility and mode are set before the data source is assigned. Groups, title and
    ''' column widths are applied afterwards, once the columns exist.
    ''' </summary>
    Public Sub Update() Implements IModelMainPanel.Update
        If Not (pnlProducts.CurrentTable Is Nothing) Then
            ' Update Models Grid
            ΧModels.VisibleColumns("", True) = pnlProducts.CurrentTable.ModelVisibleProperties.ToArray

            ΧModels.HiddenColumnsIfAllRowsEmpty.Clear()
            ' The hidden-if-empty list is cleared first and refilled only when the table is
            ' locked. After unlocking, every column therefore shows again, even the empty ones.
            If pnlProducts.Locked Then
                ΧModels.Mode = GridMode.Browse
                ΧModels.HiddenColumnsIfAllRowsEmpty.AddRange(pnlProducts.CurrentTable.ModelHiddenColumnsIfRowsAreZero)
            Else
                ΧModels.Mode = GridMode.Edit
            End If
            ΧModels.AllowRowReorder = True

            ΧModels.Datasource = Manager.Instance.GetModelsDatasource(pnlProducts.CurrentTable)

            ΧModels.Localize(pnlProducts.Language, True)

            ' Existing groups are removed first, so switching tables does not keep the previous
            ' table's groups; each group caption is looked up through _Strings.
            ClearGroups(GridModels.DisplayLayout)
            For Each grp As Triple(Of String, String(), System.Drawing.Color) In pnlProducts.CurrentTable.ModelGroupProperties
                AddGroup(GridModels.DisplayLayout, grp.A, _Strings(grp.A), grp.B, grp.C, Nothing)
            Next

            ' A category of "-" is left out of the title. With manufacturer "M", category "-" and
            ' table "T" the caption is "M, T", while category "C" gives "M, C, T".
            If pnlProducts.CurrentTable.CategoryName = "-" Then
                GridModels.Text = String.Format("{0}, {1}", pnlProducts.CurrentTable.ManufacturerName, pnlProducts.CurrentTable.Name)
            Else
                GridModels.Text = String.Format("{0}, {1}, {2}", pnlProducts.CurrentTable.ManufacturerName, pnlProducts.CurrentTable.CategoryName, pnlProducts.CurrentTable.Name)
            End If

            ' Fits columns to the visible rows' cells, headers and summary rows after the data and
            ' groups are in place.
            GridModels.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows, AutoResizeColumnWidthOptions.IncludeCells Or AutoResizeColumnWidthOptions.IncludeHeader Or AutoResizeColumnWidthOptions.IncludeSummaryRows)

            Call EnableDisableTools()
        End If
    End Sub

    ''' <summary>
    ''' Passes the active model to the shared heating sketch routine, which may set HasDrawing
    ''' through the ByRef argument.
    ''' </summary>
    Public Sub UpdateSketch(vd As VectorDraw.Professional.Control.VectorDrawBaseControl, ByRef HasDrawing As Boolean, RenderMode As Drawings.ViewTypes3D, Optional AssemblyView As Boolean = False, Optional CurveResolution As Integer = 6) Implements IModelMainPanel.UpdateSketch
        Call Heating.Sketches.Util.Update3DDrawing(ActiveModel, vd, HasDrawing, RenderMode, Nothing)
    End Sub

    Public Sub xPropGrid_ChangedData(ByVal sender As XControl, ByVal cmd As Undo.Command, ByVal propertyItem As PropData, ByVal boundObject As Object) Implements IModelMainPanel.xPropGrid_ChangedData
    End Sub

    Public Sub xPropGrid_PropertyButtonClicked(ByVal sender As XPropertyGrid, ByVal PropData As PropData) Implements IModelMainPanel.xPropGrid_PropertyButtonClicked
    End Sub

    ''' <summary>
    ''' Dispatches on the lowercased command, so "Copy" and "copy" are the same. Context-menu items
    ''' arrive under their own lowercased names and map to the same branch as the plain verb. Undo
    ''' and redo are accepted without any action here, unknown commands fall through silently, and
    ''' the function returns True on every path that completes.
    ''' </summary>
    Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action, IModelMainPanel.Action
        Select Case cmd.ToLowerInvariant
            Case "gridexporttoexcel", "exportexcel"
                Call ExportDBGridToExcel(GridModels, "")
            Case "gridautosizecolumns", "columnautofit"
                Call GridModels.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.None, True)
            Case "cut", cmnuCutModels.Name.ToLowerInvariant
                Call pnlProducts.ClipboardCopyModels(True, GridModels, ΧModels)
            Case "copy", cmnuCopyModels.Name.ToLowerInvariant
                Call pnlProducts.ClipboardCopyModels(False, GridModels, ΧModels)
            Case "paste", cmnuPasteModels.Name.ToLowerInvariant
                Call pnlProducts.ClipboardPasteModels(ΧModels)
            Case "undo", "redo"
                ' do nothing
            Case "wizard"
                ' The wizard only acts when the active model is a manifold model; for any other
                ' active model the command does nothing.
                Select Case True
                    Case TypeOf ActiveModel Is ManifoldModel
                        Dim table As ManifoldTable = pnlProducts.CurrentTable
                        Dim changes As New List(Of Undo.UndoableChange)
                        Dim frm As New frmManifoldWizard(table, pnlProducts.Units)
                        ' All edits are gathered into one list while the dialog's values are
                        ' compared with each model's current values. Each change records the new
                        ' and the old value.
                        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim m As ManifoldModel, Name As String
                            For Each m In pnlProducts.CurrentTable.Models
                                ' A common dimension of zero or less leaves that dimension
                                ' untouched. For example, CommonDIM_L1 = 120 queues L1 = 120 for
                                ' every model in the table, while 0 queues nothing for L1.
                                If frm.CommonDIM_L1 > 0 Then changes.Add(New Undo.UndoableChange(m, "DIM_L1", frm.CommonDIM_L1, m.DIM_L1, Nothing, ""))
                                If frm.CommonDIM_L2 > 0 Then changes.Add(New Undo.UndoableChange(m, "DIM_L2", frm.CommonDIM_L2, m.DIM_L2, Nothing, ""))
                                If frm.CommonDIM_L3 > 0 Then changes.Add(New Undo.UndoableChange(m, "DIM_L3", frm.CommonDIM_L3, m.DIM_L3, Nothing, ""))
                                If frm.CommonDIM_L4 > 0 Then changes.Add(New Undo.UndoableChange(m, "DIM_L4", frm.CommonDIM_L4, m.DIM_L4, Nothing, ""))
                                If frm.CommonDIM_L5 > 0 Then changes.Add(New Undo.UndoableChange(m, "DIM_L5", frm.CommonDIM_L5, m.DIM_L5, Nothing, ""))
                                If frm.CommonDIM_L6 > 0 Then changes.Add(New Undo.UndoableChange(m, "DIM_L6", frm.CommonDIM_L6, m.DIM_L6, Nothing, ""))
                                If frm.CommonDIM_L7 > 0 Then changes.Add(New Undo.UndoableChange(m, "DIM_L7", frm.CommonDIM_L7, m.DIM_L7, Nothing, ""))
                                If frm.CommonDIM_L8 > 0 Then changes.Add(New Undo.UndoableChange(m, "DIM_L8", frm.CommonDIM_L8, m.DIM_L8, Nothing, ""))
                                If frm.CommonDIM_L9 > 0 Then changes.Add(New Undo.UndoableChange(m, "DIM_L9", frm.CommonDIM_L9, m.DIM_L9, Nothing, ""))
                                If frm.CommonDIM_L10 > 0 Then changes.Add(New Undo.UndoableChange(m, "DIM_L10", frm.CommonDIM_L10, m.DIM_L10, Nothing, ""))
                                If frm.CommonProductDataSheet <> "" Then changes.Add(New Undo.UndoableChange(m, "ProductDataSheet", frm.CommonProductDataSheet, m.ProductDataSheet, Nothing, ""))
                                ' Name and catalogue number edits are text substitutions. With
                                ' replace text "A" and new text "B", a name "A-200" becomes
                                ' "B-200", and a name that does not contain "A" gets a change to
                                ' its own unchanged value.
                                If frm.TextReplaceModelName.Text <> "" Then
                                    Name = m.Name.Replace(frm.TextReplaceModelName.Text, frm.TextWithModelName.Text)
                                    changes.Add(New Undo.UndoableChange(m, "Name", Name, m.Name, Nothing, ""))
                                End If
                                If frm.TextReplaceCatalogueNo.Text <> "" Then
                                    Name = m.CatalogueNo.Replace(frm.TextReplaceCatalogueNo.Text, frm.TextWithCatalogueNo.Text)
                                    changes.Add(New Undo.UndoableChange(m, "CatalogueNo", Name, m.CatalogueNo, Nothing, ""))
                                End If
                            Next

                            ' All of the wizard's changes travel as one command, so a single undo
                            ' reverts the whole batch. The grid wrapper is then told to update so
                            ' it shows the new values.
                            RaiseEvent DataChanged(New Undo.Command(changes, "", Nothing, Nothing), Me)
                            ΧModels.Update(Nothing)
                        End If
                End Select

        End Select
        Return True
    End Function

    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

#End Region

    ''' <summary>
    ''' Merged localized text for a key, with any extra arguments. Before ΧControls exists it
    ''' returns "&lt;key&gt; not found !!" instead of throwing.
    ''' </summary>
    Private ReadOnly Property _Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If Not ΧControls Is Nothing Then
                Return ΧControls.GetMergedString(p1, param)
            Else
                Return String.Format("{0} not found !!", p1)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Walks from the parent's selected tree node to its library node and returns the library
    ''' stored in that node's Tag, or Nothing when the selection is not under a library.
    ''' </summary>
    ReadOnly Property ActiveLibrary() As ProductsLibrary
        Get
            Dim LibNode As TreeNode = pnlProducts.GetLibraryNode(pnlProducts.SelectedNode)
            If LibNode Is Nothing Then
                Return Nothing
            Else
                Return CType(LibNode.Tag, ProductsLibrary)
            End If
        End Get
    End Property

#Region " Localize "

    ''' <summary>
    ''' Unit labels are converted to the parent's units before the wrappers localize. The control
    ''' list and the grid receive unit descriptions built with different flag values.
    ''' </summary>
    Public Sub Localize(ByVal Language As String) Implements WindowsForms.ILocalizable.Localize
        Call ChangeUnitLabelsToProjectUnits(pnlProducts.Units, Me)
        ΧControls.CurrentUnits = pnlProducts.Units.GetUnitDescriptions(False)
        ΧControls.Localize(Language)
        ΧModels.CurrentUnits = pnlProducts.Units.GetUnitDescriptions(True)
        ΧModels.Localize(Language, True)
    End Sub

    Public ReadOnly Property ResxFiles() As System.Collections.Generic.List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

#End Region

#Region " Private "

    ''' <summary>
    ''' Every context-menu item is disabled first. Cut, copy and paste are enabled again when the
    ''' active library is an assets library or when the parent allows editing, so any other item
    ''' stays disabled.
    ''' </summary>
    Private Sub EnableDisableTools()

        For Each item As Windows.Forms.ToolStripItem In cmnuModels.Items
            item.Enabled = False
        Next

        ' Assets
        If (Not ActiveLibrary Is Nothing AndAlso ActiveLibrary.Type = VelmeMex.Libraries.LibraryType.Assets) Or pnlProducts.CanEdit Then
            cmnuCutModels.Enabled = True
            cmnuCopyModels.Enabled = True
            cmnuPasteModels.Enabled = True
        End If
    End Sub

    Private Sub SetIcons()
        cmnuCutModels.Image = VelmeMex.Imaging.Utils.GetImage("Common\Cut_red.png")
        cmnuCopyModels.Image = VelmeMex.Imaging.Utils.GetImage("Common\copy_edit_co.png")
        cmnuPasteModels.Image = VelmeMex.Imaging.Utils.GetImage("Common\paste.png")
    End Sub

    ''' <summary>
    ''' Before the grid's command is passed on, a change of the table's LastRevision to the current
    ''' time is appended to it. The old revision is read into that change before the new value is
    ''' assigned, so undoing the command also restores the previous revision time.
    ''' </summary>
    Private Sub _xModels_ChangedData(ByVal sender As VelmeMex.WindowsForms.XControl, ByVal cmd As VelmeMex.Undo.Command) Handles ΧModels.ChangedData
        Dim lastModification As Date = DateTime.Now
        Call cmd.Changes.Add(New Undo.UndoableChange(pnlProducts.CurrentTable, "LastRevision", lastModification, pnlProducts.CurrentTable.LastRevision, Nothing, ""))
        pnlProducts.CurrentTable.LastRevision = lastModification
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    ''' <summary>
    ''' Layout hook run through ΧModels. Each value list is created only if the layout does not
    ''' already hold one under that key, so repeated initiation does not add duplicate keys. Column
    ''' settings apply only to columns that exist in the bound table.
    ''' </summary>
    Private Sub InitiateDBGridModels(ByVal layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        layout.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.ListIndex

        With layout.Bands(0)
            .ColHeaderLines = 4

            ' Add ValueLists To Grid
            Dim vl As Infragistics.Win.ValueList
            If Not layout.ValueLists.Exists("EnergyLabelLetters") Then
                vl = layout.ValueLists.Add("EnergyLabelLetters")
                ' Enumeration-based lists store the enum value with its name as display text, so
                ' the cell keeps the enum while showing its name.
                For Each letter As EnergyLabelLetters In Enumeration.GetAllEnumValues(CType(Nothing, EnergyLabelLetters))
                    vl.ValueListItems.Add(letter, letter.ToString)
                Next
            End If

            If Not layout.ValueLists.Exists("DNSides") Then
                vl = layout.ValueLists.Add("DNSides")
                For Each side As ModelConnection.Sides In Enumeration.GetAllEnumValues(ModelConnection.Sides.None)
                    vl.ValueListItems.Add(side, side.ToString)
                Next
            End If

            If Not layout.ValueLists.Exists("ThreadTypes") Then
                vl = layout.ValueLists.Add("ThreadTypes")
                For Each thread As ModelConnection.TypeOfThread In Enumeration.GetAllEnumValues(CType(Nothing, ModelConnection.TypeOfThread))
                    vl.ValueListItems.Add(thread, thread.ToString)
                Next
            End If

            If Not layout.ValueLists.Exists("BritishDNSizes") Then
                vl = layout.ValueLists.Add("BritishDNSizes")
                For Each size As ModelConnection.ISO_228 In Enumeration.GetAllEnumValues(CType(Nothing, ModelConnection.ISO_228))
                    ' Size lists add only the converted display value, so the cell's value is that
                    ' text rather than an enum member.
                    vl.ValueListItems.Add(ModelConnection.GetPipeISO_228_DN(size))
                Next
            End If

            If Not layout.ValueLists.Exists("AmericanThreadSizes") Then
                vl = layout.ValueLists.Add("AmericanThreadSizes")
                For Each size As ModelConnection.ANSI_NPT In Enumeration.GetAllEnumValues(CType(Nothing, ModelConnection.ANSI_NPT))
                    vl.ValueListItems.Add(ModelConnection.GetPipeANSI_NPT_DN(size))
                Next
            End If

            If Not layout.ValueLists.Exists("DNUnits") Then
                vl = layout.ValueLists.Add("DNUnits")
                For Each unit As ModelConnection.PipeDNViewUnits In Enumeration.GetAllEnumValues(ModelConnection.PipeDNViewUnits.Flange)
                    vl.ValueListItems.Add(unit, unit.ToString)
                Next
            End If
            If Not layout.ValueLists.Exists("CopperODList") Then
                vl = layout.ValueLists.Add("CopperODList")
                For Each size As ModelConnection.Cu_OD In Enumeration.GetAllEnumValues(CType(Nothing, ModelConnection.Cu_OD))
                    vl.ValueListItems.Add(ModelConnection.GetPipeCu_DN(size))
                Next
            End If
            If Not layout.ValueLists.Exists("PlasticODList") Then
                vl = layout.ValueLists.Add("PlasticODList")
                For Each size As ModelConnection.PP_R_OD In Enumeration.GetAllEnumValues(CType(Nothing, ModelConnection.PP_R_OD))
                    vl.ValueListItems.Add(ModelConnection.GetPipePP_R_DN(size))
                Next
            End If
            If Not layout.ValueLists.Exists("FlexiblePlasticODList") Then
                vl = layout.ValueLists.Add("FlexiblePlasticODList")
                For Each size As ModelConnection.PEX_OD In Enumeration.GetAllEnumValues(CType(Nothing, ModelConnection.PEX_OD))
                    vl.ValueListItems.Add(ModelConnection.GetPipePEX_DN(size))
                Next
            End If
            If Not layout.ValueLists.Exists("MetricThreadSizes") Then
                vl = layout.ValueLists.Add("MetricThreadSizes")
                For Each thread In Enumeration.GetAllEnumValues(CType(Nothing, ModelConnection.MetricThreads))
                    vl.ValueListItems.Add(ModelConnection.MetricThreadSizesToString(thread))
                Next
            End If
            If Not layout.ValueLists.Exists("DNSizesList") Then
                vl = layout.ValueLists.Add("DNSizesList")
                For Each thread In Enumeration.GetAllEnumValues(CType(Nothing, ModelConnection.FlangeDN))
                    vl.ValueListItems.Add(ModelConnection.GetFlangeDN_Diam(thread))
                Next
            End If
            If Not layout.ValueLists.Exists("PVC_UList") Then
                vl = layout.ValueLists.Add("PVC_UList")
                For Each thread In Enumeration.GetAllEnumValues(CType(Nothing, ModelConnection.PVC_U_OD))
                    vl.ValueListItems.Add(ModelConnection.GetPipePVC_U_DN(thread))
                Next
            End If
            If Not layout.ValueLists.Exists("AlumSpiralODList") Then
                vl = layout.ValueLists.Add("AlumSpiralODList")
                For Each thread In Enumeration.GetAllEnumValues(CType(Nothing, ModelConnection.Alum_Spiral_OD))
                    vl.ValueListItems.Add(ModelConnection.GetPipeAlum_Spiral(thread))
                Next
            End If
            If Not layout.ValueLists.Exists("FreonPipeODList") Then
                vl = layout.ValueLists.Add("FreonPipeODList")
                For Each thread In Enumeration.GetAllEnumValues(CType(Nothing, ModelConnection.FreonPipe_OD))
                    vl.ValueListItems.Add(ModelConnection.GetFreon_Pipe(thread))
                Next
            End If

            ' For tables that expose connections, each connection property P maps to columns named
            ' "P.Side" and "P.DNViewUnits". For example, a property "Inlet" gets drop-downs on
            ' "Inlet.Side" and "Inlet.DNViewUnits" when those columns are present.
            If TypeOf pnlProducts.CurrentTable Is IModelWithConnections Then
                For Each prop As String In CType(pnlProducts.CurrentTable, IModelWithConnections).ConnectionProperties
                    If layout.Bands(0).Columns.Exists(String.Format("{0}.Side", prop)) Then
                        layout.Bands(0).Columns(String.Format("{0}.Side", prop)).Style = ColumnStyle.DropDownList
                        layout.Bands(0).Columns(String.Format("{0}.Side", prop)).ValueList = layout.ValueLists.Item("DNSides")
                    End If
                    If layout.Bands(0).Columns.Exists(String.Format("{0}.DNViewUnits", prop)) Then
                        layout.Bands(0).Columns(String.Format("{0}.DNViewUnits", prop)).Style = ColumnStyle.DropDownList
                        layout.Bands(0).Columns(String.Format("{0}.DNViewUnits", prop)).ValueList = layout.ValueLists.Item("DNUnits")
                    End If
                Next
            End If

            ' These columns are shown but cannot be activated, so users cannot edit them in the
            ' grid.
            If layout.Bands(0).Columns.Exists("ElectricPower") Then layout.Bands(0).Columns("ElectricPower").CellActivation = Activation.Disabled
            If layout.Bands(0).Columns.Exists("LuminousFlux") Then layout.Bands(0).Columns("LuminousFlux").CellActivation = Activation.Disabled
            If layout.Bands(0).Columns.Exists("EnergyClass") Then layout.Bands(0).Columns("EnergyClass").CellActivation = Activation.Disabled

            If layout.Bands(0).Columns.Exists("LampType") Then
                layout.Bands(0).Columns("LampType").Style = ColumnStyle.DropDownList
                layout.Bands(0).Columns("LampType").ValueList = layout.ValueLists.Item("LampTypes")
                layout.Bands(0).Columns("LampType").CellAppearance.TextHAlign = Global.Infragistics.Win.HAlign.Left
            End If

            If layout.Bands(0).Columns.Exists("EnergyLabel_Heating") Then
                layout.Bands(0).Columns("EnergyLabel_Heating").Style = ColumnStyle.DropDownList
                layout.Bands(0).Columns("EnergyLabel_Heating").ValueList = layout.ValueLists.Item("EnergyLabelLetters")
            End If

            If layout.Bands(0).Columns.Exists("EnergyLabel_Cooling") Then
                layout.Bands(0).Columns("EnergyLabel_Cooling").Style = ColumnStyle.DropDownList
                layout.Bands(0).Columns("EnergyLabel_Cooling").ValueList = layout.ValueLists.Item("EnergyLabelLetters")
            End If

            If layout.Bands(0).Columns.Exists("EnergyLabel_DHW") Then
                layout.Bands(0).Columns("EnergyLabel_DHW").Style = ColumnStyle.DropDownList
                layout.Bands(0).Columns("EnergyLabel_DHW").ValueList = layout.ValueLists.Item("EnergyLabelLetters")
            End If

            ' The data sheet text column is hidden when the parent reports the selected node as
            ' locked. Two unbound button columns, one for opening the sheet and one for a web
            ' search, are added into the same group as that column so they sit beside it.
            If layout.Bands(0).Columns.Exists("ProductDataSheet") Then
                layout.Bands(0).Columns("ProductDataSheet").Hidden = pnlProducts.NodeLocked(pnlProducts.SelectedNode)
                If Not layout.Bands(0).Columns.Exists("UNBOUND_PDFButton") Then layout.Bands(0).Columns.Add("UNBOUND_PDFButton")
                layout.Bands(0).Columns("UNBOUND_PDFButton").Group = layout.Bands(0).Columns("ProductDataSheet").Group
                layout.Bands(0).Columns("UNBOUND_PDFButton").Style = ColumnStyle.Button
                layout.Bands(0).Columns("UNBOUND_PDFButton").ButtonDisplayStyle = ButtonDisplayStyle.Always
                layout.Bands(0).Columns("UNBOUND_PDFButton").CellButtonAppearance.Image = VelmeMex.Imaging.Utils.GetImage("Common\PDF.png")
                layout.Bands(0).Columns("UNBOUND_PDFButton").Header.Caption = ""
                layout.Bands(0).Columns("UNBOUND_PDFButton").MinWidth = 20

                If Not layout.Bands(0).Columns.Exists("UNBOUND_GSearch") Then layout.Bands(0).Columns.Add("UNBOUND_GSearch")
                layout.Bands(0).Columns("UNBOUND_GSearch").Group = layout.Bands(0).Columns("ProductDataSheet").Group
                layout.Bands(0).Columns("UNBOUND_GSearch").Style = ColumnStyle.Button
                layout.Bands(0).Columns("UNBOUND_GSearch").ButtonDisplayStyle = ButtonDisplayStyle.Always
                layout.Bands(0).Columns("UNBOUND_GSearch").CellButtonAppearance.Image = VelmeMex.Imaging.Utils.GetImage("Common\firefox-go-blue16.png")
                layout.Bands(0).Columns("UNBOUND_GSearch").Header.Caption = ""
                layout.Bands(0).Columns("UNBOUND_GSearch").MinWidth = 20
            End If

            ' The button is always drawn, but the cell is disabled, so the cell cannot be
            ' activated and the image serves as a marker in a narrow 16-pixel column.
            If layout.Bands(0).Columns.Exists("BuiltInValve") Then
                layout.Bands(0).Columns("BuiltInValve").Style = ColumnStyle.EditButton
                layout.Bands(0).Columns("BuiltInValve").ButtonDisplayStyle = ButtonDisplayStyle.Always
                layout.Bands(0).Columns("BuiltInValve").CellButtonAppearance.Image = VelmeMex.Imaging.Utils.GetImage("Common\binoculars_16.png")
                layout.Bands(0).Columns("BuiltInValve").CellActivation = Activation.Disabled
                layout.Bands(0).Columns("BuiltInValve").Width = 16
            End If

            If layout.Bands(0).Columns.Exists("BuiltInValveTurns") Then
                layout.Bands(0).Columns("BuiltInValveTurns").Style = ColumnStyle.EditButton
                layout.Bands(0).Columns("BuiltInValveTurns").ButtonDisplayStyle = ButtonDisplayStyle.Always
                layout.Bands(0).Columns("BuiltInValveTurns").CellButtonAppearance.Image = VelmeMex.Imaging.Utils.GetImage("Common\dropdown16.png")
                layout.Bands(0).Columns("BuiltInValveTurns").CellActivation = Activation.Disabled
            End If
        End With
    End Sub

    Private Sub GridModels_AfterRowActivate(ByVal sender As Object, ByVal e As EventArgs) Handles GridModels.AfterRowActivate
        If ActiveModel Is Nothing Then
        Else
            RaiseEvent AfterModelSelected(Me, ActiveModel)
        End If
    End Sub

    ''' <summary>
    ''' The valid sizes for a connection's DN value depend on that row's connection units. A
    ''' column-wide list cannot express this, so the list is chosen per cell just before it
    ''' activates, by reading the connection object from the row's model through reflection.
    ''' </summary>
    Private Sub GridModels_BeforeCellActivate(ByVal sender As Object, ByVal e As CancelableCellEventArgs) Handles GridModels.BeforeCellActivate
        Dim Model As Model = CType(GridModels.ActiveRow.ListObject, Model)
        ' Carefully watch here, we cannot use a single x so we use Select Case or if..then..
        If e.Cell.Column.Key = "FlueGasOutlet_DNInnerViewValue" Then
            Dim ExtProp As String = "FlueGasOutlet"
            Dim Connection As ModelConnection = CType(Reflection.PropertiesUtil.GetPropertyValue(ExtProp, Model, False), ModelConnection)
            ' The flue gas outlet gets a drop-down only for ISO 228 units. Any other unit turns
            ' the cell back into plain text with no list, so values can be typed freely.
            If Connection.DNViewUnits = ModelConnection.PipeDNViewUnits.ISO_228 Then

                e.Cell.Style = ColumnStyle.DropDownList
                e.Cell.ValueList = GridModels.DisplayLayout.ValueLists.Item("BritishDNSizes")
            Else
                e.Cell.Style = ColumnStyle.Default
                e.Cell.ValueList = Nothing
            End If
        Else

            If TypeOf Model.Table Is IModelWithConnections Then
                Dim tb As IModelWithConnections = CType(Model.Table, IModelWithConnections)
                For Each prop As String In tb.ConnectionProperties
                    ' Column keys are matched as "P.DNViewValue" or "P.ThreadType" for each
                    ' connection property P. The loop stops at the first match, because a cell
                    ' belongs to only one connection.
                    If e.Cell.Column.Key = String.Format("{0}.DNViewValue", prop) Then
                        Dim Connection As ModelConnection = CType(Reflection.PropertiesUtil.GetPropertyValue(prop, Model, False), ModelConnection)
                        e.Cell.Style = ColumnStyle.DropDownList
                        If Connection.DNViewUnits = ModelConnection.PipeDNViewUnits.ISO_228 Then
                            e.Cell.ValueList = GridModels.DisplayLayout.ValueLists.Item("BritishDNSizes")
                        ElseIf Connection.DNViewUnits = ModelConnection.PipeDNViewUnits.American_Thread Then
                            e.Cell.ValueList = GridModels.DisplayLayout.ValueLists.Item("AmericanThreadSizes")
                        ElseIf Connection.DNViewUnits = ModelConnection.PipeDNViewUnits.Flange Then
                            e.Cell.ValueList = GridModels.DisplayLayout.ValueLists.Item("DNSizesList")
                        ElseIf Connection.DNViewUnits = ModelConnection.PipeDNViewUnits.Cu_Steel_OD Then
                            e.Cell.ValueList = GridModels.DisplayLayout.ValueLists.Item("CopperODList")
                        ElseIf Connection.DNViewUnits = ModelConnection.PipeDNViewUnits.PP_R_OD Then
                            e.Cell.ValueList = GridModels.DisplayLayout.ValueLists.Item("PlasticODList")
                        ElseIf Connection.DNViewUnits = ModelConnection.PipeDNViewUnits.PEX Then
                            e.Cell.ValueList = GridModels.DisplayLayout.ValueLists.Item("FlexiblePlasticODList")
                        ElseIf Connection.DNViewUnits = ModelConnection.PipeDNViewUnits.Metric_Thread Then
                            e.Cell.ValueList = GridModels.DisplayLayout.ValueLists.Item("MetricThreadSizes")
                        ElseIf Connection.DNViewUnits = ModelConnection.PipeDNViewUnits.PP_PVC_U Then
                            e.Cell.ValueList = GridModels.DisplayLayout.ValueLists.Item("PVC_UList")
                        ElseIf Connection.DNViewUnits = ModelConnection.PipeDNViewUnits.Alum_Spiral Then
                            e.Cell.ValueList = GridModels.DisplayLayout.ValueLists.Item("AlumSpiralODList")
                        ElseIf Connection.DNViewUnits = ModelConnection.PipeDNViewUnits.FreonPipe Then
                            e.Cell.ValueList = GridModels.DisplayLayout.ValueLists.Item("FreonPipeODList")
                        End If
                        Exit For
                    ElseIf e.Cell.Column.Key = prop & ".ThreadType" Then
                        e.Cell.Style = ColumnStyle.DropDownList
                        e.Cell.ValueList = GridModels.DisplayLayout.ValueLists.Item("ThreadTypes")
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' A freshly inserted row's model gets its default values right after insertion, before the
    ''' user edits it.
    ''' </summary>
    Private Sub GridModels_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles GridModels.AfterRowInsert
        CType(e.Row.ListObject, Model).InitializeDefaults()
    End Sub

    Private Sub GridModels_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles GridModels.DoubleClickRow
        ' Double-clicks are passed on through the generic event as "ModelDoubleClick", with the
        ' row's bound object as the argument.
        RaiseEvent GenericEvent(Me, "ModelDoubleClick", e.Row.ListObject)
    End Sub

    ''' <summary>
    ''' Row selectors and four-line headers are also set here, so they apply whenever the grid
    ''' raises its own layout initialization.
    ''' </summary>
    Private Sub GridModels_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridModels.InitializeLayout
        e.Layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

        With e.Layout.Bands(0)
            .ColHeaderLines = 4
        End With
    End Sub

    Private Sub GridModels_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridModels.InitializeRow
    End Sub

    ''' <summary>
    ''' Button keys are compared in lower case, so the column "UNBOUND_PDFButton" matches
    ''' "unbound_pdfbutton".
    ''' </summary>
    Private Sub GridModels_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles GridModels.ClickCellButton
        Dim model As Model = CType(e.Cell.Row.ListObject, Model)
        Select Case e.Cell.Column.Key.ToLowerInvariant
            Case "unbound_pdfbutton"
                Dim strProductDataSheet As String = model.ProductDataSheet
                ' A model without its own data sheet falls back to the value in the grid's first
                ' row. The path or address is then opened with the system's default handler, and
                ' any failure is swallowed.
                If String.IsNullOrWhiteSpace(strProductDataSheet) Then strProductDataSheet = CStr(GridModels.Rows(0).Cells("ProductDataSheet").Value)
                Try
                    Process.Start(strProductDataSheet)
                Catch ex As Exception
                End Try
            Case "unbound_gsearch"
                ' Bit naughty this may be :)
                Dim strComposed As String = "http://www.google.com/search?q=" & _
                                            model.Table.ManufacturerName & "+" & _
                                            model.Table.CategoryName & "+" & _
                                            model.Name & "+" & model.CatalogueNo & "+price"
                ' The query joins the manufacturer, category, model name, catalogue number and the
                ' word "price" with "+" separators and opens it in the default browser.
                Process.Start(strComposed)
            Case "unbound_datasource"
                Try
                    Process.Start(model.DataSourceLink)
                Catch ex As Exception
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' On a right click the context menu is hidden, and the cell under the pointer becomes the
    ''' active cell. Menu commands that follow, such as copy, then act on the cell that was clicked.
    ''' Clicks off any element return early.
    ''' </summary>
    Private Sub GridModels_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridModels.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            cmnuModels.Visible = False
            Dim ele As Infragistics.Win.UIElement
            ele = GridModels.DisplayLayout.UIElement.ElementFromPoint(e.Location)
            If ele Is Nothing Then Exit Sub

            Dim si As Infragistics.Shared.ISelectableItem = ele.SelectableItem
            ' The exact-type check means only grid cells are activated this way; rows, headers and
            ' other selectable items are left as they are.
            If Not si Is Nothing AndAlso si.GetType Is GetType(Infragistics.Win.UltraWinGrid.UltraGridCell) Then
                GridModels.ActiveCell = CType(si, Infragistics.Win.UltraWinGrid.UltraGridCell)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The models menu items run the command of their own name (see Action).
    ''' </summary>
    Private Sub cmnuModels_Click(sender As Object, e As EventArgs) Handles cmnuCutModels.Click, cmnuCopyModels.Click, cmnuPasteModels.Click
        ' Action lowercases this name, so it matches the branch for that menu item's own
        ' lowercased name.
        Action(CType(sender, ToolStripItem).Name)
    End Sub

    Private Sub GridModels_ContextMenuChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridModels.ContextMenuChanged

    End Sub

    Private Sub Me_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
    End Sub

#End Region

End Class
End Namespace
