''' <summary>
''' Element marking a page break; Copy returns a new instance.
''' </summary>
Public Class PageBreak
    Inherits Element

    Public Overrides Function Copy() As Element
        Return New PageBreak()
    End Function

End Class
