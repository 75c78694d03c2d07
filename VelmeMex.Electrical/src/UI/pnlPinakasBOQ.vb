' Shows the bill-of-quantities items of the active Pinakas node, taken from the parent
' pnlDistribution, in a card-mode grid wrapped by XGrid, and builds a printable or PDF report from
' the same list. The parent supplies the active node, the project and the electrical settings, so
' every property here reads through the reference stored by the constructor. UpdateControls binds
' the grid using the column set chosen by Columns. InitiateGrid styles the layout, and the
' InitializeRow handler fills each row's picture and data-sheet button for the selected materials
' manufacturer. Commands arrive through Action, and undoable changes from the grid, the localized
' controls or node clipboard operations are passed up through DataChanged.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace UI
Public Class pnlPinakasBOQ
    Implements IDistributionControl, IDataChanger, IHasToolSet, WindowsForms.ILocalizable, IRaisesGenericEvent, IReceivesActions
#Region " Contruction Code "


    ''' <summary>
    ''' The order matters: InitializeComponent creates GridBOQ before XGrid wraps it. The parent
    ''' must also be stored before Columns is read, because Columns reaches the electrical settings
    ''' through _pnlDistribution.
    ''' </summary>
    Public Sub New(ByVal parentControl As pnlDistribution)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _pnlDistribution = parentControl

        ' The control list is keyed by "electricaldesign\" plus this control's Name and is
        ' localized at once, so its Translations are ready to hand to XGrid on the next line.
        _Controls = New XControlList(Me, $"electricaldesign\{Name}", False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)

        ' Columns is evaluated here only for the initial setup. UpdateControls assigns the column
        ' list again on every refresh, so a later change of manufacturer or language is still
        ' picked up.
        _xGrid = New XGrid(GridBOQ, VelmeMex.WindowsForms.Infragistics.Grids.GridMode.Cards, VelmeMex.Applications.Application.Current.Language, _Controls.Translations, Me.Name, Columns, 1)
        ' Hands XGrid the layout-setup routine InitiateGrid below as its grid-initialization
        ' callback.
        _xGrid.SetInitiateGridMethod(AddressOf InitiateGrid)
        VelmeMex.WindowsForms.Infragistics.Grids.SetDBGridColorsAndStyles(GridBOQ.DisplayLayout)


    End Sub

    ''' <summary>
    ''' Picks the visible columns from the language and the manufacturer, and Unbound_Image comes
    ''' first in every case. Greek with Neutral gives five columns ending in AtheNo. Any other
    ''' language with Neutral gives four. Any non-Neutral manufacturer, in any language, gives five
    ''' ending in ManufacturerProductNo. The language is compared after ToLowerInvariant, so "Greek"
    ''' and "GREEK" match alike.
    ''' </summary>
    Private ReadOnly Property Columns As String()
        Get
            If VelmeMex.Applications.Application.Current.Language.ToLowerInvariant = "greek" AndAlso _ES.MaterialsManufacturer = Libraries.Material.Manufacturers.Neutral Then
                Return {"Unbound_Image", "Description", "NominalValue", "QuantityWithUnit", "AtheNo"}
            ElseIf _ES.MaterialsManufacturer = Libraries.Material.Manufacturers.Neutral Then
                Return {"Unbound_Image", "Description", "NominalValue", "QuantityWithUnit"}
            Else
                Return {"Unbound_Image", "Description", "NominalValue", "QuantityWithUnit", "ManufacturerProductNo"}
            End If
        End Get
    End Property
#End Region

