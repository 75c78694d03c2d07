Namespace Catalogs
    ''' <summary>
    ''' The catalogue of the functions an element can have, as the constant strings that
    ''' Element.[Function] returns; comparisons go through these constants.
    ''' </summary>
    Public NotInheritable Class ElementFunctions
        Public NotInheritable Class Piping
            Public NotInheritable Class Connection
                Public Const ConnectionPipe As String = "Piping.Connection.ConnectionPipe"
            End Class
        End Class
    End Class
End Namespace
