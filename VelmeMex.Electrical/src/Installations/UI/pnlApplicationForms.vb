' Lists an electrical project's application forms in a tree, lets the user edit each form's field
' values in a grid, and previews the generated document as a PDF. Each report leaf node holds an
' IReportWithFormData instance in its Tag, built at load time from the project's stored FormData.
' Selecting a leaf binds its visible fields to the grid, shows any extra UI the report supplies,
' and renders the preview. Edits made in the grid or raised by a report are forwarded as
' DataChanged commands and restart UpdatePDFTimer, so the preview is rebuilt once after edits
' pause instead of after every change. Ribbon commands arrive through Action, which renders,
' exports or prints using the temp PDF last written by UpdateReport.
Imports System.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Installations
Imports VelmeMex.Electrical.Reports
Imports VelmeMex.Licensing
Imports VelmeMex.Reports
Imports VelmeMex.Reports.Win
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace Installations.UI

Public Class pnlApplicationForms
    Implements IHasToolSet
    Implements IDataChanger
    Implements IReceivesActions
    Implements IHasHelp
    Implements IRaisesGenericEvent

    Public Event FocusRibbonTab(tab As String) Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event DataChanged(cmd As Command, sender As Object) Implements Undo.IDataChanger.DataChanged
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

    ''' <summary>
    ''' Topic key returned through HelpTopic; set once in the constructor.
    ''' </summary>
    Private _HelpTopic As String
    Private _Viewer As pnlViewPDF
    Private _Project As ElectricalProject
    Private _Toolset As Toolset
    Private _Controls As XControlList
    ''' <summary>
    ''' Type name of the selected report's object, recorded in MyTree_AfterSelect.
    ''' </summary>
    Private _CurrentReportKey As String
    ''' <summary>
    ''' Title of the selected report, used as the default file name in both export dialogs; reset to
    ''' empty when a node without a Tag is selected.
    ''' </summary>
    Private _CurrentReportCaption As String
    ''' <summary>
    ''' Temp PDF path most recently written by UpdateReport; the viewer displays this file and the
    ''' "exportpdf" action copies it.
    ''' </summary>
    Private _LastFileProduced As System.String = ""

    Public Sub New(ByVal project As ElectricalProject)

        ' This call is required by the designer.
        InitializeComponent()

        '     Add any initialization after the InitializeComponent() call.
        _Project = project

        ' The PDF preview fills the right-hand pane of ReportSplitter, while the field grid and
        ' extra UI share the left pane.
        _Viewer = New pnlViewPDF("Greek")
        ReportSplitter.Panel2.Controls.Add(_Viewer)
        _Viewer.Dock = DockStyle.Fill

        _Controls = New XControlList(Me, "electrical\pnlInquires", False)
        _Controls.Localize("Greek")

        ' Binding an empty typed list gives the grid the Field columns before any form is
        ' selected, so the layout handler can find "Name" and "Value".
        GridFields.DataSource = New List(Of FormData.Field)
        AddHandler GridFields.InitializeLayout, AddressOf GridFields_InitializeLayout
        AddHandler GridFields.AfterCellUpdate,
            Sub(s As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs)
                ' The undo command is built from the row's Field object, the property name "Value"
                ' and the cell's new value, then raised so the host can record the change.
                Dim c As New Command
                c.Changes.Add(New UndoableChange(e.Cell.Row.ListObject, "Value", e.Cell.Value, Nothing, ""))
                RaiseEvent DataChanged(c, Me)
                ' Turning the timer off and on restarts its interval; if three cells are edited in
                ' quick succession, the PDF is regenerated only once, after the last edit.
                UpdatePDFTimer.Enabled = False
                UpdatePDFTimer.Enabled = True
            End Sub

        _HelpTopic = "project/yde/inquires"

        LoadTree()
        Treeview.SetTreeViewTheme(MyTree)

    End Sub

    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            ' Built on first access and cached, so later reads return the same toolset and the
            ' ribbon group is added only once.
            If _Toolset Is Nothing Then
                _Toolset = New Toolset(Me.Name)
                _Toolset = Toolset.GetToolset("TabApplicationForms", "Αιτήσεις", "")
                Dim rg As New RibbonGroup("GroupReportTools", "Ενέργειες εντύπων")
                _Toolset.Ribbon.Tab("TabApplicationForms").Groups.Add(rg)
                ' The tool keys "Write", "ExportPdf" and "PrintReport" match, once lowercased, the
                ' cases handled in Action.
                rg.Tools.Add(New Toolsets.Button("Write", "Συγγραφή", "Ξαναγράφει το έντυπο συμπεριλαμβάνοντας τυχόν αλλαγές στις τιμές των πεδίων", "common\pencil_16.png", "common\pencil_32.png", Tool.ToolSize.Large, "", True, True))
                rg.Tools.Add(New Toolsets.Button("ExportPdf", "Αποθήκευση σε PDF", "Αποθηκεύει το επιλεγμένο έντυπο σε PDF", "common\pdf_32.png", "common\pdf_32.png", Tool.ToolSize.Large, "", True, True))
                rg.Tools.Add(New Toolsets.Button("PrintReport", "Εκτύπωση", "Εκτυπώνει το επιλεγμένο έντυπο", "common\Print_32x32.png", "common\Print_32x32.png", Tool.ToolSize.Large, "", True, True))
            End If
            Return _Toolset
        End Get
    End Property

    Private Function GetImageList() As ImageList
        ' Maps the image keys used by tree nodes ("Folder", "Report") to image files.
        Dim images As New Dictionary(Of String, String)
        images.Add("Folder", "Common\folder_16.png")
        images.Add("Report", "Common\technical_document_16x16.png")
        Return Treeview.GetImageList(images)
    End Function

    Private Sub LoadTree()
        ' Rebuilds the whole tree: the DEDDHE folder first, then the deprecated folder, fully
        ' expanded so every report is visible at once.
        MyTree.ImageList = GetImageList()
        MyTree.Nodes.Clear()
        MyTree.Nodes.Add(GetDedheNode)
        MyTree.Nodes.Add(GetDeprecatedReportsNode)
        MyTree.ExpandAll()
    End Sub

    Private Function GetTreeNode(key As String, text As String, image As String) As TreeNode
        Dim n As New TreeNode(text)
        n.Name = key
        n.ImageKey = image
        ' Using the same key for the selected image keeps a node's icon unchanged when it is
        ' clicked.
        n.SelectedImageKey = image
        Return n
    End Function

    Private Function GetDedheNode() As TreeNode
        Dim n As TreeNode = GetTreeNode("dedhe", "ΔΕΔΔΗΕ", "Folder")
        AddReportsWithData(n)

        Return n
    End Function

    ''' <summary>
    ''' Each call creates one report object and one leaf node; the order of the calls sets the order
    ''' of the leaves in the tree.
    ''' </summary>
    Private Sub AddReportsWithData(ByVal dedheNode As TreeNode)
        AddReportWithDataNode(dedheNode, "arxikh_syndesh", GetType(Reports.DeddheInitialConnection))
        AddReportWithDataNode(dedheNode, "tropopoiisi_syndeshs", GetType(Reports.DeddheModificationRequest))
        AddReportWithDataNode(dedheNode, "tropopoiisi_syndeshs", GetType(Reports.DeddheRequestMeshTash))
        AddReportWithDataNode(dedheNode, "arxikh_syndesh_YpeuthiniDilosiPelati", GetType(Reports.DeddheInitialConnectionΑffirmation))
        AddReportWithDataNode(dedheNode, "prostheta_stoixeia", GetType(Reports.Dilosi_Exousiodotisi_Katanaloti))
        AddReportWithDataNode(dedheNode, "Dilosi", GetType(Reports.DilosiProsthetonStoixeion))
        AddReportWithDataNode(dedheNode, "DilosiPelati", GetType(Reports.DilosiProsthetonStoixeionPelati))
        AddReportWithDataNode(dedheNode, "EidikoEntypo", GetType(Reports.Eidiko_Entypo_Pliroforiwn))
        AddReportWithDataNode(dedheNode, "AitisiMikrwnErgasiwn", GetType(Reports.Aitisi_Mikrwn_Ergasiwn))
    End Sub

    Private Sub AddRestReports(dedheNode As TreeNode)

        dedheNode.Nodes.Add("YDK", "Υπεύθυνση δήλωση εγκαταστάτη", "Report", "Report")
        dedheNode.Nodes.Add("AitisiAfairesi", "Αίτηση-δήλωση για την αφαίρεση παροχής και μετρητή", "Report", "Report")
        dedheNode.Nodes.Add("AitisiParoxi", "Αίτηση-δήλωση παροχής Μ.Τ.", "Report", "Report")
        dedheNode.Nodes.Add("Idiotiko", "Ιδιωτικό συμφωνητικό", "Report", "Report")

    End Sub

    ''' <summary>
    ''' Stored form data is looked up by the report type's simple name. The type must have a public
    ''' constructor taking (project, FormData) and must implement IReportWithFormData, otherwise
    ''' CreateInstance or DirectCast throws while the tree is loading.
    ''' </summary>
    Private Sub AddReportWithDataNode(parent As TreeNode, key As String, reportType As Type)
        Dim rd As FormData = _Project.GetReportData(reportType.Name)
        Dim raf = DirectCast(Activator.CreateInstance(reportType, _Project, rd), IReportWithFormData)
        Dim n As TreeNode = parent.Nodes.Add(key, raf.Title, "Report", "Report")
        ' The Tag is how UpdateReport, ExportRTF and MyTree_AfterSelect reach the report object;
        ' folder nodes have no Tag.
        n.Tag = raf
        ' Changes raised by the report itself are forwarded and restart the preview timer, in the
        ' same way as grid edits.
        AddHandler raf.DataChanged, Sub(cmd As Command)
                                        RaiseEvent DataChanged(cmd, Me)
                                        UpdatePDFTimer.Enabled = False
                                        UpdatePDFTimer.Enabled = True
                                    End Sub
    End Sub

    Private Function GetDeprecatedReportsNode() As TreeNode
        ' The name "deprecated", like "dedhe", is what MyTree_AfterSelect uses to recognise a
        ' folder node.
        Dim n As TreeNode = GetTreeNode("deprecated", "Κατηργημένες", "Folder")
        AddReportWithDataNode(n, "AitisiA", GetType(Reports.Deddhe_Request_A))
        AddReportWithDataNode(n, "AitisiB", GetType(Reports.Deddhe_Request_B))
        Return n
    End Function

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
    End Sub

    Private Sub UpdateReport()
        ' Does nothing when no node is selected. A selected folder has no Tag, so the preview pane
        ' is hidden instead.
        If MyTree.SelectedNode Is Nothing Then Return
        If MyTree.SelectedNode.Tag IsNot Nothing Then
            ' The document is rebuilt from the report's current field values, and the license
            ' restrictions decide whether it is print-restricted and watermarked.
            Dim d As Documents.Document = DirectCast(MyTree.SelectedNode.Tag, IReportWithFormData).GetDocument(VelmeMex.Licensing.License.Instance.Restrictions)
            d.IsPrintRestricted = Not VelmeMex.Licensing.License.Instance.Restrictions.CanPrint
            d.IsWatermarked = VelmeMex.Licensing.License.Instance.Restrictions.WatermarkedReports
            ' The viewer's hold on the previously shown file is released before a new PDF is
            ' produced and loaded.
            _Viewer.ReleaseFile()
            Dim PDFConverter As New PDFConverter(VelmeMex.Licensing.License.Instance.Restrictions.WatermarkText1, Documents.PDFConverter.Modes.Normal, Documents.PdfAType.None)
            ' Each render writes to a fresh temp path, and _LastFileProduced always points at the
            ' latest one.
            _LastFileProduced = Application.Current.Folders.GetTempFilepath(".pdf", "", True)
            PDFConverter.WritePdf(d, _LastFileProduced)
            _Viewer.SetSource(_LastFileProduced, 1, -1)
            ReportSplitter.Visible = True
        Else
            ReportSplitter.Visible = False
        End If
    End Sub

    Private Sub ExportRTF()
        ' Conversion runs only after the user confirms the save dialog, so cancelling writes
        ' nothing.
        If MyTree.SelectedNode Is Nothing Then Return
        If MyTree.SelectedNode.Tag IsNot Nothing Then
            Dim sfd As New SaveFileDialog
            sfd.Filter = "RTF file (*.rtf)|*.rtf"
            sfd.InitialDirectory = Application.Current.Folders.MyDocumentsFolder
            sfd.FileName = _Project.Name & " - " & _CurrentReportCaption
            If sfd.ShowDialog = DialogResult.OK Then
                Dim d As Document = DirectCast(MyTree.SelectedNode.Tag, IReportWithFormData).GetDocument(VelmeMex.Licensing.License.Instance.Restrictions)
                d.IsPrintRestricted = Not VelmeMex.Licensing.License.Instance.Restrictions.CanPrint
                d.IsWatermarked = VelmeMex.Licensing.License.Instance.Restrictions.WatermarkedReports
                ' The RTF converter is told to restrict the document whenever the license
                ' disallows printing.
                Dim RTFConverter = New RTFConverter(Not VelmeMex.Licensing.License.Instance.Restrictions.CanPrint)
                RTFConverter.WriteRTF(d, sfd.FileName)
                ' Offers to open the saved file with its associated program; a failure to launch
                ' shows an error message instead of propagating an exception.
                If MsgBox("Το έντυπο αποθηκεύθηκε στο αρχείο " & sfd.FileName & vbNewLine & vbNewLine & "Να το ανοίξω;", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Try
                        Process.Start(sfd.FileName)
                    Catch ex As Exception
                        MsgBox("Άγνωστο σφάλμα κατα το άνοιγμα του αρχείου " & sfd.FileName, MsgBoxStyle.OkOnly, "Σφάλμα")
                    End Try
                End If
            End If
        End If
    End Sub

    Private Sub GridFields_AfterRowActivate(sender As Object, e As EventArgs) Handles GridFields.AfterRowActivate
        ' Activating a row moves the focus to its Value cell, so typing edits the value straight
        ' away.
        GridFields.ActiveCell = GridFields.ActiveRow.Cells("Value")
    End Sub

    Private Sub GridFields_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridFields.InitializeRow
        UpdateValueList(e.Row)
    End Sub

    ''' <summary>
    ''' Fields without an Initializer keep a plain cell. Otherwise the Initializer runs on each call
    ''' and builds a fresh list, so the choices follow its current output. The band's value-list
    ''' collection is cleared first, so it holds only the newest list, and the list is attached only
    ''' to this row's cell at index 2.
    ''' </summary>
    Private Sub UpdateValueList(row As Infragistics.Win.UltraWinGrid.UltraGridRow)
        Dim f As FormData.Field = DirectCast(row.ListObject, FormData.Field)
        If f.Initializer Is Nothing Then Return
        Dim VList As New Infragistics.Win.ValueList
        For Each vItem In f.Initializer.Invoke
            VList.ValueListItems.Add(New Infragistics.Win.ValueListItem(vItem))
        Next
        row.Band.Layout.ValueLists.Clear()
        row.Band.Layout.ValueLists.Add(VList)
        row.Cells(2).ValueList = VList
    End Sub

    Private Sub GridFields_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        With e.Layout
            ' Column 0 is hidden, "Name" is shown read-only in blue, and "Value" is the editable
            ' column in red.
            .Bands(0).Columns(0).Hidden = True
            .Bands(0).Columns("Name").Width = 200
            .Bands(0).Columns("Name").Header.Caption = "Πεδίο"
            .Bands(0).Columns("Name").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            .Bands(0).Columns("Name").CellAppearance.ForeColor = Color.Blue
            .Bands(0).Columns("Value").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            .Bands(0).Columns("Value").CellAppearance.ForeColor = Color.Red
            .Bands(0).Columns("Value").Header.Caption = "Τιμή"
            .Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .Bands(0).Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.VisibleIndex
            .AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
            ' DropDown style lets a Value cell show the value list attached to it by
            ' UpdateValueList.
            .Bands(0).Columns("Value").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDown
        End With
    End Sub

    Private Sub GridFields_KeyDown(sender As Object, e As KeyEventArgs) Handles GridFields.KeyDown
        Dim MyGrid As Infragistics.Win.UltraWinGrid.UltraGrid
        MyGrid = sender
        ' With no active cell, focus jumps to the first cell. If the grid still has no active cell
        ' or row (for example, no rows), the key is ignored.
        If MyGrid.ActiveCell Is Nothing Then
            MyGrid.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.FirstCellInGrid)
            If MyGrid.ActiveCell Is Nothing Then Exit Sub
            If MyGrid.ActiveRow Is Nothing Then Exit Sub
        End If
        Select Case e.KeyValue
            ' Enter moves down to the cell below, so values can be typed row after row.
            Case Keys.Enter
                MyGrid.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.BelowCell, False, False)
        End Select
    End Sub

    ''' <summary>
    ''' The command is matched case-insensitively. Unknown commands are ignored, and the function
    ''' returns True in every case.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "write"
                UpdateReport()
            Case "exportpdf"
                ' Needs a selected report. It renders first so that the copied file reflects the
                ' current field values.
                If MyTree.SelectedNode Is Nothing OrElse MyTree.SelectedNode.Tag Is Nothing Then Exit Select
                UpdateReport()
                Dim sfd As New SaveFileDialog
                sfd.Filter = "PDF file (*.pdf)|*.pdf"
                sfd.InitialDirectory = Application.Current.Folders.MyDocumentsFolder
                sfd.FileName = _Project.Name & " - " & _CurrentReportCaption
                If sfd.ShowDialog = DialogResult.OK Then
                    ' Copies the temp PDF produced by UpdateReport rather than converting the
                    ' document again.
                    FileSystem.CopyFile(_LastFileProduced, sfd.FileName)
                    If MsgBox("Το έντυπο αποθηκεύθηκε στο αρχείο " & sfd.FileName & vbNewLine & vbNewLine & "Να το ανοίξω;", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Try
                            Process.Start(sfd.FileName)
                        Catch ex As Exception
                            MsgBox("Άγνωστο σφάλμα κατα το άνοιγμα του αρχείου " & sfd.FileName, MsgBoxStyle.OkOnly, "Σφάλμα")
                        End Try
                    End If
                End If
            Case "exportrtf"
                ExportRTF()
            Case "printreport"
                ' Prints whatever the viewer currently shows, without rendering again.
                _Viewer.PrintDocument()
        End Select
        Return True
    End Function

    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

    Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterSelect
        ' Folder nodes are recognised by name; for them the preview is hidden and the information
        ' label is shown instead.
        Dim Folder = {"dedhe", "deprecated"}.Contains(e.Node.Name)
        ReportSplitter.Visible = Not Folder
        LabelInfo.Visible = Folder
        If MyTree.SelectedNode.Tag Is Nothing Then
            _CurrentReportCaption = ""
        Else
            ' The wait cursor is set, and DoEvents lets it and the pane visibility changes paint
            ' before the slower grid binding and PDF rendering.
            Me.Cursor = Cursors.WaitCursor
            Dim d As IReportWithFormData = CType(MyTree.SelectedNode.Tag, IReportWithFormData)
            _CurrentReportCaption = d.Title
            _CurrentReportKey = MyTree.SelectedNode.Tag.GetType.Name
            System.Windows.Forms.Application.DoEvents()
            Dim fd As FormData = d.FormData
            If fd IsNot Nothing Then
                ReportSplitter.Panel1Collapsed = False
                ' Fields whose names start with "HIDDEN" stay in the FormData but are left out of
                ' the grid; given fields "Owner" and "HIDDEN_Code", only "Owner" gets a row.
                GridFields.DataSource = fd.Fields.Where(Function(f) Not f.Name.StartsWith("HIDDEN")).ToList
            Else
                ' A report without form data has nothing to edit, so the field pane is collapsed
                ' and the preview takes the full width.
                ReportSplitter.Panel1Collapsed = True
            End If

            SetExtraUI(d)

            UpdateReport()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub SetExtraUI(applicationForm As IReportWithFormData)
        ' Any previous extra control is removed before the new one is docked; reports without one
        ' collapse that pane.
        If applicationForm.ExtraUI IsNot Nothing Then
            SplitFieldsExtraUI.Panel2Collapsed = False
            SplitFieldsExtraUI.Panel2.Controls.Clear()
            SplitFieldsExtraUI.Panel2.Controls.Add(applicationForm.ExtraUI)
            applicationForm.ExtraUI.Dock = DockStyle.Fill
        Else
            SplitFieldsExtraUI.Panel2Collapsed = True
        End If
    End Sub

    Private Sub MyTree_DoubleClick(sender As Object, e As EventArgs) Handles MyTree.DoubleClick
        ' Double-clicking regenerates the preview for the selected node straight away, without
        ' waiting for the timer.
        UpdateReport()
    End Sub

    Private Sub UpdatePDFTimer_Tick(sender As Object, e As EventArgs) Handles UpdatePDFTimer.Tick
        ' The timer turns itself off first, so it fires once per restart and does not keep
        ' re-rendering.
        UpdatePDFTimer.Enabled = False
        UpdateReport()
    End Sub

    Private Sub pnlApplicationForms_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Each time the panel's visibility changes, every row's Initializer is run again, so the
        ' drop-down choices reflect their current output.
        For Each row In GridFields.Rows
            UpdateValueList(row)
        Next
    End Sub

End Class
End Namespace
