' Checks that no two libraries beside the test assembly share a GUID, using ResourceFile's
' duplicate search.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.SourceCode

Namespace Tests
<TestClass()> Public Class LibrariesTests

    <TestMethod()> Public Sub EnsureLibrariesGuidUniqueness()
        Dim root = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim duplicateResult = ResourceFile.GetDuplicateGuidsInLibraries(root)
        ' A single duplicate fails the test.
        Assert.AreEqual(0, duplicateResult.DuplicateGuids.Count)
    End Sub


End Class
End Namespace
