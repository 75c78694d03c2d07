' Shows the material list of the active Pinakas node in an Infragistics grid in view mode, and
' prints it, exports it to PDF or Excel, or auto-sizes its columns on request. The parent
' pnlDistribution supplies the active node, the project and its electrical settings, clipboard
' commands and tool enabling, and the selection is read through private properties each time it is
' needed rather than stored here. UpdateControls binds the grid to ActivePinakas.ListOfMaterials
' with a column set chosen from the language and the materials manufacturer. InitiateGrid and the
' InitializeRow handler then format the columns and fill each row's image and data-sheet button.
' Commands from clipboard actions, control edits and grid edits are passed on through DataChanged,
' and clipboard actions and control edits then refresh the grid.
Imports System.Text

Imports VelmeMex.Undo
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Units
Imports VelmeMex.Geometry

Namespace UI

Partial Public Class pnlPinakasLOM
    Implements Toolsets.IHasToolSet, VelmeMex.WindowsForms.ILocalizable, IRaisesGenericEvent, IDistributionControl, IReceivesActions, IDataChanger

    ' Ισοδύναμο του "Implements IHasToolSet" - απαραίτητο για μονάχα for the syntax
    Public Shadows Event FocusRibbonTab As Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements Toolsets.IHasToolSet.FocusRibbonTab
    Public Shadows Event GetTool(ByVal ToolKey As String, ByRef SourceTool As Toolsets.Tool) Implements Toolsets.IHasToolSet.GetTool
    ''' <summary>
    ''' Carries each Command produced here: the sender is this panel for clipboard and grid changes,
    ''' but the originating XControl for control edits.
    ''' </summary>
    Public Shadows Event DataChanged(ByVal cmd As Command, ByVal sender As Object) Implements IDataChanger.DataChanged
    Public Shadows Event UpdateVisualisedToolset(ByVal Toolset As Object, ByVal ForceUpdate As Boolean) Implements Toolsets.IHasToolSet.UpdateVisualisedToolset
    Public Shadows Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Shadows Event DeleteRibbonGroupTools As Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements Toolsets.IHasToolSet.DeleteRibbonGroupTools

    ' Private members
    Private _pnlDistribution As pnlDistribution


    ''' <summary>
    ''' Localized control wrapper built in the constructor; its Translations feed the grid wrapper,
    ''' and its strings back the Strings indexer and the grid caption.
    ''' </summary>
    Private WithEvents _Controls As XControlList
    Private WithEvents _toolSet As Toolsets.Toolset
    ''' <summary>
    ''' Grid wrapper around GridLOM; it receives the column list from Columns and InitiateGrid as
    ''' its layout setup method.
    ''' </summary>
    Private WithEvents _xGrid As XGrid

    Public Sub New(ByVal parentControl As pnlDistribution)
        ' This call is required by the designer.
        InitializeComponent()
        ' The parent must be stored before anything else here reads ActiveNode, Project or
        ' settings, since every private property goes through it.
        _pnlDistribution = parentControl
        ' Runs after InitializeComponent because the list is built from this control and keyed by
        ' Me.Name, which the designer sets.
        _Controls = New XControlList(Me, String.Format("electricaldesign\{0}", Me.Name), False)
        _Controls.Localize(Applications.Application.Current.Language)
        ' Must follow the creation of _Controls, whose Translations are passed in; Columns is
        ' evaluated here too, so the parent's project settings must already be reachable.
        _xGrid = New XGrid(GridLOM, WindowsForms.Infragistics.Grids.GridMode.View, Applications.Application.Current.Language, _Controls.Translations, Me.Name, Columns, 1)
        _xGrid.SetInitiateGridMethod(AddressOf InitiateGrid)
    End Sub

    Public ReadOnly Property HelpTopic As String Implements IDistributionControl.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property
    ''' <summary>
    ''' Fixed help key returned by HelpTopic; nothing in this code changes it.
    ''' </summary>
    Private _HelpTopic As String = "material_list"

    Public ReadOnly Property HasControlsArea As Boolean Implements IDistributionControl.HasControlsArea
        Get
            Return _HasControlsArea
        End Get
    End Property
    ''' <summary>
    ''' Layout flags for the host: this view uses the controls area only, with no vector drawing or
    ''' pictures area.
    ''' </summary>
    Private _HasControlsArea As Boolean = True
    Public ReadOnly Property HasVectorDrawingArea() As Boolean Implements IDistributionControl.HasVectorDrawingArea
        Get
            Return _HasVectorDrawingArea
        End Get
    End Property
    Private _HasVectorDrawingArea As Boolean = False
    Public ReadOnly Property HasPicturesArea() As Boolean Implements IDistributionControl.HasPicturesArea
        Get
            Return _HasPicturesArea
        End Get
    End Property
    Private _HasPicturesArea As Boolean = False

    Public Property ControlAreaWidth As Integer Implements IDistributionControl.ControlAreaWidth

    Public Property VectorDrawingAreaWidth As Integer Implements IDistributionControl.VectorDrawingAreaWidth

    Public Property PicturesAreaWidth As Integer Implements IDistributionControl.PicturesAreaWidth

#Region "Functions to determine possible operations on data"
    ''' <summary>
    ''' Cut follows copy, so both stay disabled for this view, as does paste.
    ''' </summary>
    Public Function CanCut() As Boolean Implements IDistributionControl.CanCut
        Return CanCopy()
    End Function
    Public Function CanCopy() As Boolean Implements IDistributionControl.CanCopy
        Return False
    End Function
    Public Function CanPaste() As Boolean Implements IDistributionControl.CanPaste
        Return False
    End Function
    ''' <summary>
    ''' Printing and PDF export are offered because Action handles them; DWG output is not.
    ''' </summary>
    Public Function CanPrint() As Boolean Implements IDistributionControl.CanPrint
        Return True
    End Function
    Public Function CanProducePDF() As Boolean Implements IDistributionControl.CanProducePDF
        Return True
    End Function
    Public Function CanProduceDWG() As Boolean Implements IDistributionControl.CanProduceDWG
        Return False
    End Function

#End Region

    Public Sub Calculate() Implements IDistributionControl.Calculate
        If Not ActiveNode Is Nothing AndAlso ActiveNode.GetType Is GetType(Pinakas) Then
        End If
    End Sub

    ''' <summary>
    ''' Column visibility is reset from Columns on every refresh, so a change of language or
    ''' manufacturer shows up on the next call; with no active Pinakas the grid is simply unbound.
    ''' </summary>
    Public Sub UpdateControls() Implements IDistributionControl.UpdateControls
        If Not ActivePinakas Is Nothing Then
            _xGrid.VisibleColumns("", False) = Columns
            _xGrid.Datasource = ActivePinakas.ListOfMaterials
            _xGrid.UpdateVisibleColumns()
        Else
            _xGrid.Datasource = Nothing
        End If
    End Sub
    Public ReadOnly Property IsControlActive As Boolean Implements IDistributionControl.IsControlActive
        Get
            Return Me.Visible
        End Get
    End Property
    ''' <summary>
    ''' Command names are compared in lower case, so "Print" and "print" act alike; unknown commands
    ''' are ignored, and the result is True on every path.
    ''' </summary>
    Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "print", "preview", "distribution-pdf", "distribution-print"
                ' Exit Select leaves the case without building a document when no Pinakas is
                ' selected.
                If ActivePinakas Is Nothing Then Exit Select
                Dim Doc As New Documents.Document("", Documents.Template.Reports("", Nothing), "VelmeMex", "", "", Now, "", True)
                ' Print restriction and watermark come from the current license restrictions, so
                ' the same report can differ between licenses.
                Doc.IsPrintRestricted = Not Licensing.License.Instance.Restrictions.CanPrint
                Doc.IsWatermarked = Licensing.License.Instance.Restrictions.WatermarkedReports
                ' The report section takes a list of Pinakas, so the single active one is wrapped
                ' in a one-item list.
                Dim ExtList As New TSystem.ComponentModel.ExtendedList(Of Pinakas)
                ExtList.Add(ActivePinakas)
                Dim eList As TSystem.ComponentModel.ExtendedList(Of Pinakas) = ExtList
                Doc.Sections.Add(New Reports.SwitchboardLOM(Doc, ActivePproject, eList))
                ' The document title is taken from the first and only section, which also feeds
                ' the file name below.
                Doc.Title = Doc.Sections(0).Title
                Doc.Sections(0).ForceEvenPageCount = False
                ' File name pattern is project code, short name and title joined by " - ", e.g.
                ' code "P1", short name "A" and title "T" give "P1 - A - T.pdf" once bad
                ' characters are removed.
                Dim filename As String = FileSystem.RemoveBadCharactersFromFileName(String.Format("{0} - {1} - {2}", ActivePproject.Code, ActivePinakas.ShortName, Doc.Title)) & ".pdf"
                Dim fName As String
                ' Only "distribution-pdf" asks the user where to save and produces the PDF with
                ' the license watermark text; print, preview and distribution-print write into the
                ' My Documents folder and open a viewer.
                If cmd.ToLowerInvariant = "distribution-pdf" Then
                    fName = Applications.WindowsForms.Dialogs.SaveFileAs("", ActivePproject.PriorityExportFolder, filename, "PDF Files (*.pdf)|*.pdf")
                    Documents.PDFConverter.ProduceAndShow(Doc, fName, Licensing.License.Instance.Restrictions.WatermarkText1)
                Else
                    fName = Applications.Application.Current.Folders.MyDocumentsFolder(filename)
                    Dim c1 As New Documents.PDFConverter_UI
                    c1.ProduceView(Doc, fName, True)
                End If

            Case "cut", "copy"
                ' True is passed only for "cut"; a Nothing result means nothing was placed on the
                ' clipboard, so no event is raised and no refresh happens.
                Dim cmdTemp As Command = _pnlDistribution.ClipBoardCopyNodeCmd(cmd.ToLowerInvariant = "cut")
                If Not cmdTemp Is Nothing Then
                    RaiseEvent DataChanged(cmdTemp, Me)
                    UpdateControls()
                End If
            Case "paste"
                ' Same pattern as cut and copy: only a returned command is passed on through
                ' DataChanged before the grid is rebound.
                Dim cmdTemp As Command = _pnlDistribution.ClipBoardPasteNodeCmd()
                If Not cmdTemp Is Nothing Then
                    RaiseEvent DataChanged(cmdTemp, Me)
                    UpdateControls()
                End If
            ' After undo or redo the underlying list may have changed, so the grid is rebound from
            ' the current data.
            Case "afterundo", "afterredo"
                UpdateControls()
            Case "gridexporttoexcel"
                If Not ActivePinakas Is Nothing Then WindowsForms.Infragistics.Grids.ExportDBGridToExcel(GridLOM, "")
            Case "gridautosizecolumns"
                ' Auto-sizing considers only visible rows and is skipped when no Pinakas is
                ' selected.
                If Not ActivePinakas Is Nothing Then GridLOM.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, True)
        End Select
        Return True
    End Function
    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

#Region "Implementation of interface ILocalizable"
    ''' <summary>
    ''' Any tool state change makes the host redraw this control's whole toolset, never forced.
    ''' </summary>
    Public Sub UpdateMyToolset(ByVal ToolKey As String, ByVal e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        RaiseEvent UpdateVisualisedToolset(ToolSet, False)
    End Sub

    Public Sub Localize(Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            Return VelmeMex.Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

#End Region
#Region "Private Properties"
    ''' <summary>
    ''' Every selection-dependent property reads through the parent at call time, so these values
    ''' always reflect the parent's current node.
    ''' </summary>
    Private ReadOnly Property ActiveNode As DistributionNode
        Get
            Return _pnlDistribution.ActiveNode
        End Get
    End Property
    Private ReadOnly Property ActiveTransformer As Transformer
        Get
            Return _pnlDistribution.ActiveNode
        End Get
    End Property
    Protected ReadOnly Property _ES As Settings
        Get
            Return _pnlDistribution.Project.ElectricalSettings
        End Get
    End Property
    Private ReadOnly Property ActivePproject As ElectricalProject
        Get
            Return _pnlDistribution.Project
        End Get
    End Property

    ''' <summary>
    ''' The active node read as a Pinakas; the callers in this code test it for Nothing before use.
    ''' </summary>
    Private ReadOnly Property ActivePinakas As Pinakas
        Get
            Return ActiveNode
        End Get
    End Property
    ''' <summary>
    ''' Column choice: language "greek" with the Neutral manufacturer gives six columns ending in
    ''' AtheNo; Neutral in any other language gives five; any other manufacturer gives
    ''' ManufacturerProductNo as the sixth, whatever the language.
    ''' </summary>
    Private ReadOnly Property Columns As String()
        Get
            If Applications.Application.Current.Language.ToLowerInvariant = "greek" AndAlso _ES.MaterialsManufacturer = Material.Manufacturers.Neutral Then
                Return {"Unbound_Image", "Designation", "Description", "NominalValue", "QuantityWithUnit", "AtheNo"}
            ElseIf _ES.MaterialsManufacturer = Material.Manufacturers.Neutral Then
                Return {"Unbound_Image", "Designation", "Description", "NominalValue", "QuantityWithUnit"}
            Else
                Return {"Unbound_Image", "Designation", "Description", "NominalValue", "QuantityWithUnit", "ManufacturerProductNo"}
            End If
        End Get
    End Property

    ''' <summary>
    ''' Default indexer for localized text; while _Controls is Nothing it returns a marker, e.g. p1
    ''' "Title" gives "Title not found".
    ''' </summary>
    Default Public ReadOnly Property Strings(ByVal p1 As String, ByVal ParamArray param As String()) As String
        Get
            Return If(Not _Controls Is Nothing, _Controls.GetMergedString(p1, param), String.Format("{0} not found", p1))
        End Get
    End Property

#End Region

#Region "Private Methods"
    Private Sub FillComboBoxes()
    End Sub
    ''' <summary>
    ''' Layout callback for GridLOM; it shows row numbers by list index, pins headers on top, allows
    ''' three header lines and gives the image column first place.
    ''' </summary>
    Private Sub InitiateGrid(ByVal layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        With layout
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.ListIndex
            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
            .Override.HeaderPlacement = Infragistics.Win.UltraWinGrid.HeaderPlacement.FixedOnTop
            .Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            .Grid.Text = String.Format("{0}, {1}", ActivePinakas.ShortName, _Controls.GetString("ListOfMaterials"))
            .Bands(0).ColHeaderLines = 3
            If layout.Bands(0).Columns.Exists("AtheNO") Then layout.Bands(0).Columns("AtheNO").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            If layout.Bands(0).Columns.Exists("Designation") Then layout.Bands(0).Columns("Designation").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            ' Unbound_Image is not a property of the list items, so it is added to the band when
            ' absent; the lines after it rely on it existing.
            If Not .Bands(0).Columns.Exists("Unbound_Image") Then
                .Bands(0).Columns.Add("Unbound_Image")
            End If
            If .Bands(0).Columns.Exists("QuantityWithUnit") Then
                .Bands(0).Columns("QuantityWithUnit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            End If

            If .Bands(0).Columns.Exists("NominalValue") Then
                .Bands(0).Columns("NominalValue").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            End If
            If .Bands(0).Columns.Exists("ManufacturerProductNo") Then
                layout.Bands(0).Columns("ManufacturerProductNo").Header.Caption = _Controls.GetString("ManufacturerProductNo")
                ' The header image file is named after the manufacturer enum member, i.e. that
                ' member's name plus ".png" in the SwitchgearMaterials folder.
                layout.Bands(0).Columns("ManufacturerProductNo").Header.Appearance.Image = Imaging.Utils.GetImage("SwitchgearMaterials\" & _ES.MaterialsManufacturer.ToString & ".png")
                layout.Bands(0).Columns("ManufacturerProductNo").Header.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
                layout.Bands(0).Columns("ManufacturerProductNo").Header.Appearance.ImageVAlign = Infragistics.Win.VAlign.Bottom
                layout.Bands(0).Columns("ManufacturerProductNo").LockedWidth = True
                ' This is the only column styled with a cell button here, so ClickCellButton is
                ' raised from its cells.
                layout.Bands(0).Columns("ManufacturerProductNo").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                layout.Bands(0).Columns("ManufacturerProductNo").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            End If

            .Bands(0).Columns("Unbound_Image").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
            .Bands(0).Columns("Unbound_Image").DataType = GetType(Drawing.Image)
            .Bands(0).Columns("Unbound_Image").Header.VisiblePosition = 0
            layout.Bands(0).Columns("Description").Width = 500
        End With
    End Sub
    Private Sub EnableDisableControls()
    End Sub
    Private Sub SetIcons()
    End Sub
#End Region
    ''' <summary>
    ''' Built on first read and cached in _toolSet, so the ribbon tab and its grid-view group are
    ''' created once per control.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolsets.Toolset Implements IHasToolSet.ToolSet
        Get
            If _toolSet Is Nothing Then
                _toolSet = New Toolset()
                _toolSet.Ribbon.AddTabs(
                New RibbonTab("TabElectricalDistribution", "", "", True))
                _toolSet.Ribbon.Tab("TabElectricalDistribution").AddGroups(RibbonGroups.GetDBGridViewGroup(Applications.Application.Current.Language))
            End If
            Return _toolSet
        End Get
    End Property

    Private Sub EnableDisableTools()
        _pnlDistribution.EnableDisableTools()
        ' Unlike UpdateMyToolset, this passes only the ribbon of the toolset to the host.
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub

#Region "Events Handlers"
    Private Sub Me_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Work is done only when the control becomes visible; hiding it triggers nothing.
        If Me.Visible Then
            EnableDisableTools()
            EnableDisableControls()
            _pnlDistribution.UpdateTreeNodeInfo(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Control edits are re-raised with the editing control as sender, then the grid and tool
    ''' states are refreshed.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(Sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
        RaiseEvent DataChanged(cmd, Sender)
        UpdateControls()
        EnableDisableTools()
        EnableDisableControls()
    End Sub

    Private Sub _xGrid_ChangedData(sender As XControl, cmd As Undo.Command) Handles _xGrid.ChangedData
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    Private Sub GridLOM_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles GridLOM.ClickCellButton
        ' Only rows whose material is MaterialDetails can open a sheet; cables and other materials
        ' leave MD Nothing and exit.
        Dim HH As Elements.EstimateOfQuantities.Item = e.Cell.Row.ListObject
        Dim MD = TryCast(HH.RelativeMaterial, MaterialDetails)
        If MD Is Nothing Then Exit Sub
        ' The data sheet for the selected manufacturer is started through the shell when it is
        ' non-empty; Neutral or any manufacturer not listed does nothing.
        Select Case _ES.MaterialsManufacturer

            Case Material.Manufacturers.ABB
                If MD.ABBProductDataSheet <> "" Then Process.Start(MD.ABBProductDataSheet)
            Case Material.Manufacturers.HAGER
                If MD.HAGERProductDataSheet <> "" Then Process.Start(MD.HAGERProductDataSheet)
            Case Material.Manufacturers.Legrand
                If MD.LegrandProductDataSheet <> "" Then Process.Start(MD.LegrandProductDataSheet)
            Case Material.Manufacturers.Schneider
                If MD.SchneiderProductDataSheet <> "" Then Process.Start(MD.SchneiderProductDataSheet)
            Case Material.Manufacturers.SIEMENS
                If MD.SIEMENSProductDataSheet <> "" Then Process.Start(MD.SIEMENSProductDataSheet)

        End Select
    End Sub
    Private Sub GridCircuits_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridLOM.InitializeRow
        e.Row.Cells("Unbound_Image").Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
        ' Each row's image comes from the material type: MaterialDetails use the manufacturer
        ' image file when one is named, cables use their type image from the Electrical folder.
        Dim HH As Elements.EstimateOfQuantities.Item = e.Row.ListObject
        Select Case True
            Case TypeOf HH.RelativeMaterial Is MaterialDetails
                Dim MD As MaterialDetails = HH.RelativeMaterial
                If MD.Material.ManufacturerImageFileName(_ES.MaterialsManufacturer) <> "" Then
                    e.Row.Cells("Unbound_Image").Value = Imaging.Utils.GetImage("SwitchgearMaterials\" & MD.Material.ManufacturerImageFileName(_ES.MaterialsManufacturer))
                End If

                ' The ManufacturerProductNo cell is touched only for the named manufacturers,
                ' which matches Columns adding that column exactly when the manufacturer is not
                ' Neutral.
                Select Case _ES.MaterialsManufacturer
                    Case Material.Manufacturers.ABB
                        ' The PDF icon on the button marks rows whose data sheet is non-empty,
                        ' i.e. rows where a click will open something.
                        If MD.ABBProductDataSheet <> "" Then e.Row.Cells("ManufacturerProductNo").ButtonAppearance.Image = Imaging.Utils.GetImage("common\PDF.png")
                    Case Material.Manufacturers.HAGER
                        If MD.HAGERProductDataSheet <> "" Then e.Row.Cells("ManufacturerProductNo").ButtonAppearance.Image = Imaging.Utils.GetImage("common\PDF.png")
                    Case Material.Manufacturers.Legrand
                        If MD.LegrandProductDataSheet <> "" Then e.Row.Cells("ManufacturerProductNo").ButtonAppearance.Image = Imaging.Utils.GetImage("common\PDF.png")
                    Case Material.Manufacturers.Schneider
                        If MD.SchneiderProductDataSheet <> "" Then e.Row.Cells("ManufacturerProductNo").ButtonAppearance.Image = Imaging.Utils.GetImage("common\PDF.png")
                    Case Material.Manufacturers.SIEMENS
                        If MD.SIEMENSProductDataSheet <> "" Then e.Row.Cells("ManufacturerProductNo").ButtonAppearance.Image = Imaging.Utils.GetImage("common\PDF.png")

                End Select
            Case TypeOf HH.RelativeMaterial Is VelmeMex.Electrical.Elements.Cable
                e.Row.Cells("Unbound_Image").Value = Imaging.Utils.GetImage("Electrical\" & CType(HH.RelativeMaterial, VelmeMex.Electrical.Elements.Cable).Type.Image)
        End Select

        ' The fixed row height of 64 gives room for the material images.
        e.Row.Height = 64

    End Sub
#End Region

End Class

End Namespace
