Imports System.CodeDom.Compiler
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.TSystem
Namespace Tests
''' <summary>
''' Checks that cells created with span arguments can be added to a table and the table added to a
''' document.
''' </summary>
<TestClass()> Public Class RowSpans

    ''' <summary>
    ''' No assertion: the test fails only if building the table or adding it throws.
    ''' </summary>
    <TestMethod()> Public Sub TableRowSpans()

        Dim doc As New Document("test", Nothing)

        Dim tbl As New Table(15, 4)
        tbl.AddCell("Row spanned 2", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 2)
        tbl.AddCell("1")
        tbl.AddCell("2")
        tbl.AddCell("Row spanned 2", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 2)
        tbl.AddCell("3")
        tbl.AddCell("4")
        doc.Add(tbl)

    End Sub

End Class
End Namespace
