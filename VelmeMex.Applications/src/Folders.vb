Imports System.CodeDom.Compiler
Imports System.IO

''' <summary>
''' The folders a program reads and writes: its own installation folder (StartupPath), the
''' user's data folders (GetAppDataRootVelmeMexFolder, shared by all programs, and GetAppDataFolder,
''' one per program), the user libraries, the user's documents and the temporary files.
''' </summary>
''' <remarks>
''' Each helper joins the parts given to it below its folder. A part may hold several folders
''' separated by "\" or "/" (e.g. "libraries\cables.lib"); each is joined with the separator of
''' the system, and where the folder holds an entry whose name differs only in case, that entry
''' is taken, so the same names work where paths are case-sensitive.
''' </remarks>
Public Class Folders

    Private ReadOnly _application As Application

    ''' <summary>
    ''' The temporary files handed out by GetTempFilepath; those not kept are deleted when the
    ''' program ends.
    ''' </summary>
    Public ReadOnly Property TempFilesCollection As New TempFileCollection(GetTempFolder(), False)

    ''' <summary>
    ''' Called from the constructor of Application: only keep the reference here, since the
    ''' derived application has not been built yet.
    ''' </summary>
    Sub New(application As Application)
        _application = application
    End Sub

    ''' <summary>
    ''' Creates the folders the program writes into, where they are missing, its folder in the
    ''' user's documents (MyDocumentsFolder) among them.
    ''' </summary>
    Public Sub Initialize()
        For Each folder In {GetAppDataRootVelmeMexFolder(), GetAppDataFolder(), UserLibrariesFolder(), MyDocumentsFolder(), GetTempFolder()}
            If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
        Next
    End Sub

#Region "Paths"

    ''' <summary>
    ''' The folder of the program's files (libraries, drawing forms, pictures, ...), or a path
    ''' below it: StartupPath("drawingforms", "A3.dwg").
    ''' </summary>
    Public Function StartupPath(ParamArray parts() As String) As String
        Return Combine(_application.ExecutingFolder, parts)
    End Function

    ''' <summary>
    ''' The data folder shared by all the programs, in the user's application data, or a path below it.
    ''' </summary>
    Public Shared Function GetAppDataRootVelmeMexFolder(ParamArray parts() As String) As String
        Dim root As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VelmeMex")
        Return Combine(root, parts)
    End Function

    ''' <summary>
    ''' This program's own data folder (settings, backups, templates), named after the
    ''' program, or a path below it: GetAppDataFolder("settings").
    ''' </summary>
    Public Function GetAppDataFolder(ParamArray parts() As String) As String
        Return Combine(GetAppDataRootVelmeMexFolder(_application.Name), parts)
    End Function

    ''' <summary>
    ''' The folder of the user's own libraries, shared by all the programs, or a path below it:
    ''' UserLibrariesFolder("cables.lib").
    ''' </summary>
    Public Function UserLibrariesFolder(ParamArray parts() As String) As String
        Return Combine(GetAppDataRootVelmeMexFolder("Libraries"), parts)
    End Function

    ''' <summary>
    ''' The folder in the user's documents where this program keeps its projects and exports, or a
    ''' path below it: MyDocumentsFolder("report.pdf").
    ''' </summary>
    Public Function MyDocumentsFolder(ParamArray parts() As String) As String
        Dim documents As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If String.IsNullOrEmpty(_application.MyDocumentsProjectsSubfolder) Then Return Combine(documents, parts)
        Return Combine(Combine(documents, {_application.MyDocumentsProjectsSubfolder}), parts)
    End Function

    ''' <summary>
    ''' A path for a temporary file in the programs' temporary folder. Without a name the file gets
    ''' a new unique name; with one, the same name gives the same path each time (e.g. a lock file).
    ''' </summary>
    ''' <param name="_Ext">The extension, with or without the dot (".pdf", "sem").</param>
    ''' <param name="name">The file name without the extension; empty for a unique name.</param>
    ''' <param name="keepFile">False: the file is deleted when the program ends; True: it stays.</param>
    Public Function GetTempFilepath(Optional _Ext As String = ".tmp", Optional name As String = "", Optional keepFile As Boolean = False) As String
        Dim folder As String = GetTempFolder()
        If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
        If String.IsNullOrEmpty(_Ext) Then _Ext = ".tmp"
        If Not _Ext.StartsWith(".") Then _Ext = "." & _Ext
        If String.IsNullOrEmpty(name) Then name = Guid.NewGuid.ToString("N")
        Dim filepath As String = Path.Combine(folder, name & _Ext)
        If Not TempFilesCollection.Cast(Of String).Contains(filepath, StringComparer.OrdinalIgnoreCase) Then
            TempFilesCollection.AddFile(filepath, keepFile)
        End If
        Return filepath
    End Function

    Private Shared Function GetTempFolder() As String
        Return Path.Combine(Path.GetTempPath(), "VelmeMex")
    End Function

#End Region

    ''' <summary>
    ''' Joins the parts below the folder, each part split on "\" and "/"; a segment is matched to
    ''' an existing entry of its folder ignoring case when no entry has exactly its name. A rooted
    ''' part starts again from its root, as Path.Combine does.
    ''' </summary>
    Private Shared Function Combine(folder As String, parts() As String) As String
        Dim result As String = folder
        If parts Is Nothing Then Return result
        For Each part In parts
            If String.IsNullOrEmpty(part) Then Continue For
            If Path.IsPathRooted(part) Then result = Path.GetPathRoot(part)
            For Each segment In part.Split({"\"c, "/"c}, StringSplitOptions.RemoveEmptyEntries)
                result = Path.Combine(result, MatchCase(result, segment))
            Next
        Next
        Return result
    End Function

    Private Shared Function MatchCase(folder As String, name As String) As String
        Dim exact As String = Path.Combine(folder, name)
        If File.Exists(exact) OrElse Directory.Exists(exact) OrElse Not Directory.Exists(folder) Then Return name
        Dim match = Directory.EnumerateFileSystemEntries(folder).
                              Select(Function(e) Path.GetFileName(e)).
                              FirstOrDefault(Function(e) String.Equals(e, name, StringComparison.OrdinalIgnoreCase))
        Return If(match, name)
    End Function

End Class
