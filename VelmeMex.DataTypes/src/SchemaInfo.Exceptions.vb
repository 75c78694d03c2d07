Partial Public Class SchemaInfo

    ''' <summary>
    ''' Marks a value can carry in the text after its resource file, joined with ", " (e.g.
    ''' Exceptions.NotVersionable + ", SingleLine"): NotVersionable keeps the value out of the
    ''' comparison of library versions, SingleLine shows it on one line.
    ''' </summary>
    Public NotInheritable Class Exceptions
        Public Const NotVersionable As String = "NotVersionable"
        Public Const SingleLine As String = "SingleLine"
    End Class

End Class
