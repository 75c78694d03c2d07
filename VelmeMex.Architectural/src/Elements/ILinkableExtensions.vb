' Extension methods that apply an ILinkable's UnlinkFrom and GetLinked across several elements at
' once.
Namespace Elements
Public Module ILinkableExtensions
    <Runtime.CompilerServices.Extension>
    Public Function UnlinkFromRange(ByVal this As ILinkable, ByVal others As IEnumerable(Of Element)) As IEnumerable(Of Undo.UndoableChange)

        ' SelectMany is deferred, so no unlinking happens until the caller enumerates the result.
        ' The changes are flattened in the order of others.
        Return others.SelectMany(Function(o) this.UnlinkFrom(o))

    End Function
    <Runtime.CompilerServices.Extension>
    Public Function IsLinkedTo(ByVal this As ILinkable, ByVal other As Element) As Boolean

        Return this.GetLinked.Contains(other)

    End Function

    <Runtime.CompilerServices.Extension>
    Public Function IsLinkedToAnyOf(ByVal this As ILinkable, ByVal others As IEnumerable(Of Element)) As Boolean

        ' Any stops at the first linked element, and an empty others gives False.
        Return others.Any(Function(o) this.IsLinkedTo(o))

    End Function

End Module
End Namespace
