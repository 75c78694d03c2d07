''' <summary>
''' A field of a serialized type that was renamed: elements named <see cref="OldName"/> inside an
''' object of type <see cref="ContainingObjectTypeName"/> are read into the field <see cref="NewName"/>.
''' </summary>
Public Class RenamedField

    ''' <param name="containingObjectTypeName">Full name of the type that holds the field.</param>
    ''' <param name="oldName">The field name as stored in older files, without the underscore.</param>
    ''' <param name="newName">The current field name, without the underscore.</param>
    Public Sub New(containingObjectTypeName As String, oldName As String, newName As String)
        Me.ContainingObjectTypeName = containingObjectTypeName
        Me.OldName = oldName
        Me.NewName = newName
    End Sub

    Public ReadOnly Property ContainingObjectTypeName As String
    Public ReadOnly Property OldName As String
    Public ReadOnly Property NewName As String

    ''' <summary>
    ''' True for the old element name inside an object of the containing type; both compare
    ''' exactly.
    ''' </summary>
    Public Function Matches(containingObjectTypeName As String, fieldName As String) As Boolean
        Return Me.ContainingObjectTypeName = containingObjectTypeName AndAlso OldName = fieldName
    End Function

End Class
