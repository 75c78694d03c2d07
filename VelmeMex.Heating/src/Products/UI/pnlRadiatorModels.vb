' Shows the models of the container's current radiator table in an editable grid, and turns grid
' edits, clipboard commands and dialog results into undoable commands for the container. The
' parent container (pnlProducts) supplies the current table, units, language, tree selection and
' lock state. Update rebuilds the grid from that table, and InitiateDBGridModels is handed to the
' XGrid so it can add value lists and column styles to the grid layout. Changes from the wizard,
' the valve picker, the turns picker and the type dialog are packed as UndoableChange objects in a
' Command and raised through DataChanged. Grid edits arrive through the XGrid's ChangedData and
' are forwarded the same way, with a revision stamp added. The constructor must finish before
' Update or Localize run, because it creates both XControl wrappers.
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Piping.Products
Imports VelmeMex.Heating.Products
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.Projects
Imports VelmeMex.Imaging
Imports VelmeMex.Undo
Imports VelmeMex.DataTypes.Geometry
Imports VelmeMex.Piping.Products.UI
Imports VelmeMex.Drawings
Imports VelmeMex.Math
Imports VelmeMex.Reflection
Imports VelmeMex.Applications.WindowsForms.UnitsFunctions
Imports VelmeMex.Applications
Imports VelmeMex.Serialization
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem

