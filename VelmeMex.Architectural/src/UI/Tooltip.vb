Namespace UI
Public Class Tooltip

    ''' <summary>
    ''' Tooltip
    ''' </summary>
    Private _tooltipControl As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' Current Control
    ''' </summary>
    Private _control As Control

    ''' <summary>
    ''' Position
    ''' </summary>
    Private _position As Drawing.Point

    Sub New(Control As Control, Optional position As Drawing.Point = Nothing)
        MyBase.New()

        Me._tooltipControl = New System.Windows.Forms.ToolTip()
        Me._tooltipControl.AutoPopDelay = 5000
        Me._tooltipControl.InitialDelay = 200
        Me._tooltipControl.ReshowDelay = 100

        Me._control = Control

        ' Point is a structure, so Nothing means (0,0); an explicitly passed (0,0) also falls back
        ' to the control's own origin.
        If position = Nothing Then
            Me._position = Drawing.Point.Empty
        Else
            Me._position = position
        End If
    End Sub

    ''' <summary>
    ''' Shows tooltip
    ''' </summary>
    ''' <param name="text">Text</param>
    ''' <param name="icon">Tooltip icon (Optional: default = info symbol)</param>
    ''' <param name="durationSecs">Optional: duration in seconds. Default = Infinite / unlimited time</param>
    Public Sub Show(text As String, Optional icon As ToolTipIcon = ToolTipIcon.Info, Optional durationSecs As Double = -1)
        Me._tooltipControl.ToolTipIcon = icon
        ' Zero or negative durations show the balloon until Hide is called.
        If durationSecs > 0 Then
            ' Seconds to milliseconds, e.g. 2.5 gives 2500; very large values overflow Integer and
            ' throw.
            Dim duration As Integer = CInt(durationSecs * 1000)
            Me._tooltipControl.Show(text, CType(Me._control, IWin32Window), Me._position, duration)
        Else
            Me._tooltipControl.Show(text, CType(Me._control, IWin32Window), Me._position)
        End If
        ' Processes pending window messages so the balloon is drawn before returning.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Hides tooltip
    ''' </summary>
    Public Sub Hide()
        ' Must target the same window passed to Show.
        Me._tooltipControl.Hide(CType(Me._control, IWin32Window))
    End Sub
End Class
End Namespace