#Region " Properties and Events"
    ''' <summary>
    ''' Every Active* property and _ES dereferences this, so it must be set, as the constructor
    ''' does, before any of them is read.
    ''' </summary>
    Private _pnlDistribution As pnlDistribution

    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

    Private WithEvents _Controls As XControlList
    ''' <summary>
    ''' Built lazily by the ToolSet property on first access.
    ''' </summary>
    Private WithEvents _toolSet As Toolsets.Toolset
    Private WithEvents _xGrid As XGrid

    ''' <summary>
    ''' The fixed area flags tell the host that this panel uses only the controls area, with no
    ''' drawing or pictures area.
    ''' </summary>
    Public ReadOnly Property HelpTopic As String = "bill_of_quantity" Implements IDistributionControl.HelpTopic
    Public ReadOnly Property HasControlsArea As Boolean = True Implements IDistributionControl.HasControlsArea
    Public ReadOnly Property HasVectorDrawingArea As Boolean = False Implements IDistributionControl.HasVectorDrawingArea
    Public ReadOnly Property HasPicturesArea As Boolean = False Implements IDistributionControl.HasPicturesArea
    Public Property ControlAreaWidth As Integer Implements IDistributionControl.ControlAreaWidth
    Public Property VectorDrawingAreaWidth As Integer Implements IDistributionControl.VectorDrawingAreaWidth
    Public Property PicturesAreaWidth As Integer Implements IDistributionControl.PicturesAreaWidth
#End Region

#Region " IHasClipBord"
    ''' <summary>
    ''' Cut is offered exactly when copy is, and copy returns False.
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

    Public Function CanPrint() As Boolean Implements IDistributionControl.CanPrint
        Return True
    End Function

    Public Function CanProducePDF() As Boolean Implements IDistributionControl.CanProducePDF
        Return True
    End Function

    Public Function CanProduceDWG() As Boolean Implements IDistributionControl.CanProduceDWG
        Return False 'Ο πίνακας δεν μπαίνει σαν dwg
    End Function

#End Region

#Region " Methods "
    Public Sub Calculate() Implements IDistributionControl.Calculate
        If ActiveNode IsNot Nothing AndAlso ActiveNode.GetType Is GetType(Pinakas) Then
        End If

    End Sub

    ''' <summary>
    ''' Visible columns are assigned before the data source is set and applied after it. With no
    ''' active Pinakas, the grid is unbound.
    ''' </summary>
    Public Sub UpdateControls() Implements IDistributionControl.UpdateControls
        'Εφαρμογή στον environment και στο active object
        If ActivePinakas IsNot Nothing Then
            _xGrid.VisibleColumns("", False) = Me.Columns
            _xGrid.Datasource = ActivePinakas.BillOfQuantity
            _xGrid.UpdateVisibleColumns()
        Else
            _xGrid.Datasource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The panel counts as active purely by its visibility.
    ''' </summary>
    Public ReadOnly Property IsControlActive As Boolean Implements IDistributionControl.IsControlActive
        Get
            Return Me.Visible
        End Get
    End Property

    ''' <summary>
    ''' Commands are matched case-insensitively. The function returns True on every path, including
    ''' unknown commands and report commands issued with no active Pinakas.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "print", "preview", "distribution-pdf", "distribution-print"
                If ActivePinakas Is Nothing Then Return True
                ' The report document uses the Reports template. Whether printing is restricted
                ' and whether pages are watermarked both come from the license restrictions.
                Dim oDoc As New VelmeMex.Documents.Document("", VelmeMex.Documents.Template.Reports(), "VelmeMex", "", "", Date.Now, "")
                oDoc.IsPrintRestricted = Not Licensing.License.Instance.Restrictions.CanPrint
                oDoc.IsWatermarked = Licensing.License.Instance.Restrictions.WatermarkedReports

                ' The report section takes a list of Pinakas, so the single active one is wrapped
                ' in a one-item list.
                Dim col As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of Pinakas)()
                col.Add(ActivePinakas)

                oDoc.Sections.Add(New Reports.SwitchboardBOQ(oDoc, ActivePproject, col))
                ' The document title is taken from its only section and reused in the default file
                ' name.
                oDoc.Title = oDoc.Sections(0).Title
                oDoc.Sections(0).ForceEvenPageCount = False
                ' For example, project code "P1", ShortName "DB1" and title "BOQ" give "P1 - DB1 -
                ' BOQ" with bad file-name characters removed, then ".pdf" appended.
                Dim deftitle As String = String.Concat(VelmeMex.FileSystem.RemoveBadCharactersFromFileName($"{ActivePproject.Code} - {ActivePinakas.ShortName} - {oDoc.Title}"), ".pdf")

                ' Only distribution-pdf asks the user for a path, starting in the project's
                ' priority export folder. Print, preview and distribution-print write into My
                ' Documents and open the viewer.
                If (cmd.ToLowerInvariant = "distribution-pdf") Then
                    Dim ExportFile As String = Applications.WindowsForms.Dialogs.SaveFileAs("", ActivePproject.PriorityExportFolder, deftitle, "PDF Files (*.pdf)|*.pdf")
                    Documents.PDFConverter.ProduceAndShow(oDoc, ExportFile, Licensing.License.Instance.Restrictions.WatermarkText1)
                Else
                    Dim ExportFile As String = Applications.Application.Current.Folders.MyDocumentsFolder(deftitle)
                    Dim cnv As New Documents.PDFConverter_UI()
                    cnv.ProduceView(oDoc, ExportFile, True)
                End If

            Case "cut", "copy"
                ' The parent builds the clipboard command, and the cut flag is True only for
                ' "cut". A Nothing command means nothing happened, so no event is raised and the
                ' grid is not rebound.
                Dim cmd1 As Undo.Command = _pnlDistribution.ClipBoardCopyNodeCmd(cmd.ToLowerInvariant = "cut")
                If cmd1 IsNot Nothing Then
                    RaiseEvent DataChanged(cmd1, Me)
                    UpdateControls()
                End If

            Case "paste"
                Dim cmd1 As Undo.Command = _pnlDistribution.ClipBoardPasteNodeCmd()
                If cmd1 IsNot Nothing Then
                    RaiseEvent DataChanged(cmd1, Me)
                    UpdateControls()
                End If

            ' After undo or redo the underlying list may differ, so the grid is rebound from the
            ' active Pinakas.
            Case "afterundo", "afterredo"
                UpdateControls()

            ' Export and auto-size act on the grid only when a Pinakas is active. Otherwise the
            ' command is silently accepted.
            Case "gridexporttoexcel"
                If ActivePinakas IsNot Nothing Then
                    VelmeMex.WindowsForms.Infragistics.Grids.ExportDBGridToExcel(GridBOQ)
                End If

            Case "gridautosizecolumns"
                If ActivePinakas IsNot Nothing Then
                    GridBOQ.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows, True)
                End If


        End Select

        Return True

    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub
#End Region

#Region " Localization"
    ''' <summary>
    ''' Re-translates only the localized control list. The grid and the toolset are not rebuilt
    ''' here.
    ''' </summary>
    Public Sub Localize(Language As String) Implements WindowsForms.ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property
#End Region

#Region " Toolset Configuration"
    ''' <summary>
    ''' The first access builds one tab, TabElectricalDistribution, holding the grid-view group in
    ''' the language current at that moment. Later calls return the same instance.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolsets.Toolset Implements IHasToolSet.ToolSet
        Get

            If _toolSet Is Nothing Then
                'Ορισμός εργαλείων στον τοπικό ToolSet.
                _toolSet = New Toolsets.Toolset()
                '...Ορισμός RibbonTab
                _toolSet.Ribbon.AddTabs(New Toolsets.RibbonTab() _
                                        {
                                            New Toolsets.RibbonTab("TabElectricalDistribution", "")
                                        })
                '...Ορισμός RibbonGroups
                _toolSet.Ribbon.Tab("TabElectricalDistribution").AddGroups(New Toolsets.RibbonGroup() _
                                                                            {
                                                                                Toolsets.RibbonGroups.GetDBGridViewGroup(VelmeMex.Applications.Application.Current.Language)
                                                                            })
            End If
            Return _toolSet

        End Get
    End Property

    ''' <summary>
    ''' The tool key and the event arguments are ignored, and the host is simply asked to redraw
    ''' this panel's toolset.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As VelmeMex.WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        RaiseEvent UpdateVisualisedToolset(ToolSet, False)
    End Sub

    ''' <summary>
    ''' The caption reads ActivePinakas.ShortName, so an active Pinakas must exist when the layout
    ''' is initialized. UpdateControls binds data only in that case.
    ''' </summary>
    Private Sub InitiateGrid(layout As UltraGridLayout)
        With layout
            .Override.RowSelectors = DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = RowSelectorNumberStyle.RowIndex
            .Override.AllowDelete = DefaultableBoolean.False
            .Override.HeaderClickAction = HeaderClickAction.Select
            .Override.HeaderPlacement = HeaderPlacement.FixedOnTop
            .Appearance.TextVAlign = VAlign.Middle

            .Grid.Text = $"{ActivePinakas.ShortName}, {_Controls.GetString("BillOfQuantity")}"

            ' Three header lines leave room for the column captions and the manufacturer logo
            ' placed under the product-number header.
            .Bands(0).ColHeaderLines = 3

            ' Each styling step first checks that the column exists, because the column set varies
            ' with language and manufacturer.
            If .Bands(0).Columns.Exists("Description") Then
                .Bands(0).Columns("Description").CellAppearance.TextHAlign = HAlign.Left
                .Bands(0).Columns("Description").Width = 500
            End If
            If .Bands(0).Columns.Exists("QuantityWithUnit") Then .Bands(0).Columns("QuantityWithUnit").CellAppearance.TextHAlign = HAlign.Center
            If .Bands(0).Columns.Exists("NominalValue") Then .Bands(0).Columns("NominalValue").CellAppearance.TextHAlign = HAlign.Center

            ' This column appears only for a non-Neutral manufacturer. Its header logo is named
            ' after the enum value, so ABB gives "SwitchgearMaterials\ABB.png". The always-visible
            ' edit button is handled by GridBOQ_ClickCellButton.
            If .Bands(0).Columns.Exists("ManufacturerProductNo") Then
                layout.Bands(0).Columns("ManufacturerProductNo").Header.Caption = _Controls.GetString("ManufacturerProductNo")
                layout.Bands(0).Columns("ManufacturerProductNo").Header.Appearance.Image = Imaging.Utils.GetImage("SwitchgearMaterials\" + _ES.MaterialsManufacturer.ToString & ".png")
                layout.Bands(0).Columns("ManufacturerProductNo").Header.Appearance.ImageHAlign = HAlign.Center
                layout.Bands(0).Columns("ManufacturerProductNo").Header.Appearance.ImageVAlign = VAlign.Bottom

                layout.Bands(0).Columns("ManufacturerProductNo").LockedWidth = True
                layout.Bands(0).Columns("ManufacturerProductNo").Style = ColumnStyle.EditButton
                layout.Bands(0).Columns("ManufacturerProductNo").ButtonDisplayStyle = ButtonDisplayStyle.Always

            End If


            ' Unbound_Image is not a data field. It is added if missing, typed as Image and pinned
            ' to the first position, and InitializeRow fills its value per row.
            If Not .Bands(0).Columns.Exists("Unbound_Image") Then .Bands(0).Columns.Add("Unbound_Image")
            .Bands(0).Columns("Unbound_Image").Style = ColumnStyle.Image
            .Bands(0).Columns("Unbound_Image").DataType = GetType(Image)
            .Bands(0).Columns("Unbound_Image").Header.VisiblePosition = 0

        End With

    End Sub

#End Region

#Region " Control Implementation Setting up "
    ''' <summary>
    ''' The parent refreshes its own tool states first, then the host is asked to redraw this
    ''' panel's ribbon.
    ''' </summary>
    Private Sub EnableDisableTools()
        _pnlDistribution.EnableDisableTools()
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)

    End Sub


#End Region


#Region " Control Properties"
    Private ReadOnly Property ActiveNode() As DistributionNode
        Get
            Return _pnlDistribution.ActiveNode
        End Get
    End Property

    Private ReadOnly Property ActiveTransformer As Transformer
        Get
            Return _pnlDistribution.ActiveNode
        End Get
    End Property

    ''' <summary>
    ''' The settings are read from the parent's current project each time, so the manufacturer used
    ''' by the columns and the row handlers is never cached here.
    ''' </summary>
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
    ''' Returns the parent's active node typed as Pinakas, and callers test it against Nothing
    ''' before use.
    ''' </summary>
    Private ReadOnly Property ActivePinakas() As Pinakas
        Get
            Return ActiveNode
        End Get
    End Property

