''' <summary>
''' Declares parameterless Undo and Redo methods that implementers supply themselves.
''' </summary>
Public Interface IOverridesUndoRedo
    Sub Undo()
    Sub Redo()
End Interface
