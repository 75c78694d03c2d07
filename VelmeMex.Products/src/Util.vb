Public Class Util
    ''' <summary>
    ''' Returns the undoable changes it records, with the table's change before the model's. The
    ''' list is empty when both are already present.
    ''' </summary>
    Public Shared Function CheckForModelAndAdd(ByVal project As IProjectWithProducts, ByVal Model As Model) As Collections.Generic.List(Of VelmeMex.Undo.UndoableChange)
        Dim changes As New Collections.Generic.List(Of Undo.UndoableChange)
        ' First make sure that there is a table available for this model, otherwise
        ' create it:

        Dim ModelTable As Products.ModelTable = Model.Table

        changes.AddRange(CheckForTableAndAdd(project, ModelTable))
        For Each t As Products.ModelTable In project.GetProductTables(Manager.Instance.GetModelTableCategory(ModelTable))
            If t.guid.Equals(ModelTable.guid) Then
                ModelTable = t
                Exit For
            End If
        Next

        ' Now that the table is available (either existing or new, check
        ' if the ModelTable already contains the same model (guid) and if not
        ' copy (update attributes where necessary) the model in ModelTable.Models

        Dim found As Boolean = False
        For Each m As Products.Model In ModelTable.Models
            ' A model counts as present when its guid matches, whatever its other attributes.
            ' The existing project instance is then used in place of the argument.
            If m.guid.Equals(Model.guid) Then
                found = True

                ' we will replace the model for all subsequent actions:
                Model = m
                Exit For
            End If
        Next

        If Not found Then
            ' Ok, we need to add the model into the module...
            ' Copy the model to avoid two models to refer to the same data
            Dim OrigModel As Products.Model = Model
            Model = Reflection.CopyUtil.GetCopy(OrigModel)
            ' The guid is assigned back after copying, so the copy keeps matching the library
            ' model in later guid lookups.
            Model.guid = OrigModel.guid
            changes.Add(Undo.UndoableChange.AddToList(Model, ModelTable.Models, Nothing, "", -1))
        End If

        Return changes
    End Function

    Public Shared Function CheckForTableAndAdd(ByVal project As IProjectWithProducts, ByVal ModelTable As Products.ModelTable) As Collections.Generic.List(Of VelmeMex.Undo.UndoableChange)
        Dim changes As New Collections.Generic.List(Of Undo.UndoableChange)

        ' We don't allow the renaming of imported modules directly in the project, thus
        ' the "Special" name must always be the same with the guid of the library:

        Dim Tables As IEnumerable(Of ModelTable) = project.GetProductTables(Manager.Instance.GetModelTableCategory(ModelTable))
        Dim found As Boolean = False
        For Each m As Products.ModelTable In Tables
            If m.guid.Equals(ModelTable.guid) Then
                found = True

                ' we will replace the model-table for all subsequent actions:
                ModelTable = m
                Exit For
            End If
        Next

        If Not found Then
            ' Ok, we need to add the table into the project...
            ' Copy the table to avoid two tables to refer to the same data
            Dim OrigTable As Products.ModelTable = ModelTable
            ModelTable = Reflection.CopyUtil.GetCopy(OrigTable)
            ModelTable.guid = OrigTable.guid

            ' The copied models are matched to the originals by position, so this relies on
            ' the copy keeping their count and order.
            For i = 0 To OrigTable.Models.Count - 1
                ModelTable.Models(i).guid = OrigTable.Models(i).guid
            Next

            changes.Add(Undo.UndoableChange.AddToList(ModelTable, Tables, Nothing, "", -1))
        End If

        Return changes
    End Function

End Class
