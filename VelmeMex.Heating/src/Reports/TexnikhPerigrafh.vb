' Builds a report section whose body is produced later: the constructor sets up the header and
' footer from the project's report settings, and FillContent then parses the project's stored HTML
' text into document elements and puts them in the section.
Imports VelmeMex.Applications, VelmeMex.Documents, VelmeMex.Reports

Namespace Reports

Public Class TexnikhPerigrafh : Inherits Section : Implements IDeferredProduction

  Private document As Document
  Private project As HeatingProject

  Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler _
      Implements IDeferredProduction.FillStatusChanged

  Public Sub New(document As Document, project As HeatingProject)
    MyBase.New("Τεχνική περιγραφή συστήματος θέρμανσης")
    Me.document = document
    Me.project = project
    ' Called only after both fields are set, because InitializeHeaderFooter reads document and
    ' project.
    Me.InitializeHeaderFooter(project.ReportSettings)
  End Sub

  Sub InitializeHeaderFooter(reportSettings As Settings)
    Dim strPage As String = L("Page", "Σελίδα")
    Dim strOf As String = L("from", "από")
    MyBase.InitializeHeaderFooterForProjectReport(document,
                                                  New Image(reportSettings.LogoForHeader),
                                                  reportSettings.Footer,
                                                  reportSettings.DateToString,
                                                  project.FullName,
                                                  strPage, strOf)
  End Sub

  Public Sub FillContent() Implements IDeferredProduction.FillContent

    Dim parser As New HTMLParser(document)
    Dim collElements As IEnumerable(Of Element) = parser.ParseText(project.TexnikhPerThermansis.Content)
    ' Clearing before adding means a repeated call replaces the parsed elements instead of
    ' appending a second copy.
    Me.Content.Clear()
    Me.Content.AddRange(collElements)

  End Sub

End Class

End Namespace
