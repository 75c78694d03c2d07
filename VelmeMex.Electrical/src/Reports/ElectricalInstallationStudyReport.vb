' Builds a report section whose body is the project's electrical installation study text. That
' text is stored as HTML and turned into document elements only when the section is filled. The
' constructor sets up a zero-spacing paragraph style in the target document and the page header
' and footer. FillContent is the deferred step that produces the body.
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.ProjectItems
Imports VelmeMex
Imports VelmeMex.Applications
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects

Namespace Reports

    Public Class ElectricalInstallationStudyReport

        Inherits Section

        Implements IDeferredProduction

        Private document As Document
        Private project As ElectricalProject

        Private tightParagraphStyle As Documents.Style

        Public Sub New(document As Document, project As ElectricalProject)

            MyBase.New("Τεχνική Περιγραφή Μελέτης Ηλεκτρικής Εγκατάστασης")

            Me.document = document
            Me.project = project

            ' An existing TightParagraph style is reused, so building several of these sections on
            ' one document adds the style only once. Otherwise a copy of the default paragraph
            ' style with zero space before and after is registered.
            tightParagraphStyle = document.GetStyle("TightParagraph")

            If tightParagraphStyle Is Nothing Then
                tightParagraphStyle = document.GetStyle(Style.StyleType.Paragraph).CopyWith("TightParagraph")
                tightParagraphStyle.SpaceAfter = 0
                tightParagraphStyle.SpaceBefore = 0
                document.Styles.Add(tightParagraphStyle)
            End If

            InitializeHeaderFooter(project.ReportSettings)

        End Sub

        Public Sub InitializeHeaderFooter(reportSettings As VelmeMex.Reports.Settings)

            ' The localized "Page" and "from" words, the settings' logo, footer and date text, and
            ' the project's full name all feed the shared project-report header/footer builder.
            Dim sPage = SimpleLocalization.L("Page", "Σελίδα")
            Dim sFrom = SimpleLocalization.L("from", "από")

            InitializeHeaderFooterForProjectReport(Document, New Image(reportSettings.LogoForHeader, , True), reportSettings.Footer, reportSettings.DateToString, project.FullName, sPage, sFrom)

        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent

            ' Content is rebuilt from scratch on each call, so filling again replaces the parsed
            ' elements instead of appending to them.
            Me.Content.Clear()
            Dim hTMLParser1 As New HTMLParser(document)
            Dim aElements As IEnumerable(Of Element) = hTMLParser1.ParseText(project.ElectricalInstallationStudy.Content)
            Me.Content.Clear()
            Me.Content.AddRange(aElements)

        End Sub

        Public Event FillStatusChanged(Text As String, Items As Integer, Item As Integer) Implements IDeferredProduction.FillStatusChanged

    End Class

End Namespace
