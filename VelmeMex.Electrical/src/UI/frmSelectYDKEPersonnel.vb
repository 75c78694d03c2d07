' A modal picker that hosts a personnel library panel, from which one or more rows can be chosen,
' and exposes the chosen employees after it closes. ShowDialog builds a fresh panel each time, and
' the OK and Cancel handlers only set DialogResult, which closes the form.
Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Installations
Imports VelmeMex.Electrical.Libraries.UI

Namespace UI
Public Class frmSelectYDKEPersonnel
    Private _language As String
    Public Sub New(Language As String)
        InitializeComponent()
        _language = Language
        ButtonCancel.Text = "Άκυρο"
        Me.Text = "Επιλέξτε μία ή περισσότερες γραμμές "
        Me.Icon = Imaging.Utils.GetIcon("Common\worker16.png", -1)
    End Sub
    Private _pnlLibYDKEPersonnel As pnlLibYDKEPersonnel_OLD
    ''' <summary>
    ''' Overloads, not Overrides: calling ShowDialog through a Form reference skips panel creation.
    ''' Each call replaces the panel in Panel1 with a new one.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult
        If _pnlLibYDKEPersonnel IsNot Nothing Then
            Me.Panel1.Controls.Remove(_pnlLibYDKEPersonnel)
            ' The old panel is removed from Panel1 before it is disposed, so no disposed control
            ' stays in the collection.
            _pnlLibYDKEPersonnel.Dispose()
        End If
        _pnlLibYDKEPersonnel = New pnlLibYDKEPersonnel_OLD(True)
        _pnlLibYDKEPersonnel.Show()
        _pnlLibYDKEPersonnel.Dock = Windows.Forms.DockStyle.Fill
        Me.Panel1.Controls.Add(_pnlLibYDKEPersonnel)
        Return MyBase.ShowDialog()
    End Function
    Public ReadOnly Property SelectedPersonnel As List(Of Installations.YDKE_Employee)
        Get
            ' The panel only exists after ShowDialog, so reading this earlier throws
            ' NullReferenceException.
            Return _pnlLibYDKEPersonnel.SelectedPersonnel
        End Get
    End Property

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Setting DialogResult on a modal form closes it and becomes ShowDialog's return.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
End Namespace
