' A dialog shown through ShowDialog whose chosen value is then read from InUser.
Namespace UI
    Public Interface ISelectIn
        ReadOnly Property InUser As Integer
        Function ShowDialog() As System.Windows.Forms.DialogResult
    End Interface
End Namespace
