' Shows a heating project's schedules in a bound grid and draws the active schedule's line chart
' in a VectorDraw view beside it. Adding, removing and pasting schedules do not change the list
' here. Each is wrapped as UndoableChange items in one Command and raised through DataChanged.
' Cell edits are raised the same way after the grid writes the value. Ribbon tools and context
' menu items reach the same methods through Action. Activating a row or editing a cell redraws the
' chart, and undo or redo calls back through Action to refresh the grid and the chart.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Documents
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Charts
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Cooling.Reports
Imports VelmeMex.Imaging
Imports VelmeMex.Licensing
Imports VelmeMex.Localization
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdObjects
Imports Document = VelmeMex.Drawings.Document
Imports Infragistics.Win.UltraWinGrid
Imports VectorDraw.Professional.Control
Imports VectorDraw.Render
Imports System.Drawing.Color
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization
Namespace UI.CoolingLoad
Public Class pnlProjectSchedules : Inherits UserControl : Implements IHasToolSet, IRaisesGenericEvent, IDataChanger, IReceivesActions, IHasHelp

    Private _toolset As Toolset
    Private project As HeatingProject
    Private dc As vdDocumentComponent
    Private translations As Dictionary(Of String, Dictionary(Of String, String))
    ''' <summary>
    ''' Holds the keys "Percent1" through "Percent24", one per hour. The visible column list, the
    ''' hour header group and the layout loop all use them, so the grid columns must carry exactly
    ''' these keys.
    ''' </summary>
    Private hourPercentColumnKeys As String() = Enumerable.Range(1, 24).Select(Function(h) $"Percent{h}").ToArray()

#Region "Interfaces"

    'IDataChanger
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged

    'IRaisesGenericEvent
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent

    'IHasToolSet events
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab

    'IHasHelp
    Public ReadOnly Property HelpTopic As String = "project/climatisation/schedules/working-form" Implements IHasHelp.HelpTopic


    'IHasToolSet
    Public ReadOnly Property Units As VelmeMex.Units
        Get
            Return project.Units
        End Get
    End Property

    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            ' Built on first read and then reused. UpdateMyToolset uses the field directly, so
            ' ToolSet must have been read before any tool state update arrives.
            If _toolset Is Nothing Then _toolset = GetToolset()
            Return _toolset
        End Get
    End Property

    Private Function GetToolset() As Toolset
        ' Lowercased, the button keys "AddSchedule" and "RemoveSchedule" match the "addschedule"
        ' and "removeschedule" entries in Action's table.
        Dim group As New RibbonGroup("GroupSchedules", SimpleLocalization.L("Schedules", "Χρονοπρογράμματα"))
        group.Tools.Add(New Button("AddSchedule", SimpleLocalization.L("New", "Νέο"), String.Empty, "Common\plus_16.png", "Common\plus_32.png", Tool.ToolSize.ButtonWithText, "", True, True))
        group.Tools.Add(New Button("RemoveSchedule", SimpleLocalization.L("Remove", "Αφαίρεση"), String.Empty, "Common\minus_16.png", "Common\minus_32.png", Tool.ToolSize.ButtonWithText, "", True, True))

        Dim exportGroup = RibbonGroups.GetLibraryExportGroup(Application.Current.Language, Nothing, False, False, False)

        Return Toolset.GetToolset("TabCoolingLoad", String.Empty, New List(Of RibbonGroup) From {group, exportGroup})
    End Function

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        _toolset.UpdateToolState(ToolKey, e)
    End Sub
#End Region

#Region "Grid Data Handling"
    Private Function HaveRowsToPaste() As Boolean
        ' Uses the same clipboard format name that ClipboardCopy writes and ClipboardPaste reads.
        Return WindowsForms.Util.ClipboardContainsData("ProjectSchedules")
    End Function

    Private ReadOnly Property GridVisibleColumns() As String()
        Get
            ' Yields 27 keys: Name, FirstMonth, LastMonth and the 24 hour columns. It is rebuilt
            ' on each read, including once per column in the layout loop.
            Return {"Name", "FirstMonth", "LastMonth"}.Concat(hourPercentColumnKeys).ToArray()
        End Get
    End Property

    Private Sub GridSchedules_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridSchedules.AfterRowActivate
        UpdateChart()
    End Sub

    Private ReadOnly Property FocusedSchedule() As Schedule
        Get
            If GridSchedules.ActiveRow Is Nothing Then Return Nothing
            Return DirectCast(GridSchedules.ActiveRow.ListObject, Schedule)
        End Get
    End Property

    ''' <summary>
    ''' The table is rebuilt on every call and matched on the lowercased command, so "Copy" and
    ''' "copy" do the same thing. An unknown command returns False without acting, so the caller can
    ''' tell it was not handled. Print and print preview both open the same PDF report, and undo and
    ''' redo share one refresh.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Dim actions As New Dictionary(Of String, System.Action)
        actions.Add("addschedule", AddressOf AddSchedule)
        actions.Add("removeschedule", AddressOf RemoveSelected)
        actions.Add("copy", AddressOf ClipboardCopy)
        actions.Add("paste", AddressOf ClipboardPaste)
        actions.Add("print", AddressOf PrintReport)
        actions.Add("printpreview", AddressOf PrintReport)
        actions.Add("columnautofit", AddressOf AutoSizeColumns)
        actions.Add("exportexcel", AddressOf ExportToExcel)
        actions.Add("afterundo", AddressOf UpdateAfterUndoRedo)
        actions.Add("afterredo", AddressOf UpdateAfterUndoRedo)

        If Not actions.ContainsKey(cmd.ToLowerInvariant) Then Return False

        actions(cmd.ToLowerInvariant).Invoke()
        Return True
    End Function
