''' <summary>
''' A numeric field tool. The ribbon hosts it as a NumericTool; a change is reported with
''' NumericValueChangedEventArgs.
''' </summary>
Public Class NumericUpDown
    Inherits Tool

    Public Property Value As Decimal
    Public Property Increment As Decimal
    Public Property Max As Decimal
    Public Property Min As Decimal
    Public Property Width As Integer
    Public Property TextAlignment As HorizontalAlignment
    Public Property DecimalPlaces As Integer

    ''' <summary>
    ''' Caption is the label shown left of the field. Value is kept within Min and Max by the hosted
    ''' control.
    ''' </summary>
    Public Sub New(Key As String, Caption As String, Value As Decimal, Increment As Decimal,
                   Max As Decimal, Min As Decimal,
                   Optional Width As Integer = 60,
                   Optional TextAlignment As HorizontalAlignment = HorizontalAlignment.Right,
                   Optional DecimalPlaces As Integer = 0,
                   Optional ButtonGroup As String = "",
                   Optional IconSmall As String = "")
        MyBase.New(Key, Caption, "", IconSmall, "")
        Me.Value = Value
        Me.Increment = Increment
        Me.Max = Max
        Me.Min = Min
        Me.Width = Width
        Me.TextAlignment = TextAlignment
        Me.DecimalPlaces = DecimalPlaces
        _ButtonGroup = ButtonGroup
    End Sub
End Class
