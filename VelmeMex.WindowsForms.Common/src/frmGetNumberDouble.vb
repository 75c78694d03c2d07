''' <summary>
''' Modal dialog that asks for a bounded number: the caller constructs it, shows it, checks the
''' DialogResult set by OK or Cancel, then reads Value.
''' </summary>
Public Class frmGetNumberDouble
    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Sub New(ByVal Title As String, ByVal Prompt As String, ByVal Min As Double, ByVal Max As Double, ByVal Increment As Double, ByVal InitialValue As Double, ByVal DecimalPlaces As Integer)
        Me.InitializeComponent()
        Me.Text = Title
        Me.Label1.Text = Prompt
        Me.nm.Minimum = CDec(Min)
        Me.nm.Maximum = CDec(Max)
        Me.nm.Increment = CDec(Increment)
        ' Value is set after Minimum and Maximum because the NumericUpDown rejects a value outside
        ' its current range.
        Me.nm.Value = CDec(InitialValue)
        Me.nm.DecimalPlaces = DecimalPlaces
    End Sub
    Public ReadOnly Property Value As Double
        Get
            ' Converts the control's Decimal back to Double for the caller.
            Return CDbl(Me.nm.Value)
        End Get
    End Property
End Class
