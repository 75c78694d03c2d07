' Turns text marked with <i>, <b>, <u>, <sub>, <sup> and <specialchar> tags into a flat array of
' TextPart runs, each holding plain text and the formattings that apply to it. FromFormattedText
' starts from one part and repeatedly replaces the first part that still holds an opening tag with
' what Split returns: the text before the earliest tag, the tagged content with that tag's
' formatting added, and the text after it. Every piece copies its parent's formattings, so nested
' tags accumulate.
Imports VelmeMex.TSystem

<DebuggerDisplay("{Text}")> Public Class TextPart
    Public ReadOnly Text As String
    Public Property Formattings As New List(Of Formatting)

    Enum Formatting
        Bold
        Italic
        Underline
        Superscript
        Subscript
        SpecialChar
    End Enum

    ''' <summary>
    ''' Field initializers run in declaration order, so tags and formattedTags depend on this
    ''' dictionary staying declared first.
    ''' </summary>
    Private formattingsDict As New Dictionary(Of String, Formatting) From {
        {"i", Formatting.Italic},
        {"b", Formatting.Bold},
        {"u", Formatting.Underline},
        {"sub", Formatting.Subscript},
        {"sup", Formatting.Superscript},
        {"specialchar", Formatting.SpecialChar}
    }

    Private tags As String() = formattingsDict.Keys.ToArray
    Private formattedTags As String() = tags.Select(Function(t) $"<{t}>").ToArray

    Public Sub New(partText As String, ParamArray initialFormattings As Formatting())
        Me.Text = partText
        Me.Formattings.AddRange(initialFormattings)
    End Sub

    ''' <summary>
    ''' An unknown tag is ignored, and a repeated tag adds the same formatting again.
    ''' </summary>
    Private Sub Format(tag As String)
        If formattingsDict.ContainsKey(tag) Then
            Formattings.Add(formattingsDict.Item(tag))
        End If
    End Sub

    Public Shared Function FromFormattedText(formattedText As String) As TextPart()
        Dim iterationLevels As Integer = 0

        Dim parts As List(Of TextPart) = New List(Of TextPart) From {
            New TextPart(SanitizeTagOrder(formattedText))
        }
        Do
            Dim part = parts.FirstOrDefault(Function(p) p.GetTags().Any())
            If part Is Nothing Then Exit Do

            Dim index = parts.IndexOf(part)
            Dim subparts As IEnumerable(Of TextPart) = part.Split
            parts.RemoveAt(index)
            parts.InsertRange(index, subparts)

            iterationLevels += 1
            ' The loop stops after 101 splits, and the parts are then returned even if some still
            ' contain tags.
            If iterationLevels > 100 Then
                Return parts.ToArray
            End If
        Loop

        Return parts.ToArray
    End Function

    Private Shared Function SanitizeTagOrder(formattedText As String) As String
        ' Handles only the bold/italic pair: closing tags are rewritten to mirror the opening
        ' order. Every occurrence is replaced, and the first branch wins when both opening orders
        ' appear.
        If formattedText.Contains("<b><i>") AndAlso formattedText.Contains("</b></i>") Then
            Return formattedText.Replace("</b></i>", "</i></b>")

        ElseIf formattedText.Contains("<i><b>") AndAlso formattedText.Contains("</i></b>") Then
            Return formattedText.Replace("</i></b>", "</b></i>")
        Else
            Return formattedText
        End If
    End Function

    ''' <summary>
    ''' Split needs at least one opening tag in Text, because otherwise Enumerable.Min throws on an
    ''' empty sequence. FromFormattedText calls it only on parts in which GetTags found one.
    ''' </summary>
    Public Function Split() As IEnumerable(Of TextPart)
        Dim outermostTag As String = GetOutermostFormattingTag(Text)
        Dim middlelPart As String = Text.GetBetween($"<{outermostTag}>", $"</{outermostTag}>", True)

        Dim formattedPart As String = middlelPart.GetBetween($"<{outermostTag}>", $"</{outermostTag}>", False)
        Dim beforeAndAfter = Text.SplitOnlyAtFirstOccurence(middlelPart)

        Dim formattedTextPart = New TextPart(formattedPart, Formattings.ToArray)
        formattedTextPart.Format(outermostTag)

        Dim result As New List(Of TextPart)
        If Not String.IsNullOrEmpty(beforeAndAfter.ElementAtOrDefault(0)) Then
            result.Add(New TextPart(beforeAndAfter.ElementAtOrDefault(0), Formattings.ToArray))
        End If
        result.Add(formattedTextPart)
        If Not String.IsNullOrEmpty(beforeAndAfter.ElementAtOrDefault(1)) Then
            result.Add(New TextPart(beforeAndAfter.ElementAtOrDefault(1), Formattings.ToArray))
        End If

        Return result
    End Function

    Private Function GetTags() As String()
        Return Me.tags.Where(Function(t) Me.Text.Contains($"<{t}>")).ToArray
    End Function

    Private Function GetOutermostFormattingTag(source As String) As String
        ' Find the first occurring tag in the text
        Dim index As Integer = Enumerable.Min(Me.formattedTags _
                                              .Select(Function(ft) source.IndexOf(ft)) _
                                              .Where(Function(i) i > -1))

        ' Find the character length of the longest formatting tag
        Dim lenght As Integer = Enumerable.Max(formattedTags.Select(Function(t) t.Length))

        ' Get that amount of characters, starting from the firstly occurring formatting tag. This way we avoid overflow exceptions due to short texts
        Dim take As Integer = Math.Min(lenght, source.Length - index)
        ' For example, with "a <i>x</i><b>y</b>", the index is 2, the longest tag "<specialchar>"
        ' has 13 characters, and the remaining length is 16, so 13 characters are taken and "i" is
        ' returned.
        Dim tagHolder As String = source.Substring(index, take)

        ' Check which of the formatting tags begins the text holder and return it.
        For Each t In Me.tags
            If tagHolder.StartsWith($"<{t}>") Then
                Return t
            End If
        Next
        Return Nothing
    End Function

End Class
