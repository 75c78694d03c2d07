''' <summary>
''' A Windows Forms control that shows a picture with an optional caption, checkbox and small
''' top-left marker image, and paints its own background and border. Most properties read and write
''' the child controls directly, so InitializeComponent must run before any of them is set. Clicks,
''' mouse-downs, double-clicks and checkbox changes from the child controls are raised again as the
''' control's own events, with the control as sender. HasLabel keeps its own flag so that the
''' picture height changes only when the label's visibility really changes.
''' </summary>
Public Class pnlItemWithImage
    ''' <summary>
    ''' Set only by the constructor and read only by OnPaint, which draws no border while it is
    ''' False.
    ''' </summary>
    Private Border As Boolean
    Private _BorderColor As Pen = Pens.DarkGray
    Property CheckOnDoubleClick As Boolean
    Private _BorderWidth As Integer = 1
    Private _Initialiezed As Boolean = False
    Private _HasLabel As Boolean = True
    Public Event CheckedChanged(ByVal sender As Object, ByVal IsChecked As Boolean, ByVal Obj As Object)
    Public Event ItemMouseDown(ByVal sender As Object, e As MouseEventArgs, ByVal IsOnCheck As Boolean)
    Public Event ItemClick(ByVal sender As Object, e As EventArgs, ByVal IsOnCheck As Boolean)
    Public Event ItemDoubleClick(ByVal sender As Object, e As EventArgs)
    Public Sub New(ByVal Tag As Object, ByVal Picture As Image, ByVal Border As Boolean, ByVal BorderColor As Pen, Optional ByVal HasLabel As Boolean = True, Optional ByVal LabelText As String = "", Optional ByVal HasCheckBox As Boolean = True, Optional ByVal IsChecked As Boolean = False, Optional ByVal MarkedAsDefault As Boolean = False, Optional ByVal ImageForDefaultIcon As Image = Nothing)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Tag = Tag
        Me.Image = Picture
        Me.Border = Border
        Me._BorderColor = BorderColor
        Me.HasLabel = HasLabel
        Me.LabelText = LabelText
        Me.HasCheckbox = HasCheckBox
        Me.IsChecked = IsChecked
        Me.MarkedAsDefault = MarkedAsDefault
        ' Order matters: MarkedAsDefault must be set first, because this setter hides the marker
        ' again when the image is Nothing. With the default Nothing, the marker stays hidden even
        ' if MarkedAsDefault was True.
        Me.ImageForDefaultIcon = ImageForDefaultIcon
        ' ResizeRedraw makes the border repaint when the size changes, and double buffering avoids
        ' flicker from the fill-then-draw sequence in OnPaint.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        _Initialiezed = True
    End Sub