Namespace Products.UI
''' <summary>
''' Serves as the models pane of a products container: it exposes the active and selected models,
''' answers named actions, and reports to the container through DataChanged, GenericEvent and
''' AfterModelSelected.
''' </summary>
Public Class pnlRadiatorModels
    Implements IModelMainPanel, IRaisesGenericEvent, IReceivesActions, ILocalizable

    ''' <summary>
    ''' Assigned in the constructor before Localize runs; nearly every member reads it without a
    ''' null check, so it must be a live container for the panel's whole life.
    ''' </summary>
    Public Property pnlProducts As IProductsContainer Implements IModelMainPanel.pnlProducts
    ''' <summary>
    ''' The single connection-settings instance passed to the 3D sketch in UpdateSketch. It is built
    ''' with a fixed column option and a one-pipe floor-connected mode, and this class never
    ''' replaces it.
    ''' </summary>
    Private _RadConSettings As New RadiatorConnectionSettings(RadiatorConnectionSettings.ConnectionOptions.column_option34, RadiatorConnectionSettings.InitialConnectionModes.OnePipe_FloorConnected)
    Public ReadOnly Property RadConSettings As RadiatorConnectionSettings
        Get
            ' Returns the shared settings only while the active row holds a RadiatorModel, and
            ' Nothing otherwise. Every radiator row gets the same instance.
            If GridModels.ActiveRow IsNot Nothing AndAlso TypeOf GridModels.ActiveRow.ListObject Is RadiatorModel Then
                Dim m As RadiatorModel = GridModels.ActiveRow.ListObject

                Return _RadConSettings
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Order matters here. Controls must exist before icons and the XControlList are set up, the
    ''' XGrid reuses the XControlList's ResourceManager, and the closing Localize call reads
    ''' pnlProducts.Units, so the parent is stored first.
    ''' </summary>
    Public Sub New(parent As IProductsContainer)
        InitializeComponent()
        pnlProducts = parent
        ' The initial language comes from the running application, while Update later localizes
        ' the grid with pnlProducts.Language.
        _Language = VelmeMex.Applications.Application.Current.Language
        Fonts.SetFont(Me, True)
        SetIcons()
        ' Strings come from the "pnlLibProducts" resource set; _Strings also reads this list for
        ' group captions and picker headers.
        _xControls = New XControlList(Me, VelmeMex.Products.Resources.GetResourceManager("pnlLibProducts"))
        _xControls.Localize(_Language)
        _xModels = New XGrid(GridModels, Grids.GridMode.FullControl, _Language, _xControls.ResourceManager)
        ' Lets the XGrid call InitiateDBGridModels with the grid layout, so value lists and column
        ' styles are applied there instead of here.
        _xModels.SetInitiateGridMethod(AddressOf InitiateDBGridModels)
        Localize(_Language)
    End Sub

    Public ReadOnly Property ActiveLibrary() As ProductsLibrary
        Get
            ' Asks the container for the library node above the selected tree node; that node's
            ' Tag is returned as the library.
            Dim nd As TreeNode = pnlProducts.GetLibraryNode(pnlProducts.SelectedNode)
            If nd Is Nothing Then
                Return Nothing
            Else
                Return nd.Tag
            End If
        End Get
    End Property

    Public Property ActiveModel As Model Implements IModelMainPanel.ActiveModel
        Get
            ' Only data rows count as models, so an active non-data row gives Nothing. The setter
            ' ignores Nothing, which means assigning Nothing never clears the active row.
            If GridModels.ActiveRow Is Nothing OrElse Not GridModels.ActiveRow.IsDataRow Then
                Return Nothing
            Else
                Return GridModels.ActiveRow.ListObject
            End If
        End Get
        Set(value As Model)
            If value IsNot Nothing Then ActivateGridRow(GridModels, value)
        End Set
    End Property

    Public ReadOnly Property SelectedModels As List(Of Model) Implements IModelMainPanel.SelectedModels
        Get
            ' Collects the list objects of the selected data rows in selection order, then appends
            ' the active model if Contains does not already find it. One active row with nothing
            ' selected gives a one-item list, and an empty grid gives an empty list.
            Dim lista As New List(Of Model)
            Dim enu As Infragistics.Win.UltraWinGrid.RowEnumerator = GridModels.Selected.Rows.GetEnumerator()
            While enu.MoveNext
                Dim R As Infragistics.Win.UltraWinGrid.UltraGridRow = enu.Current
                If R.IsDataRow Then lista.Add(R.ListObject())
            End While
            If Not ActiveModel Is Nothing Then
                If Not lista.Contains(ActiveModel) Then lista.Add(ActiveModel)
            End If
            Return lista
        End Get
    End Property

    Private WithEvents _xModels As XGrid
    Private WithEvents _xControls As XControlList
    ''' <summary>
    ''' Merges a localized string with its parameters. Before _xControls exists it returns an empty
    ''' string instead of failing.
    ''' </summary>
    Private ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            If _xControls IsNot Nothing Then
                Return _xControls.GetMergedString(p1, param)
            Else
                Return ""
            End If
        End Get
    End Property

    Private _Language As String

    Public Event DataChanged(cmd As Command, sender As Object) Implements IDataChanger.DataChanged
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event AfterModelSelected(sender As Object, model As Model) Implements IModelMainPanel.AfterModelSelected

    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action, IModelMainPanel.Action
        ' Commands match case-insensitively. Menu item names are lowercased as well, so the names
        ' sent by cmnuModels_Click reach the cut, copy and paste branches. Unknown commands do
        ' nothing, and the function returns True in every case.
        Select Case cmd.ToLowerInvariant
            Case "gridexporttoexcel", "exportexcel"
                Grids.ExportDBGridToExcel(GridModels)
            Case "gridautosizecolumns", "columnautofit"
                GridModels.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None, True)
            ' Cut and copy share ClipboardCopyModels; the first argument is True only for cut.
            Case "cut", cmnuCutModels.Name.ToLowerInvariant
                pnlProducts.ClipboardCopyModels(True, GridModels, _xModels)
            Case "copy", cmnuCopyModels.Name.ToLowerInvariant
                pnlProducts.ClipboardCopyModels(False, GridModels, _xModels)
            Case "paste", cmnuPasteModels.Name.ToLowerInvariant
                pnlProducts.ClipboardPasteModels(_xModels)
            Case "wizard"
                ' The wizard runs only when the container's current table is a RadiatorTable; for
                ' any other table this command does nothing.
                If TypeOf pnlProducts.CurrentTable Is RadiatorTable Then
                    Dim tb As RadiatorTable = pnlProducts.CurrentTable
                    Dim undoChanges As New List(Of UndoableChange)
                    Dim wiz As New frmRadiatorWizard(tb, pnlProducts.Units)
                    ' The extra port group is shown for centrally connected tables and for the two
                    ' compact Ventil panel types. The same condition decides below whether Port5
                    ' and Port6 values are applied at all.
                    If tb.CentrallyConnected Or tb.RadiatorType = RadiatorTable.RadiatorTypes.Panel_Compact_Ventil_Profil Or tb.RadiatorType = RadiatorTable.RadiatorTypes.Panel_Compact_Ventil_Plan Then
                        wiz.GroupBox6.Visible = True
                    Else
                        wiz.GroupBox6.Visible = False
                    End If

                    If wiz.ShowDialog = DialogResult.OK Then
                        ' Changes are built for every model in the table, not only the selected
                        ' ones. Each UndoableChange holds the target object, the property path,
                        ' the new value and then the current value.
                        For Each m As RadiatorModel In pnlProducts.CurrentTable.Models
                            ' Outputs, water content and weight are scaled by Length/1000. For
                            ' example, a wizard value of 500 on a model with Length 1200 gives
                            ' 600. A zero or negative wizard value leaves the property untouched.
                            If wiz.HeatOutput60 > 0 Then undoChanges.Add(New UndoableChange(m, "Q60", wiz.HeatOutput60 * m.Length / 1000, m.Q60))
                            If wiz.HeatOutput50 > 0 Then undoChanges.Add(New UndoableChange(m, "Q50", wiz.HeatOutput50 * m.Length / 1000, m.Q50))
                            If wiz.HeatOutput42 > 0 Then undoChanges.Add(New UndoableChange(m, "Q42", wiz.HeatOutput42 * m.Length / 1000, m.Q42))
                            If wiz.HeatOutput30 > 0 Then undoChanges.Add(New UndoableChange(m, "Q30", wiz.HeatOutput30 * m.Length / 1000, m.Q30))
                            If wiz.HeatOutput22 > 0 Then undoChanges.Add(New UndoableChange(m, "Q22", wiz.HeatOutput22 * m.Length / 1000, m.Q22))
                            If wiz.WaterContentFactor > 0 Then undoChanges.Add(New UndoableChange(m, "WATER_LT", wiz.WaterContentFactor * m.Length / 1000, m.WATER_LT))
                            If wiz.WeightFactor > 0 Then undoChanges.Add(New UndoableChange(m, "KG", wiz.WeightFactor * m.Length / 1000, m.KG))

                            ' Height, depth and SOMA_C are copied unchanged to every model; zero
                            ' means keep the current value.
                            If wiz.CommonHeight > 0 Then undoChanges.Add(New UndoableChange(m, "Height", wiz.CommonHeight, m.Height))
                            If wiz.CommonDepth > 0 Then undoChanges.Add(New UndoableChange(m, "Depth", wiz.CommonDepth, m.Depth))
                            If wiz.CommonMuffWall > 0 Then undoChanges.Add(New UndoableChange(m, "SOMA_C", wiz.CommonMuffWall, m.SOMA_C))

                            ' An empty data-sheet text leaves each model's current data sheet in
                            ' place.
                            If wiz.CommonProductDataSheet <> "" Then undoChanges.Add(New UndoableChange(m, "ProductDataSheet", wiz.CommonProductDataSheet, m.ProductDataSheet))

                            ' Port coordinates are copied as given. Because only positive values
                            ' are applied, the wizard cannot set a coordinate to zero or below.
                            If wiz.Port1x > 0 Then undoChanges.Add(New UndoableChange(m, "Port1.X", wiz.Port1x, m.Port1.X))
                            If wiz.Port1y > 0 Then undoChanges.Add(New UndoableChange(m, "Port1.Y", wiz.Port1y, m.Port1.Y))
                            If wiz.Port1z > 0 Then undoChanges.Add(New UndoableChange(m, "Port1.Z", wiz.Port1z, m.Port1.Z))
                            If wiz.Port2x > 0 Then undoChanges.Add(New UndoableChange(m, "Port2.X", wiz.Port2x, m.Port2.X))
                            If wiz.Port2y > 0 Then undoChanges.Add(New UndoableChange(m, "Port2.Y", wiz.Port2y, m.Port2.Y))
                            If wiz.Port2z > 0 Then undoChanges.Add(New UndoableChange(m, "Port2.Z", wiz.Port2z, m.Port2.Z))
                            If wiz.Port3x > 0 Then undoChanges.Add(New UndoableChange(m, "Port3.X", wiz.Port3x, m.Port3.X))
                            If wiz.Port3y > 0 Then undoChanges.Add(New UndoableChange(m, "Port3.Y", wiz.Port3y, m.Port3.Y))
                            If wiz.Port3z > 0 Then undoChanges.Add(New UndoableChange(m, "Port3.Z", wiz.Port3z, m.Port3.Z))
                            If wiz.Port4x > 0 Then undoChanges.Add(New UndoableChange(m, "Port4.X", wiz.Port4x, m.Port4.X))
                            If wiz.Port4y > 0 Then undoChanges.Add(New UndoableChange(m, "Port4.Y", wiz.Port4y, m.Port4.Y))
                            If wiz.Port4z > 0 Then undoChanges.Add(New UndoableChange(m, "Port4.Z", wiz.Port4z, m.Port4.Z))
                            If tb.CentrallyConnected Or tb.RadiatorType = RadiatorTable.RadiatorTypes.Panel_Compact_Ventil_Profil Or tb.RadiatorType = RadiatorTable.RadiatorTypes.Panel_Compact_Ventil_Plan Then

                                If tb.CentrallyConnected Then
                                    ' Centrally connected: Port5 is placed to the left of the
                                    ' middle. With Length 1000 and Port5x 50 it lands at 450.
                                    If wiz.Port5x > 0 Then undoChanges.Add(New UndoableChange(m, "Port5.X", m.Length / 2 - wiz.Port5x, m.Port5.X))
                                Else
                                    ' Other types measure from the far end: with Length 1000 and
                                    ' Port5x 50, Port5.X becomes 950.
                                    If wiz.Port5x > 0 Then undoChanges.Add(New UndoableChange(m, "Port5.X", m.Length - wiz.Port5x, m.Port5.X))

                                End If
                                If wiz.Port5y > 0 Then undoChanges.Add(New UndoableChange(m, "Port5.Y", wiz.Port5y, m.Port5.Y))
                                If wiz.Port5z > 0 Then undoChanges.Add(New UndoableChange(m, "Port5.Z", wiz.Port5z, m.Port5.Z))
                                ' The DN unit and thread type apply only when non-zero, so the
                                ' enum member with value zero cannot be chosen through the wizard.
                                If wiz.Port5DNViewUnit <> 0 Then undoChanges.Add(New UndoableChange(m, "Port5.DN_Enum", wiz.Port5DNViewUnit, m.Port5.DN_Enum))
                                If wiz.Port5ThreadType <> 0 Then undoChanges.Add(New UndoableChange(m, "Port5.ThreadType", wiz.Port5ThreadType, m.Port5.ThreadType))
                                If tb.CentrallyConnected Then
                                    ' Centrally connected: Port6 mirrors Port5 to the right of the
                                    ' middle. With Length 1000 and Port6x 50 it lands at 550.
                                    If wiz.Port6x > 0 Then undoChanges.Add(New UndoableChange(m, "Port6.X", m.Length / 2 + wiz.Port6x, m.Port6.X))
                                Else
                                    ' Same far-end rule as Port5: with Length 1000 and Port6x 50,
                                    ' Port6.X becomes 950.
                                    If wiz.Port6x > 0 Then undoChanges.Add(New UndoableChange(m, "Port6.X", m.Length - wiz.Port6x, m.Port6.X))

                                End If
                                If wiz.Port6y > 0 Then undoChanges.Add(New UndoableChange(m, "Port6.Y", wiz.Port6y, m.Port6.Y))
                                If wiz.Port6z > 0 Then undoChanges.Add(New UndoableChange(m, "Port6.Z", wiz.Port6z, m.Port6.Z))
                                If wiz.Port6DNViewUnit <> 0 Then undoChanges.Add(New UndoableChange(m, "Port6.DN_Enum", wiz.Port6DNViewUnit, m.Port6.DN_Enum))
                                If wiz.Port6ThreadType <> 0 Then undoChanges.Add(New UndoableChange(m, "Port6.ThreadType", wiz.Port6ThreadType, m.Port6.ThreadType))

                            End If
                            ' Every occurrence of the search text in the name is replaced,
                            ' case-sensitively. For example, searching "600" and replacing with
                            ' "700" turns "K22 600" into "K22 700". An empty search text skips the
                            ' step.
                            If wiz.TextReplaceModelName.Text <> "" Then
                                Dim newModelName As String
                                newModelName = m.Name.Replace(wiz.TextReplaceModelName.Text, wiz.TextWithModelName.Text)
                                undoChanges.Add(New UndoableChange(m, "Name", newModelName, m.Name))
                            End If
                            ' The same replace-all rule applies to catalogue numbers.
                            If wiz.TextReplaceCatalogueNo.Text <> "" Then
                                Dim newcatalogueNo As String
                                newcatalogueNo = m.CatalogueNo.Replace(wiz.TextReplaceCatalogueNo.Text, wiz.TextWithCatalogueNo.Text)
                                undoChanges.Add(New UndoableChange(m, "CatalogueNo", newcatalogueNo, m.CatalogueNo))
                            End If


                        Next
                        ' All changes for all models go out as one Command, so one undo reverts
                        ' the whole wizard run. The command is raised even when no field produced
                        ' a change, and the grid is refreshed afterwards.
                        RaiseEvent DataChanged(New Command(undoChanges, ""), Me)
                        _xModels.Update()
                    End If
                    ' The wizard is disposed whether or not the user confirmed it.
                    wiz.Dispose()
                End If

        End Select
        Return True
    End Function

    Public Sub Update() Implements IModelMainPanel.Update
        ' With no current table the grid keeps whatever it showed before.
        If pnlProducts.CurrentTable Is Nothing Then Return

        Dim vcols() As String = pnlProducts.CurrentTable.ModelVisibleProperties.ToArray
        ' The table decides which model properties appear as columns.
        _xModels.VisibleColumns("") = vcols
        ' The hide-if-empty list is rebuilt on every call and filled only while locked. An
        ' editable table therefore shows all its visible columns, even when every row in a column
        ' is zero.
        _xModels.HiddenColumnsIfAllRowsEmpty.Clear()
        If pnlProducts.Locked Then
            _xModels.Mode = Grids.GridMode.ReadOnly
            _xModels.HiddenColumnsIfAllRowsEmpty.AddRange(pnlProducts.CurrentTable.ModelHiddenColumnsIfRowsAreZero)
        Else
            _xModels.Mode = Grids.GridMode.EditAndAddRows
        End If
        _xModels.AllowRowReorder = True
        ' The datasource is fetched again on each call, so the grid always reflects the current
        ' table.
        _xModels.Datasource = Manager.Instance.GetModelsDatasource(pnlProducts.CurrentTable)
        _xModels.CurrentUnits = pnlProducts.Units.GetUnitDescriptions(True)
        _xModels.Localize(pnlProducts.Language)


        ' Groups are cleared before being re-added, so repeated Update calls do not stack
        ' duplicate groups. Each group key also serves as the resource key for its caption.
        Grids.ClearGroups(GridModels.DisplayLayout)
        For Each group As Triple(Of String, String(), Color) In pnlProducts.CurrentTable.ModelGroupProperties
            Grids.AddGroup(GridModels.DisplayLayout, group.A, _Strings(group.A), group.B, group.C)
        Next
        ' A category of "-" counts as none, giving the caption "Manufacturer, Table"; otherwise it
        ' reads "Manufacturer, Category, Table".
        If pnlProducts.CurrentTable.CategoryName = "-" Then
            GridModels.Text = pnlProducts.CurrentTable.ManufacturerName & ", " & pnlProducts.CurrentTable.Name

        Else
            GridModels.Text = pnlProducts.CurrentTable.ManufacturerName & ", " & pnlProducts.CurrentTable.CategoryName & ", " & pnlProducts.CurrentTable.Name

        End If
        ' Columns are auto-sized only when there are rows to measure.
        If GridModels.Rows.Count > 0 Then
            GridModels.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None, True)
        End If
        ' Menu state depends on the selected library and edit rights, so it is recomputed after
        ' each rebuild.
        EnableDisableTools()
    End Sub

    Public Sub UpdateSketch(vd As VectorDraw.Professional.Control.VectorDrawBaseControl, ByRef HasDrawing As Boolean, RenderMode As ViewTypes3D, Optional AssemblyView As Boolean = False, Optional CurveResolution As Integer = 6) Implements IModelMainPanel.UpdateSketch
        ' The active model is drawn with the panel's shared connection settings. HasDrawing is
        ' passed by reference to the helper, while AssemblyView and CurveResolution are not passed
        ' on.
        Heating.Sketches.Util.Update3DDrawing(ActiveModel, vd, HasDrawing, RenderMode, _RadConSettings)
    End Sub

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IModelMainPanel.ProcessKeyStroke

    End Sub

    ''' <summary>
    ''' Unit labels are switched to project units before the strings are localized. The grid gets
    ''' the unit descriptions with True and the other controls with False.
    ''' </summary>
    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        ChangeUnitLabelsToProjectUnits(pnlProducts.Units, Me)
        _xControls.CurrentUnits = pnlProducts.Units.GetUnitDescriptions(False)
        _xControls.Localize(Language)
        _xModels.CurrentUnits = pnlProducts.Units.GetUnitDescriptions(True)
        _xModels.Localize(Language)
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            ' Resource files are looked up by the control's Name.
            Return Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

    Private Sub EnableDisableTools()
        'Herramientas

        For Each it As ToolStripItem In cmnuModels.Items
            ' Every menu item is disabled first; only cut, copy and paste are re-enabled below, so
            ' any other item in cmnuModels stays disabled.
            it.Enabled = False
        Next
        ' Clipboard commands are allowed in an Assets-type library, or whenever the container
        ' reports that editing is allowed.
        If ((Not ActiveLibrary Is Nothing AndAlso ActiveLibrary.Type = VelmeMex.Libraries.LibraryType.Assets) Or pnlProducts.CanEdit()) Then
            cmnuCutModels.Enabled = True
            cmnuCopyModels.Enabled = True
            cmnuPasteModels.Enabled = True
        End If
    End Sub

    Private Sub SetIcons()
        cmnuCutModels.Image = Utils.GetImage("Common\Cut_red.png")
        cmnuCopyModels.Image = Utils.GetImage("Common\copy_edit_co.png")
        cmnuPasteModels.Image = Utils.GetImage("Common\paste.png")
    End Sub

    Private Sub _xModels_ChangedData(sender As XControl, cmd As Command) Handles _xModels.ChangedData
        ' Each grid edit stamps the table's LastRevision with the current time. The stamp goes
        ' into the same command, with its previous value, so it travels with the grid edit.
        Dim d As Date = Now
        cmd.Changes.Add(New UndoableChange(pnlProducts.CurrentTable, "LastRevision", d, pnlProducts.CurrentTable.LastRevision))
        pnlProducts.CurrentTable.LastRevision = d
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    Private Sub InitiateDBGridModels(ByVal layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        ' Row selectors show each row's visible position as its number.
        layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        layout.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.VisibleIndex

        Dim band As Infragistics.Win.UltraWinGrid.UltraGridBand = layout.Bands(0)
        ' Four header lines leave room for long, wrapped column captions.
        band.ColHeaderLines = 4
        ' Each value list is created only if the layout lacks it, so a repeated layout setup adds
        ' no duplicate lists. Enum lists store the enum value and show its name.
        If Not layout.ValueLists.Exists("EnergyLabelLetters") Then
            Dim ELList = layout.ValueLists.Add("EnergyLabelLetters")
            Dim allAgencies As Array = Enumeration.GetAllEnumValues(EnergyLabelLetters.None)
            For Each de As EnergyLabelLetters In allAgencies
                ELList.ValueListItems.Add(de, de.ToString)
            Next
        End If
        If Not layout.ValueLists.Exists("DNSides") Then
            Dim DNSides = layout.ValueLists.Add("DNSides")
            Dim allAgencies As Array = Enumeration.GetAllEnumValues(ModelConnection.Sides.None)
            For Each de As ModelConnection.Sides In allAgencies
                DNSides.ValueListItems.Add(de, de.ToString)
            Next
        End If
        If Not layout.ValueLists.Exists("ThreadTypes") Then
            Dim ThreadTypeList = layout.ValueLists.Add("ThreadTypes")
            Dim allAgencies As Array = Enumeration.GetAllEnumValues(ModelConnection.TypeOfThread.None)
            For Each de As ModelConnection.TypeOfThread In allAgencies
                ThreadTypeList.ValueListItems.Add(de, de.ToString)
            Next
        End If
        ' Size lists add only the converted size from the ModelConnection helpers, with no
        ' separate display text, so those cells hold the size value itself.
        If Not layout.ValueLists.Exists("BritishDNSizes") Then
            Dim DNSizes = layout.ValueLists.Add("BritishDNSizes")
            Dim allAgencies As Array = Enumeration.GetAllEnumValues(ModelConnection.ISO_228.Three_to_4)
            For Each de As ModelConnection.ISO_228 In allAgencies
                DNSizes.ValueListItems.Add(ModelConnection.GetPipeISO_228_DN(de))
            Next
        End If
        If Not layout.ValueLists.Exists("AmericanThreadSizes") Then
            Dim DNSizes = layout.ValueLists.Add("AmericanThreadSizes")
            Dim allAgencies As Array = Enumeration.GetAllEnumValues(ModelConnection.ANSI_NPT.one_to_4)
            For Each de In allAgencies
                DNSizes.ValueListItems.Add(ModelConnection.GetPipeANSI_NPT_DN(de))
            Next
        End If
        If Not layout.ValueLists.Exists("DNUnits") Then
            Dim DNSizes = layout.ValueLists.Add("DNUnits")
            Dim allAgencies As Array = Enumeration.GetAllEnumValues(ModelConnection.PipeDNViewUnits.Flange)
            For Each de As ModelConnection.PipeDNViewUnits In allAgencies
                DNSizes.ValueListItems.Add(de, de.ToString)
            Next
        End If
        If Not layout.ValueLists.Exists("CopperODList") Then
            Dim CopperSizes = layout.ValueLists.Add("CopperODList")
            Dim allAgencies As Array = Enumeration.GetAllEnumValues(ModelConnection.Cu_OD.Diam6)
            For Each de In allAgencies
                CopperSizes.ValueListItems.Add(ModelConnection.GetPipeCu_DN(de))
            Next
        End If
        If Not layout.ValueLists.Exists("PlasticODList") Then
            Dim PlasticSizes = layout.ValueLists.Add("PlasticODList")
            Dim allAgencies As Array = Enumeration.GetAllEnumValues(ModelConnection.PP_R_OD.none)
            For Each de In allAgencies
                PlasticSizes.ValueListItems.Add(ModelConnection.GetPipePP_R_DN(de))
            Next
        End If
        If Not layout.ValueLists.Exists("FlexiblePlasticODList") Then
            Dim FlexiblePlasticSizes = layout.ValueLists.Add("FlexiblePlasticODList")
            Dim allAgencies As Array = Enumeration.GetAllEnumValues(ModelConnection.PEX_OD.Diam12)
            For Each de In allAgencies
                FlexiblePlasticSizes.ValueListItems.Add(ModelConnection.GetPipePEX_DN(de))
            Next
        End If
        If Not layout.ValueLists.Exists("MetricThreadSizes") Then
            Dim metricsizes = layout.ValueLists.Add("MetricThreadSizes")
            Dim allAgencies As Array = Enumeration.GetAllEnumValues(ModelConnection.MetricThreads.none)
            For Each de In allAgencies
                metricsizes.ValueListItems.Add(ModelConnection.MetricThreadSizesToString(de))
            Next
        End If
        If Not layout.ValueLists.Exists("DNSizesList") Then
            Dim DNSizes = layout.ValueLists.Add("DNSizesList")
            Dim allAgencies As Array = Enumeration.GetAllEnumValues(ModelConnection.FlangeDN.DN10)
            For Each de In allAgencies
                DNSizes.ValueListItems.Add(ModelConnection.GetFlangeDN_Diam(de))
            Next
        End If
        If Not layout.ValueLists.Exists("PVC_UList") Then
            Dim PvcuSizes = layout.ValueLists.Add("PVC_UList")
            Dim allAgencies As Array = Enumeration.GetAllEnumValues(ModelConnection.PVC_U_OD.Diam63)
            For Each de In allAgencies
                PvcuSizes.ValueListItems.Add(ModelConnection.GetPipePVC_U_DN(de))
            Next
        End If


        ' For each connection property, the "<property>.Side" and "<property>.DNViewUnits" columns
        ' become drop-downs. The DNViewValue list depends on each row's units, so it is chosen per
        ' cell in BeforeCellActivate.
        If TypeOf pnlProducts.CurrentTable Is IModelWithConnections Then
            Dim t As IModelWithConnections = pnlProducts.CurrentTable
            For Each p As String In t.ConnectionProperties
                If band.Columns.Exists(p & ".Side") Then
                    band.Columns(p & ".Side").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
                    band.Columns(p & ".Side").ValueList = layout.ValueLists("DNSides")
                End If
                If band.Columns.Exists(p & ".DNViewUnits") Then
                    band.Columns(p & ".DNViewUnits").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
                    band.Columns(p & ".DNViewUnits").ValueList = layout.ValueLists("DNUnits")
                End If
            Next
        End If
        ' These columns can be focused but not edited.
        If band.Columns.Exists("ElectricPower") Then
            band.Columns("ElectricPower").CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly
        End If
        If band.Columns.Exists("LuminousFlux") Then
            band.Columns("LuminousFlux").CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly
        End If
        If band.Columns.Exists("EnergyClass") Then
            band.Columns("EnergyClass").CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly
        End If
        If band.Columns.Exists("LampType") Then
            band.Columns("LampType").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
            band.Columns("LampType").ValueList = layout.ValueLists("LampTypes")
            band.Columns("LampType").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        End If
        If band.Columns.Exists("EnergyLabel_Heating") Then
            band.Columns("EnergyLabel_Heating").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
            band.Columns("EnergyLabel_Heating").ValueList = layout.ValueLists("EnergyLabelLetters")
        End If
        If band.Columns.Exists("EnergyLabel_DHW") Then
            band.Columns("EnergyLabel_DHW").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
            band.Columns("EnergyLabel_DHW").ValueList = layout.ValueLists("EnergyLabelLetters")
        End If
        If band.Columns.Exists("ProductDataSheet") Then
            ' The data-sheet text column is hidden while the selected node is locked. The two
            ' button columns below are added to its group either way.
            band.Columns("ProductDataSheet").Hidden = pnlProducts.NodeLocked(pnlProducts.SelectedNode)

            ' The unbound button columns are added only once, and their style is set again on each
            ' layout setup.
            If Not band.Columns.Exists("UNBOUND_PDFButton") Then
                band.Columns.Add("UNBOUND_PDFButton")
            End If
            band.Columns("UNBOUND_PDFButton").Group = band.Columns("ProductDataSheet").Group
            band.Columns("UNBOUND_PDFButton").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
            band.Columns("UNBOUND_PDFButton").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            band.Columns("UNBOUND_PDFButton").CellButtonAppearance.Image = Utils.GetImage("Common\PDF.png")
            band.Columns("UNBOUND_PDFButton").Header.Caption = ""
            If Not band.Columns.Exists("UNBOUND_GSearch") Then
                band.Columns.Add("UNBOUND_GSearch")
            End If
            band.Columns("UNBOUND_GSearch").Group = band.Columns("ProductDataSheet").Group
            band.Columns("UNBOUND_GSearch").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
            band.Columns("UNBOUND_GSearch").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            band.Columns("UNBOUND_GSearch").CellButtonAppearance.Image = Utils.GetImage("Common\firefox-go-white16.png")
            band.Columns("UNBOUND_GSearch").Header.Caption = ""
        End If
        If band.Columns.Exists("BuiltInValve") Then
            ' The valve cell is activate-only and offers a button; a click opens the accessory
            ' picker in ClickCellButton.
            band.Columns("BuiltInValve").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
            band.Columns("BuiltInValve").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            band.Columns("BuiltInValve").CellButtonAppearance.Image = Utils.GetImage("Common\binoculars_16.png")
            band.Columns("BuiltInValve").CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly
            band.Columns("BuiltInValve").Width = 16
        End If
        If band.Columns.Exists("BuiltInValveTurns") Then
            ' A click on this button opens or closes the KV/turns picker (DBGrid2Aux) in
            ' ClickCellButton.
            band.Columns("BuiltInValveTurns").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
            band.Columns("BuiltInValveTurns").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            band.Columns("BuiltInValveTurns").CellButtonAppearance.Image = Utils.GetImage("Common\dropdown16.png")
            band.Columns("BuiltInValveTurns").CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly


        End If
        band = Nothing
    End Sub

    Private Sub GridModels_AfterRowActivate(sender As Object, e As EventArgs) Handles GridModels.AfterRowActivate
        ' ActiveModel is Nothing for non-data rows, so only real models are announced.
        If ActiveModel Is Nothing Then Return
        RaiseEvent AfterModelSelected(Me, ActiveModel)
    End Sub

    Private Sub GridModels_BeforeCellActivate(sender As Object, e As Infragistics.Win.UltraWinGrid.CancelableCellEventArgs) Handles GridModels.BeforeCellActivate
        ' The flue-gas outlet gets a drop-down only when its units are ISO_228; any other units
        ' switch the cell back to plain editing with no list.
        If e.Cell.Column.Key = "FlueGasOutlet_DNInnerViewValue" Then
            Dim pn As String = "FlueGasOutlet"
            Dim mc As ModelConnection = PropertiesUtil.GetPropertyValue(pn, ActiveModel)
            If mc.DNViewUnits = ModelConnection.PipeDNViewUnits.ISO_228 Then
                e.Cell.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
                e.Cell.ValueList = GridModels.DisplayLayout.ValueLists("BritishDNSizes")
            Else
                e.Cell.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Default
                e.Cell.ValueList = Nothing
            End If
        ElseIf TypeOf ActiveModel.Table Is IModelWithConnections Then
            Dim t As IModelWithConnections = ActiveModel.Table
            ' The first connection property whose column key matches the cell decides its list. A
            ' DNViewValue cell gets the size list for that connection's DNViewUnits, and a
            ' ThreadType cell gets the thread types.
            For Each p In t.ConnectionProperties
                If e.Cell.Column.Key = p & ".DNViewValue" Then
                    Dim mc As ModelConnection = PropertiesUtil.GetPropertyValue(p, ActiveModel)
                    e.Cell.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
                    If mc.DNViewUnits = ModelConnection.PipeDNViewUnits.ISO_228 Then
                        e.Cell.ValueList = GridModels.DisplayLayout.ValueLists("BritishDNSizes")
                    ElseIf mc.DNViewUnits = ModelConnection.PipeDNViewUnits.American_Thread Then
                        e.Cell.ValueList = GridModels.DisplayLayout.ValueLists("AmericanThreadSizes")
                    ElseIf mc.DNViewUnits = ModelConnection.PipeDNViewUnits.Flange Then
                        e.Cell.ValueList = GridModels.DisplayLayout.ValueLists("DNSizesList")
                    ElseIf mc.DNViewUnits = ModelConnection.PipeDNViewUnits.Cu_Steel_OD Then
                        e.Cell.ValueList = GridModels.DisplayLayout.ValueLists("CopperODList")
                    ElseIf mc.DNViewUnits = ModelConnection.PipeDNViewUnits.PP_R_OD Then
                        e.Cell.ValueList = GridModels.DisplayLayout.ValueLists("PlasticODList")
                    ElseIf mc.DNViewUnits = ModelConnection.PipeDNViewUnits.PEX Then
                        e.Cell.ValueList = GridModels.DisplayLayout.ValueLists("FlexiblePlasticODList")
                    ElseIf mc.DNViewUnits = ModelConnection.PipeDNViewUnits.Metric_Thread Then
                        e.Cell.ValueList = GridModels.DisplayLayout.ValueLists("MetricThreadSizes")
                    ElseIf mc.DNViewUnits = ModelConnection.PipeDNViewUnits.PP_PVC_U Then
                        e.Cell.ValueList = GridModels.DisplayLayout.ValueLists("PVC_UList")
                    End If
                    Exit For
                ElseIf e.Cell.Column.Key = p & ".ThreadType" Then
                    e.Cell.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
                    e.Cell.ValueList = GridModels.DisplayLayout.ValueLists("ThreadTypes")
                    Exit For
                End If

            Next
        End If


    End Sub

    Private Sub GridModels_AfterRowInsert(sender As Object, e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles GridModels.AfterRowInsert
        Dim m As Model = e.Row.ListObject
        ' New rows get the model's defaults as soon as the grid inserts them.
        m.InitializeDefaults()
    End Sub

    Private Sub GridModels_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles GridModels.DoubleClickRow
        ' Double-clicks are passed to the container as a generic "ModelDoubleClick" event carrying
        ' the row's object.
        RaiseEvent GenericEvent(Me, "ModelDoubleClick", e.Row.ListObject)
    End Sub

    Private Sub GridModels_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridModels.InitializeRow
        ' Rows whose data sheet is Nothing keep the PDF icon. An empty string instead swaps the
        ' icon for a transparent 16x16 image, so the button looks blank.
        If e.Row.Cells("ProductDataSheet").Value Is Nothing Then Return
        If e.Row.Cells("ProductDataSheet").Value.ToString = "" Then
            If e.Row.Cells.Exists("UNBOUND_PDFButton") Then
                e.Row.Cells("UNBOUND_PDFButton").ButtonAppearance.Image = Utils.GetEmptyImage(16, 16, Color.Transparent)
            End If
        End If
    End Sub

    Private Sub GridModels_ClickCellButton(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles GridModels.ClickCellButton
        Dim m As Model = e.Cell.Row.ListObject
        ' Button columns are matched by lowercased key.
        Select Case e.Cell.Column.Key.ToLowerInvariant
            Case "unbound_pdfbutton"
                Try
                    ' The data-sheet text is handed to the shell, which opens it with its
                    ' associated program; any exception is caught and ignored, with no message
                    ' shown.
                    System.Diagnostics.Process.Start(m.ProductDataSheet)
                Catch ex As Exception
                End Try
            Case "unbound_gsearch"
                ' Builds a web-search query from manufacturer, category, model name and catalogue
                ' number, each URL-encoded and joined by "+" with "price" appended, then opens it
                ' in the default browser.
                Dim urlGS As String = "http://www.google.com/search?q=" & System.Net.WebUtility.UrlEncode(m.Table.ManufacturerName) & "+" & System.Net.WebUtility.UrlEncode(m.Table.CategoryName) & "+" & System.Net.WebUtility.UrlEncode(m.Name) & "+" & System.Net.WebUtility.UrlEncode(m.CatalogueNo) & "+price"
                System.Diagnostics.Process.Start(urlGS)
            Case "builtinvalve"
                Dim tm As RadiatorModel = TryCast(m, RadiatorModel)
                If tm IsNot Nothing Then
                    ' The picker starts with the current valve and is limited to
                    ' temperature-regulation valves. A change is raised only after OK with at
                    ' least one selection, and the old valve is stored for undo.
                    Dim frm As New frmSelectAccessory(pnlProducts.Units, False, tm.BuiltInValve)
                    frm.AcceptableFunctions.Add(PipeAccessoryTable.PrimaryFunction.TemperatureRegulationValve)
                    If frm.ShowDialog = DialogResult.OK AndAlso frm.SelectedAccessories.Count > 0 Then
                        Dim cmd As New Command(New UndoableChange(tm, "BuiltInValve", frm.SelectedAccessoryModel, tm.BuiltInValve))
                        RaiseEvent DataChanged(cmd, Me)
                    End If
                    frm.Dispose()
                End If

            Case "builtinvalveturns"
                ' A second click while the picker is open only closes it.
                If DBGrid2Aux.Visible Then
                    DBGrid2Aux.Visible = False
                    Return
                End If
                Dim tm As RadiatorModel
                tm = TryCast(e.Cell.Row.ListObject, RadiatorModel)
                ' The picker does not open for non-radiator rows or for rows under a locked node.
                If tm Is Nothing OrElse pnlProducts.NodeLocked(pnlProducts.SelectedNode) = True Then Return
                ' The picker lists the valve's KV/turns pairs. The pair whose Turns equals the
                ' model's current value (exact Double comparison) is pre-selected; if none
                ' matches, nothing is selected.
                DBGrid2Aux.DataSource = tm.BuiltInValve.ValveKVs.KVTurns
                DBGrid2Aux.SelectedRow = Nothing
                For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In DBGrid2Aux.Rows
                    If CType(row.ListObject, ValveKVs.KVTurnsPair).Turns = tm.BuiltInValveTurns Then
                        DBGrid2Aux.SelectedRow = row
                        Exit For
                    End If
                Next
                'Cálculo de la posición del desplegable
                Dim r As Infragistics.Win.UIElement = e.Cell.GetUIElement
                Dim zr As System.Drawing.Rectangle = r.Rect
                ' The picker is right-aligned 3 pixels past the cell's right edge and placed 3
                ' pixels below it. For example, with a cell Right of 400, Bottom of 120 and a
                ' picker 150 wide, it sits at (253, 123).
                DBGrid2Aux.Location = New System.Drawing.Point(zr.Right - DBGrid2Aux.Width + 3, zr.Bottom + 3)
                DBGrid2Aux.BringToFront()
                DBGrid2Aux.Visible = True
                ' Pending edits in the row are committed before the row becomes active again.
                e.Cell.Row.Update()
                GridModels.ActiveRow = e.Cell.Row
                DBGrid2Aux.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None, True)

        End Select


    End Sub

    Private Sub GridModels_MouseDown(sender As Object, e As MouseEventArgs) Handles GridModels.MouseDown
        ' Any mouse press on the grid closes the turns picker.
        If DBGrid2Aux.Visible Then
            DBGrid2Aux.Visible = False
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' On a right click the models menu is hidden, and the cell under the pointer becomes
            ' active, so clipboard actions use that cell's row. Only elements whose selectable
            ' item is exactly a grid cell change the active cell.
            cmnuModels.Visible = False
            ' Retrieve UIElement
            Dim menuElement As Infragistics.Win.UIElement = GridModels.DisplayLayout.UIElement.ElementFromPoint(e.Location)

            If menuElement Is Nothing Then Return
            ' Once we have UIElement, then retrieve the SelectableItem
            Dim selectableItem As Infragistics.Shared.ISelectableItem = menuElement.SelectableItem
            If Not selectableItem Is Nothing AndAlso selectableItem.GetType Is GetType(Infragistics.Win.UltraWinGrid.UltraGridCell) Then
                GridModels.ActiveCell = selectableItem
            End If
        End If
    End Sub

    ''' <summary>
    ''' The models menu items run the command of their own name (see Action).
    ''' </summary>
    Private Sub cmnuModels_Click(sender As Object, e As EventArgs) Handles cmnuCutModels.Click, cmnuCopyModels.Click, cmnuPasteModels.Click
        Action(CType(sender, ToolStripItem).Name)
    End Sub

    Private Sub DBGrid2Aux_DoubleClick(sender As Object, e As EventArgs)
        ' Writes the chosen pair's Turns to the active model's BuiltInValveTurns as one command
        ' named "KV Turns", with the old value read from the model. The picker closes whether or
        ' not anything was chosen.
        If ActiveModel IsNot Nothing Then
            Dim tm As RadiatorModel = TryCast(ActiveModel, RadiatorModel)
            If DBGrid2Aux.ActiveRow IsNot Nothing AndAlso ActiveModel IsNot Nothing Then
                Dim pn As String = "KV Turns"
                Dim changes As New List(Of UndoableChange)
                Dim bv As Double = CType(DBGrid2Aux.ActiveRow.ListObject, ValveKVs.KVTurnsPair).Turns
                changes.Add(New UndoableChange(ActiveModel, "BuiltInValveTurns", bv, tm.BuiltInValveTurns))
                Dim cmd As New Command(changes, pn)
                RaiseEvent DataChanged(cmd, Me)
            End If
        End If

        DBGrid2Aux.Visible = False
    End Sub

    Private Sub DBGrid2Aux_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        ' The picker shows Turns and KV read-only, without headers or row and cell borders, and
        ' scrolls only vertically. The captions are still localized, even though headers are
        ' hidden.
        Dim cols() As String = {"Turns", "KV"}
        Dim coll As List(Of Grids.Column) = Grids.GetColumns(DBGrid2Aux.Name, cols)
        e.Layout.Bands(0).ColHeadersVisible = False
        Grids.InitiateDisplayedColumns(DBGrid2Aux.DisplayLayout, Grids.GridMode.ReadOnly, coll)
        e.Layout.Bands(0).Columns("Turns").Header.Caption = _Strings("Turns")
        e.Layout.Bands(0).Columns("KV").Header.Caption = _Strings("KV")
        e.Layout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        e.Layout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        e.Layout.Appearance.BorderColor = Color.Gray
        e.Layout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical

    End Sub

    ''' <summary>
    ''' Property-grid edits need no extra handling in this panel.
    ''' </summary>
    Public Sub xPropGrid_ChangedData(sender As XControl, cmd As Command, propertyItem As VelmeMex.WindowsForms.PropertiesGrid.PropData, boundObject As Object) Implements IModelMainPanel.xPropGrid_ChangedData
    End Sub

    Public Sub xPropGrid_PropertyButtonClicked(sender As XPropertyGrid, PropData As PropertiesGrid.PropData) Implements IModelMainPanel.xPropGrid_PropertyButtonClicked
        ' Paths are compared in lowercase. The RadiatorType button opens a dialog preloaded with
        ' the table's type, connection options and default option; the dialog builds the undo
        ' changes against the table, and the property grid is used as the sender.
        Select Case PropData.Path.ToLowerInvariant
            Case "RadiatorType".ToLowerInvariant
                Dim rt As RadiatorTable = TryCast(pnlProducts.CurrentTable, RadiatorTable)
                If rt Is Nothing Then Return
                Dim frm As New frmSelectRadiatorTypeAndConnectionOptions(rt.RadiatorType, rt.ConnectionOptions, rt.DefaultConnectionOption)
                If frm.ShowDialog = DialogResult.OK Then
                    RaiseEvent DataChanged(New Command(frm.GetUndoChanges(rt), ""), sender)
                End If
                frm.Dispose()

        End Select
    End Sub

    Private Sub pnlRadiatorModels_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
    End Sub

    Private Sub pnlRadiatorModels_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
    End Sub

End Class
End Namespace
