''' <summary>
''' Event data for a numeric tool, holding the sender and the new Decimal value, fixed at
''' construction.
''' </summary>
Public Class NumericValueChangedEventArgs
    Inherits ToolStateChangedEventArgs

    Private _Value As Decimal
    Public ReadOnly Property Value As Decimal
        Get
            Return _Value
        End Get
    End Property

    Public Sub New(sender As Object, Value As Decimal)
        MyBase.New(sender)
        _Value = Value

    End Sub
End Class