#End Region

#Region " Control Implementation Methods"
#Region "Fill Combo Boxes"
    Private Sub FillComboBoxes()

    End Sub
#End Region

    Private Sub EnableDisableControls()


    End Sub

    Private Sub SetIcons()
    End Sub
#End Region


    ''' <summary>
    ''' Returns the merged localized string for key p1 with the given parameters. Before the control
    ''' list exists it returns the key followed by " not found", for example "Title not found".
    ''' </summary>
    Private ReadOnly Property Strings(p1 As String, ParamArray param() As String) As String
        Get
            If _Controls Is Nothing Then Return $"{p1} not found"
            Return _Controls.GetMergedString(p1, param)
        End Get
    End Property

    ''' <summary>
    ''' Tools, controls and the parent's tree info are refreshed only when the panel becomes
    ''' visible, not when it is hidden.
    ''' </summary>
    Private Sub Me_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            EnableDisableTools()
            EnableDisableControls()
            _pnlDistribution.UpdateTreeNodeInfo()
        End If
    End Sub


#Region " Control Events"

    ''' <summary>
    ''' An edit in a localized control is passed up with that control as sender, then the grid is
    ''' rebound and the tools refreshed.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As VelmeMex.WindowsForms.XControl, cmd As Command) Handles _Controls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
        UpdateControls()
        EnableDisableTools()
        EnableDisableControls()
    End Sub

    ''' <summary>
    ''' Grid edits are only forwarded, with this panel as sender. The grid already shows the change,
    ''' so no rebind happens.
    ''' </summary>
    Private Sub _xGrid_ChangedData(sender As VelmeMex.WindowsForms.XControl, cmd As VelmeMex.Undo.Command) Handles _xGrid.ChangedData
        RaiseEvent DataChanged(cmd, Me)
    End Sub


#End Region

    ''' <summary>
    ''' The row's bound object is the bill item. Only MaterialDetails carry data sheets, so any
    ''' other material returns at once. The sheet for the current manufacturer is opened through the
    ''' shell with Process.Start. An empty sheet or a manufacturer not listed, such as Neutral, does
    ''' nothing.
    ''' </summary>
    Private Sub GridBOQ_ClickCellButton(sender As Object, e As CellEventArgs) Handles GridBOQ.ClickCellButton

        Dim itm As VelmeMex.Electrical.Elements.EstimateOfQuantities.Item = e.Cell.Row.ListObject
        Dim mtr As VelmeMex.Electrical.Libraries.MaterialDetails = TryCast(itm.RelativeMaterial, VelmeMex.Electrical.Libraries.MaterialDetails)

        If mtr Is Nothing Then Return

        Select Case _ES.MaterialsManufacturer
            Case VelmeMex.Electrical.Libraries.Material.Manufacturers.ABB
                If mtr.ABBProductDataSheet <> "" Then Process.Start(mtr.ABBProductDataSheet)
            Case VelmeMex.Electrical.Libraries.Material.Manufacturers.HAGER
                If mtr.HAGERProductDataSheet <> "" Then Process.Start(mtr.HAGERProductDataSheet)
            Case VelmeMex.Electrical.Libraries.Material.Manufacturers.Legrand
                If mtr.LegrandProductDataSheet <> "" Then Process.Start(mtr.LegrandProductDataSheet)
            Case VelmeMex.Electrical.Libraries.Material.Manufacturers.Schneider
                If mtr.SchneiderProductDataSheet <> "" Then Process.Start(mtr.SchneiderProductDataSheet)
            Case VelmeMex.Electrical.Libraries.Material.Manufacturers.SIEMENS
                If mtr.SIEMENSProductDataSheet <> "" Then Process.Start(mtr.SIEMENSProductDataSheet)
        End Select

    End Sub

    ''' <summary>
    ''' Select Case True runs the first branch whose TypeOf test passes, so MaterialDetails is
    ''' tested before Material. Items whose material matches none of the three types keep an empty
    ''' picture.
    ''' </summary>
    Private Sub GridCircuits_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridBOQ.InitializeRow

        e.Row.Cells("Unbound_Image").Appearance.ImageHAlign = HAlign.Center


        Dim itm As VelmeMex.Electrical.Elements.EstimateOfQuantities.Item = e.Row.ListObject

        Select Case True
            Case TypeOf itm.RelativeMaterial Is VelmeMex.Electrical.Libraries.MaterialDetails
                Dim mtr As VelmeMex.Electrical.Libraries.MaterialDetails = itm.RelativeMaterial
                ' A picture is set only when the material has an image file name for the current
                ' manufacturer. Otherwise the cell stays blank.
                If mtr.Material.ManufacturerImageFileName(_ES.MaterialsManufacturer) <> "" Then
                    e.Row.Cells("Unbound_Image").Value = Imaging.Utils.GetImage($"SwitchgearMaterials\{mtr.Material.ManufacturerImageFileName(_ES.MaterialsManufacturer)}")
                End If

                ' The ManufacturerProductNo cell is touched only for the five listed
                ' manufacturers, none of them Neutral, which matches Columns adding that column
                ' only for a non-Neutral manufacturer. The PDF icon marks rows whose button will
                ' open a sheet.
                Select Case _ES.MaterialsManufacturer
                    Case VelmeMex.Electrical.Libraries.Material.Manufacturers.ABB
                        If mtr.ABBProductDataSheet <> "" Then e.Row.Cells("ManufacturerProductNo").ButtonAppearance.Image = Imaging.Utils.GetImage("common\PDF.png")
                    Case VelmeMex.Electrical.Libraries.Material.Manufacturers.HAGER
                        If mtr.HAGERProductDataSheet <> "" Then e.Row.Cells("ManufacturerProductNo").ButtonAppearance.Image = Imaging.Utils.GetImage("common\PDF.png")
                    Case VelmeMex.Electrical.Libraries.Material.Manufacturers.Legrand
                        If mtr.LegrandProductDataSheet <> "" Then e.Row.Cells("ManufacturerProductNo").ButtonAppearance.Image = Imaging.Utils.GetImage("common\PDF.png")
                    Case VelmeMex.Electrical.Libraries.Material.Manufacturers.Schneider
                        If mtr.SchneiderProductDataSheet <> "" Then e.Row.Cells("ManufacturerProductNo").ButtonAppearance.Image = Imaging.Utils.GetImage("common\PDF.png")
                    Case VelmeMex.Electrical.Libraries.Material.Manufacturers.SIEMENS
                        If mtr.SIEMENSProductDataSheet <> "" Then e.Row.Cells("ManufacturerProductNo").ButtonAppearance.Image = Imaging.Utils.GetImage("common\PDF.png")
                End Select

            Case TypeOf itm.RelativeMaterial Is VelmeMex.Electrical.Libraries.Material
                Dim mtr As VelmeMex.Electrical.Libraries.Material = itm.RelativeMaterial
                If mtr.ManufacturerImageFileName(_ES.MaterialsManufacturer) <> "" Then
                    e.Row.Cells("Unbound_Image").Value = Imaging.Utils.GetImage($"SwitchgearMaterials\{mtr.ManufacturerImageFileName(_ES.MaterialsManufacturer)}")
                End If


            Case TypeOf itm.RelativeMaterial Is VelmeMex.Electrical.Libraries.Cable
                ' A cable's picture comes from its cable type's Image file under the Electrical
                ' folder.
                e.Row.Cells("Unbound_Image").Value = Imaging.Utils.GetImage($"Electrical\{DirectCast(itm.RelativeMaterial, Libraries.Cable).Type.Image}")
        End Select


        ' The height is fixed for every row, whether or not a picture was set.
        e.Row.Height = 64  'Αυτό ρυθμίζει το μέγεθος στις εικόνες

    End Sub


End Class
End Namespace
