' Unit tests for TextPart.FromFormattedText, which splits text with inline tags into runs. Each
' run has its text and the list of formattings active on it, in the order their tags were opened.
' Well-formed cases check the run count, the text and the formatting order. Cases with badly
' ordered tags check the run count or only that no exception is thrown.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests

    <TestClass()>
    Public Class InlineFormatting

        <TestMethod()>
        Public Sub Formatted1()
            'this is italic and this is bold and finally this is bold and italic
            Dim textParts = TextPart.FromFormattedText("<i>this is italic</i> and <b>this is bold</b> and finally <i><b>this is bold and italic</b></i>")
            ' The untagged stretches between tagged ones are separate runs, so three tagged pieces
            ' and two joining pieces give 5 runs.
            Assert.AreEqual(5, textParts.Count)
            Assert.AreEqual("this is italic", textParts(0).Text)
            Assert.IsTrue(textParts(0).Formattings.SequenceEqual(New TextPart.Formatting() {TextPart.Formatting.Italic}))
            Assert.AreEqual(" and ", textParts(1).Text)
            Assert.IsTrue(textParts(1).Formattings.SequenceEqual(New TextPart.Formatting() {}))
            Assert.AreEqual("this is bold", textParts(2).Text)
            Assert.IsTrue(textParts(2).Formattings.SequenceEqual(New TextPart.Formatting() {TextPart.Formatting.Bold}))
            Assert.AreEqual(" and finally ", textParts(3).Text)
            Assert.IsTrue(textParts(3).Formattings.SequenceEqual(New TextPart.Formatting() {}))
            Assert.AreEqual("this is bold and italic", textParts(4).Text)
            ' <i><b> gives Italic before Bold, which shows that the outermost tag comes first.
            Assert.IsTrue(textParts(4).Formattings.SequenceEqual(New TextPart.Formatting() {TextPart.Formatting.Italic, TextPart.Formatting.Bold}))
        End Sub

        <TestMethod()>
        Public Sub Formatted2()
            'after all , no doubt
            Dim textParts = TextPart.FromFormattedText("after all <i><b><u><sub>this is fully formatted text</sub></u></b></i>, no doubt")
            ' The four nested tags collapse into one run carrying all four formattings, between
            ' two plain runs.
            Assert.AreEqual(3, textParts.Count)
            Assert.AreEqual("after all ", textParts(0).Text)
            Assert.IsTrue(textParts(0).Formattings.SequenceEqual(New TextPart.Formatting() {}))
            Assert.AreEqual("this is fully formatted text", textParts(1).Text)
            Assert.IsTrue(textParts(1).Formattings.SequenceEqual(New TextPart.Formatting() {TextPart.Formatting.Italic, TextPart.Formatting.Bold, TextPart.Formatting.Underline, TextPart.Formatting.Subscript}))
            Assert.AreEqual(", no doubt", textParts(2).Text)
            Assert.IsTrue(textParts(2).Formattings.SequenceEqual(New TextPart.Formatting() {}))
        End Sub

        <TestMethod()>
        Public Sub BadlyFormatted1()
            Dim textParts = TextPart.FromFormattedText("<i><b>wrong order</i></b>")
            ' Closing tags in the wrong order still produce a single run.
            Assert.AreEqual(1, textParts.Count)
        End Sub

        <TestMethod()>
        Public Sub BadlyFormatted2()
            ' There is no assertion here; the test passes as long as parsing a mismatched closing
            ' tag does not throw.
            Dim textParts = TextPart.FromFormattedText("<i><sub>wrong order</i></subb>")
        End Sub

    End Class


End Namespace
