' Loads the cached standard circulator-pump library, flattens every table's models into one list
' and requires more than 290 of them. The test is ignored, so it runs only once Ignore is removed.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Tests
Imports VelmeMex.Products

Namespace Tests
<TestClass> Public Class Libraries

    <ClassInitialize>
    Public Shared Sub Initialize(ByVal tc As TestContext)
        TestBed.Initialize(tc)
    End Sub


    <Ignore, TestMethod>
    Public Sub OpenCirculatorPumps()
        Dim [lib] = VelmeMex.Products.Manager.Instance.GetCachedLibrary(Categories.CirculatorPumps, VelmeMex.Libraries.LibraryType.Standard)
        Dim models = [lib].Tables.SelectMany(Function(t) t.Models).ToList
        Assert.IsTrue(models.Count > 290)
    End Sub

End Class

End Namespace
