' Shows a heating project's material quantities in a read-only grid, switching between a brief
' bill of quantities and an analytical list of materials. The constructor localizes the controls,
' initializes the building geometry and builds the grid, giving it InitiateGrid as its layout
' callback. Each time the panel becomes visible it asks the project for a fresh surveyor and binds
' either GetBOQ or GetLOM. The shared _IsBrief flag drives that choice, hides the Name column in
' InitiateGrid and picks the report type in PrintReport. Ribbon option buttons flip the flag and
' rebind the grid, while Action routes the print, autofit and Excel export commands.
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.Products.Pricing
Imports VelmeMex.WindowsForms
Imports VelmeMex.Undo

Namespace UI

  Public Class pnlQuantities
    Implements IReceivesActions,
               IHasHelp,
               Toolsets.IHasToolSet,
               ILocalizable,
               IDataChanger,
               IRaisesGenericEvent


#Region "Generic Event"
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent

#End Region

#Region "Constructors"

    Public Sub New(ByVal p As HeatingProject)

      ' This call is required by the designer.
      InitializeComponent()

      _Project = p


      _Controls = New XControlList(Me, $"Heating\{Name}")
      _Controls.Localize(Applications.Application.Current.Language)

      Fonts.SetFont(Me)

      Dim extratool As New Tools.HeatingExtraTools(p)
      ' Building geometry is initialized from the extra tools' priority elements before any
      ' surveyor is asked for quantities.
      p.Building.InitializeGeometry(extratool.ElementsWithUpdateGeometryPriority)


      ' The grid is created in NoEdit mode with this column list, and InitiateGrid looks columns
      ' up by exactly these keys, so renaming one here means renaming it there too.
      _xGrid = New XGrid(GridLOM, WindowsForms.Infragistics.Grids.GridMode.NoEdit, Applications.Application.Current.Language, _Controls.Translations, Name,
                            New String() {"Picture", "Name", "Description",
                                            "Model", "QuantityWithUnit",
                                            "KeyReference.Table.ManufacturerName", "Code"})
      _xGrid.SetInitiateGridMethod(AddressOf InitiateGrid)


      ' The panel starts in the brief bill-of-quantities view, which the first VisibleChanged
      ' binds.
      _IsBrief = True

    End Sub

#End Region

#Region "Private variables "

    Private _Project As HeatingProject
    Private WithEvents _Controls As XControlList
    Private WithEvents _ToolSet As Toolsets.Toolset
    Private WithEvents _xGrid As XGrid

    ''' <summary>
    ''' Replaced on every VisibleChanged, and later reused by UpdateMyToolset when the user switches
    ''' views.
    ''' </summary>
    Private _Estimate As Surveyor(Of QuantityEstimation.Item)
    Private _libPricingCatalogue As Catalogue

#End Region
#Region "variables"
    ''' <summary>
    ''' True selects the bill of quantities (GetBOQ and BOQBrief); False selects the list of
    ''' materials (GetLOM and BOQAnalytical).
    ''' </summary>
    Private _IsBrief As Boolean = True

#End Region

