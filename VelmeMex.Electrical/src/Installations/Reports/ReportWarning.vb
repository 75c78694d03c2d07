' Carries one warning's message text as a single settable string property.
Namespace Installations.Reports
  Public Class ReportWarning
    Property Message As String
  End Class
End Namespace
