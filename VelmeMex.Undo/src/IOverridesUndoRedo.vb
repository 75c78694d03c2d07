''' <summary>
''' Declares parameterless Undo and Redo routines that an implementer provides itself.
''' </summary>
Public Interface IOverridesUndoRedo
	Sub Undo()
	Sub Redo()
End Interface