#End Region

#Region " IDataChanger "
    Private Function GetSelectedSchedules() As IEnumerable(Of Schedule)
        ' Casts every selected row's bound object to Schedule. Unlike RemoveSelected, it does not
        ' filter on IsDataRow.
        Return From r In GridSchedules.Selected.Rows.Cast(Of UltraGridRow)() Select CType(r.ListObject, Schedule)
    End Function

    Public Sub RemoveSelected()
        Dim strMsgTitle As String = SimpleLocalization.L("Delete Project Time-schedules", "Διαγραφή χρονοπρογραμμάτων Έργου")
        Dim an, al As List(Of Schedule)
        ' The guard checks the project's total, not the selection. With one schedule or none,
        ' nothing is removed and only the warning appears.
        If project.Schedules.Count <= 1 Then
            Dim str As String = SimpleLocalization.L("The only Project time-schedule can not be deleted",
                                                   "Δεν μπορεί να διαγραφεί το μοναδικό χρονοπρόγραμμα του Έργου")
            MsgBox(str, MsgBoxStyle.Exclamation, strMsgTitle)
            Return
        Else
            an = New List(Of Schedule)
            al = New List(Of Schedule)

            ' Splits the selection into schedules used by no load (an) and those applied to at
            ' least one load (al). For example, selecting A (0 loads) and B (2 loads) lists B in
            ' the warning, and A is still removed afterwards.
            For Each r As UltraGridRow In GridSchedules.Selected.Rows
                If r.IsDataRow Then
                    Dim s = CType(r.ListObject, Schedule)
                    If s.NoOfLoadsApplied = 0 Then
                        an.Add(s)
                    Else
                        al.Add(s)
                    End If
                End If
            Next
            If al.Count > 0 Then
                Dim str As String = SimpleLocalization.L("The following schedules are charged in >=1 loads",
                                                       "Τα παρακάτω χρονοπρογράμματα είναι χρεωμένα σε >=1 φορτία")
                al.ToList.ForEach(Sub(i) str &= $"{vbCrLf} - {i.Name}")
                str &= $"{vbCrLf}{vbCrLf}{SimpleLocalization.L("cannot be deleted !!!", "δεν μπορούν να διαγραφούν !!!")}"
                MsgBox(str, MsgBoxStyle.Exclamation, strMsgTitle)
            End If
        End If

        ' One RemoveFromList change per removable schedule, all bundled into a single Command so
        ' one undo restores them together. If nothing is removable, no event is raised.
        Dim clist As New List(Of UndoableChange)
        For Each s In an
            clist.Add(UndoableChange.RemoveFromList(s, project.Schedules, Nothing, "", -1))
        Next
        If clist.Count > 0 Then RaiseEvent DataChanged(New Command(clist, $"Delete shcedules : {clist.Count}", Nothing, Nothing), Me)
    End Sub

    Public Sub AddSchedule()
        ' The number comes from the current count, not from existing names. With Schedule 1 and
        ' Schedule 3 left after a removal, the new one is named Schedule 3 again.
        Dim name As String = $"{SimpleLocalization.L("Schedule", "Χρονοπρόγραμμα")} {project.Schedules.Count + 1}"
        Dim s As New Schedule(name, project)

        Dim clist = (New List(Of UndoableChange) From
            {
                UndoableChange.AddToList(s, project.Schedules, Nothing, "", -1)
            })

        Dim c As New Command(clist, $"Add Schedule : {name}", Nothing, Nothing)
        RaiseEvent DataChanged(c, Me)
    End Sub

    Private Sub ClipboardCopy()
        Dim list = GetSelectedSchedules().ToList
        ' An empty selection leaves the clipboard as it was.
        If Not list.Any Then Return

        Dim cs As New ClipboardSerializer(Nothing)
        cs.SendToClipboard("ProjectSchedules", list)
    End Sub

    Private Sub ClipboardPaste()
        Dim cs As New ClipboardSerializer(Nothing)
        Dim list = cs.GetListFromClipboard(Of Schedule)("ProjectSchedules").ToList
        If list Is Nothing Then Return

        ' Each pasted schedule becomes its own AddToList change appended to project.Schedules, and
        ' all are raised as one Command, so a single undo removes the whole paste.
        Dim clist As List(Of UndoableChange) =
                (From s In list Select UndoableChange.AddToList(s, project.Schedules, Nothing, "", -1)).ToList
        Dim c As New Command(clist, SimpleLocalization.L("Paste schedules", "Επικόλληση χρονοπρογραμμάτων"), Nothing, Nothing)
        RaiseEvent DataChanged(c, Me)
    End Sub

    Private Sub PrintReport()

        ' Builds a one-section report of the project's schedules. The document takes its title
        ' from that section.
        Dim d As New VelmeMex.Documents.Document("", Template.Reports("", Nothing), "VelmeMex", "", "", Date.Now, "", True)
        d.Sections.Add(New TimeSchedules(d, project))
        d.Title = d.Sections(0).Title
        d.Sections(0).ForceEvenPageCount = False

        ' set security permissions
        d.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
        d.IsWatermarked = License.Instance.Restrictions.WatermarkedReports

        PDFConverter.ProduceAndShow(d, String.Empty, License.Instance.WatermarkText1)
    End Sub

    Private Sub AutoSizeColumns()
        GridSchedules.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand, True)
    End Sub

    Private Sub ExportToExcel()
        ExportDBGridToExcel(GridSchedules, "")
    End Sub
