' Shows two PDF viewers side by side in a split container: Compare renders a document to PDF for
' the right pane, loads a fixed file path into the left, then opens the form modally.
Imports System.CodeDom.Compiler
Imports System.IO
Imports Infragistics.Win
Imports VelmeMex.Documents
Imports VelmeMex.Reports.Win

Namespace Tests
Public Class frmComparePdfs
    Private _left As pnlViewPDF = New pnlViewPDF("Greek")
    Private _right As pnlViewPDF = New pnlViewPDF("Greek")
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SplitContainer1.Panel1.Controls.Add(_left)
        _left.Dock = System.Windows.Forms.DockStyle.Fill
        SplitContainer1.Panel2.Controls.Add(_right)
        _right.Dock = System.Windows.Forms.DockStyle.Fill
    End Sub

    Public Sub Compare(document As Document)
        Dim leftPath As String = "c:\temp\l.pdf"
        Dim rightPath As String = "c:\temp\r.pdf"
        ' The right viewer loads the path WritePdf returns; the left viewer is only pointed at a
        ' fixed path that nothing here writes.
        Dim rpath = New PDFConverter("", PDFConverter.Modes.Normal, PdfAType.None).WritePdf(document, rightPath)
        _right.SetSource(rpath, -1, -1)
        Dim tfc As TempFileCollection = New TempFileCollection(Path.GetTempPath())
        _left.SetSource(leftPath, -1, -1)
        ' Compare does not return until the dialog closes.
        ShowDialog()
    End Sub
End Class
End Namespace
