Imports System.IO
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Namespace Tests
''' <summary>
''' L13: finding duplicate files.
''' </summary>
<TestClass>
Public Class FileHashTableTests

    ''' <summary>
    ''' Three copies of one text (one in a subfolder) and one other file: From hashes them all,
    ''' finds the three copies, and DeleteDuplicates keeps one of them and the other file.
    ''' </summary>
    <TestMethod>
    Public Sub FindsAndDeletesDuplicateFiles()
        Dim root = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(Path.Combine(root, "sub"))
        Try
            File.WriteAllText(Path.Combine(root, "a.txt"), "same")
            File.WriteAllText(Path.Combine(root, "b.txt"), "same")
            File.WriteAllText(Path.Combine(root, "sub", "c.txt"), "same")
            File.WriteAllText(Path.Combine(root, "d.txt"), "other")
            Dim log As Action(Of String, ConsoleColor?) = Sub(m, c) Console.WriteLine(m)

            Dim table = FileHashTable.From(root, log)

            Assert.IsTrue(table.Entries.All(Function(e) e.IsHashed))
            Dim groups = table.GetDuplicates()
            Assert.AreEqual(1, groups.Count)
            Assert.AreEqual(3, table.GetDuplicatesCount())
            Assert.AreEqual(32, groups(0).Key.Length)

            table.DeleteDuplicates(log)
            Dim kept = Directory.GetFiles(root, "*", SearchOption.AllDirectories).Where(Function(f) f <> table.IndexFilePath)
            Assert.AreEqual(2, kept.Count())
            Assert.IsTrue(File.Exists(Path.Combine(root, "d.txt")))
            Assert.AreEqual(0, FileHashTable.From(root, log).GetDuplicatesCount())
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

    ''' <summary>
    ''' The index is written and read back in the invariant culture, so a second run under a
    ''' culture whose time separator is a dot (Finnish) loads the first run's hash dates.
    ''' </summary>
    <TestMethod>
    Public Sub IndexLoadsAgainUnderFinnishCulture()
        Dim root = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(root)
        Dim culture = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("fi-FI")
            File.WriteAllText(Path.Combine(root, "a.txt"), "a")
            Dim log As Action(Of String, ConsoleColor?) = Sub(m, c) Console.WriteLine(m)
            FileHashTable.From(root, log)

            Dim table = FileHashTable.From(root, log)

            Assert.IsTrue(table.Entries.Single(Function(e) e.Path.EndsWith("a.txt")).HashDate.HasValue)
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = culture
            Directory.Delete(root, True)
        End Try
    End Sub

End Class

End Namespace
