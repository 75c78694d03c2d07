Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Models

Namespace Tests

''' <summary>
''' The program these tests run under: only what the library panels read (name, folders, language).
''' </summary>
Friend Class LibrariesTestApplication
    Inherits VelmeMex.Applications.Application

    Public Sub New()
        MyBase.New(0, "LibrariesWindowsFormsTests", "LibrariesWindowsFormsTests")
    End Sub
    Public Overrides ReadOnly Property ProductUrl As String = ""
    Public Overrides ReadOnly Property MyDocumentsProjectsSubfolder As String = "LibrariesWindowsFormsTests"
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
Public Class LibraryPanelsTests

    Private Shared ReadOnly UserLibrariesFolder As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(LibraryPanelsTests).Assembly.Location), "tests", "userlibraries")

    <ClassInitialize>
    Public Shared Sub Initialize(tc As TestContext)
        Dim app As New LibrariesTestApplication()
        VelmeMex.Applications.Application.SetInstance(app)
        app.Initialize()
        ' What Folders.Initialize does for the program's own libraries folder.
        IO.Directory.CreateDirectory(UserLibrariesFolder)
    End Sub

    ''' <summary>
    ''' Answers the next frmEditEngineer that opens: edits its engineer and presses OK.
    ''' </summary>
    Private Shared Sub AnswerEditEngineer(edit As Action(Of Engineer))
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim frm = System.Windows.Forms.Application.OpenForms.OfType(Of frmEditEngineer)().FirstOrDefault()
                                   If frm Is Nothing OrElse Not frm.Visible Then Return
                                   timer.Stop()
                                   edit(frm.Engineer)
                                   frm.OK_Button.PerformClick()
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' The engineers library: a new engineer is added through frmEditEngineer, then edited through
    ''' it again, and the library is saved to engineers.lib.
    ''' </summary>
    <TestMethod, Timeout(120000)>
    Public Sub EngineersLibraryTakesANewEngineerEditsItAndSaves()
        IO.File.Delete(IO.Path.Combine(UserLibrariesFolder, "engineers.lib"))
        Dim host As New Form With {.Width = 900, .Height = 500}
        Dim pnl As New pnlEngineers(pnlEngineers.PanelMode.Library)
        pnl.Dock = DockStyle.Fill
        host.Controls.Add(pnl)
        host.Show()
        Try
            AnswerEditEngineer(Sub(e) e.Firstname = "Maria")
            pnl.Action("NewEngineer")
            Dim grid = CType(pnl.Controls.Find("GridEngineers", True).Single(), UltraGrid)
            Assert.AreEqual(1, grid.Rows.Count)

            grid.ActiveRow = grid.Rows(0)
            AnswerEditEngineer(Sub(e) e.Profession = "Electrical engineer")
            pnl.Action("EditEngineer")
            pnl.Action("Save")

            Dim saved As New VelmeMex.Libraries.Engineers()
            Dim eng = saved.Engineers.Single()
            Assert.AreEqual("Maria", eng.Firstname)
            Assert.AreEqual("Electrical engineer", eng.Profession)
            Assert.IsTrue(eng.Lastname.EndsWith(" 1"))
        Finally
            host.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Closing the engineer dialog with its close box discards the edits, as Cancel does.
    ''' </summary>
    <TestMethod, Timeout(120000)>
    Public Sub EditEngineerClosedWithCloseBoxDiscardsEdits()
        Dim eng As New Engineer With {.Firstname = "Maria"}
        Using frm As New frmEditEngineer(eng)
            frm.Show()
            CType(frm.Controls.Find("TextFirstname", True).Single(), TextBox).Text = "Anna"
            Assert.AreEqual("Anna", eng.Firstname)
            frm.Close()
            Assert.AreEqual("Maria", eng.Firstname)
        End Using
    End Sub

    ''' <summary>
    ''' The descriptions library: the user's descriptions.lib is seeded from the supplied library on
    ''' first use, a description added in the panel is saved to it.
    ''' </summary>
    <TestMethod, Timeout(120000)>
    Public Sub DescriptionsLibraryIsSeededAndSaved()
        Dim userFile = IO.Path.Combine(UserLibrariesFolder, "descriptions.lib")
        IO.File.Delete(userFile)
        Dim host As New Form With {.Width = 900, .Height = 500}
        Dim pnl As New pnlDescriptions(VelmeMex.Libraries.Descriptions.HeatingCategories)
        pnl.Dock = DockStyle.Fill
        host.Controls.Add(pnl)
        host.Show()
        Try
            Assert.IsTrue(IO.File.Exists(userFile), "seeded from libraries/descriptions_English.lib")
            Dim seeded As New VelmeMex.Libraries.Descriptions()
            Dim rooms = seeded.GetDescriptions(VelmeMex.Libraries.Descriptions.CategorySelectors.Rooms).Count
            Assert.IsTrue(rooms > 0)

            pnl.Action("AddDescription")
            pnl.Action("Save")

            Dim saved As New VelmeMex.Libraries.Descriptions()
            Dim total = seeded.Descriptions.Count
            Assert.AreEqual(total + 1, saved.Descriptions.Count)
        Finally
            host.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A description's text typed in the descriptions grid is one undoable change; the grid of the
    ''' browsing panel (AllowEdit False) stays read-only.
    ''' </summary>
    <TestMethod, Timeout(120000)>
    Public Sub DescriptionTextEditIsOneUndoableChange()
        Using host As New Form With {.Width = 900, .Height = 500}, browse As New Form With {.Width = 900, .Height = 500}
            Dim pnl As New pnlDescriptions(VelmeMex.Libraries.Descriptions.HeatingCategories) With {.Dock = DockStyle.Fill}
            Dim cmds As New List(Of VelmeMex.Undo.Command)
            AddHandler pnl.DataChanged, Sub(c, sender) cmds.Add(c)
            host.Controls.Add(pnl)
            host.Show()
            Dim view As DataGridView = CType(pnl.Controls.Find("GridDescriptions", True).Single(), UltraGrid)
            Dim description = CType(CType(view.Rows(0).Tag, UltraGridRow).ListObject, VelmeMex.Libraries.Description)
            Dim text = description.Text
            view.CurrentCell = view.Rows(0).Cells("Text")
            Assert.IsTrue(view.BeginEdit(True))
            view.EditingControl.Text = "Edited description"
            view.EndEdit()
            System.Windows.Forms.Application.DoEvents()
            Assert.AreEqual("Edited description", description.Text)
            cmds.Single().Unexecute()
            Assert.AreEqual(text, description.Text)

            Dim readOnlyPanel As New pnlDescriptions(VelmeMex.Libraries.Descriptions.HeatingCategories, False) With {.Dock = DockStyle.Fill}
            browse.Controls.Add(readOnlyPanel)
            browse.Show()
            view = CType(readOnlyPanel.Controls.Find("GridDescriptions", True).Single(), UltraGrid)
            view.CurrentCell = view.Rows(0).Cells("Text")
            Assert.IsFalse(view.BeginEdit(True))
        End Using
    End Sub

    ''' <summary>
    ''' A description just added is edited where it stands (a click on the new row's current cell
    ''' opens its editor, as BeginEdit here): the typed text is taken as one undoable change.
    ''' </summary>
    <TestMethod, Timeout(120000)>
    Public Sub AddedDescriptionTextEditIsTaken()
        Using host As New Form With {.Width = 900, .Height = 500}
            Dim pnl As New pnlDescriptions(VelmeMex.Libraries.Descriptions.HeatingCategories) With {.Dock = DockStyle.Fill}
            host.Controls.Add(pnl)
            host.Show()
            pnl.Action("AddDescription")
            Dim cmds As New List(Of VelmeMex.Undo.Command)
            AddHandler pnl.DataChanged, Sub(c, sender) cmds.Add(c)
            Dim view As DataGridView = CType(pnl.Controls.Find("GridDescriptions", True).Single(), UltraGrid)
            Dim description = CType(CType(view.CurrentRow.Tag, UltraGridRow).ListObject, VelmeMex.Libraries.Description)
            Dim text = description.Text
            Assert.IsTrue(view.BeginEdit(True))
            view.EditingControl.Text = "Side window"
            Assert.IsTrue(view.EndEdit())
            System.Windows.Forms.Application.DoEvents()
            Assert.AreEqual("Side window", description.Text)
            cmds.Single().Unexecute()
            Assert.AreEqual(text, description.Text)
        End Using
    End Sub

End Class

End Namespace
