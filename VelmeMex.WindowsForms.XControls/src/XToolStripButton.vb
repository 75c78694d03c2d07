' Lets a toolbar button take part in localization and right-click handling alongside bound
' controls, without binding it to any data. Localize sets its caption from the translations or the
' resources, and releasing the right mouse button raises RightClick.
Imports System.Windows.Forms
Imports VelmeMex.WindowsForms.XControls
Public Class XToolStripButton
    Inherits XControl
    Implements XControls.ILocalizable

    ''' <summary>
    ''' WithEvents lets the Handles clause below attach MouseUp as soon as the field is assigned in
    ''' the constructor.
    ''' </summary>
    Private WithEvents _ToolStripButton As ToolStripButton
    Private _Translations As Dictionary(Of String, Dictionary(Of String, String))
    Private _resourceManager As System.Resources.ResourceManager

    Public Sub New(ToolStripButton As ToolStripButton, Translations As Dictionary(Of String, Dictionary(Of String, String)), resourceManager As System.Resources.ResourceManager)
        _ToolStripButton = ToolStripButton
        _Translations = Translations
        _resourceManager = resourceManager
    End Sub

    Sub Localize(Language As String) Implements XControls.ILocalizable.Localize
        ' A per-language entry wins over the resources. An unknown resource name keeps the caption.
        If _Translations.ContainsKey(Language.ToLowerInvariant) AndAlso _Translations(Language.ToLowerInvariant).ContainsKey(_ToolStripButton.Name) Then
            _ToolStripButton.Text = _Translations(Language.ToLowerInvariant)(_ToolStripButton.Name)
        Else
            If _resourceManager IsNot Nothing Then
                Dim s As String = _resourceManager.GetString(_ToolStripButton.Name)
                If s IsNot Nothing Then _ToolStripButton.Text = s
            End If
        End If
    End Sub

    Overrides ReadOnly Property Control As Control
        Get
            ' A ToolStripButton is a ToolStripItem, not a Control, so there is no control to
            ' return.
            Return Nothing
        End Get
    End Property

    Public Event RightClick As XControls.ILocalizable.RightClickEventHandler Implements XControls.ILocalizable.RightClick

    Private Sub _ToolStripButton_MouseUp(sender As Object, e As MouseEventArgs) Handles _ToolStripButton.MouseUp
        If e.Button = MouseButtons.Right Then

            ' The wrapper, not the button, is passed as the sender.
            RaiseEvent RightClick(Me, Nothing)

        End If
    End Sub

    Overrides Function ToString() As String
        Return _ToolStripButton.Name
    End Function

    ''' <summary>
    ''' Nothing is bound, so undo and redo leave the button alone.
    ''' </summary>
    Overrides Sub UpdateAfterUndoOrRedo()
    End Sub
End Class
