' Checks that the inline tags i, b, sub and sup appear in balanced numbers in a piece of text. It
' throws BadTextContentException naming the tag and the text on the first mismatch. Nothing text
' passes.
Imports System.Text.RegularExpressions

Public Class TextContent
    Shared Sub Verify(text As String)
        Dim Tags = New List(Of String) From {"i", "b", "sub", "sup"}

        If text Is Nothing Then
            Return
        End If

        Tags.ForEach(Sub(t)
                         Dim open = New Regex(String.Format("<{0}>", t))
                         Dim close = New Regex(String.Format("</{0}>", t))

                         Dim openMatches = open.Matches(text)
                         Dim closeMatches = close.Matches(text)
                         ' Only the counts are compared, not the order, so "</b>x<b>" passes.
                         If openMatches.Count <> closeMatches.Count Then
                             Throw New BadTextContentException(String.Format("{0} tag open/close mismatch in: {1}", t, text))
                         End If
                     End Sub)
    End Sub
End Class
