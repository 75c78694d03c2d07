' Lets a report receive a list of selected Pinakas elements.
Namespace UI
    Public Interface IReportWithPinakesSelection
        Sub SetPinakesSelection(ByVal PinakesList As TSystem.ComponentModel.ExtendedList(Of Elements.Pinakas))
    End Interface
End Namespace
