''' <summary>
''' Event data for a state button toggle, carrying the sender and the checked state passed in,
''' read-only afterwards.
''' </summary>
Public Class StateButtonChangedEventArgs
    Inherits ToolStateChangedEventArgs

    Private _Checked As Boolean
    Public ReadOnly Property Checked As Boolean
        Get
            Return _Checked
        End Get
    End Property

    Public Sub New(sender As Object, lChecked As Boolean)
        MyBase.New(sender)
        _Checked = lChecked
    End Sub

End Class
