' Modal dialog that asks for a page range between 1 and PageCount, keeping the first page no
' higher than the last. The constructor localizes the form, fills both combos with the same page
' numbers and selects the whole range. While it does this, _ChangeByCode blocks the two change
' handlers. OK and Cancel only set DialogResult and close, so the chosen pages stay in ComboFrom
' and ComboTo.
Imports VelmeMex.Localization
Imports VelmeMex.Applications.WindowsForms.Localization


Namespace Applications.WindowsForms.Printing
Public Class frmGetPageRange

    Private _Strings As LocalizedStrings
    ''' <summary>
    ''' True only while the constructor sets the default selection, so the handlers leave the other
    ''' combo alone.
    ''' </summary>
    Private _ChangeByCode As Boolean = False

    Public Sub New(ByVal Title As String, ByVal Language As String, ByVal PageCount As Integer)
        InitializeComponent()

        _Strings = New LocalizedStrings("Printing\frmGetPageRange_" & Language)
        Localization.WindowsForms.Util.Localize(Me, _Strings, False)
        Me.Text = Title
        For i As Integer = 1 To PageCount
            ComboFrom.Items.Add(i)
            ComboTo.Items.Add(i)
        Next
        ' PageCount must be at least 1: selecting index 0 of an empty combo throws.
        _ChangeByCode = True
        ComboFrom.SelectedIndex = 0
        ComboTo.SelectedIndex = ComboTo.Items.Count - 1
        _ChangeByCode = False
    End Sub

    Private Sub ComboFrom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboFrom.SelectedIndexChanged
        If _ChangeByCode = True Then Exit Sub

        ' From 5 with To 3 moves To to 5; that change fires ComboTo's handler, which finds nothing
        ' to do.
        If CInt(ComboFrom.Text) > CInt(ComboTo.Text) Then ComboTo.Text = ComboFrom.Text
    End Sub

    Private Sub ComboTo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboTo.SelectedIndexChanged
        If _ChangeByCode = True Then Exit Sub

        ' To 2 with From 4 moves From down to 2, mirroring the handler above.
        If CInt(ComboTo.Text) < CInt(ComboFrom.Text) Then ComboFrom.Text = ComboTo.Text
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
