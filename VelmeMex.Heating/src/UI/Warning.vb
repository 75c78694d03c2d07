Namespace UI
Public Class Warning
    'Properties: 
    Public Property Message As String = ""
    Public Property Issue As Issues

    'Constructor:
    Public Sub New(Msg As String, Issue As Issues)
        Message = Msg
        Me.Issue = Issue
    End Sub

    'Enumeration for the Type of the Warning:
    Public Enum Issues
        ''' <summary>
        ''' Values start at 1, so an unset Issue (0) matches no named kind.
        ''' </summary>
        MissingFeedingNode = 1
        UnableToSelectMaterial = 2
    End Enum


End Class
End Namespace
