' Tests that build documents in the project's own model: each test makes its own Document from
' Template.Empty, with the same template arguments, and shares no state with the others.
' SimpleText and TotalPagesTest put one very long plain paragraph into the last section.
' ConsecutiveSectionsWithDifferentOrientation adds sections that alternate between landscape and
' portrait, then passes the document to PDFConverter.ProduceAndShow. All three are marked Ignore,
' so they run only on request.
Imports System.IO
Imports System.CodeDom.Compiler
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Namespace Tests
<TestClass()> Public Class PDFTests

    <TestMethod()>
    <Ignore()>
    Public Sub SimpleText()
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"))
        ' Joins 1000 copies of a 39-character phrase with ", ", giving 1000 × 39 + 999 × 2 = 40998
        ' characters in a single string, enough to fill several pages.
        Dim lTextSource As String = String.Join(", ",
                                                Enumerable.Range(1, 1000).
                                                Select(Function(i) "Created with itextsharp Version=5.0.2.0"))
        doc.Sections.Last.Content.Add(New Paragraph(lTextSource, doc.GetStyle(Style.StyleType.Plain)))
        Dim Temps As New TempFileCollection(Path.GetTempPath)

    End Sub

    <TestMethod()>
    <Ignore()>
    Public Sub TotalPagesTest()
        Dim doc As New Document("Total pages test", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"))
        Dim lTextSource As String = String.Join(", ",
                                                Enumerable.Range(1, 1000).
                                                Select(Function(i) "testing total pages"))
        doc.Sections.Last.Content.Add(New Paragraph(lTextSource, doc.GetStyle(Style.StyleType.Plain)))
        Dim sec As Section = doc.Sections.Last
        ' The header goes on the same last section that received the long text, so it sits above
        ' every page of that text.
        doc.Sections.Last.Header = New Paragraph("Σελίδα <PAGENR> από <TOTALPAGES>", doc.GetStyle(Style.StyleType.Plain))
        Dim Temps As New TempFileCollection(Path.GetTempPath)

    End Sub

    <TestMethod()>
    <Ignore()>
    Public Sub ConsecutiveSectionsWithDifferentOrientation()
        Dim doc As New Document("ConsecutiveSectionsWithDifferentOrientation", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"))
        ' Each pass adds one landscape and then one portrait A4 section after the template's own
        ' sections, so three passes give six orientation changes in a row.
        For i As Integer = 1 To 3
            Dim secLandscape As New Section("landscape", Section.PageOrientations.Landscape, Section.PaperSizes.A4)
            secLandscape.Content.Add(New Paragraph("landscape", doc.PlainStyle))
            doc.Sections.Add(secLandscape)
            Dim secPortrait As New Section("portrait", Section.PageOrientations.Portrait, Section.PaperSizes.A4)
            secPortrait.Content.Add(New Paragraph("portrait", doc.PlainStyle))
            doc.Sections.Add(secPortrait)
        Next

        PDFConverter.ProduceAndShow(doc, "")
    End Sub

End Class
End Namespace
