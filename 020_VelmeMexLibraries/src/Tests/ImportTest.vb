Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.TSystem

Namespace Tests
<TestClass()>
Public Class ImportTest
    <TestMethod()>
    Public Sub Import()
        Dim i As New Importer
        Dim lst As IEnumerable(Of Material) = i.Import(Of Material)(UnitTestsUtil.TestDataFile("BASEMAT.csv"))
        ' Any exception in Import fails the test. Otherwise the result is reported as
        ' inconclusive, since the list is not checked.
        Assert.Inconclusive()
    End Sub
End Class
End Namespace
