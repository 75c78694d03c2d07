' A report built from form data: GetInitialFormData supplies starting values, FormData holds the
' current ones, and GetDocument builds the document under the given Restrictions. DataChanged
' passes a Command from the undo system when the data changes.
Imports VelmeMex.Licensing
Imports VelmeMex.Documents
Imports VelmeMex.Reports
Imports VelmeMex.Undo


Namespace Reports
    Public Interface IReportWithFormData
        Function GetInitialFormData() As FormData
        Function GetDocument(ByVal restrictions As Restrictions) As Document
        ReadOnly Property ReportKey As String
        Property FormData As FormData
        Property Title As String
        ReadOnly Property ExtraUI As System.Windows.Forms.Control

        Event DataChanged(ByVal command As Command)
    End Interface
End Namespace
