' Edits a copy of a hatch pattern, never the pattern itself, until OK succeeds. The constructor
' fills the name, description and scale boxes from the copy and binds the lines grid to the copy's
' PatternLinesB, so grid edits go straight into the copy. ReadFields pulls the other fields into
' the copy; both Preview and OK call it first. OK then checks the name and copies the copy back
' into the original, while Cancel or Esc closes without touching the original.
Imports System.Windows.Forms
Imports VelmeMex.Reflection

''' <summary>
''' Edits a hatch pattern: its name, description, default scale and pattern lines. The edits are
''' made on ModifiedHatch, a copy; OK (with a name no other pattern of the library uses) copies
''' them back into the pattern given, Cancel leaves it as it was.
''' </summary>
Public Class frmEditHatchPattern
    Inherits Form

    Private ReadOnly _Original As HatchPattern
    Private ReadOnly _OtherNames As List(Of String)
    Private ReadOnly txtName As New TextBox
    Private ReadOnly txtDescription As New TextBox
    Private ReadOnly nmScale As New NumericUpDown
    Private ReadOnly grdLines As New DataGridView
    Private ReadOnly picPreview As New PictureBox
    Private WithEvents btnOK As New Button
    Private WithEvents btnCancel As New Button
    Private WithEvents btnPreview As New Button

    ''' <summary>
    ''' The copy being edited.
    ''' </summary>
    Public ReadOnly Property ModifiedHatch As HatchPattern

    ''' <param name="hatch">The pattern to edit.</param>
    ''' <param name="libraryNames">The names of the library's patterns; the edited pattern may keep
    ''' its own name but not take another's.</param>
    Public Sub New(hatch As HatchPattern, libraryNames As List(Of String))
        _Original = hatch
        ModifiedHatch = CopyUtil.GetCopy(hatch)
        ' Leaves out the pattern's own name so that keeping it passes the check in btnOK_Click;
        ' List.Contains there compares exactly, so a name differing only in letter case is
        ' accepted.
        _OtherNames = libraryNames.Where(Function(n) n <> hatch.Name).ToList()

        Text = "Hatch pattern"
        ClientSize = New Drawing.Size(640, 420)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False

        Dim y = 12
        ' Three labelled fields 30 px apart from y = 12, so y ends at 102, where the grid begins.
        For Each pair In {New With {.Label = "Name", .Ctl = CType(txtName, Control)},
                          New With {.Label = "Description", .Ctl = CType(txtDescription, Control)},
                          New With {.Label = "Default scale", .Ctl = CType(nmScale, Control)}}
            Controls.Add(New Label With {.Text = pair.Label, .Left = 12, .Top = y + 3, .Width = 100})
            pair.Ctl.SetBounds(120, y, 300, 22)
            Controls.Add(pair.Ctl)
            y += 30
        Next
        ' The range is set before the value assignment further down so that the value is accepted.
        nmScale.DecimalPlaces = 3
        nmScale.Minimum = 0.001D
        nmScale.Maximum = 100000D
        nmScale.Increment = 0.1D

        ' Grid height is 420 - 102 - 50 = 268, ending at 370, above the buttons at 380.
        grdLines.SetBounds(12, y, 408, 420 - y - 50)
        grdLines.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        grdLines.AutoGenerateColumns = False
        For Each col In {"Angle", "OriginX", "OriginY", "OffsetX", "OffsetY", "DashesString"}
            ' Each name serves both as header and as the bound property of the line items.
            grdLines.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = col, .HeaderText = col, .Width = If(col = "DashesString", 110, 55)})
        Next
        Controls.Add(grdLines)

        picPreview.SetBounds(432, 12, 196, 196)
        picPreview.BorderStyle = BorderStyle.FixedSingle
        picPreview.SizeMode = PictureBoxSizeMode.Zoom
        Controls.Add(picPreview)
        btnPreview.Text = "Preview"
        btnPreview.SetBounds(432, 214, 90, 26)
        Controls.Add(btnPreview)

        btnOK.Text = "OK"
        btnOK.SetBounds(452, 380, 80, 28)
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.SetBounds(540, 380, 80, 28)
        Controls.AddRange({btnOK, btnCancel})
        ' btnOK has no DialogResult, so Enter runs its handler and a failed check keeps the dialog
        ' open.
        AcceptButton = btnOK
        CancelButton = btnCancel

        txtName.Text = ModifiedHatch.Name
        txtDescription.Text = ModifiedHatch.Description
        ' Clamped because NumericUpDown throws on a value outside Minimum..Maximum; a DefaultScale
        ' of 0 shows as 0.001, and ReadFields then writes 0.001 back.
        nmScale.Value = CDec(System.Math.Max(0.001, System.Math.Min(100000, ModifiedHatch.DefaultScale)))
        grdLines.DataSource = ModifiedHatch.PatternLinesB
    End Sub

    ''' <summary>
    ''' Takes the fields into ModifiedHatch.
    ''' </summary>
    Private Sub ReadFields()
        ' Commits a cell still being edited, so its value reaches the copy before preview or
        ' copy-back.
        grdLines.EndEdit()
        ' Trimmed, so a name of only spaces becomes "" and is refused by the empty check in OK.
        ModifiedHatch.Name = txtName.Text.Trim()
        ModifiedHatch.Description = txtDescription.Text
        ModifiedHatch.DefaultScale = CDbl(nmScale.Value)
    End Sub

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        ReadFields()
        picPreview.Image = ModifiedHatch.Thumbnail(, ModifiedHatch.DefaultThumbnailScale)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The copy keeps these values even when a check below fails; the original changes only at
        ' CopyUtil.Copy.
        ReadFields()
        If ModifiedHatch.Name = "" Then
            MessageBox.Show(Me, "The pattern needs a name.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If _OtherNames.Contains(ModifiedHatch.Name) Then
            MessageBox.Show(Me, "Another pattern is already called """ & ModifiedHatch.Name & """.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' Copies into the instance the caller passed, so every holder of that object sees the
        ' edits.
        CopyUtil.Copy(ModifiedHatch, _Original)
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
