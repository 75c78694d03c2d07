' Tells the user that a slab overlaps other elements, lists those elements with numbers and offers
' four actions as radio buttons. All text comes from a LocalizedStrings resource chosen by the
' form name and the language. Each radio's CheckedChanged handler writes _ret, and ShowDialog
' returns _ret once the modal form closes. In unit tests ShowDialog shows nothing and returns the
' shared MockedSelection instead.
Namespace UI
Public Class frmSlabOverlaps
    Public Enum SlabOverlapActions
        MoveUpDown = 1
        Cut = 2
        DoNothing = 3
        CancelSlab = 4
    End Enum

    ''' <summary>
    ''' Default for the result; the constructor's preselection changes it through the CheckedChanged
    ''' handlers.
    ''' </summary>
    Private _ret As SlabOverlapActions = SlabOverlapActions.MoveUpDown

    Private _Strings As Localization.LocalizedStrings

    Sub New(ByVal slab As Elements.Slab, ByVal overlaps As List(Of Elements.Element), ByVal selectedAction As SlabOverlapActions, ByVal language As String)
        ' This call is required by the designer.
        InitializeComponent()
        ' For example, with Name frmSlabOverlaps and language "en" the resource is
        ' "Architectural\frmSlabOverlaps_en".
        _Strings = New Localization.LocalizedStrings("Architectural\" & Me.Name & "_" & language)
        Me.Text = _Strings.LocalizedString("Title")

        ' The same 1.5 threshold picks the message and the rMoveUp caption. Elevation 0 gives
        ' "TheF" and "MoveUp", and elevation 3 gives "TheC" and "MoveElementsDown".
        If slab.Elevation < 1.5 Then
            LabelMessage.Text = _Strings.LocalizedString("TheF")
        Else
            LabelMessage.Text = _Strings.LocalizedString("TheC")
            rMoveUp.Text = _Strings.LocalizedString("MoveElementsDown")
        End If

        ' The pieces are joined directly, so any spacing must come from the localized strings.
        LabelMessage.Text &= slab.Name & _Strings.LocalizedString("OverlapsWith") & overlaps.Count & _Strings.LocalizedString("Elements")
        ' Items are numbered from 1, as in "1. name".
        Dim localIndex = 1
        For Each element In overlaps
            ListBox1.Items.Add(localIndex & ". " & element.Name)
            localIndex += 1
        Next

        LabelWhatToDo.Text = _Strings.LocalizedString("WhatToDo")
        rCut.Text = _Strings.LocalizedString("Cut")
        If slab.Elevation < 1.5 Then
            rMoveUp.Text = _Strings.LocalizedString("MoveUp")
        End If
        rCancel.Text = _Strings.LocalizedString("Cancel")
        rNothing.Text = _Strings.LocalizedString("DoNothing")

        ' A value outside these four checks no radio, which leaves _ret at MoveUpDown.
        Select Case selectedAction
            Case SlabOverlapActions.MoveUpDown
                rMoveUp.Checked = True
            Case SlabOverlapActions.Cut
                rCut.Checked = True
            Case SlabOverlapActions.CancelSlab
                rCancel.Checked = True
            Case SlabOverlapActions.DoNothing
                rNothing.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Shared across all instances, so a test sets it before running code that shows this dialog.
    ''' </summary>
    Public Shared Property MockedSelection As SlabOverlapActions = SlabOverlapActions.MoveUpDown

    ''' <summary>
    ''' Hides the base ShowDialog and ignores its DialogResult, so closing the window any way still
    ''' returns the last checked action.
    ''' </summary>
    Public Overloads Function ShowDialog() As SlabOverlapActions
        If TSystem.UnitTestsUtil.InUnitTests Then
            Return MockedSelection
        End If
        MyBase.ShowDialog()
        Return _ret
    End Function
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires on uncheck, so only the radio that became checked writes _ret,
    ''' which keeps it equal to the current selection.
    ''' </summary>
    Private Sub rMoveUp_CheckedChanged(sender As Object, e As EventArgs) Handles rMoveUp.CheckedChanged
        If rMoveUp.Checked Then
            _ret = SlabOverlapActions.MoveUpDown
        End If
    End Sub

    Private Sub rCut_CheckedChanged(sender As Object, e As EventArgs) Handles rCut.CheckedChanged
        If rCut.Checked Then
            _ret = SlabOverlapActions.Cut
        End If
    End Sub

    Private Sub rNothing_CheckedChanged(sender As Object, e As EventArgs) Handles rNothing.CheckedChanged
        If rNothing.Checked Then
            _ret = SlabOverlapActions.DoNothing
        End If
    End Sub

    Private Sub rCancel_CheckedChanged(sender As Object, e As EventArgs) Handles rCancel.CheckedChanged
        If rCancel.Checked Then
            _ret = SlabOverlapActions.CancelSlab
        End If
    End Sub
End Class
End Namespace
