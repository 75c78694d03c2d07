''' <summary>
''' Форма запроса апдейта комбобокса
''' </summary>
Public Class UpdateComboArgs
    Public ComboName As String
    Public SelectedItem As Object
    ''' <summary>
    ''' Each entry pairs a String with an Object. The constructor keeps the caller's list reference,
    ''' so later changes to that list show here.
    ''' </summary>
    Public Items As List(Of Tuple(Of String, Object))

    ''' <summary>
    ''' The arguments go items, then selectedItem, which differs from the field order.
    ''' </summary>
    Public Sub New(comboName As String, Items As List(Of Tuple(Of String, Object)), selectedItem As Object)
        Me.ComboName = comboName
        Me.Items = Items
        Me.SelectedItem = selectedItem
    End Sub
End Class
