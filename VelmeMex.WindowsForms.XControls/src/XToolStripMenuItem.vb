' Wraps a ToolStripMenuItem so it can be translated and can report right-clicks through
' ILocalizable. Localize looks up the item's Name in the translation table for the lowercased
' language and uses the resource manager only when that lookup misses. A right mouse-up on the
' item raises RightClick with no event arguments, and refreshing after undo or redo does nothing.
#Region "Other classes"

Public Class XToolStripMenuItem
    Inherits XControl
    Implements XControls.ILocalizable

    Public Sub New(ToolstripMenuItem As ToolStripMenuItem,
                   Translations As Dictionary(Of String, Dictionary(Of String, String)),
                   resourceManager As System.Resources.ResourceManager)
        _ToolstripMenuItem = ToolstripMenuItem
        _Translations = Translations
        _resourceManager = resourceManager
    End Sub

    Private WithEvents _ToolstripMenuItem As ToolStripMenuItem
    Private _Translations As Dictionary(Of String, Dictionary(Of String, String))
    Private _resourceManager As System.Resources.ResourceManager

    Public Sub Localize(Language As String) Implements XControls.ILocalizable.Localize
        ' The language is lowercased before the lookup, so the outer keys of the table must be
        ' stored in lowercase to match. A table that is Nothing skips straight to the resource
        ' fallback.
        If _Translations IsNot Nothing AndAlso _Translations.ContainsKey(Language.ToLowerInvariant) AndAlso
           _Translations(Language.ToLowerInvariant).ContainsKey(_ToolstripMenuItem.Name) Then
            _ToolstripMenuItem.Text = _Translations(Language.ToLowerInvariant)(_ToolstripMenuItem.Name)
        Else
            If _resourceManager IsNot Nothing Then
                Dim resourceText As String = _resourceManager.GetString(_ToolstripMenuItem.Name)
                ' GetString returns Nothing when no resource has this name, and in that case the
                ' current Text is kept.
                If resourceText IsNot Nothing Then
                    _ToolstripMenuItem.Text = resourceText
                End If
            End If
        End If
    End Sub

    Public Event RightClick As XControls.ILocalizable.RightClickEventHandler Implements XControls.ILocalizable.RightClick

    Public Overrides ReadOnly Property Control As System.Windows.Forms.Control
        Get
            ' A ToolStripMenuItem is a component, not a Control, so this wrapper has no Control to
            ' return.
            Return Nothing
        End Get
    End Property

    Private Sub _ToolstripMenuItem_MouseUp(sender As Object, e As MouseEventArgs) Handles _ToolstripMenuItem.MouseUp
        If e.Button = MouseButtons.Right Then
            RaiseEvent RightClick(Me, Nothing)
        End If
    End Sub

    Public Overrides Function ToString() As String
        Return _ToolstripMenuItem.Name
    End Function

    Public Overrides Sub UpdateAfterUndoOrRedo()
    End Sub

End Class

#End Region
