''' <summary>
''' The column categories of a model table's fields, as the category names the schema infos carry
''' (their captions come from the resources under the same keys).
''' </summary>
Public NotInheritable Class ColumnCategories
    Public Const Cat_General As String = "Cat_General"
    Public Const Cat_Miscellaneous As String = "Cat_Miscellaneous"
    Public Const Cat_History As String = "Cat_History"
    ''' <summary>
    ''' Fields only developers edit, such as the names in the languages not yet translated.
    ''' </summary>
    Public Const Cat_DeveloperOnly As String = "Cat_DeveloperOnly"

    Private Sub New()
    End Sub
End Class