#End Region


#Region "Accepts a shared client"


    Public Sub New(project As HeatingProject)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.project = project
        ' Translations are looked up by lowercased language code and then by key. The grid title
        ' in InitializeLayout reads "Title" from them.
        translations = ResourceFiles.GetTranslations("Heating\pnlProjectSchedules")
        ' Binding the grid to the project's list is what shows its rows and raises
        ' InitializeLayout. Changes applied to project.Schedules elsewhere appear here through the
        ' binding.
        GridSchedules.DataSource = project.Schedules

        AddToolStripMenuItem.Text = SimpleLocalization.L("Add new schedule", "Προσθήκη νέου χρονοπρογράμματος")
        RemoveToolStripMenuItem.Text = SimpleLocalization.L("Remove selected schedules", "Αφαίρεση επιλεγμένων χρονοπρογραμμάτων")

        ' Under unit tests the Document property returns this off-screen component's document
        ' instead of the on-screen view. The chart is drawn here at once, with no Load event.
        If UnitTestsUtil.InUnitTests Then
            dc = New vdDocumentComponent
            UpdateChart()
        End If
    End Sub

    Private Sub pnlProjectSchedules_Load(sender As Object, e As EventArgs) Handles Me.Load
        vd.SetCustomMousePointer(New Cursor(Imaging.Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap().GetHicon))

        Dim ts = ToolsHandler.GetVDrawToolStrip(vd.ActiveDocument,
                                                 AddressOf toolClick)
        ' The item right after VDOsnap is found by its position in the strip and hidden together
        ' with the coordinate, ortho and snap items.
        Dim i As Integer = ts.Items.IndexOf(ts.Items("VDOsnap")) + 1
        ts.Items(i).Visible = False
        ts.Items("labelCoord").Visible = False
        ts.Items("VDOrtho").Visible = False
        ts.Items("VDOsnap").Visible = False
        ts.Items("labelFile").Text = SimpleLocalization.L("Time schedule", "Χρονοπρόγραμμα")

        ' The strip's clicks go to toolClick, which passes each button's document and state on to
        ' ToolsHandler.
        SplitContainer1.Panel2.Controls.Add(ts)
    End Sub
