''' <summary>
''' Base for every change argument class here. It only stores the sender, which, unlike the values
''' in the derived classes, stays settable.
''' </summary>
Public MustInherit Class ToolStateChangedEventArgs

    Protected _sender As Object
    Public Property Sender As Object
        Get
            Return _sender
        End Get
        Set(value As Object)
            _sender = value
        End Set
    End Property

    Public Sub New(sender As Object)
        MyBase.New()
        _sender = sender
    End Sub
End Class
