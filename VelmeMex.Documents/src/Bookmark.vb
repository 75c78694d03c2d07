''' <summary>
''' Document element that carries a title and a style; Copy returns a new Bookmark with the same
''' title and style values.
''' </summary>
Public Class Bookmark
    Inherits Element

    Public Property Title As String

    Public Property Style As Style

    Public Sub New(Optional sTitle As String = "", Optional oStyle As Style = Nothing)
        Title = sTitle
        Style = oStyle
    End Sub

    Public Overrides Function Copy() As Element
        Dim result = New Bookmark()
        result.Title = Title
        result.Style = Style
        Return result
    End Function

End Class
