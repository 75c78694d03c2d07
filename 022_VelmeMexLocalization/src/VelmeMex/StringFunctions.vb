Namespace Global.VelmeMex

    ''' <summary>
    ''' Text helpers shared by the whole program.
    ''' </summary>
    Public Module StringFunctions

        ''' <summary>
        ''' Fills the numbered placeholders of a text with the values: {0} takes the first value,
        ''' {1} the second, and so on ("Add {0} to {1}" with "a", "b" gives "Add a to b").
        ''' Placeholders without a value stay as they are, values without a placeholder are left
        ''' out, and braces that are not placeholders are kept, so a text never makes Merge throw.
        ''' </summary>
        Public Function Merge(ByVal text As String, ByVal ParamArray values As Object()) As String
            If text Is Nothing OrElse values Is Nothing Then Return text
            For i As Integer = 0 To values.Length - 1
                text = text.Replace("{" & i & "}", If(values(i)?.ToString(), ""))
            Next
            Return text
        End Function

    End Module

End Namespace
