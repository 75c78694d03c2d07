' Moves every product reference that uses one model table over to a replacement table, and remaps
' each reference's model to the matching model in the new table. The changes go into a caller's
' list, or, when no list is given, run at once as a single command through this manager's own undo
' controller.
Imports VelmeMex.Products
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo

Public Class ProjectLibrariesManager : Inherits VelmeMex.Products.ProjectLibrariesManager
 Private _project As ElectricalProject
 Dim _undocontroller As New UndoController("", "")

 Public Sub New(project As ElectricalProject)
  _project = project

 End Sub
#Region "Reset Table Changes"


 Public Overrides Sub ApplyResetProductTableChanges(oldTable As ModelTable, newTable As ModelTable, Optional ByRef changes As System.Collections.Generic.List(Of UndoableChange) = Nothing, Optional ByVal ExecuteChanges As Boolean = False)
  ' When no list is passed, a new one is created and ExecuteChanges is forced True. Because the
  ' parameter is ByRef, the new list is also handed back to the caller.
  If changes Is Nothing Then changes = New System.Collections.Generic.List(Of UndoableChange) : ExecuteChanges = True
  For Each productref As IProductReference In _project.TableUsages(oldTable)
   changes.Add(New UndoableChange(productref, "ProductTable", newTable, productref.ProductTable))
   If productref.ProductModel IsNot Nothing Then
    Dim oldModel As Model = productref.ProductModel
    ' A model matches by guid, or by name ignoring case, so "UPS-10" matches "ups-10". When
    ' nothing matches, no model change is added.
    Dim upsmodel = newTable.Models.GetItem(Function(item As Model) item.guid.Equals(oldModel.guid) OrElse item.Name.ToLowerInvariant = oldModel.Name.ToLowerInvariant)
    If upsmodel IsNot Nothing Then changes.Add(New UndoableChange(productref, "ProductModel", upsmodel, oldModel))
   End If
  Next productref
  If ExecuteChanges Then
   ' All changes share one Command, so a single undo reverts them together.
   Dim cmd = New Command(changes, "")
   _undocontroller.AddExecute(cmd)
  End If
 End Sub
#End Region

End Class
