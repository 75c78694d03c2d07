' Builds a landscape A3 report section that shows an electrical project's block diagram. The
' constructor sets a localized title, zero margins and no headers or footers, and creates the
' sketcher bound to the drawing document. Content is built only when FillContent is called through
' IDeferredProduction: it adds a heading bookmark, draws the diagram, exports the drawing to a
' temporary PDF and adds that PDF as a page.
Imports VelmeMex.Drawings
Imports VelmeMex.Documents
Imports VelmeMex.Localization

Namespace Reports

    Public Class BlockDiagram
        Inherits Section
        Implements IDeferredProduction

        Private _Project As ElectricalProject
        Private _Strings As LocalizedStrings
        Private _Doc As Documents.Document
        Private _sketcher As Sketches.BlockDiagramWithRecursion

        Public Sub New(document As Documents.Document, drDoc As Drawings.Document, project As ElectricalProject)
            MyBase.New("Blockdiagram", PageOrientations.Landscape, PaperSizes.A3, -1)
            ' The resource key combines the runtime type name with the current application
            ' language.
            _Strings = New LocalizedStrings($"Electrical\rpt{TypeName(Me)}_{Applications.Application.Current.Language}")

            Title = _Strings.LocalizedString("Title")

            Orientation = PageOrientations.Landscape
            ForceEvenPageCount = False

            _Project = project
            _Doc = document

            PaperSize = PaperSizes.A3

            MarginBottom = 0
            MarginLeft = 0
            MarginRight = 0
            MarginTop = 0

            InitializeHeaderFooter()

            _sketcher = New Sketches.BlockDiagramWithRecursion(drDoc, project)

        End Sub

        Public Sub InitializeHeaderFooter()

            FirstPageHeader = Nothing
            FirstPageFooter = Nothing

            EvenPageHeader = Nothing
            EvenPageFooter = Nothing

            OddPageHeader = Nothing
            OddPageFooter = Nothing

        End Sub

        Public Sub FillContent() Implements Documents.IDeferredProduction.FillContent

            ' Clearing first means a repeated call replaces the heading and page instead of
            ' duplicating them.
            Content.Clear()

            Content.Add(New Bookmark($"{_Project.FullName} , {Title}", _Doc.GetStyle(Style.StyleType.Heading2)))

            ' Requires at least one sub-node; only the first one is passed as the diagram root.
            _sketcher.DrawBlockDiagram(_Project.PPCNode.GetSubPinakesRecursive()(0), "")

            Dim tmp = Applications.Application.Current.Folders.GetTempFilepath(".pdf", "", True)

            _sketcher.Document.ExportAsPDF(tmp)

            Dim page As New PDFPage(tmp, 1, 0, 100)

            Content.Add(page)
        End Sub

        Public Event FillStatusChanged As Documents.IDeferredProduction.FillStatusChangedEventHandler Implements Documents.IDeferredProduction.FillStatusChanged

    End Class
End Namespace
