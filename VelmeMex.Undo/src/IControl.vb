' Pairs a Windows Forms control with an update routine named for undo and redo.
Imports System.Windows.Forms

Public Interface IControl
	Sub UpdateAfterUndoOrRedo()
	ReadOnly Property Control() As Control
End Interface
