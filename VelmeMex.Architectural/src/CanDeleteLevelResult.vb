''' <summary>
''' The answer of Floor.CanDelete: whether the floor (level) may be deleted, and if not, why.
''' </summary>
Public Class CanDeleteLevelResult
    Public Property canDelete As Boolean
    Public Property reasonMsg As String = ""
End Class
