' Wraps the standard Windows Forms folder, open and save dialogs in shared functions that return
' the chosen path or paths, mostly giving "" or an empty array when the user does not confirm.
' SaveFileAs, SelectProjectFile and SaveToFile hand their arguments straight to a matching Default
' function. Filters are built as "description|pattern" pairs, and GetDialogIndexMap reads such a
' string back into 1-based filter indices. In unit tests, SelectFile returns the shared
' unitTestsSelectedFile instead of opening a dialog.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms.OpenFileDialog
Imports VelmeMex.ErrorReporting
Imports VelmeMex.StringFunctions
Imports VelmeMex.TSystem
Imports VelmeMex.WindowsForms


Namespace Applications.WindowsForms
Public Class Dialogs
    ''' <summary>
    ''' Preset answer for SelectFile, used only while UnitTestsUtil.InUnitTests holds and the value
    ''' is non-empty.
    ''' </summary>
    Public Shared unitTestsSelectedFile As String

    Public Function SelectTSMLFile() As String()
        Return Nothing
    End Function

    Public Function SaveToTSMLFile(projectname As String) As String
        Return ""
    End Function

    ''' <summary>
    ''' Select a folder and return the selected name.
    ''' </summary>
    ''' <param name="sFolderDescription">Description</param>
    ''' <param name="sInitialDir">Starting directory.</param>
    Public Shared Function SelectFolder(sFolderDescription As String, sInitialDir As String) As String
        ' SelectedPath is set before ShowDialog, so the browser opens with sInitialDir selected; a
        ' cancelled dialog yields "".
        Dim browser As New FolderBrowserDialog
        With browser
            .Description = sFolderDescription
            .SelectedPath = sInitialDir
            Dim OK As DialogResult = .ShowDialog
            If OK <> DialogResult.OK Then Return ""
            Return .SelectedPath
        End With
    End Function

    Public Shared Function SelectFile(formTitle As String, sInitialDir As String, sFilter As String, Optional sInitialFilename As String = "") As String
        ' This returns before any dialog is built, so tests need no user input.
        If UnitTestsUtil.InUnitTests AndAlso Not String.IsNullOrEmpty(unitTestsSelectedFile) Then
            Return unitTestsSelectedFile
        End If

        Dim browser As New OpenFileDialog
        With browser
            .InitialDirectory = sInitialDir
            .Title = formTitle
            .Filter = sFilter
            ' The FileName preset is applied only when a name is given.
            If sInitialFilename <> "" Then
                .FileName = sInitialFilename
            End If
            .Multiselect = False
            If .ShowDialog() <> DialogResult.OK Then Return "" 'Attempt to open the file.
            Return .FileName
        End With

    End Function

    Public Shared Function SelectFiles(sFileDescription As String, sInitialDir As String, sFilter As String) As String()
        Dim browser As New OpenFileDialog
        With browser
            .InitialDirectory = sInitialDir
            .Title = sFileDescription
            .Filter = sFilter
            .Multiselect = True
            .ShowDialog()
            Return .FileNames
        End With
    End Function

    Public Shared Function SaveFileAs(formTitle As String, sInitialDir As String, sFileName As String, sFilter As String) As String
        Return SaveFileAsDefault(formTitle, sInitialDir, sFileName, sFilter)
    End Function

    ''' <summary>
    ''' InitialDirectory is set only for a folder that exists, so a stale path leaves the dialog at
    ''' its own default; a cancelled dialog yields "".
    ''' </summary>
    Public Shared Function SaveFileAsDefault(sFileDescription As String, sInitialDir As String, sFileName As String, sFilter As String) As String
        Dim saver As New SaveFileDialog
        saver.Filter = sFilter
        saver.Title = sFileDescription
        saver.FileName = sFileName
        If Directory.Exists(sInitialDir) Then
            saver.InitialDirectory = sInitialDir
        End If
        If saver.ShowDialog = DialogResult.OK Then Return saver.FileName
        Return ""
    End Function

    Public Shared Function GetDialogIndexMap(dialogFileFilter As String) As Dictionary(Of Integer, String)
        Dim ret As New Dictionary(Of Integer, String)
        ' The filter alternates description and pattern, so even positions hold descriptions:
        ' "Text|*.txt|All|*.*" gives {1:"Text", 2:"All"}. Keys start at 1 to match the dialog's
        ' FilterIndex, and an empty filter gives {1:""}.
        Dim ar As String() = dialogFileFilter.Split("|"c)
        For i As Integer = 0 To ar.Length - 1
            If i Mod 2 = 0 Then
                ret.Add(ret.Count + 1, ar(i))
            End If
        Next
        Return ret
    End Function

    Public Shared Function SelectProjectFile(InitialDirectory As String, FilesDescription As String, FileExtensions As List(Of String), ByRef SelectedFolder As String) As String()
        Return SelectProjectFileDefault(InitialDirectory, FilesDescription, FileExtensions, SelectedFolder)
    End Function


    Public Shared Function SelectProjectFileDefault(InitialDirectory As String, FilesDescription As String, FileExtensions As List(Of String), ByRef SelectedFolder As String) As String()
        Dim browser As New OpenFileDialog
        Dim flExt As New List(Of String)
        ' Under a debugger the error-report extension is added to the caller's own list, so it
        ' remains in that list after the call.
        If Debugger.IsAttached Then FileExtensions.Add(ErrorReport.FileExtension)
        For Each ext As String In FileExtensions
            Dim newext As String = ext
            ' Each extension is turned into a wildcard pattern, for example "txt" becomes ".txt"
            ' and then "*.txt".
            If Not newext.StartsWith(".") Then newext = "." & newext
            If Not newext.StartsWith("*") Then newext = "*" & newext
            flExt.Add(newext)
        Next
        ' All patterns share one description, so the dialog offers a single filter entry covering
        ' every extension.
        browser.Filter = FilesDescription & "|" & Concat(flExt, ";")
        browser.InitialDirectory = InitialDirectory
        browser.Multiselect = True
        If browser.ShowDialog = DialogResult.OK Then
            ' SelectedFolder is written only on OK and comes from the first selected file's
            ' directory; on cancel it keeps the caller's value and an empty array, not Nothing, is
            ' returned.
            SelectedFolder = Path.GetDirectoryName(browser.FileName)
            Return browser.FileNames
        Else
            Return New String() {}
        End If
    End Function

    Public Shared Function SelectMDBFile() As String
        Dim browser As New OpenFileDialog
        ' One filter entry lists both extensions, so .tsb and .mdb files show together.
        browser.Filter = "TSB,MDB Files (*.tsb,*.mdb) | *.tsb;*.mdb"
        If browser.ShowDialog = DialogResult.OK Then Return browser.FileName
        Return ""
    End Function

    Public Shared Function SaveToFile(InitialDirectory As String, FilesDescription As String, FileExtension As String, projectname As String) As String
        Return SaveToFileDefault(InitialDirectory, FilesDescription, FileExtension, projectname)
    End Function

    Public Shared Function SaveToFileDefault(InitialDirectory As String, FilesDescription As String, FileExtension As String, projectname As String) As String
        Dim browser As New SaveFileDialog
        ' The extension gets the same "*." prefixing as in SelectProjectFileDefault, for example
        ' "tsml" becomes "*.tsml", giving a one-entry filter.
        If Not FileExtension.StartsWith(".") Then FileExtension = "." & FileExtension
        If Not FileExtension.StartsWith("*") Then FileExtension = "*" & FileExtension
        browser.Filter = FilesDescription & "|" & FileExtension
        browser.FileName = projectname
        browser.InitialDirectory = InitialDirectory
        If browser.ShowDialog = DialogResult.OK Then Return browser.FileName
        Return ""
    End Function


    Public Shared Function MsgBox(prompt As String, Optional ByVal Buttons As Microsoft.VisualBasic.MsgBoxStyle = Microsoft.VisualBasic.MsgBoxStyle.OkOnly, Optional ByVal Title As String = "") As Microsoft.VisualBasic.MsgBoxResult

        ' An empty title falls back to the executing assembly's name.
        If Title = "" Then Title = Assembly.GetExecutingAssembly().GetName().Name

        Dim f As New Form

        Select Case Buttons
            Case Microsoft.VisualBasic.MsgBoxStyle.OkOnly
                Dim btn As New Button
                btn.Text = "OK"
                f.Controls.Add(btn)
            Case Else
        End Select

        Return Microsoft.VisualBasic.MsgBoxResult.Cancel
    End Function

End Class

End Namespace
