''' <summary>
''' The control a NumericUpDown tool is hosted in on the ribbon: a label docked left and a numeric
''' field docked right.
''' </summary>
Public Class NumericTool
    Inherits Panel
    Friend WithEvents num As New System.Windows.Forms.NumericUpDown
    Friend WithEvents lbl As New System.Windows.Forms.Label

    Private _Key As String
    ''' <summary>
    ''' Passes the new value rather than EventArgs.
    ''' </summary>
    Public Event ValueChanged(sender As Object, value As Decimal)

    ''' <summary>
    ''' Width is the width of the numeric field; the label takes the caption's width.
    ''' </summary>
    Public Sub New(Key As String, Caption As String, Value As Decimal, Width As Integer,
                   Min As Decimal, Max As Decimal, DecimalPlaces As Integer, Increment As Decimal,
                   Optional Icon As Image = Nothing)
        MyBase.New()
        _Key = Key
        Me.BackColor = Color.Transparent
        Me.Font = New Font("Tahoma", 7.5)

        Me.Controls.Add(lbl)
        lbl.Text = Caption
        lbl.TextAlign = ContentAlignment.MiddleLeft
        lbl.Dock = DockStyle.Left
        lbl.BackColor = Color.Transparent
        lbl.Image = Icon
        lbl.ImageAlign = ContentAlignment.MiddleLeft
        lbl.AutoSize = False
        Dim lblWidth As Integer = If(String.IsNullOrEmpty(Caption), 0, TextRenderer.MeasureText(Caption, Me.Font).Width + 4)
        If Icon IsNot Nothing Then lblWidth += Icon.Width + 2
        lbl.Width = lblWidth

        Me.Controls.Add(num)
        num.Dock = DockStyle.Right
        num.DecimalPlaces = DecimalPlaces
        num.Increment = Increment
        num.Minimum = Min
        num.Maximum = Max
        num.Value = Math.Min(Math.Max(Value, Min), Max)
        num.Width = If(Width > 0, Width, 60)
        num.TextAlign = HorizontalAlignment.Right
        ' Mono docks the field's text box before its spin buttons, so the text ran on under them;
        ' brought to the front, it is docked last and fills only what the buttons leave.
        num.Controls.OfType(Of System.Windows.Forms.TextBox).Single.BringToFront()

        Me.Width = lbl.Width + num.Width
        Me.Height = num.Height
    End Sub

    Public ReadOnly Property Key As String
        Get
            Return _Key
        End Get
    End Property

    ''' <summary>
    ''' A value outside Min..Max is clipped to the nearest bound.
    ''' </summary>
    Public Property Value As Decimal
        Get
            Return num.Value
        End Get
        Set(value As Decimal)
            num.Value = Math.Min(Math.Max(value, num.Minimum), num.Maximum)
        End Set
    End Property

    ''' <summary>
    ''' Setting a bound below the current value moves the value inside it.
    ''' </summary>
    Public Property Min As Decimal
        Get
            Return num.Minimum
        End Get
        Set(value As Decimal)
            num.Minimum = value
        End Set
    End Property

    Public Property Max As Decimal
        Get
            Return num.Maximum
        End Get
        Set(value As Decimal)
            num.Maximum = value
        End Set
    End Property

    ''' <summary>
    ''' Also fires when Value is set from code, with this panel as sender.
    ''' </summary>
    Private Sub num_ValueChanged(sender As Object, e As EventArgs) Handles num.ValueChanged
        RaiseEvent ValueChanged(Me, num.Value)
    End Sub
End Class
