' Builds a three-column table whose cells each contain a line break and writes it through
' RTFConverter to an RTF file on disk.
Imports System.CodeDom.Compiler
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.TSystem
Namespace Tests
<TestClass()> Public Class RTFTests

    Public Sub TableWithLineFeedInHeader()

        Dim doc As New Document("test", Nothing)
        Dim tbl As New Table(15, 3)
        Dim lf As String = Environment.NewLine
        tbl.AddCells({$"666{lf}777", $"3{lf}4", $"5{lf}6"})
        doc.Sections.Last.Content.Add(tbl)

        Dim converter As New RTFConverter(False)
        Dim targetFile As String = "c:\temp\table.rtf"
        converter.Write(doc, targetFile)

    End Sub

End Class
End Namespace
