Namespace Elements
''' <summary>
''' Queries over selections of elements.
''' </summary>
Public Module ElementListExtensions
    ''' <summary>
    ''' True when the elements are all of one and the same type (a selection of walls only, of
    ''' doors only...), so one tool can edit them together; False for none.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function IsHomogenous(ByVal elements As IEnumerable(Of Element)) As Boolean
        If elements Is Nothing OrElse Not elements.Any Then Return False
        Dim firstType = elements.First.GetType
        Return elements.All(Function(e) e IsNot Nothing AndAlso e.GetType Is firstType)
    End Function
End Module
End Namespace
