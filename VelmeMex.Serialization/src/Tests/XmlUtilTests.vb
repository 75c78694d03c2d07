Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests

    ''' <summary>
    ''' XMLUtil reads the elements on a path from a file written without whitespace between
    ''' elements.
    ''' </summary>
    <TestClass>
    Public Class XmlUtilTests

        <TestMethod>
        Public Sub CompactFile_GivesEveryItemOnThePath()
            Dim filename As String = IO.Path.GetTempFileName
            Try
                IO.File.WriteAllText(filename, "<Project><Ele><Name>A</Name><Name>B</Name><Name>C</Name></Ele></Project>")
                Dim result = XMLUtil.ReadXMLElementsFromPaths(filename, {"Ele/Name"})
                CollectionAssert.AreEqual({"A", "B", "C"}, result("Ele/Name"))
            Finally
                IO.File.Delete(filename)
            End Try
        End Sub

    End Class

End Namespace
