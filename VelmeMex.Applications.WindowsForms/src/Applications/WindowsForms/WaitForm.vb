' Shows a wait form whose caption and label both display the given title, with a localized Cancel
' button that appears only when a cancel action is supplied.
Imports VelmeMex.Localization


Namespace Applications.WindowsForms
Public Class WaitForm

    Public Sub New(title As String, Optional cancelAction As System.Action = Nothing)

        ' This call is required by the designer.
        InitializeComponent()

        Me.Text = title
        LabelMessage.Text = title

        ButtonCancel.Visible = False
        ButtonCancel.Text = SimpleLocalization.L("Cancel", "Ακύρωσε")

        If cancelAction IsNot Nothing Then
            ButtonCancel.Visible = True
            AddHandler ButtonCancel.Click, Sub(s, e) cancelAction.Invoke
        Else
            ' With the Cancel button hidden, the progress bar widens by the button's width to fill
            ' the freed space.
            ProgressBar1.Width += ButtonCancel.Width
        End If


    End Sub

End Class
End Namespace
