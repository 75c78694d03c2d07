Public Class Unit
    Public Shared Function FromString(ByVal s As String) As Unit

    End Function
End Class
