''' <summary>
''' Holds one expected message box call and the DialogResult to return for it, for comparison with
''' an actual call. EqualsTo requires the text, buttons and icon to match, and it checks the caption
''' only when the expected Caption is not Nothing, so an unset caption accepts any caption.
''' GetErrorMessage applies the same checks and joins one line per mismatch, so it returns no lines
''' when everything matches.
''' </summary>
Public Class MessageBoxMock

    Public Property Text As String
    Public Property Caption As String
    Public Property Buttons As MessageBoxButtons
    Public Property Icon As MessageBoxIcon

    Public Property Result As DialogResult

    Public Function EqualsTo(ByVal text As String, caption As String,
                             ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As Boolean
        If Me.Text <> text Then Return False
        If Me.Caption IsNot Nothing Then
            If Me.Caption <> caption Then Return False
        End If
        If Me.Buttons <> buttons Then Return False
        If Me.Icon <> icon Then Return False
        Return True
    End Function

    Public Function GetErrorMessage(ByVal text As String, ByVal caption As String,
                             ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As String
        Dim relMessages As New List(Of String)
        If Me.Text <> text Then relMessages.Add($"Expected text: {Me.Text}, Actual text: {text}")
        If Me.Caption IsNot Nothing Then
            If Me.Caption <> caption Then relMessages.Add($"Expected text: {Me.Caption}, Actual text: {caption}")
        End If
        If Me.Buttons <> buttons Then relMessages.Add($"Expected buttons: {Me.Buttons}, Actual text: {buttons}")
        If Me.Icon <> icon Then relMessages.Add($"Expected icon: {Me.Icon}, Actual text: {icon}")

        Return String.Join(Environment.NewLine, relMessages)

    End Function

End Class
