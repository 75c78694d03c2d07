Namespace Global.VelmeMex.TOTEE
''' <summary>
''' Picks the solar absorptance α of an opening's outer surface from the U-values library.
''' </summary>
Public Class frmSelectAlpha
    Inherits UI.frmSelectTOTEEParameter

    Public Sub New()
        MyBase.New(VelmeMex.Applications.Application.Current.Language)
    End Sub

    ''' <summary>
    ''' Lists the absorptance values and shows the dialog.
    ''' </summary>
    Public Shadows Function ShowDialog() As DialogResult
        Return MyBase.ShowDialog(WhatToSelect.Alpha)
    End Function

    ''' <summary>
    ''' The absorptance chosen when the dialog closed with OK.
    ''' </summary>
    Public ReadOnly Property SelectedValue As Double
        Get
            Return If(SelectedParameter Is Nothing, 0, SelectedParameter.Value)
        End Get
    End Property
End Class
End Namespace
