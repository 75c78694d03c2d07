' Checks that the rich-text editor panel's toolset commands change only one font attribute of the
' selected text. Picking a size keeps the face, and picking a face keeps the size.
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.WindowsForms.Toolsets

Namespace Applications.WindowsForms.Tests

<TestClass>
Public Class RTFEditorTests

    <ClassInitialize>
    Public Shared Sub Initialize(tc As TestContext)
        ' The panel is built with the current application's language, so an application instance
        ' is set and initialized once before any test runs.
        Dim app As New VelmeMex.ErrorReporting.Tests.ErrorReportingTestApplication()
        VelmeMex.Applications.Application.SetInstance(app)
        app.Initialize()
    End Sub

    ''' <summary>
    ''' A size picked in the size tool keeps the selection's font, and a font picked in the font
    ''' list keeps its size.
    ''' </summary>
    <TestMethod>
    Public Sub FontListAndSize_SetThePickedFontAndSize()
        Using host As New Form, panel As New pnlRTFEditor(VelmeMex.Applications.Application.Current.Language)
            host.Controls.Add(panel)
            host.Show()
            Dim editor = CType(panel.Controls.Find("txtEditor", True)(0), RichTextBox)
            editor.Text = "Heading"
            ' Selecting all the text gives one selection font to read back.
            editor.SelectAll()
            ' The starting face and 10 pt size differ from the values picked later, so each
            ' assertion shows which attribute was kept.
            editor.SelectionFont = New Font("DejaVu Serif", 10)

            panel.UpdateMyToolset("FontSize", New ComboboxChangedEventArgs(Nothing, "16"))
            Assert.AreEqual("DejaVu Serif", editor.SelectionFont.Name)
            Assert.AreEqual(16, editor.SelectionFont.SizeInPoints, 0.01)

            panel.UpdateMyToolset("FontList", New ComboboxChangedEventArgs(Nothing, "DejaVu Sans Mono"))
            Assert.AreEqual("DejaVu Sans Mono", editor.SelectionFont.Name)
            Assert.AreEqual(16, editor.SelectionFont.SizeInPoints, 0.01)
        End Using
    End Sub

End Class
End Namespace
