Imports System.Linq.Expressions
Imports System.Windows.Forms
Imports VelmeMex.Imaging

Namespace UI
Public Class frmFullScreen


  ''' <summary>
  ''' Takes con away from its current parent; added after the exit button, so the button stays drawn
  ''' on top.
  ''' </summary>
  Public Sub New(con As Control)

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Me.Controls.Add(con)

    ' Load Images
    ButtonExitFullScreen.Image = Utils.GetImage("Architectural\exit_full_screen_32.png")

  End Sub

  Private Sub ButtonExitFullScreen_Click(sender As Object, e As EventArgs) Handles ButtonExitFullScreen.Click

    Me.Close()

  End Sub

End Class
End Namespace
