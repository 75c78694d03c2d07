' Wraps any control that has no binding so that its Text can be localized, and turns a right mouse
' button release into a RightClick event. Localize looks up the text in a per-language dictionary,
' keyed by the lowercased language and then the control name. It falls back to the resource
' manager only when that dictionary lookup finds nothing.
Imports System.Resources
Imports System.Windows.Forms
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms.XControls

Public Class XOtherControl
    Inherits XControl
    Implements XControls.ILocalizable

    Public Event RightClick As XControls.ILocalizable.RightClickEventHandler Implements XControls.ILocalizable.RightClick

    Private WithEvents _Control As Control

    Private _Translations As Dictionary(Of String, Dictionary(Of String, String))
    Private _resourceManager As ResourceManager

    Sub New(c As Control, Translations As Dictionary(Of String, Dictionary(Of String, String)), resourceManager As ResourceManager)
        MyBase.New()
        _Control = c
        _Translations = Translations
        _resourceManager = resourceManager

    End Sub

    Public Sub Localize(Language As String) Implements XControls.ILocalizable.Localize
        ' Controls whose names contain "symbol" or "unit", in any case, are never relabelled.
        If _Control.Name.ToLowerInvariant.Contains("symbol") OrElse _Control.Name.ToLowerInvariant.Contains("unit") Then Return
        If _Translations IsNot Nothing AndAlso
            _Translations.ContainsKey(Language.ToLowerInvariant) AndAlso
            _Translations(Language.ToLowerInvariant).ContainsKey(_Control.Name) Then
            _Control.Text = _Translations(Language.ToLowerInvariant)(_Control.Name)
        ElseIf _resourceManager IsNot Nothing Then
            ' A resource missing for the control's name returns Nothing, and the current text is
            ' kept.
            Dim s As String = _resourceManager.GetString(_Control.Name)
            If s IsNot Nothing Then _Control.Text = s
        End If

    End Sub


    Public Overrides ReadOnly Property Control As Control
        Get
            Return _Control
        End Get
    End Property

    Private Sub _Control_MouseUp(sender As Object, e As MouseEventArgs) Handles _Control.MouseUp
        ' Only the right button raises RightClick, and it passes no event arguments.
        If e.Button <> MouseButtons.Right Then Return
        RaiseEvent RightClick(Me, Nothing)
    End Sub

    Public Overrides Function ToString() As String
        Return _Control.Name
    End Function

    ''' <summary>
    ''' Left empty because this control holds no bound data to refresh.
    ''' </summary>
    Public Overrides Sub UpdateAfterUndoOrRedo()
    End Sub

End Class
