' A panel that pairs a label docked on the left with a text box docked on the right, sized from a
' label width plus a text width. TextValue reads and writes the inner text box directly. Each
' change to the inner box's text is raised again as TextChanged_, with the panel as sender and the
' new text. Key identifies the panel to whoever handles that event.
Imports VelmeMex.WindowsForms.Toolsets.NCFUtilities

Public Class TextTool
    Inherits Panel
    Friend WithEvents textbox As New System.Windows.Forms.TextBox
    Friend WithEvents lbl As New System.Windows.Forms.Label

    Private _Key As String
    Public Event TextChanged_(sender As Object, value As String)

    ''' <summary>
    ''' With the defaults, the panel is 60 + 60 = 120 wide, split evenly between the label and the
    ''' text box.
    ''' </summary>
    Public Sub New(Key As String, lblText As String, text As String, Optional labelWidth As Integer = 60, Optional textWidth As Integer = 60, Optional Icon As Image = Nothing)
        MyBase.New()
        _Key = Key
        Me.BackColor = Drawing.Color.Transparent
        Me.Font = New Drawing.Font("Tahoma", 7.5)
        Me.Controls.Add(lbl)
        lbl.Text = lblText
        lbl.TextAlign = ContentAlignment.MiddleLeft
        lbl.Height = Me.Height
        lbl.Dock = DockStyle.Left
        lbl.BackColor = Color.Transparent
        lbl.Font = New Font("Tahoma", 7.5)
        lbl.BringToFront()
        lbl.Image = Icon

        Me.Controls.Add(textbox)
        textbox.Text = text
        textbox.Dock = DockStyle.Right
        textbox.Font = New Font("Tahoma", 7.5)
        textbox.BringToFront()

        Me.Width = labelWidth + textWidth
        lbl.Width = labelWidth
        textbox.Width = textWidth

    End Sub

    Public Property TextValue As String
        Get
            Return textbox.Text
        End Get
        Set(value As String)
            textbox.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a value at or below zero is ignored. Otherwise the text box is fixed at 50 and the
    ''' label gets the rest, so a width of 200 gives a label of 150. Calls made through a Panel or
    ''' Control reference use the base Width and skip this split.
    ''' </summary>
    Public Overloads Property Width As Integer
        Get
            Return MyBase.Width
        End Get
        Set(value As Integer)
            If value > 0 Then
                Dim textfieldWidth = 50
                MyBase.Width = value
                lbl.Width = MyBase.Width - textfieldWidth
                textbox.Width = textfieldWidth
            End If
        End Set
    End Property

    Public ReadOnly Property Key As String
        Get
            Return _Key
        End Get

    End Property

    ''' <summary>
    ''' Passes Me rather than the inner text box as sender, so handlers can read Key from it.
    ''' </summary>
    Private Sub TextBox_TextChanged(sender As Object, e As EventArgs) Handles textbox.TextChanged
        RaiseEvent TextChanged_(Me, textbox.Text)
    End Sub

End Class
