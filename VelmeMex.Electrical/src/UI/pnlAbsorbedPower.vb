' Shows the project's absorbed power grouped by load criticality, and sizes the transformer,
' generator or UPS that feeds the active supply category. The constructor builds an editable grid
' of load groups and a read-only grid of circuits. Activating a group row fills the circuits grid
' from a cached dictionary of circuits per criticality. UpdateControls refreshes that cache,
' rebinds the groups for the active category and flags an undersized source or capacitor bank in
' yellow. A cell edit recalculates the group and the project totals, while an edit in the bound
' controls raises DataChanged and redraws the whole view.
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.Electrical.Elements
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Drawings.Mechanical
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Electrical.Reports
Imports VelmeMex.Imaging
Imports VelmeMex.Reports.Win
Imports VelmeMex.Licensing
Imports VelmeMex.Documents
Imports VelmeMex.FileSystem
Imports VelmeMex.Applications.WindowsForms

Namespace UI
Public Class pnlAbsorbedPower
    Implements IDistributionControl, IReceivesGeometryAndMechanical, IDataChanger, IHasToolSet, ILocalizable, IRaisesGenericEvent, IReceivesActions
    ''' <summary>
    ''' Taken from the parent's project once, in the constructor, and never reassigned; other code
    ''' reads _pnlDistribution.Project instead, so both must point to the same project.
    ''' </summary>
    Dim ActiveProject As ElectricalProject
    Dim _pnlDistribution As pnlDistribution
    Private WithEvents _xControls As XControlList
    Dim WithEvents _toolSet As Toolsets.Toolset
    Private WithEvents _xLoadKinds As XGrid
    Private WithEvents _xCircuitsPerKind As XGrid
    ''' <summary>
    ''' Cache that AfterRowActivate reads to fill the circuits grid. It is refilled only in the
    ''' constructor and in UpdateControls, so it can go stale between those calls. Lookups use the
    ''' grid row's own object as the key; a group with no entry shows an empty list.
    ''' </summary>
    Dim _ProjectCircuitsPerCriticality As Dictionary(Of LoadCriticality, ExtendedList(Of Circuit))
    ''' <summary>
    ''' Public field that chooses which groups, sizing panel and PDF section are shown. Nothing here
    ''' reacts when it is set, so UpdateControls must run afterwards for the view to follow.
    ''' </summary>
    Public ActiveSupplyCategory As LoadCriticality.LoadCriticalities

    Sub New(ParentControl As pnlDistribution)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _pnlDistribution = ParentControl
        ' Created before the grids because both grids take its Translations, and every GetString
        ' caption comes from it.
        _xControls = New XControlList(Me, $"electrical\{Name}", False)
        ActiveProject = ParentControl.Project
        _xControls.Localize(Application.Current.Language)
        Localize(Application.Current.Language)
        Fonts.SetFont(Me, True)
        ' AfterRowActivate looks up this dictionary, so it is filled before the load-groups grid
        ' gets its data source.
        _ProjectCircuitsPerCriticality = ParentControl.Project.AbsorbedPower.GetCircuitsPerCriticality()
        SetIcons()

        EnableDisableTools()
        _xLoadKinds = New XGrid(GridLoadKinds,
                         GridMode.EditableGridStandardBehavior, Application.Current.Language, _xControls.Translations, Name,
                         {"CriticalityName", "Name", "Meancosf", "Simultaneity", "NoOfLoads", "InstalledkW", "AbsorbedkW", "AbsorbedkVA"}, 1)
        ' The layout method is registered before the data source is assigned, so the layout can
        ' apply when the rows bind.
        _xLoadKinds.SetInitiateGridMethod(AddressOf InitiateGridLoadKinds)
        _xLoadKinds.CurrentUnits = Units.GetUnitDescriptions(True)
        _xLoadKinds.Datasource = _pnlDistribution.Project.AbsorbedPower.LoadCriticalities

        ' Gets no data source here; its rows arrive only when a load-group row is activated.
        _xCircuitsPerKind = New XGrid(GridCircuitsPerKind,
                          GridMode.ReadOnlyGrid, Application.Current.Language, _xControls.Translations, Name,
                          {"Pinakas", "SingleLineNo", "Load.Name", "Load.LoadType", "Load.kW", "Load.cosF", "Load.Diversity"}, 1)
        _xCircuitsPerKind.SetInitiateGridMethod(AddressOf InitiateGridCircuitsPerKind)
        _xCircuitsPerKind.CurrentUnits = Units.GetUnitDescriptions(True)
        ' Binds the panel's own controls, such as the capacitor bank value, to the project's
        ' AbsorbedPower object.
        _xControls.SetDatasource(ParentControl.Project.AbsorbedPower, "AbsorbedPower")

    End Sub
    ''' <summary>
    ''' Only Meancosf, Simultaneity and columns not locked below stay editable. Rows can't be
    ''' deleted, and a header click sorts on that single column.
    ''' </summary>
    Private Sub InitiateGridLoadKinds(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        With layout
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = RowSelectorNumberStyle.RowIndex
            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .Override.HeaderClickAction = HeaderClickAction.SortSingle
            .Override.HeaderPlacement = HeaderPlacement.FixedOnTop
        End With

        With layout.Bands(0)
            .ColHeaderLines = 3
            .Columns("CriticalityName").CellActivation = Activation.NoEdit
            .Columns("CriticalityName").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            .Columns("Name").CellActivation = Activation.NoEdit
            .Columns("NoOfLoads").CellActivation = Activation.NoEdit
            .Columns("InstalledkW").CellActivation = Activation.NoEdit
            .Columns("AbsorbedkW").CellActivation = Activation.NoEdit
            .Columns("AbsorbedkVA").CellActivation = Activation.NoEdit
            ' The ascending indicator on Criticality gives the groups their starting order.
            .Columns("Criticality").SortIndicator = SortIndicator.Ascending
        End With
        AddGroup(layout, "GROUP1", _xControls.GetString("Group_General"), {"CriticalityName", "Name", "NoOfLoads",
                 "InstalledkW"}, Color.Aquamarine, Nothing)
        AddGroup(layout, "GROUP2", _xControls.GetString("Group_InstalledPower"), {"Meancosf", "Simultaneity",
                 "NoOfLoads", "InstalledkW"}, Color.Azure, Nothing)
        AddGroup(layout, "GROUP3", _xControls.GetString("Group_AbsorbedPower"), {"AbsorbedkW", "AbsorbedkVA"}, Color.Bisque, Nothing)

        ' The footer sums the counts and powers of all visible groups.
        AddSummaries(layout, {"NoOfLoads", "InstalledkW", "AbsorbedkW", "AbsorbedkVA"}, Infragistics.Win.UltraWinGrid.SummaryType.Sum, Nothing)

    End Sub
    ''' <summary>
    ''' Read-only layout for the circuits of one group; a header click selects the column instead of
    ''' sorting.
    ''' </summary>
    Private Sub InitiateGridCircuitsPerKind(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        With layout
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = RowSelectorNumberStyle.RowIndex
            .Override.HeaderClickAction = HeaderClickAction.Select
            .Override.HeaderPlacement = HeaderPlacement.FixedOnTop
        End With

        With layout.Bands(0)
            .ColHeaderLines = 3
        End With

        AddSummaries(layout, {"Load.kw"}, Infragistics.Win.UltraWinGrid.SummaryType.Sum, Nothing)

    End Sub
    Public ReadOnly Property HelpTopic As String = "absorbedpower" Implements IDistributionControl.HelpTopic
    Public ReadOnly Property HasControlsArea As Boolean = True Implements IHasControlsArea.HasControlsArea
    Public ReadOnly Property HasPicturesArea As Boolean = False Implements IHasPicturesArea.HasPicturesArea
    Public ReadOnly Property HasVectorDrawingArea As Boolean = False Implements IHasVectorDrawingArea.HasVectorDrawingArea
    Public ReadOnly Property IsControlActive As Boolean Implements IHasControlsArea.IsControlActive
        Get
            Return Visible
        End Get
    End Property
    Public Property ControlAreaWidth As Integer Implements IHasControlsArea.ControlAreaWidth
    Public Property VectorDrawingAreaWidth As Integer Implements IHasVectorDrawingArea.VectorDrawingAreaWidth
    Public Property PicturesAreaWidth As Integer Implements IHasPicturesArea.PicturesAreaWidth
    Public Sub Calculate() Implements IDistributionControl.Calculate

    End Sub
    Public Function CanCopy() As Boolean Implements ICommandReceiver.CanCopy
        ' Copying depends only on the distribution panel having an active board, not on anything
        ' in this panel.
        Return _pnlDistribution.ActivePinakas IsNot Nothing
    End Function
    Public Function CanCut() As Boolean Implements ICommandReceiver.CanCut
        Return CanCopy()
    End Function
    Public Function CanPaste() As Boolean Implements ICommandReceiver.CanPaste
        ' And binds tighter than OrElse, so this reads (tree focused and a board active) or a
        ' transformer active. For example, an active transformer allows paste even when the tree
        ' has no focus.
        Return _pnlDistribution.MyTree.Focused AndAlso _pnlDistribution.ActivePinakas IsNot Nothing OrElse _pnlDistribution.ActiveTransformer IsNot Nothing
    End Function
    Public Function CanPrint() As Boolean Implements ICommandReceiver.CanPrint
        Return True
    End Function
    Public Function CanProduceDWG() As Boolean Implements ICommandReceiver.CanProduceDWG
        Return False
    End Function
    Public Function CanProducePDF() As Boolean Implements ICommandReceiver.CanProducePDF
        Return True
    End Function
    Public Sub UpdateControls() Implements IDistributionControl.UpdateControls
        ' Kept so that the same group can be reactivated after the grid is rebound below.
        Dim selected = ActiveLoadCriticality
        _ProjectCircuitsPerCriticality = _pnlDistribution.Project.AbsorbedPower.GetCircuitsPerCriticality()
        Select Case ActiveSupplyCategory
            Case LoadCriticality.LoadCriticalities.Normal_Loads
                ' Only normal loads use the capacitor tab and the transformer panel; the other two
                ' categories hide the tab.
                UltraTabControl1.Tabs("tabCapacitors").Visible = True
                GridLoadKinds.Text = _xControls.GetString("Caption1")
                _xLoadKinds.Datasource = _pnlDistribution.Project.AbsorbedPower.LoadCriticalities
                pnlTrafoSize.BringToFront()
                ' For example, 120 kVAR required against a 100 kVAR bank turns the field yellow;
                ' an equal or larger bank leaves it white.
                If ActiveProject.AbsorbedPower.CapacitorBankRequiredKVAR > ActiveProject.AbsorbedPower.CapacitorBankKVAR Then
                    NumericUpDown1.BackColor = Color.Yellow
                Else
                    NumericUpDown1.BackColor = Color.White
                End If
            Case LoadCriticality.LoadCriticalities.Essential_Loads
                UltraTabControl1.Tabs("tabCapacitors").Visible = False
                GridLoadKinds.Text = _xControls.GetString("Caption2")
                _xLoadKinds.Datasource = _pnlDistribution.Project.AbsorbedPower.GetCriticalities(ActiveSupplyCategory)
                pnlGeneratorSize.BringToFront()
                ' Only the first emergency source is checked. With none, both labels keep whatever
                ' text they had before.
                If ActiveProject.EmergencyPowerSources.Count > 0 Then
                    Dim gen = ActiveProject.EmergencyPowerSources.Item(0)
                    Label1.Text = $"{gen.ShortName}  {_xControls.GetString("RatedPower")}"
                    Label2.Text = $"Sn = {gen.kVA:N0} kVA"
                    ' Yellow when the minimum diesel rating exceeds the generator's kVA, for
                    ' example 250 > 200; otherwise transparent.
                    Label2.BackColor = If(ActiveProject.AbsorbedPower.DieselMinRatedKVA > gen.kVA, Color.Yellow, Color.Transparent)
                End If
            Case LoadCriticality.LoadCriticalities.Critical_Loads
                UltraTabControl1.Tabs("tabCapacitors").Visible = False
                GridLoadKinds.Text = _xControls.GetString("Caption3")
                _xLoadKinds.Datasource = _pnlDistribution.Project.AbsorbedPower.GetCriticalities(ActiveSupplyCategory)
                pnlUPSSize.BringToFront()
                ' As with generators, only the first UPS is compared against the minimum rating.
                If ActiveProject.UninterruptedPowerSources.Count > 0 Then
                    Dim UPS = ActiveProject.UninterruptedPowerSources.Item(0)
                    Label3.Text = $"{UPS.ShortName}  {_xControls.GetString("RatedPower")}"
                    Label4.Text = $"Sn = {UPS.kVA:N0} kVA"
                    Label4.BackColor = If(ActiveProject.AbsorbedPower.UPSMinRatedKVA > UPS.kVA, Color.Yellow, Color.Transparent)
                End If

        End Select
        _xControls.Update("")
        ' Reselects the group that was active before rebinding. If that fails and rows exist, the
        ' first row is activated, which also refills the circuits grid; an empty grid leaves
        ' nothing active.
        ActivateGridRow(GridLoadKinds, selected)
        If GridLoadKinds.ActiveRow Is Nothing Then
            If GridLoadKinds.Rows.Count > 0 Then
                GridLoadKinds.Rows(0).Activate()
            End If
        End If

    End Sub
    Public Sub Localize(Language As String) Implements ILocalizable.Localize

    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property
    Public ReadOnly Property ToolSet As Toolsets.Toolset Implements IHasToolSet.ToolSet
        Get
            ' Built once, on first request, with a single ribbon tab; later calls return the same
            ' instance.
            If _toolSet Is Nothing Then
                _toolSet = New Toolsets.Toolset
                _toolSet.Ribbon.AddTabs(New Toolsets.RibbonTab("TabElectricalDistribution", "", "", True))
            End If
            Return _toolSet
        End Get
    End Property
    Public Sub UpdateMyToolset(ToolKey As String, e As Toolsets.ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset

    End Sub

    Public Function [Action](cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        ' Commands are matched case-insensitively. Unknown commands fall through, yet the function
        ' still returns True.
        Select Case cmd.ToLowerInvariant
            Case "gridexporttoexcel"
                ' Only the load-groups grid is exported; the circuits grid is not.
                ExportDBGridToExcel(GridLoadKinds, "")
            Case "gridautosizecolumns"
                GridLoadKinds.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows, True)
                GridCircuitsPerKind.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows, True)
            Case "toolpdf", "distribution-pdf"
                ' Print restriction and watermark on the report follow the current license.
                Dim Doc = New Document("", Template.Reports("", Nothing), "VelmeMex", "", "", DateTime.Now, "", True)
                Doc.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
                Doc.IsWatermarked = License.Instance.Restrictions.WatermarkedReports

                ' The report holds only the sizing section of the active supply category (transformer,
                ' generator or UPS), and its title becomes the document title and the file name.
                Select Case ActiveSupplyCategory
                    Case LoadCriticality.LoadCriticalities.Essential_Loads
                        Doc.Sections.Add(New DGSizing(Doc, ActiveProject))
                    Case LoadCriticality.LoadCriticalities.Critical_Loads
                        Doc.Sections.Add(New UPSSizing(Doc, ActiveProject))
                    Case Else
                        Doc.Sections.Add(New TransformerSizing(Doc, ActiveProject))
                End Select
                Doc.Title = Doc.Sections(0).Title
                Doc.Sections(0).ForceEvenPageCount = False
                Dim result As String
                ' The name joins the section title and the project name, with characters unfit for
                ' a file name removed, for example "Transformer sizing Plant A.pdf".
                Dim filename = RemoveBadCharactersFromFileName($"{Doc.Title} {ActiveProject.Name}") + ".pdf"
                result = Dialogs.SaveFileAs("", ActiveProject.PriorityExportFolder, filename, "PDF Files (*.pdf)|*.pdf")
                ' A cancelled dialog leaves the Select, so no PDF is written; the tools are still
                ' updated below.
                If String.IsNullOrWhiteSpace(result) Then Exit Select
                Dim converter = New PDFConverter(License.Instance.WatermarkText1, PDFConverter.Modes.Normal, PdfAType.None)
                ' WritePdf returns the written path, or an empty string, which is treated as a
                ' failure below.
                result = converter.WritePdf(Doc, result)
                If Not String.IsNullOrWhiteSpace(result) Then
                    Try
                        ' Opens the PDF with its associated program; if that throws, the
                        ' containing folder is opened with the file focused instead.
                        Process.Start(result)
                    Catch ex As Exception
                        OpenFolderFocusFile(result)
                    End Try
                Else
                    MessageBox.Show(_xControls.GetString("PDFFailedMsg"), _xControls.GetString("PDFFailedTitle"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Case "afterundo", "afterredo"
                ' An undone or redone ks or cosφ: the groups' absorbed kW and kVA and the totals are worked out again.
                UpdateControls()
        End Select
        ' Runs after every command, whether or not it matched.
        EnableDisableTools()
        Return True
    End Function

    Public Sub EnableDisableTools()

    End Sub


    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub


    Public ReadOnly Property Units As Units Implements IReceivesGeometryAndMechanical.Units
        Get
            Return ActiveProject.Building.Units
        End Get
    End Property


    Public Sub SetIcons() Implements IReceivesGeometryAndMechanical.SetIcons
        tabLoads.Tab.Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Electrical\lightning_16.png")
        tabPowers.Tab.Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Electrical\cableline_16.png")
        tabCapacitors.Tab.Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Electrical\cableline_16.png")
    End Sub


    Private ReadOnly Property ActiveLoadCriticality() As LoadCriticality
        Get
            ' Nothing when the grid has no active row, so callers such as UpdateControls must
            ' accept an empty selection.
            If GridLoadKinds.ActiveRow Is Nothing Then Return Nothing

            Return GridLoadKinds.ActiveRow.ListObject
        End Get
    End Property

    Public Event DataChanged(obj As Undo.Command, sender As Object) Implements IDataChanger.DataChanged
    ''' <summary>
    ''' An edit in a bound control is passed on with its undo command, then the bound controls and
    ''' the whole category view are refreshed.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Undo.Command) Handles _xControls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
        _xControls.Update("")
        UpdateControls()
    End Sub
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    ''' <summary>
    ''' Grid edits only pass on the undo command here; the recalculation happens in
    ''' GridLoadKinds_AfterCellUpdate.
    ''' </summary>
    Private Sub _Grids_ChangedData(sender As XControl, cmd As Undo.Command) Handles _xLoadKinds.ChangedData, _xCircuitsPerKind.ChangedData
        RaiseEvent DataChanged(cmd, sender)
    End Sub


    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent


    Private Sub GridLoadKinds_AfterRowActivate(sender As Object, e As EventArgs) Handles GridLoadKinds.AfterRowActivate
        ' Assumes an active row exists, which holds right after activation. The caption reads
        ' "criticality , name (n Items)", for example "(12 Items)" for twelve circuits.
        Dim MyCriticality = CType(CType(sender, UltraGrid).ActiveRow.ListObject, LoadCriticality)
        GridCircuitsPerKind.Text = $"{MyCriticality.CriticalityName} , {MyCriticality.Name}"
        If _ProjectCircuitsPerCriticality.ContainsKey(MyCriticality) Then
            _xCircuitsPerKind.Datasource = _ProjectCircuitsPerCriticality(MyCriticality)
            GridCircuitsPerKind.Text += $"  ({_ProjectCircuitsPerCriticality(MyCriticality).Count} Items)"
        Else
            ' A group with no circuits gets a fresh empty list, so the grid clears instead of
            ' keeping the previous group's rows.
            _xCircuitsPerKind.Datasource = New ExtendedList(Of Circuit)
            GridCircuitsPerKind.Text += " (0 Items)"
        End If
    End Sub

    Private Sub pnlAbsorbedPower_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub GridLoadKinds_AfterCellUpdate(sender As Object, e As CellEventArgs) Handles GridLoadKinds.AfterCellUpdate
        ' Recalculates the edited group's absorbed kW before the project-wide kW and kVA, so the
        ' totals include the new value. It then refreshes the bound controls without rebinding the
        ' grids.
        Dim load = CType(e.Cell.Row.ListObject, LoadCriticality)
        load.CalculateAbsorbedkW()
        _pnlDistribution.Project.AbsorbedPower.Calculate_kW_And_KVA()
        _xControls.Update("")
    End Sub

End Class
End Namespace
