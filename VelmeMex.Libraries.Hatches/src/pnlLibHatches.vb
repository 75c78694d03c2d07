' Shows the patterns of a Hatches library as buttons in a flow panel and lets the user add, edit,
' delete, copy, paste and import them through context menus, saving the library after each change.
' Each button's Text holds its pattern's name, and handlers use that name with GetHatchByName to
' find the pattern. Copy keeps a reference in _Copied, which Paste consumes. The three picture
' boxes set a default scale on the pattern behind _ClickedButton.
Imports VelmeMex.Reflection
Public Class pnlLibHatches
    ''' <summary>
    ''' SetScale reads this button and needs it set before any picture box is clicked.
    ''' </summary>
    Dim _ClickedButton As Button
    Dim _HatchesLib As Hatches
    ''' <summary>
    ''' Nothing means there is nothing to paste, and the Paste item is then hidden.
    ''' </summary>
    Dim _Copied As HatchPattern
    Public Sub New()

        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        _HatchesLib = New Hatches
        For Each item As HatchPattern In _HatchesLib.Hatches
            AddHatchButton(item)
        Next

    End Sub
    ''' <summary>
    ''' All buttons share HatchContextMenu, so menu handlers find their button through
    ''' SourceControl.
    ''' </summary>
    Private Function AddHatchButton(h As HatchPattern) As Button
        Dim b As Button
        b = New Button
        b.Image = h.Thumbnail(, h.DefaultThumbnailScale)
        b.Width = 120
        b.Height = 150
        b.Text = h.Name
        b.TextAlign = ContentAlignment.BottomCenter
        b.ImageAlign = ContentAlignment.TopCenter
        b.ContextMenuStrip = HatchContextMenu
        b.FlatStyle = FlatStyle.Flat
        b.FlatAppearance.BorderSize = 0
        Me.FlowHatches.Controls.Add(b)

        AddHandler b.Click, AddressOf Button_Click
        Return b
    End Function

    Private Sub ADDToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ADDToolStripMenuItem.Click
        Dim nh As HatchPattern
        nh = New HatchPattern("NewHatch")
        ' The new pattern reaches the panel and library only on OK. Cancelling discards it.
        Using frmEdit As New frmEditHatchPattern(nh, _HatchesLib.HatchNames)
            If frmEdit.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                AddHatchButton(nh)
                _HatchesLib.Hatches.Add(nh)
                _HatchesLib.Save()
            End If
        End Using

    End Sub

    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        Dim b As Button
        Dim hn As String
        ' SourceControl is the button the context menu was opened on.
        b = CType(HatchContextMenu.SourceControl, Button)
        hn = b.Text
        If MsgBox("Delete " & hn & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim hp As HatchPattern
            hp = _HatchesLib.GetHatchByName(hn)
            ' The pattern is removed from the library list and its button from the panel, so the
            ' two stay in step before saving.
            _HatchesLib.Hatches.Remove(hp)
            Me.FlowHatches.Controls.Remove(b)
            _HatchesLib.Save()
        End If
    End Sub
    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        Dim b As Button
        b = CType(HatchContextMenu.SourceControl, Button)
        ' This stores the library's own object, not a copy. An Edit before pasting changes what
        ' Paste produces, because Edit writes into this same object.
        _Copied = _HatchesLib.GetHatchByName(b.Text)
    End Sub

    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click
        Dim n As HatchPattern

        n = CopyUtil.GetCopy(_Copied)
        ' The suffix makes the pasted name differ from the source, e.g. "Brick" becomes
        ' "Brick_COPY". A number is appended when that name is already taken.
        Dim baseName As String = n.Name & "_COPY"
        n.Name = baseName
        ' The counter starts at 2. If "Brick_COPY" and "Brick_COPY2" are taken, the loop ends at
        ' "Brick_COPY3".
        Dim i As Integer = 2
        Do While NameExists(n.Name)
            n.Name = baseName & i.ToString()
            i += 1
        Loop
        _HatchesLib.Hatches.Add(n)
        Me.AddHatchButton(n)
        _HatchesLib.Save()
        ' Clearing makes each Copy paste once. Paste stays hidden until the next Copy.
        _Copied = Nothing
    End Sub

    Private Function NameExists(ByVal name As String) As Boolean
        For Each item As HatchPattern In _HatchesLib.Hatches
            ' The match ignores case, so "brick_copy" counts as taken when "Brick_COPY" exists.
            If String.Equals(item.Name, name, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    Private Sub LibraryContextMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles LibraryContextMenu.Opening
        PasteToolStripMenuItem.Visible = _Copied IsNot Nothing
    End Sub

    Private Sub EditToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditToolStripMenuItem.Click
        Dim b As Button
        Dim hn As String
        b = CType(HatchContextMenu.SourceControl, Button)
        hn = b.Text
        Dim hp As HatchPattern
        hp = _HatchesLib.GetHatchByName(hn)
        Using frmEdit As New frmEditHatchPattern(hp, _HatchesLib.HatchNames)
            If frmEdit.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' Edited values go into the existing object, so the library list keeps the same
                ' instance.
                CopyUtil.Copy(frmEdit.ModifiedHatch, hp)
                _HatchesLib.Save()
                b.Image = frmEdit.ModifiedHatch.Thumbnail(, frmEdit.ModifiedHatch.DefaultThumbnailScale)
                ' The button text is updated because later handlers look the pattern up by it.
                b.Text = frmEdit.ModifiedHatch.Name
            End If
        End Using

    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub pic1_Click(sender As Object, e As EventArgs) Handles pic1.Click
        SetScale(0.003)
    End Sub

    ''' <summary>
    ''' The scale is saved as the pattern's default and used at once to redraw the button's
    ''' thumbnail. Then Panel1 is hidden.
    ''' </summary>
    Private Sub SetScale(ByVal n As Double)
        Dim h As HatchPattern
        h = _HatchesLib.GetHatchByName(_ClickedButton.Text)
        h.DefaultScale = n
        _HatchesLib.Save()
        _ClickedButton.Image = h.Thumbnail(True, n)
        Panel1.Visible = False
    End Sub

    Private Sub pic2_Click(sender As Object, e As EventArgs) Handles pic2.Click
        SetScale(0.01)
    End Sub

    Private Sub pic3_Click(sender As Object, e As EventArgs) Handles pic3.Click
        SetScale(0.1)
    End Sub

    Private Sub ImportpatFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportpatFileToolStripMenuItem.Click
        Dim opd As New OpenFileDialog
        Dim hp As HatchPattern
        opd.Multiselect = True
        opd.Filter = "Hatch pattern files (*.pat)|*.pat|All Files (*.*)|*.*"
        If opd.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            For Each fname In opd.FileNames
                ' A file that throws while parsing is skipped silently. The other selected files
                ' are still imported.
                Try
                    hp = HatchPattern.FromPatFile(fname)
                    _HatchesLib.Hatches.Add(hp)
                    Me.AddHatchButton(hp)
                Catch ex As Exception
                End Try
            Next
            ' One save after the loop covers every imported file.
            _HatchesLib.Save()
        End If
    End Sub

  
End Class
