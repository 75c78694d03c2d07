''' <summary>
''' Base for control wrappers: subclasses supply the wrapped control and refresh after undo or redo,
''' while Panel serves the undo interface's Control.
''' </summary>
Public MustInherit Class XControl
    Implements Undo.IControl

    Protected Sub New()
    End Sub

    Public MustOverride ReadOnly Property Control As Control

    Public Property Panel As Control Implements VelmeMex.Undo.IControl.Control

    Public MustOverride Sub UpdateAfterUndoOrRedo() Implements Undo.IControl.UpdateAfterUndoOrRedo
End Class
