' A modal dialog for choosing a radiator percentage from six radio options, with a matching
' picture. ShowDialog localizes the form, seeds SelectedPercent with the caller's value, checks
' the option whose range contains it and loads its image. Each later option change rewrites
' SelectedPercent from that button's Tag and reloads the image. The caller reads SelectedPercent
' after the dialog closes.
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.Localization.WindowsForms
Imports VelmeMex.WindowsForms
Imports VelmeMex.Imaging.Utils

Namespace UI
Public Class frmRadiatorSelectPercent

    Private _Strings As LocalizedStrings

    Public SelectedPercent As Double

    ''' <summary>
    ''' Returns the DialogResult code converted to a number, not the percent, so the chosen value
    ''' must be read from SelectedPercent. String resources are looked up under "Heating\" plus the
    ''' form name, an underscore and the current language.
    ''' </summary>
    Public Function ShowDialog(RadiatorPercent As Double) As Double

        _Strings = New LocalizedStrings(Me.Name.Insert(0, "Heating\") & "_" & Application.Current.Language)
        Localization.WindowsForms.Util.Localize(Me, _Strings, False)
        Fonts.SetFont(Me, True)

        Me.SelectedPercent = RadiatorPercent
        Me.Text = _Strings("Title")

        Me.SelectRadiatorPercentOption(Me.SelectedPercent)

        Me.picRadiatorPercnt.SizeMode = PictureBoxSizeMode.Zoom
        ' The file name embeds the percent formatted with no decimals; for example, 4 gives
        ' Heating\radiator4prcnt.png.
        Me.picRadiatorPercnt.Image = GetImage("Heating\radiator" & Me.SelectedPercent.ToString("N0") & "prcnt.png")

        MyBase.ShowDialog()
        Return CInt(Me.DialogResult)

    End Function

    Private Sub SelectRadiatorPercentOption(RadiatorPercent As Double)

        ' Select Case True runs the first case whose condition is True; for example, 5 fails the
        ' first two ranges and checks opt4. A negative value matches no case and leaves the
        ' options unchanged.
        Dim selectstatement As Boolean = True

        Select Case selectstatement
            Case RadiatorPercent >= 0 And RadiatorPercent < 1
                Me.opt0.Checked = True
            Case RadiatorPercent >= 1 And RadiatorPercent < 4
                Me.opt1.Checked = True
            Case RadiatorPercent >= 4 And RadiatorPercent < 8
                Me.opt4.Checked = True
            Case RadiatorPercent >= 8 And RadiatorPercent < 10
                Me.opt8.Checked = True
            Case RadiatorPercent >= 10 And RadiatorPercent < 15
                Me.opt10.Checked = True
            Case RadiatorPercent >= 15
                Me.opt15.Checked = True
        End Select

    End Sub

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult closes the modal form, which ends MyBase.ShowDialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Copies the raising button's Tag into SelectedPercent, so every tag must hold a value CDbl
    ''' can convert. Checking an option in code, as SelectRadiatorPercentOption does, also triggers
    ''' this handler.
    ''' </summary>
    Private Sub opt_CheckedChanged(sender As Object, e As EventArgs) Handles opt0.CheckedChanged, opt4.CheckedChanged, opt1.CheckedChanged, opt8.CheckedChanged, opt15.CheckedChanged, opt10.CheckedChanged

        Me.SelectedPercent = CDbl(CType(sender, RadioButton).Tag)
        Me.picRadiatorPercnt.SizeMode = PictureBoxSizeMode.Zoom
        Me.picRadiatorPercnt.Image = GetImage("Heating\radiator" & Me.SelectedPercent.ToString("N0") & "prcnt.png")

    End Sub

End Class
End Namespace
