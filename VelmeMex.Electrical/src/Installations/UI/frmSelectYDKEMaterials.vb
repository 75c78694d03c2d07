' Dialog for picking one or more materials from a library panel. The panel is created and docked
' only inside `ShowDialog`, so `SelectedMaterials` must be read after `ShowDialog` has run. OK and
' Cancel only set the dialog result.
Imports VelmeMex.Electrical.Libraries.UI

Namespace Installations.UI
Public Class frmSelectYDKEMaterials
    Private _language As String
    Private _pnlLibYDKEMaterials As pnlLibYDKEMaterials_OLD

    Public Sub New(Language As String)
        InitializeComponent()
        _language = Language
        ButtonCancel.Text = "Άκυρο"
        Text = "Επιλέξτε μία ή περισσότερες γραμμές "
        Icon = VelmeMex.Imaging.Utils.GetIcon("Common\switch.png", -1)
    End Sub

    ''' <summary>
    ''' `Shadows` hides the base method only for calls made through this class's type; a call
    ''' through a plain `Form` reference skips the panel setup.
    ''' </summary>
    Public Shadows Function ShowDialog() As DialogResult
        ' Each call builds a new panel in selection mode (`True`) and adds it to `Panel1`.
        _pnlLibYDKEMaterials = New pnlLibYDKEMaterials_OLD(True)
        _pnlLibYDKEMaterials.Show()
        _pnlLibYDKEMaterials.Dock = DockStyle.Fill
        Panel1.Controls.Add(_pnlLibYDKEMaterials)
        Return MyBase.ShowDialog
    End Function

    Public ReadOnly Property SelectedMaterials() As List(Of YDKE_Material)
        Get
            ' This returns whatever the panel holds when it is read, so it is normally read once
            ' the dialog has closed with OK.
            Return _pnlLibYDKEMaterials.SelectedMaterials
        End Get
    End Property

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
End Namespace
