' Shows a user control in a modal full-screen form, then moves it back into the panel given at
' construction.
Imports System.Windows.Forms

Namespace UI
Public Class FullScreener

#Region "Construction"

  Public Sub New(ReturnToThisContainer As Panel)

    _ReturnToThisContainer = ReturnToThisContainer

  End Sub

#End Region

#Region "Private Properties"

  Private _ReturnToThisContainer As Panel

#End Region

#Region "Public Methods"

  Public Sub MakeFullScreen(PanelToMakeFullScreen As UserControl)

    Dim Fs As New frmFullScreen(PanelToMakeFullScreen)
    Fs.ShowDialog()
    ' This happens before Dispose, so the form no longer holds the control and won't dispose it.
    _ReturnToThisContainer.Controls.Add(PanelToMakeFullScreen)
    Fs.Dispose()

  End Sub

#End Region

End Class
End Namespace
