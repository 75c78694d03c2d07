' Lists the projects held by a ProjectConverterBase in a checkable tree, grouped as active or
' finished, takes an output folder, and exports each checked project on a BackgroundWorker.
' CurrentStep switches between the selection panel and the folder panel. btnNext first advances,
' then calls Start, and once RunWorkerCompleted sets lWizzardFinished it closes the form with OK.
' The worker sends ProgressData objects that ProgressChanged appends to two text boxes and the
' progress bar. Exported projects go into the recent list, which is saved after the loop; closing
' is blocked while the worker runs.
Imports VectorDraw.Geometry
Imports VectorDraw.Generics
Imports VelmeMex.Projects
Imports VelmeMex.WindowsForms
Imports VelmeMex.Licensing
Imports VelmeMex.Data
Imports VelmeMex.Compression
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.FileSystem

Namespace Applications.WindowsForms
Public Class frmProjectConversionWizard

    ''' <summary>
    ''' Packs the values gathered on the UI thread into the single argument that RunWorkerAsync
    ''' accepts; the checked nodes are copied to an array at Start.
    ''' </summary>
    Private Structure workerArguments
        Dim SelectedProjectNodes As TreeNode()
        Dim OutPutFolder As String
    End Structure

    ''' <summary>
    ''' When auto is True, the Shown handler checks the selected node and starts the export without
    ''' user input.
    ''' </summary>
    Public Sub New(ByVal projConv As ProjectConverterBase, Language As String, RecentProjects As RecentList, auto As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Fonts.SetFont(Me, True)
        _xControls = New VelmeMex.WindowsForms.XControlList(Me, "ProjectConversion\" & Me.Name, Application.Current.Language, False)
        _xControls.Localize()
        Treeview.SetTreeViewTheme(MyTree)
        Me.Text = Me.Strings("Title")
        Me.Icon = VelmeMex.Imaging.Utils.GetIcon("Common\import_projects_16.png", -1)
        lWizzardFinished = False
        btnCancel.Enabled = False
        lAuto = auto
        _recentProjects = RecentProjects
        _pConv = projConv
        ' The converter receives the same worker whose DoWork calls ExportProject, so both share
        ' one cancellation and progress channel.
        _pConv.Worker = _bWorker
        _bWorker.WorkerSupportsCancellation = True
        _bWorker.WorkerReportsProgress = True
        Dim Files As String = ""
        For Each fil As String In _pConv.GetFiles
            Files &= fil & ", "
        Next
        ' The files are joined with ", " and the trailing separator is trimmed, e.g. "a" and "b"
        ' give "a, b, " and then "a, b".
        labelStatus.Text = Files.Trim(","c, " "c)
        LoadMyTree()
        Me.textFolder.Text = Application.Current.Folders.MyDocumentsFolder
        btnNext.Enabled = False
        ' Relies on LoadMyTree having created the root as the first node; auto mode later checks
        ' this selected node.
        MyTree.SelectedNode = MyTree.Nodes(0)

        ' Assigning through the property, rather than the field, also brings panel 0 to the front
        ' and sets the button texts.
        CurrentStep = 0
    End Sub

    ''' <summary>
    ''' Values are clamped to 0..1, so Next and Previous can never leave the two panels; e.g. 2
    ''' becomes 1. The info text key is built from the step, e.g. "lblInfo_Step_1".
    ''' </summary>
    Public Property CurrentStep() As Integer
        Get
            Return Me._wizzardStep
        End Get
        Set(ByVal value As Integer)
            ' 1. Adjust the value so that it has a value between 0 and 1.
            If value > 1 Then value = 1
            If value < 0 Then value = 0

            ' 2. Assign the value to the private variable 
            _wizzardStep = value

            ' 3. Each time the step changes, make sure the user interface 
            '    gets updated to match the current step
            Select Case _wizzardStep
                Case 0
                    Me.pnlStep0.BringToFront()
                    Me.btnPrevious.Enabled = False
                    Me.btnNext.Text = Strings("btnNext")
                Case 1
                    Me.pnlStep1.BringToFront()
                    Me.btnPrevious.Enabled = True
                    Me.btnNext.Text = Strings("btnFinish")
            End Select
            Me.lblInfo.Text = Strings("lblInfo_Step_" & _wizzardStep)
        End Set
    End Property

    ''' <summary>
    ''' Called without a node, it builds the image list, the root and two group nodes, and recurses
    ''' once per group to fill it. Project node keys are "P:" plus ITEM_NO, with PROJECTNO shown as
    ''' the text. Rows whose STATUS is neither 0 nor 1 appear in neither group.
    ''' </summary>
    Private Sub LoadMyTree(Optional ByVal myNode As TreeNode = Nothing)
        If myNode Is Nothing Then
            Dim myList As New ImageList
            myList.ColorDepth = ColorDepth.Depth32Bit
            With myList
                .Images.Add("House", Imaging.Utils.GetImage("Common\house.png"))
                .Images.Add("HouseFinished", Imaging.Utils.GetImage("Common\house_finished.png"))
                .Images.Add("Folder", Imaging.Utils.GetImage("Common\folder_16.png"))
            End With
            Me.MyTree.Nodes.Clear()
            Me.MyTree.ImageList = myList
            Dim sText As String = Me.Strings("ProjectsDatabase")
            Dim node As TreeNode = Me.MyTree.Nodes.Add("ROOT", sText, "House", "House")
            node = Me.MyTree.Nodes.Item("ROOT").Nodes.Add("ROOT1", Me.Strings("MyTree_ActiveProjects"), "Folder", "Folder")
            LoadMyTree(node)
            node = Me.MyTree.Nodes.Item("ROOT").Nodes.Add("ROOT2", Me.Strings("MyTree_FinishedProjects"), "Folder", "Folder")
            LoadMyTree(node)
            MyTree.Nodes.Item("ROOT").ExpandAll()
        Else
            Dim projnoField As String = "PROJECTNO"
            Dim nodeField As String = "ITEM_NO"
            ' The view is sorted by PROJECTNO, so projects appear in project-number order within
            ' each group.
            Dim rowData As New DataView(_pConv.ProjectData.Tables("Projects"), "", projnoField, DataViewRowState.CurrentRows)
            Dim node As TreeNode
            Select Case myNode.Name
                Case "ROOT1"
                    rowData.RowFilter = "STATUS = 0"
                    With rowData
                        For j As Integer = 0 To rowData.Count - 1
                            node = myNode.Nodes.Add("P:" & .Item(j).Item(nodeField).ToString, .Item(j).Item(projnoField).ToString, "House", "House")
                        Next
                    End With
                Case "ROOT2"
                    rowData.RowFilter = "STATUS = 1"
                    With rowData
                        For j As Integer = 0 To rowData.Count - 1
                            node = myNode.Nodes.Add("P:" & .Item(j).Item(nodeField).ToString, .Item(j).Item(projnoField).ToString, "HouseFinished", "HouseFinished")
                        Next
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Only nodes whose key starts with "P:" count, so checked group and root nodes are ignored.
    ''' The progress bar maximum equals the number of projects, and each finished project moves it
    ''' by one. With nothing checked, the cursor, Cancel and Previous are restored and no worker
    ''' starts.
    ''' </summary>
    Private Sub Start()
        Me.UseWaitCursor = True
        btnCancel.Enabled = True
        btnPrevious.Enabled = False
        btnNext.Enabled = False
        Dim SelectedProjectNodes As List(Of System.Windows.Forms.TreeNode) = Treeview.GetCheckedTreeNodesWithPrefix(Me.MyTree.Nodes, "P:", Nothing, True)
        If SelectedProjectNodes.Count > 0 Then
            Me.txtProgress.Text = ""
            Me.ProgressBar2.Minimum = 0
            Me.ProgressBar2.Maximum = SelectedProjectNodes.Count
            Me.ProgressBar2.Value = 0
            Dim args As New workerArguments
            args.SelectedProjectNodes = SelectedProjectNodes.ToArray
            args.OutPutFolder = Me.textFolder.Text
            _bWorker.RunWorkerAsync(args)
        Else
            Me.UseWaitCursor = False
            btnCancel.Enabled = False
            btnPrevious.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and handles projects one at a time. Cancellation is checked only
    ''' before each project, so an export in progress always finishes. The log file name carries the
    ''' run's timestamp and is written only when a project fails. A Nothing result from
    ''' ExportProject still advances the counter but adds no message.
    ''' </summary>
    Private Sub _bWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles _bWorker.DoWork
        Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        Dim args As workerArguments = CType(e.Argument, workerArguments)
        Dim bError As Boolean = False
        Dim ErrFile As String = CombinePaths(Application.Current.Folders.GetAppDataFolder(), "Log_import_projects_" & DateTime.Now.ToString("yyyy-MM-dd HH-mm-ss") & ".txt")
        Dim i As Integer = 0
        For Each selNode As System.Windows.Forms.TreeNode In args.SelectedProjectNodes
            Dim txt As String = ""
            Dim projID As Integer = Treeview.GetNodeID(selNode)
            Dim projCode As String = selNode.Text
            If worker.CancellationPending = True Then
                worker.ReportProgress(i, New ProjectConverterBase.ProgressData("-- Ακύρωση --", projCode, i, "-- Ακύρωση --", -1, -1))
                e.Cancel = True
                ' Exiting here skips the Save call at the end, so recent-list updates made earlier
                ' in a cancelled run are not saved by this method.
                Exit Sub
            Else
                Dim projectText As String = String.Format("------------{0}Έργο: {1}{2}------------", vbCrLf, projCode, vbCrLf)
                worker.ReportProgress(i, New ProjectConverterBase.ProgressData("", projCode, i, projectText, -1, -1))
                Try
                    Dim proj As Project = _pConv.ExportProject(args.OutPutFolder, projID)
                    If proj IsNot Nothing Then
                        txt &= vbCrLf & VelmeMex.StringFunctions.Merge(Me.Strings("%%Message_ConvertingProject%%"), projCode, proj.FileName)
                        txt &= " [OK]" & vbCrLf
                        _recentProjects.Update(proj.FileName, proj.Code, proj.Description, proj.Customer.ToString, proj.ExtraData, proj.ExtraInfo)
                    End If
                Catch ex As ProjectConversionException
                    txt &= vbCrLf & VelmeMex.StringFunctions.Merge(Me.Strings("%%Message_ConvertingProject%%"), projCode)
                    txt &= " [FAILED] " & vbCrLf & "   " & ex.Message & vbCrLf
                    bError = True
                    ' A failure to write the log in this branch is not caught, so it ends DoWork
                    ' and reaches RunWorkerCompleted as e.Error.
                    IO.File.AppendAllText(ErrFile, txt)
                Catch ex As Exception
                    txt &= vbCrLf & VelmeMex.StringFunctions.Merge(Me.Strings("%%Message_ConvertingProject%%"), projCode)
                    txt &= " [FAILED] " & vbCrLf & "   " & ex.Message & vbCrLf
                    bError = True
                    ' In this branch a log write failure is caught, and its message is added to
                    ' the text shown to the user instead.
                    Try
                        IO.File.AppendAllText(ErrFile, txt)
                    Catch logEx As Exception
                        txt &= "   " & logEx.Message & vbCrLf
                    End Try
                End Try
                ' i counts the projects handled so far and is passed as the overall progress,
                ' matching the bar maximum set in Start.
                i += 1
                worker.ReportProgress(i, New ProjectConverterBase.ProgressData(txt, " ", i, "", -1, -1))
            End If
        Next
        _recentProjects.Save()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. Blank fields are skipped, so a report can update only the label, only
    ''' one text box, or only the bar. A negative OverallProgress leaves the bar unchanged. After
    ''' each update both text boxes are scrolled to their end.
    ''' </summary>
    Private Sub _bWorker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles _bWorker.ProgressChanged
        If TypeOf e.UserState Is ProjectConverterBase.ProgressData Then
            Dim pdata As ProjectConverterBase.ProgressData = CType(e.UserState, ProjectConverterBase.ProgressData)
            If pdata.ProjectCode <> "" Then
                Me.lblProgress.Text = "Έργο: " & pdata.ProjectCode
            End If
            If pdata.ProjectText.Trim <> "" Then
                Me.txtProjectProgress.Text &= vbCrLf & pdata.ProjectText
            End If
            If pdata.Text.Trim <> "" Then
                Me.txtProgress.Text &= vbCrLf & pdata.Text
            End If
            If pdata.OverallProgress >= 0 Then Me.ProgressBar2.Value = pdata.OverallProgress
            System.Windows.Forms.Application.DoEvents()
            Me.txtProjectProgress.SelectionStart = Me.txtProjectProgress.TextLength
            Me.txtProjectProgress.ScrollToCaret()
            Me.txtProgress.SelectionStart = Me.txtProgress.TextLength
            Me.txtProgress.ScrollToCaret()
            pdata.Processed = True
        Else
            Me.ProgressBar2.Value = e.ProgressPercentage
            Me.txtProgress.Text = e.UserState.ToString
            Me.txtProgress.SelectionStart = Me.txtProgress.TextLength
            Me.txtProgress.ScrollToCaret()
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Runs after normal completion, after cancellation and after an unhandled exception. It sets
    ''' lWizzardFinished, so the next click on Next closes the form with OK instead of starting
    ''' another run.
    ''' </summary>
    Private Sub _bWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _bWorker.RunWorkerCompleted
        lWizzardFinished = True
        btnCancel.Enabled = False
        btnNext.Enabled = True
        Me.btnNext.Text = Me.Strings("btnFinish_OK")
        Me.lblInfo.Text = Me.Strings("lblInfo_Finish")
        If e.Error IsNot Nothing Then
            Me.txtProgress.Text &= vbCrLf & " [FAILED] " & e.Error.Message
        End If
        Me.UseWaitCursor = False
    End Sub

    Private Sub frmWizzardProjectImportExport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Refuses to close while the worker is still exporting, so an export in progress cannot
        ' outlive the form.
        If _bWorker.IsBusy Then
            e.Cancel = True
        End If
    End Sub

    Dim _wizzardStep As Integer
    Dim lWizzardFinished, lChangeByCode As Boolean
    Dim _pConv As VelmeMex.Projects.ProjectConverterBase
    Dim _xControls As VelmeMex.WindowsForms.XControlList
    ''' <summary>
    ''' Falls back to the key followed by " not found" when _xControls is Nothing, which only
    ''' happens before the constructor creates it.
    ''' </summary>
    Private ReadOnly Property Strings(p1 As String, ParamArray param() As String) As String
        Get
            If _xControls IsNot Nothing Then
                Return _xControls.GetMergedString(p1, param)
            End If
            Return p1 & " not found"
        End Get
    End Property

    Private WithEvents _bWorker As New System.ComponentModel.BackgroundWorker

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Dim sFolder As String = Dialogs.SelectFolder(Strings("SelectFolder"), Me.textFolder.Text)
        ' An empty result leaves the current folder unchanged.
        If sFolder <> "" Then Me.textFolder.Text = sFolder
    End Sub

    ''' <summary>
    ''' Each child's Checked change raises AfterCheck again, so checking the root or a group
    ''' cascades down the whole subtree. After each change, Next is enabled only while at least one
    ''' project node is checked.
    ''' </summary>
    Private Sub MyTree_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterCheck
        If lChangeByCode Then Exit Sub
        For Each node As TreeNode In e.Node.Nodes
            node.Checked = e.Node.Checked
        Next
        Dim SelectedProjectNodes As List(Of System.Windows.Forms.TreeNode) = Treeview.GetCheckedTreeNodesWithPrefix(Me.MyTree.Nodes, "P:", Nothing, True)
        If SelectedProjectNodes.Count > 0 Then
            Me.btnNext.Enabled = True
        Else
            Me.btnNext.Enabled = False
        End If
    End Sub

    Private Sub btnNext_Click(sender As Object, e As System.EventArgs) Handles btnNext.Click
        ' On step 1, the first click starts the export; after completion the same button closes
        ' the form.
        If Me.CurrentStep <> 1 Then
            Me.CurrentStep += 1
        Else
            If Not lWizzardFinished Then
                Start()
            Else
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub btnPrevious_Click(sender As Object, e As System.EventArgs) Handles btnPrevious.Click
        If Me.CurrentStep <> 0 Then
            Me.CurrentStep -= 1
        Else
        End If
    End Sub

    ''' <summary>
    ''' The first character of the node key decides the case: "R" (root and groups) hides the
    ''' project details, and "P" shows the selected project's row. "C" and "Σ" change nothing.
    ''' </summary>
    Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterSelect
        Dim node As TreeNode = e.Node
        Select Case node.Name(0).ToString
            Case "C"
            Case "Σ"
            Case "R"
                Me.groupProjectData.Visible = False
            Case "P"
                Me.groupProjectData.Visible = True
                ' Builds a filter such as IDFIELD=12, using the converter's ID column name and the
                ' ID read from the node.
                Dim myFilter As String = _pConv.ProjectIDField & "=" & Treeview.GetNodeID(node)
                Dim currentRow As DataRow = Datatables.GetDataRow(_pConv.ProjectData.Tables("Projects"), myFilter, False)
                Me._xControls.SetDatasource(currentRow)

                ' Prefers a COMMENTS column, then COMMENT, and otherwise clears the box, since the
                ' project table may contain either column.
                If currentRow.Table.Columns.Contains("COMMENTS") Then
                    Me.textCOMMENT.Text = currentRow.Item("COMMENTS").ToString
                ElseIf currentRow.Table.Columns.Contains("COMMENT") Then
                    Me.textCOMMENT.Text = currentRow.Item("COMMENT").ToString
                Else
                    Me.textCOMMENT.Text = ""
                End If
        End Select
    End Sub

    Dim lAuto As Boolean = False
    Dim _recentProjects As RecentList

    Private Sub frmWizzardProjectConversion_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The selected node is the root set in the constructor, so checking it cascades to every
        ' project before the export starts on step 1.
        If lAuto Then
            MyTree.SelectedNode.Checked = True
            Me.CurrentStep = 1
            Start()
        End If
    End Sub

    Private Sub btnPause_Click(sender As Object, e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Asks for confirmation before stopping the run. The worker stops only between projects, so
    ''' the project being exported finishes first.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        If _bWorker.IsBusy Then
            If MsgBox("Θέλετε να σταματήσετε τη διαδικασία εισαγωγής;", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                btnCancel.Enabled = False
                Me.UseWaitCursor = True
                _bWorker.CancelAsync()
                ' Pumping messages here lets ProgressChanged and RunWorkerCompleted, which run on
                ' the UI thread, execute while waiting. Without it the wait would block the very
                ' events the worker needs to finish.
                While _bWorker.IsBusy
                    System.Windows.Forms.Application.DoEvents()
                End While
                Me.UseWaitCursor = False
            End If
        End If
    End Sub
End Class
End Namespace
