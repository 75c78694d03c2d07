''' <summary>
''' Event data for a gallery selection, shaped like the combo box arguments: the chosen item is
''' stored once and exposed read-only.
''' </summary>
Public Class GaleryToolChangedEventArgs
    Inherits ToolStateChangedEventArgs

    Private _SelectedItem As Object
    Public ReadOnly Property SelectedItem As Object
        Get
            Return _SelectedItem
        End Get
    End Property

    Public Sub New(sender As Object, SelectedItem As Object)
        MyBase.New(sender)
        _SelectedItem = SelectedItem
    End Sub

End Class