#Region "Definition Properties"
    Property Image As Image
        Get
            Return PictureBox.Image
        End Get
        Set(value As Image)
            PictureBox.Image = value
        End Set
    End Property

    Property HasCheckbox As Boolean
        Get
            Return CheckBox.Visible
        End Get
        Set(value As Boolean)
            CheckBox.Visible = value
        End Set
    End Property
    Property IsChecked As Boolean
        Get
            Return CheckBox.Checked
        End Get
        Set(value As Boolean)
            CheckBox.Checked = value
        End Set
    End Property

    Property MarkedAsDefault As Boolean
        Get
            Return PictureTopLeft.Visible
        End Get
        Set(value As Boolean)
            PictureTopLeft.Visible = value
        End Set
    End Property

    Property ImageForDefaultIcon As Image
        Get
            Return PictureTopLeft.Image
        End Get
        Set(value As Image)
            PictureTopLeft.Image = value
            ' The marker is shown only if an image exists and the item is already marked.
            ' MarkedAsDefault reads this same Visible flag, so clearing the image also makes
            ' MarkedAsDefault return False.
            PictureTopLeft.Visible = (value IsNot Nothing) And MarkedAsDefault
        End Set
    End Property

    Property HasLabel As Boolean
        Get
            Return _HasLabel
        End Get
        Set(value As Boolean)
            ' The picture gives up or takes back the label's height. For example, with a label 20
            ' high and a picture 100 high, hiding the label makes the picture 120, and showing it
            ' again makes it 100. Setting the same value twice changes nothing.
            If value And Not _HasLabel Then
                PictureBox.Height -= Label.Height
            ElseIf Not value And _HasLabel Then
                PictureBox.Height += Label.Height
            End If
            Label.Visible = value
            _HasLabel = value
        End Set
    End Property

    Property LabelText As String
        Get
            Return Label.Text
        End Get
        Set(value As String)
            Label.Text = value
        End Set
    End Property
    Property BorderColor As Pen
        Get
            Return _BorderColor
        End Get
        Set(value As Pen)
            _BorderColor = value
            Invalidate()
        End Set
    End Property
    Property BorderWidth As Integer
        Get
            Return _BorderWidth
        End Get
        Set(value As Integer)
            _BorderWidth = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Using bb = New SolidBrush(Me.BackColor) 'use your Control's BackColor
            e.Graphics.FillRectangle(bb, ClientRectangle)
        End Using
        If Border Then
            Dim Pos As New Point(0, 0)
            ' DrawRectangle covers width + 1 pixels, so subtracting 1 keeps the outer line inside
            ' the client area.
            Dim Size As New Size(ClientSize.Width - 1, ClientSize.Height - 1)
            ' Each pass draws a 1-pixel rectangle one pixel further in. For a 50x40 client area
            ' and BorderWidth 3, the rectangles are 49x39 at 0, 47x37 at 1 and 45x35 at 2. A value
            ' of 0 or less draws nothing.
            For i = 1 To BorderWidth 'For LineWidth 2 draws two lines...
                e.Graphics.DrawRectangle(BorderColor, Pos.X, Pos.Y, Size.Width, Size.Height)
                Pos.X += 1
                Pos.Y += 1
                Size.Width -= 2
                Size.Height -= 2
            Next
        End If
    End Sub

    Private Sub CheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox.CheckedChanged
        ' Passing Tag lets subscribers identify the item. This also fires when IsChecked is set
        ' from code.
        RaiseEvent CheckedChanged(Me, CheckBox.Checked, Tag)
    End Sub

    Private Sub pnlItemWithImage_Click(sender As Object, e As EventArgs) Handles CheckBox.Click, Panel1.Click, Label.Click, PictureTopLeft.Click, PictureBox.Click, MyBase.Click
        Dim IsOnCheck As Boolean = False
        ' IsOnCheck is True only when the click came from the checkbox itself, not from the
        ' picture, label or panel.
        If sender Is CheckBox Then IsOnCheck = True
        RaiseEvent ItemClick(Me, e, IsOnCheck)
    End Sub

    Private Sub pnlItemWithImage_MouseClick(sender As Object, e As MouseEventArgs) Handles CheckBox.MouseDown, Panel1.MouseDown, Label.MouseDown, PictureTopLeft.MouseDown, PictureBox.MouseDown, MyBase.MouseDown
        Dim IsOnCheck As Boolean = False
        If sender Is CheckBox Then IsOnCheck = True
        RaiseEvent ItemMouseDown(Me, e, IsOnCheck)
    End Sub

    Private Sub pnlItemWithImage_DoubleClick(sender As Object, e As EventArgs) Handles Panel1.DoubleClick, Label.DoubleClick, PictureTopLeft.DoubleClick, PictureBox.DoubleClick, MyBase.DoubleClick
        ' The checkbox is not in this handler's list. Toggling it here raises CheckedChanged
        ' before ItemDoubleClick.
        If CheckOnDoubleClick Then CheckBox.Checked = Not CheckBox.Checked
        RaiseEvent ItemDoubleClick(Me, e)
    End Sub


#End Region
End Class