#Region "User Interface"

    ''' <summary>
    ''' Called by XGrid through SetInitiateGridMethod to style band 0, so the columns it names must
    ''' exist in the bound data.
    ''' </summary>
    Private Sub InitiateGrid(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
      With layout


        .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        .Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
        .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        .Override.HeaderPlacement = Infragistics.Win.UltraWinGrid.HeaderPlacement.FixedOnTop

        layout.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        layout.Bands(0).ColHeaderLines = 3
        .Bands(0).Columns("Picture").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.ImageOnly
        .Bands(0).Columns("Picture").Header.VisiblePosition = 0
        .Bands(0).Columns("Picture").CellAppearance.ImageHAlign = Infragistics.Win.HAlign.Center
        ' The Name column shows only in the analytical view, because _IsBrief is read each time
        ' the layout is initiated.
        .Bands(0).Columns("Name").Hidden = _IsBrief

        .Bands(0).Columns("Code").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        .Bands(0).Columns("QuantityWithUnit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
        .Bands(0).Columns("KeyReference.Table.ManufacturerName").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left

        ' Description starts at 500 before the auto-resize pass, which measures only the visible
        ' rows.
        layout.Bands(0).Columns("Description").Width = 500
        layout.Bands(0).PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, True)

        ' Picture is set after the auto-resize so that its fixed width of 100 is not overwritten.
        layout.Bands(0).Columns("Picture").Width = 100


      End With


    End Sub


#End Region

#Region "Action"
    ''' <summary>
    ''' The command is lower-cased with the invariant culture, so "PrintPreview" and "printpreview"
    ''' both match; an unknown command returns False so the caller can treat it as unhandled.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
      cmd = cmd.ToLower(System.Globalization.CultureInfo.InvariantCulture)

      Dim actions As New Dictionary(Of String, Action)
      actions.Add("printpreview", Sub() PrintReport())
      actions.Add("columnautofit", Sub() AutoSizeColumns())
      actions.Add("exportexcel", Sub() ExportToExcel())

      If Not actions.ContainsKey(cmd) Then Return False
      actions(cmd).Invoke()
      Return True
    End Function

    Private Sub PrintReport()
      Dim doc As New Documents.Document("", Documents.Template.Reports("", Nothing), "VelmeMex", "", "", Date.Now, "", True)
      ' The report is the view the grid shows: the bill of quantities or the list of materials.
      If _IsBrief Then
        doc.Sections.Add(New Reports.BOQBrief(doc, _Project))
      Else
        doc.Sections.Add(New Reports.BOQAnalytical(doc, _Project))
      End If
      ' Only one section is ever added, so the document takes its title from that report.
      doc.Title = doc.Sections(0).Title
      doc.Sections(0).ForceEvenPageCount = False
      ' Print permission and watermarking both come from the current licence restrictions.
      doc.IsPrintRestricted = Not Licensing.License.Instance.Restrictions.CanPrint
      doc.IsWatermarked = Licensing.License.Instance.Restrictions.WatermarkedReports
      Documents.PDFConverter.ProduceAndShow(doc, "", Licensing.License.Instance.WatermarkText1)
    End Sub

    Private Sub AutoSizeColumns()
      GridLOM.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, True)
    End Sub

    Private Sub ExportToExcel()
      WindowsForms.Infragistics.Grids.ExportDBGridToExcel(GridLOM, "")
    End Sub

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

#End Region

#Region "Help"
    Private _HelpTopic As String = "project/bill-of-quantities"
    Public ReadOnly Property HelpTopic() As String Implements IHasHelp.HelpTopic
      Get
        Return _HelpTopic
      End Get
    End Property
#End Region

#Region "Resources"
    ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
      Get
        Return Localization.ResourceFiles.GetResxFiles(Name)
      End Get
    End Property
#End Region

#Region "ToolSet"
    Public ReadOnly Property ToolSet As Toolsets.Toolset Implements Toolsets.IHasToolSet.ToolSet
      Get
        ' The toolset is built on first access and cached, so later calls return the same instance
        ' whose tool states UpdateMyToolset changes.
        If _ToolSet Is Nothing Then

          _ToolSet = GetToolset()

        End If

        Return _ToolSet
      End Get
    End Property

    Private Function GetToolset() As Toolsets.Toolset

      Dim groupQuantities As New Toolsets.RibbonGroup("GroupQuantities", _Controls.GetString("GroupQuantities"))
      ' Both view buttons share the "DistributionViewMode" option group, and only the BOQ button
      ' gets True as its final flag, matching the brief view the panel opens in.
      groupQuantities.AddTool(New Toolsets.OptionButton("ViewBOQ", _Controls.GetString("ToolBOQ"), _Controls.GetString("ToolTipBOQ"),
                                "Common\table_sum.png", "Common\table_sum32.png",
                                 "DistributionViewMode", Toolsets.Tool.ToolSize.Big32, "", Nothing, True))
      groupQuantities.AddTool(New Toolsets.OptionButton("ViewLOM", _Controls.GetString("ToolLOM"), _Controls.GetString("ToolTipLOM"),
                                "Common\table_plain.png", "Common\table_plain32.png",
                                 "DistributionViewMode", Toolsets.Tool.ToolSize.Big32, "", Nothing, False))
      ' The tab holds the quantities group plus the shared library export group, whose print and
      ' export tools arrive here as Action commands.
      Dim retVal As Toolsets.Toolset = Toolsets.Toolset.GetToolset("TabQuantities", _Controls.GetString("Quantities"),
                                         New List(Of Toolsets.RibbonGroup) From {
                                          groupQuantities,
                                          Toolsets.RibbonGroups.GetLibraryExportGroup(Applications.Application.Current.Language, Nothing, False, False, False)
                                          })

      Return retVal
    End Function

    Public Sub UpdateMyToolset(ToolKey As String, e As Toolsets.ToolStateChangedEventArgs) Implements Toolsets.IHasToolSet.UpdateMyToolset
      ' The tool state is updated for every key; only the two view keys also rebind the grid.
      ToolSet.UpdateToolState(ToolKey, e)

      Select Case ToolKey.ToLowerInvariant

        Case "viewboq"

          _IsBrief = True
          ' Rebinding uses the surveyor fetched on the last VisibleChanged rather than asking the
          ' project for a new one.
          _xGrid.Datasource = _Estimate.GetBOQ

        Case "viewlom"

          _IsBrief = False
          _xGrid.Datasource = _Estimate.GetLOM


      End Select

    End Sub

#End Region

#Region "Localization"
    Public Sub Localize(language As String) Implements ILocalizable.Localize

    End Sub

#End Region

#Region "Data changer"
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged

#End Region
#Region "Toolset accessor"
    Public Event DeleteRibbonGroupTools As Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements Toolsets.IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements Toolsets.IHasToolSet.FocusRibbonTab
    Public Event GetTool As Toolsets.IHasToolSet.GetToolEventHandler Implements Toolsets.IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements Toolsets.IHasToolSet.UpdateVisualisedToolset

#End Region


#Region "Events managing "

    Private Sub pnlQuantities_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

      If Me.Visible Then

        ' Asking for a new surveyor on each show lets the quantities reflect any project edits
        ' made while the panel was hidden.
        _Estimate = _Project.GetMaterialSurveyor

        If _IsBrief Then
          _xGrid.Datasource = _Estimate.GetBOQ
        Else
          _xGrid.Datasource = _Estimate.GetLOM
        End If

      End If

    End Sub

#End Region

    Private Sub GridLOM_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridLOM.InitializeRow

      ' A fixed height of 64 leaves room for the centred images in the Picture column.
      e.Row.Height = 64

    End Sub
  End Class
End Namespace
