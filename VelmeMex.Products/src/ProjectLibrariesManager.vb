' Abstract base whose subclasses apply an old and a new ModelTable, with an optional by-reference
' undo change list.
Imports VelmeMex.Drawings.ModelSketches

Public MustInherit Class ProjectLibrariesManager

    Public MustOverride Sub ApplyResetProductTableChanges(oldTable As ModelTable, newTable As ModelTable, Optional ByRef changes As List(Of Undo.UndoableChange) = Nothing, Optional ExecuteChanges As Boolean = False)

End Class
