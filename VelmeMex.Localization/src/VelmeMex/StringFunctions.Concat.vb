Namespace Global.VelmeMex

    Partial Public Module StringFunctions

        ''' <summary>
        ''' Joins the values' texts with the separator between them: ("a", "b") with ", " gives
        ''' "a, b". Nothing values give empty texts; an empty list gives "".
        ''' </summary>
        Public Function Concat(ByVal values As IEnumerable, ByVal separator As String) As String
            If values Is Nothing Then Return ""
            Dim texts As New List(Of String)
            For Each v As Object In values
                texts.Add(If(v?.ToString(), ""))
            Next
            Return String.Join(separator, texts)
        End Function

    End Module

End Namespace
