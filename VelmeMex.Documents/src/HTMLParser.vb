Public Class HTMLParser

    Private styleProvider As IStyleProvider

    Public Sub New(styleProvider As IStyleProvider)
        Me.styleProvider = styleProvider
    End Sub

    Public Function ParseText(text As String) As IEnumerable(Of Element)
        Dim html = TextToHtml(text)
        Return ParseHtml(html)
    End Function

    Public Function ParseHtml(html As String) As IEnumerable(Of Element)
        Dim doc = New HtmlAgilityPack.HtmlDocument()
        doc.LoadHtml(html)
        ' Only the document node's direct children are mapped, so nested block tags are not
        ' reached on their own; ToList makes the result a finished list rather than a lazy query.
        Dim result = doc.DocumentNode.ChildNodes.Cast(Of HtmlAgilityPack.HtmlNode)().
            Select(Function(n) ToDocumentElement(n)).
            Where(Function(e) e IsNot Nothing).
            Where(Function(e) Not e.IsEmptyParagraph).ToList()
        Return result
    End Function

    Private Function ToDocumentElement(node As HtmlAgilityPack.HtmlNode) As Element

        Dim d = New Dictionary(Of String, Func(Of Element))()
        ' Headings take InnerText, so any inline markup inside them is removed; every mapped
        ' element gets an Undefined alignment.
        d.Add("h1", Function() New Paragraph(node.InnerText, styleProvider.GetStyle(Style.StyleType.Heading1), Style.HorizontalAlignments.Undefined))
        d.Add("h2", Function() New Paragraph(node.InnerText, styleProvider.GetStyle(Style.StyleType.Heading2), Style.HorizontalAlignments.Undefined))
        d.Add("h3", Function() New Paragraph(node.InnerText, styleProvider.GetStyle(Style.StyleType.Heading3), Style.HorizontalAlignments.Undefined))
        ' Bare text nodes, such as the newlines TextToHtml puts between lines, produce Nothing and
        ' are filtered out by ParseHtml.
        d.Add("#text", Function() Nothing)
        d.Add("page", Function() New PageBreak())
        ' Paragraphs keep InnerHtml, so inline tags such as <b> or <i> pass through inside the
        ' paragraph text.
        d.Add("p", Function() New Paragraph(node.InnerHtml, styleProvider.GetStyle(Style.StyleType.Plain), Style.HorizontalAlignments.Undefined))
        If d.ContainsKey(node.Name) Then
            Return d(node.Name).Invoke()
        End If
        Return Nothing
    End Function

    private function TextToHtml(text As String) As String
        Dim lines = text.Split({Environment.NewLine}, StringSplitOptions.None)
        Dim html = String.Join(Environment.NewLine, lines.Select(Function(l) TextLineToHtml(l)))
        Return html
    End function

    private function TextLineToHtml(textLine As String) As String
        ' For example, "Intro" becomes "<p>Intro</p>", while "  <h1>Title</h1>" is returned
        ' unchanged; an empty line becomes "<p></p>".
        if textLine.Trim().StartsWith("<h") Then
            Return textLine
        else
            Return $"<p>{textLine}</p>"
        End if
        
    End function

End Class