#End Region


#Region " Interaction "

    Private Sub UpdateChart()
        ' With no active row the previous drawing stays as it is.
        If FocusedSchedule Is Nothing Then Return

        With Document
            .EnableAutoGripOn = False
            .ActiveLayOut.BkColorEx = White
            .ShowUCSAxis = False

            ' All entities are erased first, so successive charts are not drawn on top of each
            ' other.
            .Model.Entities.EraseAll()

            Dim ch As LineChart = FocusedSchedule.GetChart()
            ' The vdDocument is wrapped in a VelmeMex Document for the chart to draw into. A
            ' schedule with no chart leaves the view empty.
            If ch IsNot Nothing Then ch.Draw(New Document(Document), Nothing)

            ' Zooming to extents fits whatever was drawn. An empty model leaves a blank white
            ' view.
            .ZoomExtents()
            .Redraw(True)
        End With
    End Sub

    ''' <summary>
    ''' Shows the schedules again after undo or redo changed them: the grid's cells and the focused schedule's chart.
    ''' </summary>
    Private Sub UpdateAfterUndoRedo()
        GridSchedules.Refresh()
        UpdateChart()
    End Sub

    Private Sub AddToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddToolStripMenuItem.Click
        AddSchedule()
    End Sub

    Private Sub RemoveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveToolStripMenuItem.Click
        RemoveSelected()
    End Sub

    ''' <summary>
    ''' Keystrokes are accepted and ignored, and the control does nothing with them.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

#Region " Grid "

    Private Sub GridSchedules_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles GridSchedules.InitializeLayout
        ' Every band-0 column whose key is not among the 27 visible keys is hidden, and all cell
        ' text is red. The child band is hidden entirely.
        For Each col As UltraGridColumn In e.Layout.Bands(0).Columns
            col.Hidden = Not GridVisibleColumns.Contains(col.Key)
            col.CellAppearance.ForeColor = Color.Red
        Next
        e.Layout.Bands(1).Hidden = True

        ' Two header groups sit over the columns: one for the name and months and one for the 24
        ' hour columns.
        AddGroup(GridSchedules.DisplayLayout, "GroupNameAndMonths", SimpleLocalization.L("Name and months", "Όνομα και μήνες"), {"Name", "FirstMonth", "LastMonth"}, Nothing, Nothing)
        AddGroup(GridSchedules.DisplayLayout, "GroupHourPercentages", SimpleLocalization.L("Hour percentages", "Ποσοστά ωρών"), hourPercentColumnKeys, Nothing, Nothing)

        e.Layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        e.Layout.Bands(0).Override.RowSelectorNumberStyle = RowSelectorNumberStyle.RowIndex

        With e.Layout.Bands(0)
            .ColHeaderLines = 2
            .Columns("Name").Width = 200

            Dim c = .Columns("FirstMonth")
            c.Width = 50
            c.Header.Caption = SimpleLocalization.L($"First{vbCrLf}month", $"Πρώτος{vbCrLf}μήνας")
            c.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            ' Month cells accept only 1 to 12, for both the first and the last month.
            c.MinValue = 1
            c.MaxValue = 12

            c = .Columns("LastMonth")
            c.Width = 50
            c.Header.Caption = SimpleLocalization.L($"Last{vbCrLf}month", $"Τελευταίος{vbCrLf}μήνας")
            c.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            c.MinValue = 1
            c.MaxValue = 12

            For Each key In hourPercentColumnKeys
                c = .Columns(key)
                c.Width = 40
                ' The caption is the hour before the key's number, padded to two digits. Percent1
                ' becomes "00:00" and Percent24 becomes "23:00".
                c.Header.Caption = (Integer.Parse(key.Replace("Percent", "")) - 1).ToString.PadLeft(2, "0"c) & ":00"
                c.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                ' Percent cells accept only 0 to 100 and show no decimals.
                c.Format = "N0"
                c.MinValue = 0
                c.MaxValue = 100
            Next
        End With

        ' The title adds the schedule count, for example "(3)". It is set only when the layout
        ' initializes.
        GridSchedules.Text = $"{translations(Application.Current.Language.ToLowerInvariant)("Title")} ({project.Schedules.Count})"
    End Sub

    Private Sub GridSchedules_AfterCellUpdate(sender As Object, e As CellEventArgs) Handles GridSchedules.AfterCellUpdate
        ' The change records the bound Schedule, the edited property (the column key) and its new
        ' value, so the host can undo the edit.
        Dim c As New Command(
                New UndoableChange(e.Cell.Row.ListObject, e.Cell.Column.Key, e.Cell.Value, Nothing, ""),
                SimpleLocalization.L("Change schedule value", "Αλλαγή τιμής χρονοπρογράμματος"), Nothing, Nothing)
        RaiseEvent DataChanged(c, Me)
        UpdateChart()
    End Sub

#Region "Charting"

    Public Overloads ReadOnly Property Document() As vdDocument
        Get
            ' In tests this returns the component created in the constructor, otherwise the
            ' document of the on-screen vd control. UpdateChart draws into whichever it returns.
            If UnitTestsUtil.InUnitTests Then
                Return dc.Document
            Else
                Return vd.ActiveDocument
            End If
        End Get
    End Property

    Private Sub toolClick(sender As Object, e As EventArgs)
        ' Only plain ToolStripButton items are handled, and the test is on the exact type. Labels
        ' and other strip items do nothing.
        If sender.GetType IsNot GetType(ToolStripButton) Then Return

        Dim btn As ToolStripButton = DirectCast(sender, ToolStripButton)
        ' Each button's Tag carries the vdDocument it acts on.
        Dim d As vdDocument = DirectCast(btn.Tag, vdDocument)

        If btn.Name.ToLowerInvariant = "vdsaveas" Then
            ' The default file name is the project code and the schedule name with bad characters
            ' removed. With no active row the name part is empty, for example "P01, ".
            Dim s As String = $"{project.Code}, {FocusedSchedule?.Name}"
            s = FileSystem.RemoveBadCharactersFromFileName(s)
            ToolsHandler.VDrawToolAction(btn.Name, d, s)
        Else
            ' Every other button passes its checked state, so toggle buttons report whether they
            ' are now on.
            ToolsHandler.VDrawToolAction(btn.Name, d, btn.Checked)
        End If
    End Sub

#End Region

#End Region

#End Region

End Class
End Namespace
