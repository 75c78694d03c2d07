''' <summary>
''' Holds a byte array for serialization. SerializedValue returns and takes the array object itself,
''' and a Nothing passed to the constructor becomes a one-element array holding 0.
''' </summary>
Public Class TByteArray
    Implements ISerializableType

    Public Property Value As Byte() = New Byte(0) {}

    Public Property Serialize As Boolean Implements ISerializableType.Serialize

    Public Sub New(Optional value As Byte() = Nothing, Optional serialize As Boolean = True)
        If value Is Nothing Then
            Me.Value = New Byte(0) {}
        Else
            Me.Value = value
        End If
        Me.Serialize = serialize
    End Sub

    Public Property SerializedValue As Object Implements ISerializableType.SerializedValue
        Get
            Return Value
        End Get
        Set(value As Object)
            Me.Value = DirectCast(value, Byte())
        End Set
    End Property

End Class
