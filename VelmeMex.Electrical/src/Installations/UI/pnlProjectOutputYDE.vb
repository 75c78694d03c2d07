' Builds a panel that assembles the electrical-installation report folder and exports its
' drawings. ReportsTree holds one node per printable section, grouped in folders, and PanelsTree
' holds the switchboards to include. The constructor builds the trees and restores the saved
' chapter selection. Later, toolbar commands arrive through Action and route to Produce,
' ExportDrawings or the floor print preview. Before writing, UpdateDocumentSections and
' SetSelectedPinakes copy the tree state into the shared _Document and into the sections, so both
' trees must be current before a PDF or RTF is written. Every user check in ReportsTree is raised
' as an undoable Command on DataChanged, and the lCheckByCode flag keeps checks set by code out of
' that undo history.
Imports VelmeMex.Undo
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Installations.Reports
Imports VelmeMex.Documents
Imports VelmeMex.Reflection
Imports VelmeMex.Reports
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Architectural
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Applications.WindowsForms.Printing
Imports VelmeMex.Drawings.Printing
Imports VelmeMex.Electrical.Reports
Imports VelmeMex.Applications
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Licensing
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Electrical.Installations
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Installations.UI
Partial Public Class pnlProjectOutputYDE

    Implements IDataChanger, IHasHelp, ILocalizable, IReceivesActions, ISetsHistoryCheckPoints, IRaisesGenericEvent, IHasToolSet

    Public ReadOnly Property HelpTopic As String = "project/yde/reports" Implements IHasHelp.HelpTopic

    ''' <summary>
    ''' Drives the bound controls, supplies localized strings through Strings, and forwards control
    ''' edits as DataChanged through _Controls_ControlChangedData.
    ''' </summary>
    Private WithEvents _Controls As XControlList
    Private _Project As ElectricalProject
    Private _Document As VelmeMex.Documents.Document
    Private _DocumentWritten As Boolean = False
    Private _LastPDFProduced As String = ""
    ''' <summary>
    ''' While True, ReportsTree_AfterCheck returns at once, so checks set by code neither cascade
    ''' nor turn into undo commands. Each place that sets it resets it to False afterwards.
    ''' </summary>
    Private lCheckByCode As Boolean = False
    Private _ChangeByCode As Boolean = False
    Public Event DataChanged(ByVal DataChangeCommand As Command, ByVal sender As Object) Implements IDataChanger.DataChanged

    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab(ByVal tabTitle As String) Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event SetHistoryCheckPoint As ISetsHistoryCheckPoints.SetHistoryCheckPointEventHandler Implements ISetsHistoryCheckPoints.SetHistoryCheckPoint
    Public Event UpdateVisualisedToolset(ByVal myToolSet As Object, ByVal actionHasFinished As Boolean) Implements IHasToolSet.UpdateVisualisedToolset
    Public Event GenericEvent(ByVal sender As Object, ByVal msg As String, ByRef arg As Object) Implements IRaisesGenericEvent.GenericEvent

    ''' <summary>
    ''' A single drawing document shared by _Singleliner and by the singleline sections built in
    ''' GetSinglelineDiagramsNodes.
    ''' </summary>
    Private _drDoc As VelmeMex.Drawings.Document
    ''' <summary>
    ''' Holds the state of the board last prepared. After PreparePinakasPages, NumberOfPages and
    ''' Document refer to that board, so the export code must prepare a board before it reads either
    ''' of them.
    ''' </summary>
    Private _Singleliner As Sketches.Singleline
    Private WithEvents _toolSet As Toolset

    Private Enum FileType
        PDF
        RTF
    End Enum

    ''' <summary>
    ''' Builds the pieces in dependency order: localization and fonts, then the drawing and report
    ''' documents, then building geometry, and finally the two trees that wrap sections around those
    ''' documents.
    ''' </summary>
    Public Sub New(ByVal project As ElectricalProject)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _Project = project
        ' Must exist before any call to Strings; until then every lookup returns the "not found"
        ' fallback text.
        _Controls = New XControlList(Me, "electricaldesign\pnlProjectOutput", False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
        Fonts.SetFont(Me, True)

        _drDoc = New VelmeMex.Drawings.Document
        _Singleliner = New Sketches.Singleline(_drDoc, _Project.ElectricalSettings, Sketches.Singleline.FormatModes.SplitInForms)

        ' All sections created later render into this one document. UpdateDocumentSections refills
        ' its section list before each output.
        _Document = New Documents.Document(Strings("ReportsTreeProjectReports"), Documents.Template.Reports("", Nothing), "VelmeMex", "", "", Date.MinValue, "", True)

        _Document.AddDefaultStylesForElectrical()

        ' The geometry is initialized before any floor or drawing section is created, so those
        ' sections see up-to-date element positions.
        Dim myTools As New Tools.ElectricalTools(_Project)
        _Project.Building.InitializeGeometry(myTools.ElementsWithUpdateGeometryPriority())

        Treeview.SetTreeViewTheme(ReportsTree)
        Treeview.SetTreeViewTheme(PanelsTree)
        LoadReportsTree()
        ' The panel tree is loaded after the reports tree. The switchboard list passed to the
        ' singleline section during LoadReportsTree therefore reflects PanelsTree as it stood at
        ' that moment, and SetSelectedPinakes passes the current selection again before output.
        LoadPanelTree(_Project.PPCNode)
        ReportsTree.Nodes(0).Checked = True
        ' Checking the root fires PanelsTree_AfterCheck, which pushes the check down through every
        ' descendant, so all switchboards start selected.
        PanelsTree.Nodes(0).Checked = True
        ' The report checks are restored from the saved chapter selection. Raising the flag keeps
        ' this restore from being recorded as a user change.
        lCheckByCode = True
        UpdateTreeNodesFromSelections(_Project.ReportSettings, ReportsTree)
        lCheckByCode = False
    End Sub

    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize
    End Sub

    ''' <summary>
    ''' Resolves a key through _Controls and merges any parameters into it. Before _Controls exists
    ''' it returns "key not found" instead of throwing.
    ''' </summary>
    Private ReadOnly Property Strings(ByVal p1 As String, ParamArray param As String()) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return String.Format("{0} not found", p1)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Visits nodes at every level and checks a node only when its Name is in ChapterSelection. A
    ''' node whose name is absent is unchecked, so the tree mirrors the list exactly. Callers raise
    ''' lCheckByCode around this call.
    ''' </summary>
    Public Sub UpdateTreeNodesFromSelections(settings As VelmeMex.Reports.Settings, t As System.Windows.Forms.TreeView)
        For Each node As TreeNode In Treeview.GetAllNodes(t)
            node.Checked = settings.ChapterSelection.Contains(node.Name)
        Next
    End Sub

    ''' <summary>
    ''' Passing no root (as ReloadTrees does) leaves the choice of root to Forms.LoadPanelTree. The
    ''' constructor passes the project's PPC node.
    ''' </summary>
    Private Sub LoadPanelTree(Optional rootNode As Object = Nothing)
        Forms.LoadPanelTree(PanelsTree, _Project, Forms.PanelViews.Hierachical, rootNode, True, False, False, False, False, False, False)
    End Sub

    ''' <summary>
    ''' Gates the two output tools by the print licence on every show or hide. Tree events later
    ''' re-evaluate ExportDrawings through EnableDisableExportDrawingsButton, based on the
    ''' switchboard selection.
    ''' </summary>
    Private Sub pnlProjectOutput_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ToolSet.EnableTool("ProduceRTF", Licensing.License.Instance.Restrictions.CanPrint)
        ToolSet.EnableTool("ExportDrawings", Licensing.License.Instance.Restrictions.CanPrint)
    End Sub

    ''' <summary>
    ''' The node key is the section's runtime type name, so ChapterSelection stores type names. Two
    ''' sections of the same type would therefore share a key. The section itself goes into Tag,
    ''' where UpdateDocumentSections and SetSelectedPinakes read it back.
    ''' </summary>
    Private Function GetSectionTreenode(section As Section) As TreeNode
        Return Treeview.GetTreeNode(section.GetType.Name, section.Title, "Report", section)
    End Function

    ''' <summary>
    ''' The keys "Folder", "Report" and "Drawing" are the image keys that the node builders in this
    ''' class pass when they create tree nodes.
    ''' </summary>
    Private Function GetImageList() As ImageList
        Dim myList = New ImageList()
        With myList.Images
            .Clear()
            .Add("Folder", Imaging.Utils.GetImage("Common\folder_16.png"))
            .Add("Report", Imaging.Utils.GetImage("Common\technical_document_16x16.png"))
            .Add("Drawing", Imaging.Utils.GetImage("Drawings\drawing_16.png"))
        End With
        Return myList
    End Function

    ''' <summary>
    ''' Rebuilds the whole reports tree from scratch, with new section objects each time. Folders
    ''' appear in a fixed order, and optional folders are added only when their data or licence
    ''' module is present.
    ''' </summary>
    Private Sub LoadReportsTree()
        ReportsTree.ImageList = GetImageList()
        ReportsTree.Nodes.Clear()
        Dim nodeFolderYDE = GetFakelosYDENodes()
        ReportsTree.Nodes.Add(nodeFolderYDE)

        ' Συνήθη έντυπα ΥΔΕ
        ' --------------------------------------------------------------------------------
        '  Είτε παλαιά φόρμα αρχής ισχύος
        '  Είτε νέα φόρμα αρχής ισχύος
        ' --------------------------------------------------------------------------------
        If _Project.YDE.Version = YDE.YDEVersion.YDE2004 Or _Project.YDE.Version = YDE.YDEVersion.UnKnown Then
            nodeFolderYDE.Nodes.Add(GetOLD_YDE2004Nodes())
        End If
        ' An UnKnown version passes both this test and the one above, so both the old and the new
        ' form folders are listed. A known version shows only its own folder.
        If _Project.YDE.Version = YDE.YDEVersion.YDE2021 Or _Project.YDE.Version = YDE.YDEVersion.UnKnown Then
            nodeFolderYDE.Nodes.Add(GetNEW_YDE2021Nodes())
        End If

        ' The optional residual-current device form is offered only when at least one low-voltage
        ' board with final loads exists somewhere in the PPC hierarchy.
        If _Project.PPCNode.GetLowVoltagePinakesWithFinalLoadsRecursive.Count > 0 Then
            nodeFolderYDE.Nodes.Add(GetOptionalRCDNodes)
        End If

        ' Έντυπα ΥΔΕ για συστήματα net-metering από Φ/Β πάνελ
        If LicensingUtils.HasNetMeteringFloorPlanDesignerModule Then
            nodeFolderYDE.Nodes.Add(GetFakelosNetMeteringNodes)
        End If

        If LicensingUtils.HasYDKEModule Then
            nodeFolderYDE.Nodes.Add(GetYdkeNodes())
        End If

        ' The singleline section receives the boards checked at this moment. It is updated again
        ' through SetSelectedPinakes before any output.
        nodeFolderYDE.Nodes.Add(GetSinglelineDiagramsNodes(CheckedSwitchBoards))
        nodeFolderYDE.Nodes.Add(GetFloorPlansNodes)

        ' The project-reports folder is added only when the overridable GetProjectReports returns
        ' at least one section. With the base implementation no such folder appears.
        Dim projectReports = GetProjectReports(_Project, _Document, CheckedSwitchBoards)
        If projectReports.Any Then
            Dim nodeFolderProject = Treeview.GetTreeNode("Folder-ProjectReports", Strings("ReportsTreeProjectReports"), "Folder", Nothing)
            nodeFolderProject.Nodes.AddRange(projectReports.Select(Function(s) GetSectionTreenode(s)).ToArray)
            ReportsTree.Nodes.Add(nodeFolderProject)
        End If

        ' Enabled after the nodes are added, and then everything is expanded so every checkable
        ' section is visible at once.
        ReportsTree.CheckBoxes = True
        ReportsTree.ExpandAll()
    End Sub

    ''' <summary>
    ''' The sections of the project's own reports, in a folder after the YDE folder; none here.
    ''' Called while the base constructor runs, so it works only on what it is handed.
    ''' </summary>
    Protected Overridable Function GetProjectReports(project As ElectricalProject, document As VelmeMex.Documents.Document, pinakes As ExtendedList(Of Elements.Pinakas)) As List(Of Section)
        Return New List(Of Section)
    End Function

    ''' <summary>
    ''' The top-level folder. All other YDE folders are nested under it by LoadReportsTree, so
    ''' checking it cascades to every form.
    ''' </summary>
    Private Function GetFakelosYDENodes() As TreeNode
        Dim nodeFolder = Treeview.GetTreeNode("Folder-Root", "Φάκελος ΥΔΕ", "Folder", Nothing)

        Dim sections As List(Of Section) = New List(Of Section) From {
            New CoverYDE(_Document, _Project)
        }

        nodeFolder.Nodes.AddRange(sections.Select(Function(s) GetSectionTreenode(s)).ToArray)
        Return nodeFolder
    End Function

    ''' <summary>
    ''' Each call creates fresh section objects bound to _Document and _Project. They live only as
    ''' node tags until UpdateDocumentSections collects the checked ones.
    ''' </summary>
    Private Function GetOLD_YDE2004Nodes() As TreeNode
        Dim nodeFolder = Treeview.GetTreeNode("Folder-YDE2004", "Παλαιά Έντυπα ΥΔΕ (πριν την 8.10.2021)", "Folder", Nothing)

        Dim sections As List(Of Section) = New List(Of Section) From {
            New Installations.Reports.YDE(_Document, _Project),
            New Installations.Reports.InspectionProtocol(_Document, _Project),
            New HandoverReportOld(_Document, _Project)
        }

        nodeFolder.Nodes.AddRange(sections.Select(Function(s) GetSectionTreenode(s)).ToArray)
        Return nodeFolder
    End Function

    Private Function GetNEW_YDE2021Nodes() As TreeNode
        Dim nodeFolder = Treeview.GetTreeNode("Folder-YDE2021", $"Νέα Έντυπα ΥΔΕ (μετά την 8.10.2021)", "Folder", Nothing)

        Dim sections As List(Of Section) = New List(Of Section) From {
            New YDEELOT60364(_Document, _Project),
            New InspectionProtocolELOT60364(_Document, _Project),
            New HandoverReport(_Document, _Project)
        }

        nodeFolder.Nodes.AddRange(sections.Select(Function(s) GetSectionTreenode(s)).ToArray)
        Return nodeFolder
    End Function

    Private Function GetYdkeNodes() As TreeNode

        Dim nodeFolderYDKE = Treeview.GetTreeNode($"Folder-YDKE", $"ΥΔΚΕ", "Folder", Nothing)

        ' Φάκελος ΥΔΚΕ, αρχείο Τεύχους και αρχείο με υπολογιστικούς πίνακες
        nodeFolderYDKE.Nodes.Add(GetSectionTreenode(New Installations.Reports.YDKE(_Document, _Project)))
        nodeFolderYDKE.Nodes.Add(GetSectionTreenode(New YDKETables(_Document, _Project)))
        Return nodeFolderYDKE
    End Function


    Private Function GetOptionalRCDNodes() As TreeNode
        Dim nodeFolder = Treeview.GetTreeNode($"OptionalRCD", $"Προαιρετικό ΔΔΡ με IΔn <= 30 mA", "Folder", Nothing)

        Dim sections As List(Of Section) = New List(Of Section) From {
            New OptionalRCDDocument(_Document, _Project)
        }

        nodeFolder.Nodes.AddRange(sections.Select(Function(s) GetSectionTreenode(s)).ToArray)
        Return nodeFolder
    End Function


    ''' <summary>
    ''' Both sections draw into the shared _drDoc. The board list passed here is the one captured
    ''' when the tree was loaded.
    ''' </summary>
    Private Function GetSinglelineDiagramsNodes(listPinakes As ExtendedList(Of Elements.Pinakas)) As TreeNode

        Dim nodeFolderSingleline = Treeview.GetTreeNode("Drawings-Singlelines", "Μονογραμμικά πινάκων", "Folder", Nothing)

        Dim sections As List(Of Section) = New List(Of Section) From {
            New SinglelineSymbolsLegend(_Document, _drDoc, _Project),
            New VelmeMex.Electrical.Reports.Singleline(_Document, _drDoc, _Project, listPinakes)
        }

        nodeFolderSingleline.Nodes.AddRange(sections.Select(Function(s) GetSectionTreenode(s)).ToArray)
        Return nodeFolderSingleline
    End Function

    ''' <summary>
    ''' One child per floor, keyed by the floor name with its FloorPlan in Tag.
    ''' LoadFloorPrintPreview finds the floor again by that key, and
    ''' EnableDisableFloorPrintPreviewButton recognises floor nodes as the children of this folder.
    ''' </summary>
    Private Function GetFloorPlansNodes() As TreeNode

        Dim nodeFolderFoorPlan = Treeview.GetTreeNode("Drawings-Floorplans", "Σχέδια Εγκατάστασης", "Folder", Nothing)
        Dim sections As New List(Of Section)
        For Each f In _Project.Building.Floors
            Dim fNode = nodeFolderFoorPlan.Nodes.Add(f.Name, f.Name, "Drawing", "Drawing")
            Dim floorplan = New FloorPlan(_Document, _Project, f)
            fNode.Tag = floorplan
            GetSectionTreenode(floorplan)
            sections.Add(floorplan)
        Next
        Return nodeFolderFoorPlan
    End Function

    ' ==============================================================================================================
    ' Έντυπα ΥΔΕ για συστήματα net-metering από Φ/Β πάνελ
    ' ==============================================================================================================
    Private Function GetFakelosNetMeteringNodes() As TreeNode

        Dim nodeFolderPV = Treeview.GetTreeNode("Folder-PVRoot", $"Φάκελος Φ/Β net-metering", "Folder", Nothing)

        Dim sections As List(Of Section) = New List(Of Section) From {
            New PVTechnicalReport(_Document, _Project)
        }

        nodeFolderPV.Nodes.AddRange(sections.Select(Function(s) GetSectionTreenode(s)).ToArray)
        Return nodeFolderPV
    End Function


    ''' <summary>
    ''' Built lazily on first read and reused afterwards. The tool keys, lowercased, match the
    ''' command names handled in Action.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _toolSet Is Nothing Then
                _toolSet = New Toolset()

                Dim tabReports = New RibbonTab("TabReports", "", "", True)
                _toolSet.Ribbon.AddTabs(New RibbonTab() {tabReports})

                Dim groupProduce = New RibbonGroup("GroupProduce", Strings("GroupProduce"))
                groupProduce.Tools.Add(New Button("Reload", "Ανανέωση στοιχείων", "Αν έχετε κάνει αλλαγές στα στοιχεία του έργου, κάντε ανανέωση προτού παράγετε τα τεύχη", "Common\refresh_16.png", "Common\refresh_32.png", Tool.ToolSize.Large, "", True, True))
                groupProduce.Tools.Add(New Button("ProducePDF", Strings("ProducePDF"), Strings("ProducePDF_Tooltip"), "common\pdf_32.png", "common\pdf_32.png", Tool.ToolSize.Large, "", True, True))
                groupProduce.Tools.Add(New Button("ProduceRTF", Strings("ProduceRTF"), Strings("ProduceRTF_Tooltip"), "common\rtf_32.png", "common\rtf_32.png", Tool.ToolSize.Large, "", True, True))
                groupProduce.Tools.Add(New Button("ExportDrawings", Strings("ProduceDrawings"), Strings("ProduceDrawings_Tooltip"), "common\drawing_32.png", "common\drawing_32.png", Tool.ToolSize.Large, "", True, True))
                tabReports.Groups.Add(groupProduce)


                Dim groupFloorPrintPreview As New RibbonGroup("GroupFloorPrintPreview", "Κατόψεις")
                groupFloorPrintPreview.AddTool("FloorPrintPreview", "Ρύθμιση κάτοψης", "Εμφανίζει το παράθυρο όπου ρυθμίζετε την κλίμακα, τη θέση, τη φόρμα και το μέγεθος του χαρτιού της εκτύπωσης.", Tool.ToolType.Button, "Common\settings_16.png", "Common\settings_32.png", Tool.ToolSize.Large, True)
                tabReports.Groups.Add(groupFloorPrintPreview)

            End If

            Return _toolSet
        End Get
    End Property

    ''' <summary>
    ''' Uses the field directly, so ToolSet must have been read at least once before this is called.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        _toolSet.UpdateToolState(ToolKey, e)
    End Sub

    ' -  ProducePDF -----------------------------------------------------------------------------
    ' -------------------------------------------------------------------------------------------
    Private Sub Produce(fileType As FileType)

        ' Produce checks the selections, asks for a target file, refreshes the document from the
        ' trees and then writes in the requested format. Each early Return leaves _Document
        ' untouched.
        CheckSelectedNodes()

        ' The singleline chapter needs at least one board. The user may still continue without
        ' one, while a unit-test run stops here silently.
        If IsNodeSingleLineChecked AndAlso CheckedSwitchBoards.Count = 0 Then
            If UnitTestsUtil.InUnitTests Then
                Return
            End If

            If MessageBox.Show($"Στο δέντρο με τους πίνακας τσεκάρετε τους πίνακες που θα υπάρχουν στο Φάκελο της ΥΔΕ{vbCrLf} Να συνεχίσω;", "Κανένας Πίνακας δεν έχει επιλεγεί", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Return
            End If
        End If

        Dim saveFileDialog1 As SaveFileDialog = GetSaveFileDialog(fileType)

        ' Under unit tests the dialog is not shown, and FileName keeps the suggested name set in
        ' GetSaveFileDialog.
        If UnitTestsUtil.InUnitTests OrElse saveFileDialog1.ShowDialog() = DialogResult.OK Then

            ' FileIsOpen opens the target with FileMode.Create, so the file is created or emptied
            ' here even before anything is written.
            If FileIsOpen(saveFileDialog1) Then
                Exit Sub
            End If

            ' The sections must be rebuilt before the board selection is applied, because
            ' SetSelectedPinakes walks tree tags and the document then holds exactly the checked
            ' sections.
            UpdateDocumentSections()

            SetSelectedPinakes()

            If fileType = FileType.PDF Then
                ProducePDF(saveFileDialog1.FileName)
            End If

            If fileType = FileType.RTF Then
                ProduceRTF(saveFileDialog1.FileName)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Only warns when nothing is checked and never cancels. Produce carries on whatever the answer
    ''' is.
    ''' </summary>
    Private Sub CheckSelectedNodes()
        Dim checkedNodes = Treeview.GetAllCheckedLeafNodes(PanelTree)
        If Not checkedNodes.Any AndAlso UnitTestsUtil.InUnitTests = False Then
            MessageBox.Show(Strings("MsgNoNodeHasBeenChecked"), Strings("CaptionProjectOutput"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub


    ''' <summary>
    ''' The suggested name is the project file name without its extension plus a fixed suffix. For
    ''' example, "Home.prj" becomes "Home - Φάκελος ΥΔΕ". The filter follows the file type.
    ''' </summary>
    Private Function GetSaveFileDialog(fileType As FileType) As SaveFileDialog

        Dim filename = $"{System.IO.Path.GetFileNameWithoutExtension(_Project.FileName)} - Φάκελος ΥΔΕ"
        Dim sfd As New SaveFileDialog() With {
            .Filter = If(fileType = FileType.PDF, "PDF Files (*.pdf)|*.pdf", "RTF Files (*.rtf)|*.rtf"),
            .Title = Strings("CaptionProjectOutput"),
            .FileName = filename,
            .InitialDirectory = _Project.PriorityExportFolder
        }
        Return sfd
    End Function

    ''' <summary>
    ''' Writes on a background runner that shows a progress caption, with the licence watermark text
    ''' passed to the converter. The finished file is then opened with the system's default handler.
    ''' </summary>
    Private Sub ProducePDF(filename As String)

        Dim pdf = New PDFConverter(License.Instance.WatermarkText1, PDFConverter.Modes.Default, PdfAType.None)

        Dim s As String = BackgroundRunner.Run(Of String)(SimpleLocalization.L("Writing document", "Γράφω τα τεύχη"), Function() pdf.WritePdf(_Document, filename), pdf)
        If UnitTestsUtil.InUnitTests = False Then
            Process.Start(filename) ' εκκινώ τον PDF reader
        End If
    End Sub

    Private Function PVTechnicalReportIsChecked() As Boolean
        Dim allNodes = Treeview.GetAllNodesFlattened(ReportsTree)
        Dim secondarySwitchSelectionNode = allNodes.SingleOrDefault(Function(n) n.Name = "PVTechnicalReport")
        If secondarySwitchSelectionNode Is Nothing Then
            Return False
        End If
        Return secondarySwitchSelectionNode.Checked
    End Function

    ''' <summary>
    ''' The edition comparison ignores case, so "Trial" and "TRIAL" are both blocked before any
    ''' dialog or file work.
    ''' </summary>
    Private Sub ProduceRTF(filename As String)

        If License.Instance.Edition.ToLowerInvariant = "trial" Then
            MsgBox("Production of RTF files is disabled in the Trial version")
            Return
        End If

        ' Shown only when a drawing node is checked and the user has not dismissed it before. The
        ' dialog's "don't show again" box is stored inverted and saved at once.
        If DrawingsSelected AndAlso CType(FormsApplication.Current, VelmeMex.Applications.Application).Settings.MessageSettings.Show_RTFDoesNotSupportGraphicsMessage Then
            Dim msg = New frmDialogWithCheck(Strings("CaptionProjectOutput"), Strings("RTFDoesNotSupportGraphics"), frmDialogWithCheck.Icons.Info)
            msg.ShowDialog()
            CType(FormsApplication.Current, VelmeMex.Applications.Application).Settings.MessageSettings.Show_RTFDoesNotSupportGraphicsMessage = Not CBool(msg.DontShowAgainChecked)
            CType(FormsApplication.Current, VelmeMex.Applications.Application).Settings.Save()
        End If

        ' The converter gets a watermark flag rather than the text: True whenever the licence
        ' carries non-blank watermark text.
        Dim rtf = New RTFConverter(Not String.IsNullOrWhiteSpace(License.Instance.WatermarkText1))

        Dim s As String = BackgroundRunner.Run(Of String)(SimpleLocalization.L("Writing document", "Γράφω τα τεύχη"), Function() rtf.WriteRTF(_Document, filename), rtf)
        If UnitTestsUtil.InUnitTests = False Then
            Process.Start(filename) ' εκκινώ τον RTF reader
        End If
    End Sub

    ''' <summary>
    ''' Reads the checked boards once, then hands the same list to each checked section whose tag
    ''' takes a board selection. Unchecked sections keep their earlier selection.
    ''' </summary>
    Private Sub SetSelectedPinakes()
        Dim myPinakes = CheckedSwitchBoards
        For Each node In Treeview.GetAllNodes(ReportsTree)
            If node.Checked AndAlso node.Tag IsNot Nothing AndAlso TypeOf node.Tag Is VelmeMex.Electrical.UI.IReportWithPinakesSelection Then
                CType(node.Tag, VelmeMex.Electrical.UI.IReportWithPinakesSelection).SetPinakesSelection(myPinakes)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Replaces the document's sections with the checked ones, in the order GetAllCheckedNodes
    ''' returns them, and refreshes the licence flags on each run.
    ''' </summary>
    Private Sub UpdateDocumentSections()
        Dim CheckedNodes As List(Of TreeNode) = Treeview.GetAllCheckedNodes(ReportsTree).ToList

        _Document.Sections.Clear()
        ' The document flag and each section's flag are both taken from the double-sided printing
        ' setting, with the document flag set to the opposite value.
        _Document.ForceEvenPageCount = Not _Project.ReportSettings.BothSidesPrinting
        For Each node As TreeNode In CheckedNodes
            ' Folder nodes carry no tag, so they are skipped and only real sections are added.
            If TypeOf node.Tag Is Section Then
                Dim s As VelmeMex.Documents.Section = CType(node.Tag, VelmeMex.Documents.Section)
                s.ForceEvenPageCount = _Project.ReportSettings.BothSidesPrinting
                _Document.Sections.Add(s)
            End If
        Next
        _Document.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
        _Document.IsWatermarked = License.Instance.Restrictions.WatermarkedReports
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

    ' Checks input stream to see if file is open in another prosess
    Private Function FileIsOpen(saveFileDialog1 As SaveFileDialog) As Boolean
        ' Any exception while opening the file counts as "open elsewhere", so a missing folder or
        ' a permission error also shows the same warning and returns True.
        Try
            Dim InputStream As New System.IO.FileStream(saveFileDialog1.FileName, System.IO.FileMode.Create)
            InputStream.Close()
            Return False
        Catch ex As Exception
            ' The localized message marks the place of the file name with "@".
            Dim Msg As String = Strings("FileIsOpen").Replace("@", saveFileDialog1.FileName)
            MessageBox.Show(Msg, Strings("CaptionProjectOutput"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return True
        End Try
    End Function


    ' ---------------------------------------------------------------------------------------
    Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action

        ' Matching ignores case, and commands with no case are ignored silently.
        Select Case cmd.ToLowerInvariant()

            Case "reportsettings"
                _Controls.Update("")

            Case "reload", "refreshcontrols"
                ReloadTrees()

            Case "producepdf"
                Produce(FileType.PDF)

            Case "producertf"
                Produce(FileType.RTF)

            Case "exportdrawings"
                ExportDrawings()

            Case "afterundo", "afterredo"
                UpdateTreeAfterUndoOrRedo()

            Case "floorprintpreview"
                LoadFloorPrintPreview()
        End Select
        ' Returns True for every command, whether or not it was handled.
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds both trees and keeps their state. PanelsTree goes first so that LoadReportsTree
    ''' reads the refreshed board list. The flag keeps the rebuild from producing undo commands.
    ''' </summary>
    Private Sub ReloadTrees()
        lCheckByCode = True
        TreeviewState.ReloadKeepState(PanelsTree, Sub()
                                                      LoadPanelTree()
                                                  End Sub)

        TreeviewState.ReloadKeepState(ReportsTree, Sub()
                                                       LoadReportsTree()
                                                   End Sub)
        lCheckByCode = False
    End Sub


    ''' <summary>
    ''' Needs at least one checked drawing node. The folder is asked for before the format, and both
    ''' are stored in ReportSettings only when the format picker returns OK.
    ''' </summary>
    Private Sub ExportDrawings()
        If DrawingsSelected = False Then
            MsgBox(Strings("MsgNoDrawingsSelected"), MsgBoxStyle.Exclamation)
            Return
        End If

        Dim folder = Dialogs.SelectFolder(Strings("LabelExportFolder"), _Project.PriorityExportFolder)

        Dim sfd As frmSelectFromList = GetSelectAutoCADVersionForm()

        If sfd.ShowDialog() = DialogResult.OK Then
            _Project.ReportSettings.ExportFolder = folder
            ' The picked item's ID is the integer value of the format as a string (see
            ' GetAutoCADVersions), so CInt turns it back into the enum value.
            _Project.ReportSettings.DrawingsDefaultFileType = CInt(sfd.SelectedComboItems(0).ID)
            ExportSwitchBoardDrawings(CheckedSwitchBoards, _Project.ReportSettings.DrawingsDefaultFileType)
        End If
    End Sub

    ''' <summary>
    ''' The stored format is turned into the same integer string used as an item ID, so the last
    ''' format used is preselected.
    ''' </summary>
    Private Function GetSelectAutoCADVersionForm() As frmSelectFromList
        Dim form = New frmSelectFromList("File format", GetAutoCADVersions, False, "Common\DWG.png")
        form.Tree.SelectedNode = form.Tree.Nodes(CInt(_Project.ReportSettings.DrawingsDefaultFileType).ToString)
        form.StartPosition = FormStartPosition.CenterParent
        Return form
    End Function

    ''' <summary>
    ''' Each item pairs a display label with the integer value of its format. DxfVersions decides
    ''' which values get the ".dxf" extension.
    ''' </summary>
    Private Function GetAutoCADVersions() As List(Of ComboBoxIDItem)
        Dim versions As New List(Of ComboBoxIDItem) From {
            New ComboBoxIDItem("DWG 2000", CInt(Constants.AutoCADVersions.DWG_2000).ToString),
            New ComboBoxIDItem("DWG 2004", CInt(Constants.AutoCADVersions.DWG_2004).ToString),
            New ComboBoxIDItem("DWG 2007", CInt(Constants.AutoCADVersions.DWG_2007).ToString),
            New ComboBoxIDItem("DWG 2010", CInt(Constants.AutoCADVersions.DWG_2010).ToString),
            New ComboBoxIDItem("DWG 2013", CInt(Constants.AutoCADVersions.DWG_2013).ToString),
            New ComboBoxIDItem("DWG 12", CInt(Constants.AutoCADVersions.DWG_R12).ToString),
            New ComboBoxIDItem("DXF 2000", CInt(Constants.AutoCADVersions.DXF_2000).ToString),
            New ComboBoxIDItem("DXF 2004", CInt(Constants.AutoCADVersions.DXF_2004).ToString),
            New ComboBoxIDItem("DXF 2010", CInt(Constants.AutoCADVersions.DXF_2010).ToString),
            New ComboBoxIDItem("DXF 2013", CInt(Constants.AutoCADVersions.DXF_2013).ToString),
            New ComboBoxIDItem("DXF 12", CInt(Constants.AutoCADVersions.DXF_R12).ToString)
        }
        Return versions

    End Function

    ''' <summary>
    ''' Undo or redo changed ChapterSelection directly, so the checks are re-synced from it. The
    ''' flag keeps the re-sync from being recorded as a new change.
    ''' </summary>
    Private Sub UpdateTreeAfterUndoOrRedo()
        lCheckByCode = True
        UpdateTreeNodesFromSelections(_Project.ReportSettings, ReportsTree)
        lCheckByCode = False
    End Sub

    ''' <summary>
    ''' Geometry is initialized again because the floor may have changed since the panel was built.
    ''' The floor is then found by the selected node's name, which works because floor nodes are
    ''' keyed by floor name. First throws when no floor matches, and
    ''' EnableDisableFloorPrintPreviewButton enables the tool only for floor nodes.
    ''' </summary>
    Private Sub LoadFloorPrintPreview()
        Dim myTools As New Tools.ElectricalTools(_Project)
        _Project.Building.InitializeGeometry(myTools.ElementsWithUpdateGeometryPriority())


        ' The host handles the "WaitCursor" message, since the panel sets no cursor itself.
        RaiseEvent GenericEvent(Me, "WaitCursor", Nothing)

        ' 1. Find the active floor
        Dim Floor As Architectural.Elements.Floor = _Project.Building.Floors.First(Function(fl As Architectural.Elements.Floor) fl.Name = PanelTree.SelectedNode.Name)

        ' 2. Form floor sketch
        Dim myFloorSketch As New Architectural.Sketches.FloorSketch(Floor, New Tools.ElectricalTools(_Project))
        ' The sketch must be drawn before its document is used for the A4 fit and the preview.
        myFloorSketch.Draw()

        ' 3. Form myPrintSettings if settings for print have never been persisted before.
        EnsurePrintSettingsHaveBeenSet(Floor, myFloorSketch)

        ' 4. Prepare legend
        Dim legendBlock = PrepareLegend(Floor, myTools)

        ' 5. PrintPreview
        Dim frmPrev As frmPrintPreview = GetPrintPreviewForm(legendBlock, Floor, myFloorSketch)

        ' 6. Read result and update settings
        Dim res As frmPrintPreview.Result = frmPrev.Showdialog()
        ' A copy is stored, so later edits to the form's settings object do not reach the floor.
        If (res = frmPrintPreview.Result.SaveSettingsDontPrint) Or (res = frmPrintPreview.Result.OKPrint) Then
            Floor.PrintSettings = CopyUtil.GetCopy(Of VelmeMex.Drawings.Printing.Settings)(frmPrev.PrintSettings)
            RaiseEvent DataChanged(Nothing, Me) ' την άδεια από το άκυρο cmd, για να μην πιαστεί το project ως dirty. Έχει συμπεριληφθεί το SetHistorycheckpoint εντός του showdialog
        End If
    End Sub

    ''' <summary>
    ''' Only on first use: the print settings are replaced by an A4 fit of the drawn sketch in
    ''' metres.
    ''' </summary>
    Private Sub EnsurePrintSettingsHaveBeenSet(floor As Architectural.Elements.Floor, floorSketch As Architectural.Sketches.FloorSketch)
        If floor.PrintSettings.NeverSetBefore Then
            Dim settings As VelmeMex.Drawings.Printing.Settings = VelmeMex.Drawings.Printing.Prepare.FitToA4(floorSketch.Document, True, VelmeMex.Drawings.Printing.DUnit.Meter)
            floor.PrintSettings = settings
            floor.PrintSettings.LegendVisible = Not floor.LegendVisible
        End If
    End Sub

    ''' <summary>
    ''' The legend block may be Nothing. A negative LegendScale means no scale has been chosen yet,
    ''' and only then is the legend fitted automatically.
    ''' </summary>
    Private Function PrepareLegend(floor As Architectural.Elements.Floor, extratools As Tools.ElectricalTools) As vdBlock
        ' 4. Prepare legend ---------------------------------------------------------------------
        ' # πρέπει να πάρουμε το legend και να φτιάξουμε κατάλληλα το floor.Printsettings.LegendScale
        Dim legendBlock As vdBlock = CType(extratools.GenericCommand("GetLegendBlock", floor), vdBlock)
        If legendBlock IsNot Nothing AndAlso floor.PrintSettings.LegendScale < 0.0 Then
            AutoFitLegend(legendBlock, floor)
        End If
        Return legendBlock
    End Function

    ''' <summary>
    ''' Scales the legend to 50 mm wide and places its X at the paper width minus 50 mm. For a block
    ''' 200 units wide the scale is 50/200 = 0.25, and with a 297 mm landscape width the X is 247
    ''' mm.
    ''' </summary>
    Private Sub AutoFitLegend(legendBlock As vdBlock, floor As Architectural.Elements.Floor)
        Dim maxLenghtInMM As Double = 50.0
        floor.PrintSettings.LegendPosition = New VelmeMex.Geometry.Point(Paper.A4Landscape.Width_mm - maxLenghtInMM, 50.0, 0.0, -1, -1)
        floor.PrintSettings.LegendScale = maxLenghtInMM / legendBlock.BoundingBox.Width
    End Sub

    ''' <summary>
    ''' The attribute values filled by FormAttributeValues for this floor are passed to the preview
    ''' together with the floor's current print settings.
    ''' </summary>
    Private Function GetPrintPreviewForm(legendBlock As vdBlock, floor As Architectural.Elements.Floor, floorSketch As Architectural.Sketches.FloorSketch) As frmPrintPreview
        Dim attr As Dictionary(Of String, String) = Tools.ElectricalTools.FormAttributeValues(_Project, floor, True)

        Dim form As New frmPrintPreview(floorSketch.Document, floor.PrintSettings, VelmeMex.Drawings.Printing.DUnit.Meter, legendBlock, attr, True, True, Nothing, False,
                                        True, True, True, "", True, "OK")
        Return form
    End Function


#Region "Παροχή στοιχείων"
    ''' <summary>
    ''' Returns ReportsTree under this interface name, so history checkpoints and the floor lookups
    ''' in this class all work on the reports tree.
    ''' </summary>
    Public ReadOnly Property PanelTree As System.Windows.Forms.TreeView Implements ISetsHistoryCheckPoints.PanelTree
        Get
            Return ReportsTree
        End Get
    End Property

    ''' <summary>
    ''' Needs a selected node; with none, SelectedNode is Nothing and reading Name throws.
    ''' </summary>
    Public ReadOnly Property PanelTree_SelectedNodeName As String Implements ISetsHistoryCheckPoints.PanelTree_SelectedNodeName
        Get
            Return ReportsTree.SelectedNode.Name
        End Get
    End Property


    ''' <summary>
    ''' Builds a new list on every read, in tree order, holding only checked nodes whose Tag is a
    ''' board. Folder nodes and other nodes are ignored, so an all-folder selection gives an empty
    ''' list.
    ''' </summary>
    Private ReadOnly Property CheckedSwitchBoards As ExtendedList(Of Elements.Pinakas)
        ' Πίνακες τσεκαρισμένοι στο SwitchboardTree (SwitchBoardsPage) --> Περιλαμβάνονται στο περιεχόμενο του Τεύχους
        Get

            Dim listPinakes As ExtendedList(Of Elements.Pinakas) = New ExtendedList(Of Elements.Pinakas)
            For Each node As TreeNode In Treeview.GetAllNodes(PanelsTree)
                If node.Checked AndAlso TypeOf node.Tag Is Elements.Pinakas Then
                    Dim pin = TryCast(node.Tag, Elements.Pinakas)
                    If pin IsNot Nothing Then
                        listPinakes.Add(pin)
                    End If
                End If
            Next
            Return listPinakes
        End Get
    End Property

    Private ReadOnly Property CheckedFloors As ExtendedList(Of Architectural.Elements.Floor)
        Get
            Dim parentnode = Treeview.GetTreeNode("Drawings-Floorplans", PanelTree.Nodes)
            Dim listFloors As ExtendedList(Of Architectural.Elements.Floor) = New ExtendedList(Of Architectural.Elements.Floor)
            For Each nodeFloor As TreeNode In parentnode.Nodes
                If nodeFloor.Checked Then
                    listFloors.Add(_Project.Building.Floors.First(Function(f) f.Name = nodeFloor.Name))
                End If
            Next

            Return listFloors
        End Get
    End Property


#End Region

#Region "Export Drawings"

    ''' <summary>
    ''' True when any checked node sits directly under a folder whose name contains "drawings",
    ''' ignoring case; that matches the singleline and floor-plan folders. A checked node with no
    ''' parent never counts.
    ''' </summary>
    Private ReadOnly Property DrawingsSelected As Boolean
        Get
            For Each node In Treeview.GetAllNodes(ReportsTree)
                If node.Checked Then
                    Dim checkFloorPlan As Boolean = node.Parent IsNot Nothing AndAlso node.Parent.Name.ToLowerInvariant.Contains("drawings")
                    Dim checkSingleline As Boolean = node.Parent IsNot Nothing AndAlso node.Parent.Name.ToLowerInvariant.Contains("drawings")
                    If checkFloorPlan OrElse checkSingleline Then
                        Return True
                    End If
                End If
            Next
            Return False
        End Get

    End Property

    Private ReadOnly Property UseTemporaryFilesToProducePDF As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Writes the symbol legend pages and then every page of each board to the export folder,
    ''' creating the folder if needed. The count shown at the end is the number of files written.
    ''' For example, 2 legend files plus boards of 3 pages and 1 page give 6.
    ''' </summary>
    Private Function ExportSwitchBoardDrawings(switchBoards As IList(Of Elements.Pinakas), Optional autoCADVersion As Constants.AutoCADVersions = Constants.AutoCADVersions.DWG_2007) As Boolean

        Dim doc As New vdDocumentComponent()
        Dim folderPath As String = _Project.ReportSettings.ExportFolder
        Dim extension As String = ".dwg"
        ' Any DXF enum value gets ".dxf"; all other values keep ".dwg".
        If DxfVersions.Contains(autoCADVersion) Then
            extension = ".dxf"
        End If

        If Not System.IO.Directory.Exists(folderPath) Then
            System.IO.Directory.CreateDirectory(folderPath)
        End If

        Dim nof As String = $"{_Project.Name} Υπόμνημα συμβόλων μονογραμικών σχεδίων"

        ' ---------------------------------------------------------------------------------------------------
        '   Εξαγωγή Υπομνήματος
        ' ---------------------------------------------------------------------------------------------------
        Dim progress = 0
        ' The legend covers only symbols used by the given boards, each listed once, and may span
        ' several files.
        Dim symbols As List(Of Libraries.Symbol) = Sketches.Singleline.GetUniqueSymbols(switchBoards)
        Dim tempFiles As List(Of String) = _Singleliner.SaveSymbolsLegendToFiles(symbols, _Project, extension, autoCADVersion).ToList
        For Each file In tempFiles
            ExportSymbolsLegendsToFiles(folderPath, file, tempFiles, extension)
            progress += 1
        Next

        ' ---------------------------------------------------------------------------------------------------
        '   Εξαγωγή ΜΟΝΟΓΡΑΜΜΙΚών σχεδίων Πινάκων
        ' ---------------------------------------------------------------------------------------------------
        For Each swb In switchBoards
            ' Prepares the pages for this board on the shared singleliner. The export call and the
            ' page count below both depend on this having run first.
            _Singleliner.PreparePinakasPages(_Project, swb, False, False)
            ExportSwitchBoardSingleLineDiagramsToFiles(swb, folderPath, extension, autoCADVersion)
            progress += _Singleliner.NumberOfPages
        Next

        MessageBox.Show($"{progress} {Strings("MsgDrawingsFilesWereSavedInFolder")} :{vbCrLf}{_Project.ReportSettings.ExportFolder}", Strings("CaptionExportToAutocad"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        doc.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' A new list is built on each read. It lists exactly the five DXF values from
    ''' GetAutoCADVersions.
    ''' </summary>
    Private ReadOnly Property DxfVersions As List(Of Constants.AutoCADVersions)
        Get
            Return New List(Of Constants.AutoCADVersions) From {
                Constants.AutoCADVersions.DXF_R12,
                Constants.AutoCADVersions.DXF_2000,
                Constants.AutoCADVersions.DXF_2004,
                Constants.AutoCADVersions.DXF_2010,
                Constants.AutoCADVersions.DXF_2013
            }
        End Get
    End Property
    Private Sub PerformStepToProgressBar(progressBar As VelmeMex.Reports.Win.frmGauge, text As String)
        progressBar.Label1.Text = text
        progressBar.ProgressBar1.PerformStep()
        System.Windows.Forms.Application.DoEvents() ' Θα κάνει refresh και στο παράθυρο που σου λέει προχωρώ 1 κλπ
    End Sub

    Private Sub ExportSymbolsLegendsToFiles(folderPath As String, file As String,
                                            tempFiles As List(Of String),
                                            extension As String)

        ' The page number is the file's zero-based position in tempFiles, so the third legend file
        ' is named "..._page_2". Characters not allowed in file names are removed from the whole
        ' name.
        Dim validFileName As String = FileSystem.RemoveBadCharactersFromFileName($"{_Project.Code}_singleline_symbolslegend_page_{tempFiles.IndexOf(file)}")
        Dim filepath As String = System.IO.Path.Combine(folderPath, $"{validFileName}{extension}")

        FileSystem.CopyFile(file, filepath)
    End Sub

    ' Εξαγωγή DXF καρτελών σε φάκελο ---------------------------------------------------------------------------------------------------
    ' Προλαμβάνει την έξοδο της καρτέλας
    Private Sub ExportSwitchBoardSingleLineDiagramsToFiles(switchBoard As Elements.Pinakas, folderPath As String, extension As String,
            autoCADVersion As Constants.AutoCADVersions)

        ' Reads NumberOfPages from the board last prepared by PreparePinakasPages. Pages are
        ' numbered from 1, and each page is redrawn into the shared document before it is saved
        ' under its own file name.
        Dim docname As String = $"{switchBoard.ShortName} {switchBoard.Name} {Strings("SingleLineDiagram")}"
        Dim pagesceprint As Integer = _Singleliner.NumberOfPages
        For pagenr = 1 To pagesceprint
            System.Windows.Forms.Application.DoEvents() ' Θα κάνει refresh και στο παράθυρο που σου λέει προχωρώ 1 κλπ
            _Singleliner.DrawPinakas(_Project, pagenr)

            Dim validFileName As String = FileSystem.RemoveBadCharactersFromFileName($"{_Project.Code}_{switchBoard.ShortName}_singleline_page_{pagenr}")
            Dim filepath As String = System.IO.Path.Combine(folderPath, $"{validFileName}{extension}")
            _Singleliner.Document.SaveAs(filepath, autoCADVersion)
        Next

    End Sub


#End Region

    ''' <summary>
    ''' Matches by name, ignoring case, so the "Drawings-Singlelines" folder and any section whose
    ''' type name contains "Singleline" (the legend and the diagrams) all count.
    ''' </summary>
    Private ReadOnly Property IsNodeSingleLineChecked As Boolean
        Get
            For Each node In Treeview.GetAllNodes(ReportsTree)
                If node.Checked AndAlso node.Name.ToLowerInvariant.Contains("singleline") Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Passes control edits straight to the host as data changes, together with their undo command.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    Private Sub Me_VisibleChanged(sender As Object, e As EventArgs)
        _Controls.SetDatasource(_Project.ReportSettings, "ReportSettings")
        _Controls.SetDatasource(_Project.ElectricalSettings, "Electrical")
        _Document.IsWatermarked = License.Instance.Restrictions.WatermarkedReports
        _Document.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
    End Sub

    Private Sub EnableDisableTools()
        EnableDisableFloorPrintPreviewButton()
        EnableDisableExportDrawingsButton()
    End Sub

    ''' <summary>
    ''' The tool is enabled only when the selected node is a direct child of the floor-plans folder,
    ''' that is, a single floor.
    ''' </summary>
    Private Sub EnableDisableFloorPrintPreviewButton()
        Dim lEnabled As Boolean = False
        Dim parentnode = Treeview.GetTreeNode("Drawings-Floorplans", PanelTree.Nodes)

        If PanelTree IsNot Nothing AndAlso PanelTree.SelectedNode IsNot Nothing AndAlso PanelTree.SelectedNode.Parent Is parentnode Then
            lEnabled = True
        End If

        ToolSet.GetTool("FloorPrintPreview").Enabled = lEnabled

        ' Προσοχή, αυτό ειναι εκτός του setting της πιο πάνω property
        RaiseEvent UpdateVisualisedToolset(ToolSet, False)
    End Sub


    ''' <summary>
    ''' Enabled exactly when at least one switchboard is checked in PanelsTree.
    ''' </summary>
    Private Sub EnableDisableExportDrawingsButton()
        Dim tool = ToolSet.GetTool("ExportDrawings")
        If CheckedSwitchBoards.Count = 0 Then
            tool.Enabled = False
        Else
            tool.Enabled = True
        End If

        ' Προσοχή, αυτό ειναι εκτός του setting της πιο πάνω property
        RaiseEvent UpdateVisualisedToolset(ToolSet, False)
    End Sub



#Region "Reports Tree"

    ''' <summary>
    ''' A user check is cascaded to all descendants under the flag, so the cascade does not re-enter
    ''' this handler. One undo command then replaces the whole chapter selection.
    ''' </summary>
    Private Sub ReportsTree_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles ReportsTree.AfterCheck
        If lCheckByCode Then
            Exit Sub
        End If
        lCheckByCode = True

        e.Node.GetAllDescendants.ToList.ForEach(Sub(d) d.Checked = e.Node.Checked)

        lCheckByCode = False

        ' One removal for every current entry followed by one addition for every checked node
        ' name, so undoing the command restores the previous list as a whole.
        Dim UndoCommandsUnchecked As List(Of UndoableChange) = _Project.ReportSettings.ChapterSelection.Select(Function(c) UndoableChange.RemoveFromList(c, _Project.ReportSettings.ChapterSelection, Nothing, "", -1)).ToList
        Dim UndoCommandsChecked As List(Of UndoableChange) = ReportsTree.GetAllCheckedNodes.Select(Function(c) UndoableChange.AddToList(c.Name, _Project.ReportSettings.ChapterSelection, Nothing, "", -1)).ToList
        Dim UndoChangePrintAge As New Command(UndoCommandsUnchecked.Concat(UndoCommandsChecked).ToList(), "ReportSelection", Nothing, Nothing)

        RaiseEvent DataChanged(UndoChangePrintAge, Me)
    End Sub

    ''' <summary>
    ''' This handler also runs on AfterCheck without the flag guard, so tool states are refreshed
    ''' for every check, including the cascaded ones.
    ''' </summary>
    Private Sub ReportsTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles ReportsTree.AfterCheck, ReportsTree.AfterSelect
        EnableDisableTools()

        GridWarnings.Visible = False
        If e.Node.Name <> "NewHandoverReport" Then
            Return
        End If
        ' The warnings grid is filled and shown only for the node named "NewHandoverReport", and
        ' only when the project produces at least one warning.
        Dim h = HandoverReport.GetWarnings(_Project)
        If Not h.Any Then
            Return
        End If
        GridWarnings.Text = $"Βρέθηκαν {h.Count} πιθανά λάθη/προειδοποιήσεις"
        GridWarnings.DataSource = h.ToList
        GridWarnings.Visible = True
    End Sub
#End Region

#Region "Panels Tree"

    ''' <summary>
    ''' Only direct children are set here, but each child's own AfterCheck repeats this step, so the
    ''' whole subtree follows. The tool states are then refreshed.
    ''' </summary>
    Private Sub PanelsTree_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles PanelsTree.AfterCheck
        For Each child As TreeNode In e.Node.Nodes
            child.Checked = e.Node.Checked
        Next
        EnableDisableTools()
    End Sub


#End Region


    Private Sub ReportsTree_NodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs)

        If e.Button = MouseButtons.Right Then
            ' Make sure the node below the mouse pointer is selected
            CType(sender, Windows.Forms.TreeView).SelectedNode = e.Node
        End If
    End Sub

    Private Sub ConfirmProductionCancelation(ByVal sender As Object, ByRef ConfirmCancelation As Boolean)
        ConfirmCancelation = (MessageBox.Show("ReportsCancelatinMsg", "ReportsCancelatinTitle", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
    End Sub


    Private Sub GetDescendants(ByVal Node As TreeNode, ByVal Descendants As List(Of TreeNode))
        For Each child As TreeNode In Node.Nodes
            Descendants.Add(child)
            GetDescendants(child, Descendants)
        Next
    End Sub

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub


    ''' <summary>
    ''' Every column is read-only, and the last column stretches to fill the grid width.
    ''' </summary>
    Private Sub GridWarnings_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridWarnings.InitializeLayout
        Dim notEditableColumns = e.Layout.Bands(0).Columns.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridColumn).ToList
        notEditableColumns.ForEach(Sub(c) c.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit)

        e.Layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

        ' να έχει την ιδιότητα και να μας προβάλει και τον αύξοντα αριθμό γραμμής (βλέπε Language editing screen)
        e.Layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        e.Layout.Bands(0).Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.VisibleIndex
    End Sub
End Class

End Namespace
