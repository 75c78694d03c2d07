''' <summary>
''' Event data for a text tool change, holding the sender and the new string value, read-only after
''' construction.
''' </summary>
Public Class TextValueChangedEventArgs
    Inherits ToolStateChangedEventArgs

    Private _Value As String
    Public ReadOnly Property Value As String
        Get
            Return _Value
        End Get
    End Property

    Public Sub New(sender As Object, Value As String)
        MyBase.New(sender)
        _Value = Value
    End Sub
End Class
