Public Class Tooltip

    Private Shared ReadOnly tt As New System.Windows.Forms.ToolTip()

    ''' <summary>
    ''' Sets the given text as the tooltip of the given control.
    ''' </summary>
    ''' <param name="control">The control that gets the tooltip.</param>
    ''' <param name="text">The text of the tooltip.</param>
    Public Shared Sub SetTooltip(control As Control, text As String)

        ' All calls reuse one shared ToolTip component.
        tt.SetToolTip(control, text)

    End Sub

End Class
