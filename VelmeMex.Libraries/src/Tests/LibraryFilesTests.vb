' Unit tests that install a minimal application, then check that a user library saves, backs up
' and reopens its file, that a CSV file imports into Material objects, and that a library type can
' be marked in use only once. Each test first calls SetInstance with a TestApplication, so
' Application.Current and its folders are set before any library or importer code runs.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem

Namespace Tests
<TestClass()>
Public Class LibraryFilesTests

    ''' <summary>
    ''' An application with fixed values: no URL, template or icon, the one file extension "tst",
    ''' and no type-name replacements. SecondMarkInUseIsRefused expects "LibrariesTests" back as the
    ''' holder, which is the text this class gives as its second constructor argument and as its
    ''' subfolder.
    ''' </summary>
    Private Class TestApplication
        Inherits Applications.Application
        Public Sub New()
            MyBase.New(0, "LibrariesTests", "Libraries tests")
        End Sub
        Public Overrides ReadOnly Property ProductUrl As String
            Get
                Return ""
            End Get
        End Property
        Public Overrides ReadOnly Property MyDocumentsProjectsSubfolder As String
            Get
                Return "LibrariesTests"
            End Get
        End Property
        Public Overrides ReadOnly Property ProjectSchemaVersion As System.Version
            Get
                Return New System.Version(1, 0)
            End Get
        End Property
        Public Overrides ReadOnly Property ProjectTemplateFile As String
            Get
                Return ""
            End Get
        End Property
        Public Overrides ReadOnly Property Icon As String
            Get
                Return ""
            End Get
        End Property
        Public Overrides ReadOnly Property FileExtensions As List(Of String)
            Get
                Return New List(Of String) From {"tst"}
            End Get
        End Property
        Public Overrides ReadOnly Property Version As System.Version
            Get
                Return New System.Version(1, 2, 3, 4)
            End Get
        End Property
        Public Overrides Function GetAppSpecificTypeNameReplacements() As Dictionary(Of String, String)
            Return New Dictionary(Of String, String)
        End Function
    End Class

    ''' <summary>
    ''' A user library holding one text.
    ''' </summary>
    Private Class NotesLibrary
        Inherits ObjectLibrary
        Private _Note As New TString("")
        Public Sub New()
            MyBase.New(LibraryType.User)
        End Sub
        Public Property Note As String
            Get
                Return _Note.Value
            End Get
            Set(value As String)
                _Note.Value = value
            End Set
        End Property
        ''' <summary>
        ''' With no dependencies, a schema update that always succeeds and nothing to save, the
        ''' library's file depends only on its own data.
        ''' </summary>
        Protected Overrides Function HasDependencies() As Boolean
            Return False
        End Function
        Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
            Return True
        End Function
        Protected Overrides Sub SaveDependenciesSchemaVersion()
        End Sub
        ''' <summary>
        ''' Passes this library's type to MarkInUse. The test reads True as the mark being taken,
        ''' and on False reads usedBy as the holder.
        ''' </summary>
        Public Shared Function TryMarkInUse(ByRef usedBy As String) As Boolean
            Return MarkInUse(GetType(NotesLibrary), usedBy)
        End Function
    End Class

    ''' <summary>
    ''' Saving over an existing library file first copies that file to the Backup folder; opening
    ''' the file gives back what was saved. A CSV file imports into objects, one per line after
    ''' the header.
    ''' </summary>
    <TestMethod()>
    Public Sub SavesOpensBacksUpAndImports()
        Applications.Application.SetInstance(New TestApplication())
        Dim file As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "velmemex_notes_test.lib")
        Dim backup As String = Applications.Application.Current.Folders.GetAppDataFolder(System.IO.Path.Combine("Backup", "velmemex_notes_test.lib"))
        ' Deleting both files first means the first Save meets no existing file, so the check that
        ' no backup exists also holds when the test runs again.
        If System.IO.File.Exists(file) Then System.IO.File.Delete(file)
        If System.IO.File.Exists(backup) Then System.IO.File.Delete(backup)

        Dim lib1 As New NotesLibrary With {.Note = "first", .Filename = file}
        lib1.Save()
        Assert.IsFalse(System.IO.File.Exists(backup))
        lib1.Note = "second"
        ' This Save finds the file written by the first one, so the backup must hold the earlier
        ' text "first".
        lib1.Save()
        Assert.IsTrue(System.IO.File.Exists(backup))
        StringAssert.Contains(System.IO.File.ReadAllText(backup), "first")

        Dim lib2 As New NotesLibrary With {.Filename = file}
        ObjectLibrary.Open(lib2)
        Assert.AreEqual("second", lib2.Note)
        ' lib2 is a new object, so a matching guid shows that the guid is written to the file and
        ' read back.
        Assert.AreEqual(lib1.guid, lib2.guid)

        ' Each row after the header becomes one Material, with columns in the order of its
        ' properties; index 1 is the second data row.
        Dim materials As List(Of Material) = New Importer().Import(Of Material)(UnitTestsUtil.TestDataFile("BASEMAT.csv")).ToList()
        Assert.AreEqual(3, materials.Count)
        Assert.AreEqual("Solid brick", materials(1).Name)
        ' Numbers parsed from text are compared within 1e-7 rather than exactly.
        Assert.AreEqual(0.81, materials(1).Conductivity, 0.0000001)
        Assert.AreEqual(1800, materials(1).Density, 0.0000001)
    End Sub

    ''' <summary>
    ''' Once a library type is marked in use, a second mark (another instance) is refused and told who holds it.
    ''' </summary>
    <TestMethod()>
    Public Sub SecondMarkInUseIsRefused()
        Applications.Application.SetInstance(New TestApplication())
        Dim usedBy As String = ""
        Assert.IsTrue(NotesLibrary.TryMarkInUse(usedBy))
        ' Nothing releases the mark taken on the line before, so this call must be refused and
        ' fill usedBy.
        Assert.IsFalse(NotesLibrary.TryMarkInUse(usedBy))
        Assert.AreEqual("LibrariesTests", usedBy)
    End Sub

End Class
End Namespace
