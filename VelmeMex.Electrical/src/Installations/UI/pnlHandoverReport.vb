' Shows an electrical project's handover report in a grid, supplies the ribbon toolset for it and
' carries out that ribbon's commands. The grid is loaded from the project in the constructor and
' reloaded from the same project each time it or the panel becomes visible. Cell edits are passed
' on as DataChanged events. The print command runs Action, then PrintHandover60364 builds a
' document with the license's print and watermark settings, and ProducePDF writes it to the user's
' documents folder and opens it.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Installations
Imports VelmeMex.Licensing
Imports VelmeMex.Reports
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace Installations.UI
Public Class pnlHandoverReport
    Implements IHasToolSet, IHasHelp, Undo.IDataChanger, IReceivesActions

    Event GetTool As WindowsForms.Toolsets.IHasToolSet.GetToolEventHandler Implements WindowsForms.Toolsets.IHasToolSet.GetTool 'Δημιουργία του toolbar
    Event UpdateVisualisedToolset As Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements Toolsets.IHasToolSet.UpdateVisualisedToolset
    Event DeleteRibbonGroupTools As WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupTools
    Event FocusRibbonTab As WindowsForms.Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements WindowsForms.Toolsets.IHasToolSet.FocusRibbonTab
    Event DataChanged(ByVal cmd As Undo.Command, ByVal sender As Object) Implements Undo.IDataChanger.DataChanged

    Private _Toolset As Toolset
    ''' <summary>
    ''' The project given to the constructor, read again on every reload and by the report.
    ''' </summary>
    Private _project As ElectricalProject

    Public ReadOnly Property HelpTopic As String = "project/yde/handover-report" Implements IHasHelp.HelpTopic

    Public Sub New(ByVal project As ElectricalProject)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _project = project
        HandoverReportGrid.UpdateSourceFrom(project)

        ' Edits raise DataChanged with no undo command and the grid as sender, so listeners learn
        ' that data changed but get nothing to undo.
        AddHandler HandoverReportGrid.AfterCellUpdate, Sub(s, e) RaiseEvent DataChanged(Nothing, s)

    End Sub

    ''' <summary>
    ''' Reloading whenever the panel is shown brings in any changes made to the project since the
    ''' grid was last filled.
    ''' </summary>
    Private Sub HandoverReportGrid_VisibleChanged(sender As Object, e As EventArgs) Handles HandoverReportGrid.VisibleChanged
        If Me.Visible Then
            HandoverReportGrid.UpdateSourceFrom(_project)
        End If
    End Sub

    Private Sub pnlHandoverReport_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            HandoverReportGrid.UpdateSourceFrom(_project)
        End If
    End Sub

    Public ReadOnly Property ToolSet As VelmeMex.WindowsForms.Toolsets.Toolset Implements IHasToolSet.ToolSet
        Get
            ' Built once on first access and cached, so later calls return the same toolset; the
            ' tab key must match the one passed to GetToolset.
            If _Toolset Is Nothing Then
                _Toolset = Toolsets.Toolset.GetToolset("TabHandoverReport", L("Handover report", "Έκθεση παράδοσης"), "")
                _Toolset.Ribbon.Tab("TabHandoverReport").AddGroups(RibbonGroups.GetDBGridViewGroup(VelmeMex.Applications.Application.Current.Language))

                Dim documentsGroup As New VelmeMex.WindowsForms.Toolsets.RibbonGroup("GroupDocuments", "Εκτυπώσεις")
                ' This key is also the command string Action looks for, so both must change
                ' together.
                documentsGroup.AddTool("printhandoverreport60364", "Καταγραφή στοιχείων", "Καταγραφή στοιχείων σύμφωνα με το ΕΛΟΤ 60364",
                                       VelmeMex.WindowsForms.Toolsets.Tool.ToolType.Button, "Electrical\ep_32.png", "Electrical\ep_32.png",
                                       WindowsForms.Toolsets.Tool.ToolSize.Large, True)
                _Toolset.Ribbon.Tab("TabHandoverReport").AddGroups(documentsGroup)
            End If
            Return _Toolset
        End Get
    End Property

#Region "Form events"

    ''' <summary>
    ''' Tool state changes need no handling here.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
    End Sub

#End Region
    ''' <summary>
    ''' The incoming command is lowercased before lookup, so matching ignores case; an unknown
    ''' command does nothing, and False is returned in every case.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Dim commands As New Dictionary(Of String, Action)
        commands.Add("gridexporttoexcel", Sub() VelmeMex.WindowsForms.Infragistics.Grids.ExportDBGridToExcel(HandoverReportGrid, ""))
        commands.Add("gridautosizecolumns", Sub() HandoverReportGrid.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.AllRowsInBand, Infragistics.Win.UltraWinGrid.AutoResizeColumnWidthOptions.All))
        commands.Add("printhandoverreport60364", Sub() PrintHandover60364(ReportDestination.Screen))
        If commands.ContainsKey(cmd.ToLowerInvariant) Then commands(cmd.ToLowerInvariant).Invoke
        Return False
    End Function
    Private Sub PrintHandover60364(nDestination As ReportDestination)
        Dim Doc As New Document("", Template.Reports(), "VelmeMex")
        Doc.AddDefaultStylesForElectrical
        ' Printing and watermarking follow the current license, so restricted licenses get a
        ' restricted or marked report.
        Doc.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
        Doc.IsWatermarked = License.Instance.Restrictions.WatermarkedReports
        Doc.Sections.Add(New Reports.HandoverReport(Doc, _project))
        ' Stops the first section from being padded to an even page count.
        Doc.Sections(0).ForceEvenPageCount = False
        ' For a project named "Plant A" and a title "Handover report", the file becomes "Plant A -
        ' Handover report.pdf" once characters not allowed in file names are removed.
        Dim strFileName As String = RemoveBadCharactersFromFileName(String.Format("{0} - {1}", _project.Name, Doc.Title))
        Dim nFilePath As String = VelmeMex.Applications.Application.Current.Folders.MyDocumentsFolder(String.Format("{0}.pdf", strFileName))
        ProducePDF(nFilePath, Doc)
    End Sub

    Private Sub ProducePDF(filePath As String, document As Document)
        Dim PDF As New PDFConverter(License.Instance.WatermarkText1, PDFConverter.Modes.vPDF, PdfAType.None)
        PDF.WritePdf(document, filePath)
        ' Starting a process on the file path opens the PDF in whatever program the system uses
        ' for .pdf files.
        System.Diagnostics.Process.Start(filePath)
    End Sub

    ''' <summary>
    ''' Key strokes sent to this panel are ignored.
    ''' </summary>
    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub


End Class
End Namespace
