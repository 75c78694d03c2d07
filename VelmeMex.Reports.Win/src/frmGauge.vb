''' <summary>
''' Small progress window shown while reports are exported: Label1 says what is being done and
''' ProgressBar1 advances one Step per finished part.
''' </summary>
Public Class frmGauge

    ''' <summary>
    ''' Steps is the number of parts the work is split into; the bar is full after that many steps.
    ''' </summary>
    Public Sub New(Optional title As String = "", Optional steps As Integer = 100)
        InitializeComponent()
        Me.Text = title
        Me.ProgressBar1.Maximum = System.Math.Max(1, steps)
    End Sub

End Class
