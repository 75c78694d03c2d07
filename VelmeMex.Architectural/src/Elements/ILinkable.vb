Namespace Elements
''' <summary>
''' An element linked to other elements (a pipe to the emitters it connects); ILinkableExtensions
''' builds on these two members.
''' </summary>
Public Interface ILinkable
    ''' <summary>
    ''' The elements this one is linked to.
    ''' </summary>
    Function GetLinked() As IEnumerable(Of Element)
    ''' <summary>
    ''' The undoable changes that break the link to the other element; none when not linked.
    ''' </summary>
    Function UnlinkFrom(other As Element) As IEnumerable(Of Undo.UndoableChange)
End Interface
End Namespace
