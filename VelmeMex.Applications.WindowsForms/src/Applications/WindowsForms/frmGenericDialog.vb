' Hosts a caller-supplied control in a modal dialog with localized OK and Cancel buttons. The
' constructor docks the control into Panel1 and sets the title, icon, fonts and button captions.
' If the control implements IRaisesGenericEvent, the constructor subscribes to it so the control
' can end the dialog by raising "OK" or "CANCEL". The ShowDialog overload stores an action that
' the Load handler runs as the form loads.
Imports System.Windows.Forms
Imports VelmeMex.WindowsForms
Imports VelmeMex.Imaging
Imports VelmeMex.Localization

Namespace Applications.WindowsForms
Public Class frmGenericDialog

  ''' <summary>
  ''' This field is set only by ShowDialog(Action). If the base ShowDialog is used, it stays Nothing
  ''' and Load does nothing.
  ''' </summary>
  Private _LoadAction As System.Action

  Private Strings As LocalizedStrings

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    Me.DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Public Sub New(ByVal Title As String, ByVal IconName As String,
                 ByVal Panel As System.Windows.Forms.Control, ByVal Language As String)

    ' Cette méthode d'appel est requise par le concepteur.
    InitializeComponent()

    ' Ajoutez du code d'initialisation après l'appel de InitializeComponent().
    If Not Panel Is Nothing Then
      Panel1.Controls.Add(Panel)
      Panel.Dock = DockStyle.Fill
    End If
    Me.Text = Title
    Me.Icon = Imaging.Utils.GetIcon(IconName, -1)

    VelmeMex.WindowsForms.Fonts.SetFont(Me, True)

    Strings = New LocalizedStrings("common\frmGenericDialog_" & Language)
    OK_Button.Text = Strings.LocalizedString("OK_Button")
    Cancel_Button.Text = Strings.LocalizedString("Cancel_Button")

    ' TypeOf on Nothing yields False, so a missing panel also skips the subscription.
    If TypeOf Panel Is IRaisesGenericEvent Then
      AddHandler CType(Panel, IRaisesGenericEvent).GenericEvent, AddressOf GenericEventHanlder
    End If
  End Sub

  Public Overloads Function ShowDialog(ByVal postLoadAction As System.Action) As System.Windows.Forms.DialogResult
    ' The action must be stored before the base ShowDialog is called, because Load fires inside
    ' that call.
    Me._LoadAction = postLoadAction
    Return MyBase.ShowDialog()
  End Function

  Private Sub frmGenericDialog_Load( ByVal sender As Object,  ByVal e As  EventArgs ) Handles MyClass.Load
    If Not Me._LoadAction Is Nothing Then
        Me._LoadAction.Invoke()
    End If
End Sub

  Private Sub GenericEventHanlder(ByVal sender As Object, ByVal name As String, ByRef arg As Object)
    ' Upper-casing the name lets "ok" or "Cancel" match as well. Any other name leaves
    ' DialogResult unchanged. Assigning DialogResult on a modal form ends the dialog with that
    ' result.
    Select Case name.ToUpper
      Case "OK"
        Me.DialogResult = windows.forms.DialogResult.OK
      Case "CANCEL"
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
      Case Else
    End Select
  End Sub

  Private Sub frmGenericDialog_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
  End Sub


End Class
End Namespace
