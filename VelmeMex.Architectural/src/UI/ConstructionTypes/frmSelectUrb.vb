Namespace UI.ConstructionTypes
''' <summary>
''' Picks the U-value of the roll box (κουτί ρολού) over an opening from the U-values library.
''' </summary>
Public Class frmSelectUrb
    Inherits Global.VelmeMex.TOTEE.UI.frmSelectTOTEEParameter

    Public Sub New()
        MyBase.New(VelmeMex.Applications.Application.Current.Language)
    End Sub

    ''' <summary>
    ''' Lists the values and shows the dialog.
    ''' </summary>
    Public Shadows Function ShowDialog() As DialogResult
        Return MyBase.ShowDialog(WhatToSelect.Urb)
    End Function

    ''' <summary>
    ''' The value chosen when the dialog closed with OK.
    ''' </summary>
    Public ReadOnly Property SelectedValue As Double
        Get
            Return If(SelectedParameter Is Nothing, 0, SelectedParameter.Value)
        End Get
    End Property
End Class
End Namespace
