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

    ''' <summary>
    ''' A trailing separator gives an empty column past the last property, which is ignored.
    ''' </summary>
    <TestMethod()>
    Public Sub LineWithTrailingSeparator()
        Dim m = New Importer().GetObjectFromLine(Of Material)("2;""Solid brick"";1800;0,81;840;")
        Assert.AreEqual("Solid brick", m.Name)
        Assert.AreEqual(840.0, m.SpecificHeat)
    End Sub
End Class
End Namespace
