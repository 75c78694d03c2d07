Partial Public Class Command

#Region "Shortcuts"

    ''' <summary>
    ''' Creates command to add object to a list. Ensure descripiton (string resource).
    ''' As this shortcut does not have selected row, it does not alter any selections (undo / redo only).
    ''' </summary>
    Public Shared Function AddToList(description As String,
                                     obj As Object,
                                     list As IList) As Command

        ' The Nothing, empty text and -1 arguments give the change no selected row to restore.
        Dim change = UndoableChange.AddToList(obj, list, Nothing, "", -1)

        Return New Command(change, description)

    End Function

    ''' <summary>
    ''' Creates command to remove object from a list. Ensure descripiton (string resource).
    ''' As this shortcut does not have selected row, it does not alter any selections (undo / redo only).
    ''' </summary>
    Public Shared Function RemoveFromList(description As String,
                                          obj As Object,
                                          list As IList) As Command

        Dim change = UndoableChange.RemoveFromList(obj, list, Nothing, "", -1)

        Return New Command(change, description)

    End Function

    ''' <summary>
    ''' Creates the command to change some property of some object.
    ''' </summary>
    Public Shared Function ModifyProperty(dataObject As Object, propertyName As String, newValue As Object) As Command

        ' newValue must not be Nothing, because its ToString is called to build the change text.
        Dim change = New UndoableChange(dataObject, propertyName, newValue, Nothing, $"Set {propertyName} to {newValue.ToString}")

        ' The description is left empty, and ToString returns it, so set Description before the
        ' command is shown in a history list.
        Return New Command(change, "")

    End Function

#End Region

End Class
