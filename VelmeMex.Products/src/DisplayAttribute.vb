''' <summary>
''' How a model property is shown in the models grid and the property grid: its display order,
''' its caption, its unit text, whether it is read-only and the group it is shown in. An empty
''' caption means the property's own name.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False)>
Public Class DisplayAttribute
    Inherits Attribute

    Public Sub New(order As Integer, caption As String, unit As String, [readOnly] As Boolean, group As String)
        Me.Order = order
        Me.Caption = caption
        Me.Unit = unit
        Me.ReadOnly = [readOnly]
        Me.Group = group
    End Sub

    Public ReadOnly Property Order As Integer
    Public ReadOnly Property Caption As String
    Public ReadOnly Property Unit As String
    Public ReadOnly Property [ReadOnly] As Boolean
    Public ReadOnly Property Group As String
End Class
