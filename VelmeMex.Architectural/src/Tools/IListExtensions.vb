Imports System.Runtime.CompilerServices

Namespace Tools
''' <summary>
''' List helpers for the building's collections, which are exposed as IList.
''' </summary>
Public Module IListExtensions
    ''' <summary>
    ''' Appends the items at the end of the list, in order.
    ''' </summary>
    <Extension>
    Public Sub AddRange(Of T)(list As IList(Of T), items As IEnumerable(Of T))
        If items Is Nothing Then Return
        ' The items are copied first, so adding a list to itself does not loop.
        For Each item In items.ToList
            list.Add(item)
        Next
    End Sub
End Module
End Namespace
