' Shows a dialog where the user picks the electrical standard for a project. The constructor loads
' localized texts and hides the Greek hint outside Greek. It then shows only the radio buttons
' allowed by language, licence and application label, and checks the one matching the saved
' setting. The caller reads SelectedStandard after OK or Cancel sets DialogResult.
Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Imaging
Imports VelmeMex.Licensing
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.WindowsForms

Namespace UI
  Public Class frmSelectProjectStandard

    Private _Strings As LocalizedStrings

    Public Sub New()
      InitializeComponent()
      ' The resource name combines the form's Name and the current language, so language Greek
      ' gives "electrical\frmSelectProjectStandard_Greek".
      _Strings = New LocalizedStrings($"electrical\{Name}_{Application.Current.Language}")
      Text = _Strings.LocalizedString("Title")
      LabelCaution.Text = _Strings.LocalizedString("LabelCaution")
      LabelGreekHint.Text = _Strings.LocalizedString("LabelGreekHint")
      SetIcons()
      Fonts.SetFont(Me, True)
      If Application.Current.Language.ToLowerInvariant <> "greek" Then
        LabelGreekHint.Visible = False
        PicInfo.Visible = False
        ' The form shrinks to 455 by 190 because the hint label and info picture no longer take
        ' space.
        Size = New Size(455, 190)
      End If

      ShowHideStandardsRadioButtons()

      Dim AppSettings = ElectricalAppSettings.Load
      Select Case AppSettings.ProjectStandard
        Case ElectricalStandard.ELOT60364
          RadioELOT60364.Checked = True

        Case ElectricalStandard.HD384
          RadioHD384.Checked = True

        Case ElectricalStandard.BS7671
          RadioBS7671.Checked = True

        Case ElectricalStandard.IEC60364
          RadioIEC60364.Checked = True

        ' A saved value outside the four known standards falls back to HD384, the same default
        ' SelectedStandard uses.
        Case Else
          RadioHD384.Checked = True

      End Select
    End Sub

    Private ReadOnly Property IsSeldevo() As Boolean
      Get
        Return Application.Current.Label.ToLowerInvariant.Contains("asmart")
      End Get
    End Property

    Private ReadOnly Property IsInGreekLanguage As Boolean
      Get
        Return Application.Current.Language.ToLowerInvariant = "greek"
      End Get
    End Property

    Private Sub ShowHideStandardsRadioButtons()
      ' BS7671 and IEC60364 show only with the international standards licence module or when the
      ' application label contains "asmart".
      RadioBS7671.Visible = LicensingUtils.HasInternationalStandardsModule OrElse IsSeldevo
      RadioIEC60364.Visible = LicensingUtils.HasInternationalStandardsModule OrElse IsSeldevo
      RadioELOT60364.Visible = IsInGreekLanguage
      RadioHD384.Visible = IsInGreekLanguage OrElse IsSeldevo
    End Sub

    ''' <summary>
    ''' Buttons are tested in a fixed order, and HD384 is returned when none is checked.
    ''' </summary>
    Public ReadOnly Property SelectedStandard As ElectricalStandard
      Get
        If RadioELOT60364.Checked Then
          Return ElectricalStandard.ELOT60364
        ElseIf RadioHD384.Checked Then
          Return ElectricalStandard.HD384
        ElseIf RadioBS7671.Checked Then
          Return ElectricalStandard.BS7671
        ElseIf RadioIEC60364.Checked Then
          Return ElectricalStandard.IEC60364
        Else
          Return ElectricalStandard.HD384
        End If
      End Get
    End Property

    Private Sub SetIcons()
      PicExclamation.Image = VelmeMex.Imaging.Utils.GetImage("Common\exclamation_32.png")
      PicInfo.Image = VelmeMex.Imaging.Utils.GetImage("Common\information_32.png")
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
      ' On a modal form, setting DialogResult closes it and returns this value from ShowDialog.
      DialogResult = DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
      DialogResult = DialogResult.Cancel
    End Sub

  End Class
End Namespace
