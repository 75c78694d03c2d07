Namespace Global.VelmeMex

    Partial Public Module StringFunctions

        ''' <summary>
        ''' A string of count spaces, used to indent debug listings. 0 or less gives "".
        ''' </summary>
        Public Function Space(ByVal count As Integer) As String
            If count <= 0 Then Return ""
            Return New String(" "c, count)
        End Function

    End Module

End Namespace
