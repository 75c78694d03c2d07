''' <summary>
''' Event data for a color change. The sender goes to the base class, and unlike the other change
''' arguments, Color stays writable after construction.
''' </summary>
Public Class ColorPickerChangedEventArgs
    Inherits ToolStateChangedEventArgs

    Private _Color As Drawing.Color
    Public Property Color As Drawing.Color
        Get
            Return _Color
        End Get
        Set(value As Drawing.Color)
            _Color = value
        End Set
    End Property

    Public Sub New(sender As Object, color As System.Drawing.Color)
        MyBase.New(sender)
        _Color = color
    End Sub


End Class
