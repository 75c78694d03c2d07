' Dialog for choosing which YDE version applies: old, new, or not known. The constructor checks
' the radio button that matches the version passed in, and `SelectedYDEVersion` reads the radio
' buttons back into a version. The OK button sets the dialog result, so callers read
' `SelectedYDEVersion` after `ShowDialog` returns OK.
Imports VelmeMex.Electrical.Installations.YDE

Namespace Installations.UI
Public Class frmSelectYDEVersion
    Public Sub New(Version As YDEVersion)

        ' This call is required by the designer.
        InitializeComponent()
        SetIcons()
        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)
        ' The hint spans two lines; the CR LF pair between its parts makes the label break onto a
        ' second line.
        LabelGreekHint.Text = "- επιλέγοντας Παλαιά ή Νέα ΥΔΕ δεν θα ερωτηθείτε ξανά" _
                              & ChrW(13) & ChrW(10) _
                              & "- επιλέγοντας 'Δεν γνωρίζω' θα ερωτηθείτε ξανά στο επόμενο άνοιγμα"

        ' Add any initialization after the InitializeComponent() call.
        Select Case Version
            Case YDEVersion.YDE2004
                RadioYDEOld.Checked = True
            Case YDEVersion.YDE2021
                RadioYDENew.Checked = True
            ' `UnKnown` and any other enum value land here, so exactly one radio button always
            ' starts checked.
            Case Else
                RadioYDEUnKnown.Checked = True
        End Select
    End Sub

    Public ReadOnly Property SelectedYDEVersion() As YDEVersion
        Get
            ' The nested checks mean the result is `UnKnown` both when the unknown button is
            ' checked and when no button is checked.
            Return If(RadioYDEOld.Checked,
                      YDEVersion.YDE2004,
                      If(RadioYDENew.Checked,
                         YDEVersion.YDE2021,
                         If(RadioYDEUnKnown.Checked,
                            YDEVersion.UnKnown,
                            YDEVersion.UnKnown)))
        End Get
    End Property

    Private Sub SetIcons()
        PicInfo.Image = VelmeMex.Imaging.Utils.GetImage("Common\information_32.png")
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
End Namespace
