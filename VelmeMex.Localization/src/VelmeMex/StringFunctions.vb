Namespace Global.VelmeMex

    ''' <summary>
    ''' Text helpers shared by the whole program.
    ''' </summary>
    Public Module StringFunctions

        ''' <summary>
        ''' Fills the placeholders of a text with the values. The texts mark them with @, filled in
        ''' order ("@ engineers were added" with "3" gives "3 engineers were added", a label's
        ''' "k1=@" with "0.87" gives "k1=0.87"), or with numbers: {0} takes the first value, {1} the
        ''' second, and so on ("Add {0} to {1}" with "a", "b" gives "Add a to b").
        ''' Placeholders without a value stay as they are, values without a placeholder are left
        ''' out, and braces that are not placeholders are kept, so a text never makes Merge throw.
        ''' </summary>
        Public Function Merge(ByVal text As String, ByVal ParamArray values As Object()) As String
            If text Is Nothing OrElse values Is Nothing Then Return text
            For i As Integer = 0 To values.Length - 1
                text = text.Replace("{" & i & "}", If(values(i)?.ToString(), ""))
            Next
            ' Each @ takes the next value; a value put in is not searched again.
            Dim result As New Text.StringBuilder
            Dim n As Integer = 0
            For Each c As Char In text
                If c = "@"c AndAlso n < values.Length Then
                    result.Append(If(values(n)?.ToString(), ""))
                    n += 1
                Else
                    result.Append(c)
                End If
            Next
            Return result.ToString
        End Function

    End Module

End Namespace
