' Heating version of the flats panel: before each grid refresh it guarantees the building has at
' least one flat, creating and activating a default one when the list is empty.
Imports VelmeMex.Heating.Elements

Namespace UI
Public Class pnlFlats
    Inherits Architectural.UI.pnlFlats

#Region "Constructor"

    Public Sub New(project As HeatingProject, heatingTools As Tools.HeatingExtraTools)
        MyBase.New(project, heatingTools)
    End Sub

#End Region

#Region "Private methods"

    Protected Overrides Sub UpdateGridDataSource()
        ' Add a flat if all flats are removed
        EnsureAtLeastOneFlat()

        ' Reload data in the grid
        _flats.Datasource = Nothing
        ' Cast throws InvalidCastException if any item in building.Flats is not a Flat.
        _flats.Datasource = building.Flats.Cast(Of Flat)().ToList()
    End Sub

    Private Sub EnsureAtLeastOneFlat()
        If building.Flats.Any Then
            Exit Sub
        End If

        ' Only reached when the building has no flats, so the fixed id "F1" cannot clash with an
        ' existing flat.
        Dim flat As New Flat("F1", "Default flat", String.Empty, project)
        building.Flats.Add(flat)
        building.ActiveFlat = flat
    End Sub

#End Region

End Class
End Namespace
