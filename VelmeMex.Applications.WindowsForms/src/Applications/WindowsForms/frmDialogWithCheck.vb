' Shows a modal message with an optional icon and a localized "don't show again" checkbox, and
' reports whether that box was ticked. DisplayDialog builds the form, blocks on ShowDialog, then
' reads the checkbox through DontShowAgainChecked before the Using block disposes the form. The
' constructor sets the title, message, icon image and checkbox caption, then applies fonts.
Imports System.Windows.Forms
Imports VelmeMex.WindowsForms
Imports VelmeMex.Localization
Imports VelmeMex.Imaging
Imports VelmeMex.Applications

Namespace Applications.WindowsForms
Public Class frmDialogWithCheck

  ''' <summary>
  ''' NoIcon matches no Case in the constructor, so no image is assigned to PictureBox1.
  ''' </summary>
  Public Enum Icons
    NoIcon = 0
    Info = 1
    Exclamation = 2
    Critical = 3
  End Enum

  Public Shared Function DisplayDialog(ByVal Title As String, ByVal Message As String,
                                       Optional ByVal icon As Icons = Icons.Info) As Boolean
    Using frm As New frmDialogWithCheck(Title, Message, icon)
      frm.ShowDialog()
      ' The result is the checkbox state, not the DialogResult, so closing with the window's close
      ' box still returns whether the box was ticked.
      Return frm.DontShowAgainChecked
    End Using
  End Function

  Dim _Strings As LocalizedStrings

  Public Sub New(ByVal Title As String, ByVal Message As String,
                 Optional ByVal icon As Icons = Icons.Info)
    ' Cette méthode d'appel est requise par le concepteur.
    InitializeComponent()

    ' Ajoutez du code d'initialisation après l'appel de InitializeComponent().
    Me.Text = Title
    Me.textMessage.Text = Message
    Select Case icon
      Case Icons.Critical
        PictureBox1.Image = Utils.GetImage("Common\critical_32.png")
      Case Icons.Exclamation
        PictureBox1.Image = Utils.GetImage("Common\exclamation_32.png")
      Case Icons.Info
        PictureBox1.Image = Utils.GetImage("Common\information_32.png")
    End Select

    ' The resource name is built from the current application language; with "fr" it becomes
    ' "common\frmDialogWithCheck_fr". The checkbox caption is looked up using the control's Name
    ' as the key.
    _Strings = New LocalizedStrings("common\frmDialogWithCheck_" & Application.Current.Language)
    checkDontShowAgain.Text =
      _Strings.LocalizedString(Me.checkDontShowAgain.Name)

    VelmeMex.WindowsForms.Fonts.SetFont(Me, True)
  End Sub

  Public Property DontShowAgainChecked As Boolean
    Get
      Return checkDontShowAgain.Checked
    End Get
    Set(value As Boolean)
      checkDontShowAgain.Checked = value
    End Set
  End Property

  Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
    MyBase.DialogResult = DialogResult.OK
    Me.Close()
  End Sub
End Class
End Namespace
