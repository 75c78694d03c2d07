' Lays out a colour button, an owner-drawn line-type combo and a scale spinner in one row, with
' labels in English or Greek. The combo's items are the keys of the images that
' Drawings.General.LineTypesImages returns, and DrawItem paints each key's image beside its name.
' Every user change (OK in the colour dialog, a new combo selection, a new spinner value) goes
' through OnValuesChanged. That method raises ValuesChanged unless the _Updating flag, set by
' UpdateControls, shows that the values are being written by code.
Imports VelmeMex.Applications

Namespace UI
''' <summary>
''' Picks how a line is drawn: its colour, its line type (with a sample of each) and the line type
''' scale. UpdateControls shows given values; the Selected... properties read the choice, and
''' ValuesChanged tells when the user changes one.
''' </summary>
Public Class pnlSelectLineTypeAndColor
    Inherits UserControl

    Public Event ValuesChanged As EventHandler

    Private WithEvents btnColor As New Button With {.Width = 60, .FlatStyle = FlatStyle.Flat}
    Private WithEvents cbLineType As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 160, .DrawMode = DrawMode.OwnerDrawFixed}
    ''' <summary>
    ''' The scale is limited to 0.01–1000 with two decimals, and UpdateControls clamps given values
    ''' to this same range.
    ''' </summary>
    Private WithEvents nmScale As New NumericUpDown With {.DecimalPlaces = 2, .Minimum = 0.01D, .Maximum = 1000, .Increment = 0.1D, .Value = 1, .Width = 70}
    ''' <summary>
    ''' Keyed by line-type name. The combo's items are these keys, plus any names UpdateControls
    ''' adds, which have no image here.
    ''' </summary>
    Private ReadOnly _Images As Dictionary(Of String, Image)
    ''' <summary>
    ''' True while UpdateControls writes values, so the SelectedIndexChanged and ValueChanged events
    ''' this causes do not raise ValuesChanged.
    ''' </summary>
    Private _Updating As Boolean

    Public Sub New()
        Dim layout As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoSize = True, .WrapContents = False}
        layout.Controls.Add(New Label With {.Text = SimpleLocalization.L("Colour", "Χρώμα"), .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)})
        layout.Controls.Add(btnColor)
        layout.Controls.Add(New Label With {.Text = SimpleLocalization.L("Line type", "Τύπος γραμμής"), .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)})
        layout.Controls.Add(cbLineType)
        layout.Controls.Add(New Label With {.Text = SimpleLocalization.L("Scale", "Κλίμακα"), .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)})
        layout.Controls.Add(nmScale)
        Me.Controls.Add(layout)
        Me.Size = New Size(480, 34)
        _Images = Drawings.General.LineTypesImages({"SOLID", "DASHED", "DASHED0", "DOT0", "DASHDOT0", "DASHDOTDOT0"})
        For Each key In _Images.Keys
            cbLineType.Items.Add(key)
        Next
        btnColor.BackColor = Color.Black
        ' The first key becomes the default line type. This raises ValuesChanged during
        ' construction, before any outside handler can have been attached.
        If cbLineType.Items.Count > 0 Then cbLineType.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Shows the given values without raising ValuesChanged. A line type not in the list is added.
    ''' </summary>
    Public Sub UpdateControls(color As Color, lineType As String, lineTypeScale As Double)
        _Updating = True
        Try
            btnColor.BackColor = color
            ' A null or empty lineType leaves the current selection as it is.
            If Not String.IsNullOrEmpty(lineType) Then
                If Not cbLineType.Items.Contains(lineType) Then cbLineType.Items.Add(lineType)
                cbLineType.SelectedItem = lineType
            End If
            ' Clamped to the spinner's range, so 0.001 becomes 0.01 and 5000 becomes 1000. A
            ' double beyond Decimal's range throws in CDec, and the Finally still clears
            ' _Updating.
            nmScale.Value = Math.Max(nmScale.Minimum, Math.Min(nmScale.Maximum, CDec(lineTypeScale)))
        Finally
            _Updating = False
        End Try
    End Sub

    Public ReadOnly Property SelectedColor As Color
        Get
            Return btnColor.BackColor
        End Get
    End Property

    Public ReadOnly Property SelectedLineType As String
        Get
            ' Nothing when no line type is selected.
            Return TryCast(cbLineType.SelectedItem, String)
        End Get
    End Property

    Public ReadOnly Property SelectedLineTypeScale As Double
        Get
            Return CDbl(nmScale.Value)
        End Get
    End Property

    Private Sub btnColor_Click(sender As Object, e As EventArgs) Handles btnColor.Click
        Using dlg As New ColorDialog With {.Color = btnColor.BackColor}
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ' Only OK changes the colour. Cancel leaves it as it was and raises nothing.
                btnColor.BackColor = dlg.Color
                OnValuesChanged()
            End If
        End Using
    End Sub

    Private Sub cbLineType_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cbLineType.DrawItem
        e.DrawBackground()
        ' The index is -1 when the closed combo has no selection. The background has already been
        ' drawn, so the area is still cleared.
        If e.Index < 0 Then Return
        Dim key = CStr(cbLineType.Items(e.Index))
        Dim img As Image = Nothing
        ' Names with no image, such as those added by UpdateControls, get only their text, at the
        ' same offset.
        If _Images IsNot Nothing AndAlso _Images.TryGetValue(key, img) AndAlso img IsNot Nothing Then
            ' The image is at most 60 pixels wide and fits the item height with a 1-pixel margin.
            ' The text starts at 66, so it clears the image.
            e.Graphics.DrawImage(img, e.Bounds.Left + 2, e.Bounds.Top + 1, Math.Min(img.Width, 60), e.Bounds.Height - 2)
        End If
        TextRenderer.DrawText(e.Graphics, key, e.Font, New Point(e.Bounds.Left + 66, e.Bounds.Top), e.ForeColor)
        e.DrawFocusRectangle()
    End Sub

    Private Sub Values_Changed(sender As Object, e As EventArgs) Handles cbLineType.SelectedIndexChanged, nmScale.ValueChanged
        OnValuesChanged()
    End Sub

    Private Sub OnValuesChanged()
        If _Updating Then Return
        RaiseEvent ValuesChanged(Me, EventArgs.Empty)
    End Sub
End Class
End Namespace
