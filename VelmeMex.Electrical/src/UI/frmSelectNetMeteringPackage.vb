' A modal picker that hosts a library panel of net metering packages for the given Units, and
' exposes the panel's chosen package after it closes. ShowDialog builds a fresh panel each time,
' and the OK and Cancel handlers only set DialogResult, which closes the form.
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Libraries.UI
Imports VelmeMex.Applications

Namespace UI
Public Class frmSelectNetMeteringPackage
    Private _units As Units
    Public Sub New(units As Units)
        InitializeComponent()
        ' Units are kept so ShowDialog can pass them to each new panel.
        _units = units
        ButtonCancel.Text = "Άκυρο"
        Me.Text = "Επιλέξτε ένα Φ/Β net metering πακέτο "
        Me.Icon = Imaging.Utils.GetIcon("Common\worker16.png", -1)
    End Sub

    Private _pnlLibNetMeteringPackages As VelmeMex.Electrical.Libraries.UI.pnlLibNetMeteringPackages
    ''' <summary>
    ''' Overloads, not Overrides: calling ShowDialog through a Form reference skips panel creation.
    ''' Each call replaces the panel in Panel1 with a new one.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult
        If _pnlLibNetMeteringPackages IsNot Nothing Then
            Me.Panel1.Controls.Remove(_pnlLibNetMeteringPackages)
            ' The old panel is removed from Panel1 before it is disposed, so no disposed control
            ' stays in the collection.
            _pnlLibNetMeteringPackages.Dispose()
        End If
        _pnlLibNetMeteringPackages = New pnlLibNetMeteringPackages(_units, True)
        _pnlLibNetMeteringPackages.Show()
        _pnlLibNetMeteringPackages.Dock = Windows.Forms.DockStyle.Fill
        Me.Panel1.Controls.Add(_pnlLibNetMeteringPackages)
        Return MyBase.ShowDialog()
    End Function
    Public ReadOnly Property SelectedPackage As NetMeteringPackage
        Get
            ' The panel only exists after ShowDialog, so reading this earlier throws
            ' NullReferenceException.
            Return _pnlLibNetMeteringPackages.SelectedPackage
        End Get
    End Property

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Setting DialogResult on a modal form closes it, and the value becomes ShowDialog's
        ' return.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
End Namespace
