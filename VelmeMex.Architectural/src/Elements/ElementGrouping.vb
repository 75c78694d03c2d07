Namespace Elements
''' <summary>
''' A named group of elements (architectural, piping, underfloor circuits...) whose transparency the
''' user sets together. Key is fixed and stored with the floor's opacities; Name is the caption.
''' </summary>
Public Class ElementGrouping
    Public ReadOnly Property Key As String
    Public ReadOnly Property Name As String
    ''' <summary>
    ''' True for the elements that belong to the group.
    ''' </summary>
    Public ReadOnly Property Selector As Func(Of Element, Boolean)
    ''' <summary>
    ''' The element types the group was made of; empty for a group made with a selector.
    ''' </summary>
    Public ReadOnly Property ElementTypesInGroup As New List(Of Type)

    Public Sub New(key As String, name As String, selector As Func(Of Element, Boolean))
        Me.Key = key
        Me.Name = name
        Me.Selector = selector
    End Sub

    ''' <summary>
    ''' The group of the elements of the given types (or types derived from them); callers pass
    ''' one type or an array of them.
    ''' </summary>
    Public Sub New(key As String, name As String, ParamArray types As Type())
        Me.New(key, name, Function(e As Element) e IsNot Nothing AndAlso types.Any(Function(t) t.IsInstanceOfType(e)))
        ElementTypesInGroup.AddRange(types)
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
End Namespace
