Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.ErrorReporting

Namespace ErrorReporting.Tests

''' <summary>
''' The program these tests run under: only what the error reports read (name, folders, language).
''' </summary>
Friend Class ErrorReportingTestApplication
    Inherits VelmeMex.Applications.Application

    Public Sub New()
        MyBase.New(0, "ErrorReportingTests", "ErrorReportingTests")
    End Sub
    Public Overrides ReadOnly Property ProductUrl As String = ""
    Public Overrides ReadOnly Property MyDocumentsProjectsSubfolder As String = "ErrorReportingTests"
    Public Overrides ReadOnly Property ProjectSchemaVersion As Version = New Version(1, 0)
    Public Overrides ReadOnly Property ProjectTemplateFile As String = ""
    Public Overrides ReadOnly Property Icon As String = ""
    Public Overrides ReadOnly Property Version As Version = New Version(1, 0, 0, 0)
    Public Overrides ReadOnly Property FileExtensions As List(Of String) = New List(Of String) From {".test"}
    Public Overrides Function GetAppSpecificTypeNameReplacements() As Dictionary(Of String, String)
        Return Nothing
    End Function
End Class

<TestClass>
Public Class ErrorReportingTests

    <ClassInitialize>
    Public Shared Sub Initialize(tc As TestContext)
        Dim app As New ErrorReportingTestApplication()
        VelmeMex.Applications.Application.SetInstance(app)
        app.Initialize()
    End Sub

    ''' <summary>
    ''' L5: reporting the logged errors while the error-report server cannot be reached: the send
    ''' dialog ends on its own (NoInternet closes it with OK) and the report stays unreported on disk.
    ''' </summary>
    <TestMethod, Timeout(120000)>
    Public Sub SendingErrorReportsToAnUnreachableServerLeavesThemUnreported()
        Dim report As New ErrorReport(New InvalidOperationException("Test failure"))
        report.Save()
        Try
            Dim unreported = ErrorReport.LoadErrorReports(True)
            Assert.IsTrue(unreported.Any(Function(r) r.guid = report.guid AndAlso r.Message = "Test failure"))

            Dim frm As New frmSendErrorReports(unreported)
            Assert.AreEqual(DialogResult.OK, frm.ShowDialog())

            Dim reloaded = ErrorReport.LoadErrorReports(False).Single(Function(r) r.guid = report.guid)
            Assert.IsFalse(reloaded.Reported)
        Finally
            IO.File.Delete(report.File)
        End Try
    End Sub

End Class

End Namespace
