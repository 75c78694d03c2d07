''' <summary>
''' Wraps an Infragistics UltraTabPageControl so its tab caption can be translated and right-clicks
''' can be reported through ILocalizable. Localize looks up the page's Name in the translation table
''' for the lowercased language and writes a hit to the page's Tab.Text, not to the page's own Text.
''' On a miss it falls back to the resource manager and keeps the current caption when no string of
''' that name exists. The translation table is used without a null check here, so it must be
''' supplied. A right mouse-up raises RightClick with no arguments, and refreshing after undo or
''' redo does nothing.
''' </summary>
Public Class XUltraTabPage
    Inherits XControl
    Implements XControls.ILocalizable

    Public Sub New(UltraTabPage As Global.Infragistics.Win.UltraWinTabControl.UltraTabPageControl,
                   Translations As Dictionary(Of String, Dictionary(Of String, String)),
                   resourceManager As System.Resources.ResourceManager)
        _UltraTabPage = UltraTabPage
        _Translations = Translations
        _resourceManager = resourceManager
    End Sub

    Private WithEvents _UltraTabPage As Global.Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Private _Translations As Dictionary(Of String, Dictionary(Of String, String))
    Private _resourceManager As System.Resources.ResourceManager

    Public Sub Localize(Language As String) Implements XControls.ILocalizable.Localize
        If _Translations.ContainsKey(Language.ToLowerInvariant) AndAlso
            _Translations(Language.ToLowerInvariant).ContainsKey(_UltraTabPage.Name) Then
            _UltraTabPage.Tab.Text = _Translations(Language.ToLowerInvariant)(_UltraTabPage.Name)
        Else
            If _resourceManager IsNot Nothing Then
                Dim s As String = _resourceManager.GetString(_UltraTabPage.Name)
                If s IsNot Nothing Then _UltraTabPage.Tab.Text = s
            End If
        End If
    End Sub

    Public Event RightClick As XControls.ILocalizable.RightClickEventHandler Implements XControls.ILocalizable.RightClick

    Public Overrides ReadOnly Property Control As System.Windows.Forms.Control
        Get
            Return _UltraTabPage
        End Get
    End Property

    Private Sub _UltraTabPage_MouseUp(sender As Object, e As MouseEventArgs) Handles _UltraTabPage.MouseUp
        If e.Button = MouseButtons.Right Then
            RaiseEvent RightClick(Me, Nothing)
        End If
    End Sub

    Public Overrides Function ToString() As String
        Return _UltraTabPage.Name
    End Function

    Public Overrides Sub UpdateAfterUndoOrRedo()
    End Sub

End Class
