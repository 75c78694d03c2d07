' Builds a report section with one block per feeder in the list. Each block holds a table of the
' feeder's properties, then a two-column table that pairs its single-line sketch with the feeder's
' materials and their manufacturer pictures. The sketch is exported to a temporary PDF first. The
' constructor only sets the title, strings and header/footer; the body is built later by
' FillContent. FillContent clears and rebuilds the body, so it can run more than once.
' SaveCircuitToPDF draws each feeder into the shared sketcher and exports that drawing, so the
' sketcher's content is replaced feeder by feeder.
Option Strict On
Option Explicit On
Option Infer Off
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms
Imports VectorDraw.Professional.Components

Namespace Reports
    Public Class CircuitList : Inherits Documents.Section : Implements Documents.IDeferredProduction
        Private _Strings As LocalizedStrings
        Private _Doc As Document
        Private _ProjectName As String = ""
        Private _OfficeName As String = ""
        Private _Logo As Image = Nothing
        Private _FooterDate As String = ""
        Private _Manufacturer As Electrical.Libraries.Material.Manufacturers

        Public Event FillStatusChanged As Documents.IDeferredProduction.FillStatusChangedEventHandler Implements Documents.IDeferredProduction.FillStatusChanged
        Private _lstCircuits As List(Of Libraries.Feeder)
        Private _Sketcher As Sketches.Singleline

        Public Sub New(ByVal Document As Document, lstCircuits As List(Of Libraries.Feeder), Manufacturer As Libraries.Material.Manufacturers, Singleliner As Sketches.Singleline, Optional ByVal OfficeName As String = "", Optional ByVal ProjectName As String = "", Optional ByVal Logo As Image = Nothing, Optional ByVal FooterDate As String = "")
            MyBase.New("", Documents.Section.PageOrientations.Portrait, Documents.Section.PaperSizes.A4)
            ' The strings table is picked by the runtime type name plus the current application
            ' language, so this class loads a table whose key starts with "rptCircuitList_".
            _Strings = New LocalizedStrings($"rpt{TypeName(Me)}_{Application.Current.Language}")
            _Manufacturer = Manufacturer

            Title = _Strings("%%Title%%")
            ForceEvenPageCount = True
            _Doc = Document
            _ProjectName = ProjectName
            _OfficeName = OfficeName
            _FooterDate = FooterDate
            _Logo = Logo
            _lstCircuits = lstCircuits
            _Sketcher = Singleliner
            InitializeHeaderFooter()
        End Sub
        ''' <summary>
        ''' Called from the constructor and again at the start of FillContent, so the header and
        ''' footer pick up the current office, project, logo and date fields.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim PageString As String = L("Page", "Σελίδα")
            Dim PageOfString As String = L("of", "από")
            InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, PageString, PageOfString)
        End Sub

        ''' <summary>
        ''' Everything already in Content is dropped first, so repeated calls never duplicate pages.
        ''' Then it adds one section title and, for each feeder, a property table, a spacer and a
        ''' sketch/material table.
        ''' </summary>
        Public Sub FillContent() Implements Documents.IDeferredProduction.FillContent
            Content.Clear()
            InitializeHeaderFooter()

            Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings("%%Project%%"), _OfficeName & " " & _ProjectName))

            ' The flag puts a page break before every feeder except the first, so each feeder
            ' starts on its own page without a blank first page.
            Dim bFirstCircuit As Boolean = True
            For Each c As Libraries.Feeder In _lstCircuits
                If bFirstCircuit = False Then Content.Add(New Documents.PageBreak)
                bFirstCircuit = False

                ' The 20/80 widths give a narrow label column and a wide value column; cells fill
                ' row by row as label, value pairs.
                Dim table As New Table(PageNetWidth, 20, 80)
                table.AddCell(_Strings("%%Code%%"), _Doc.GetStyle("SmallLabel"))
                table.AddCell(c.Code, _Doc.GetStyle("Small"))
                table.AddCell(_Strings("%%Name%%"), _Doc.GetStyle("SmallLabel"))
                table.AddCell(c.Name, _Doc.GetStyle("Small"))
                table.AddCell(_Strings("%%Category%%"), _Doc.GetStyle("SmallLabel"))
                table.AddCell(c.Category.Name, _Doc.GetStyle("Small"))
                table.AddCell(_Strings("%%CreatedBy%%"), _Doc.GetStyle("SmallLabel"))
                table.AddCell(c.MadeBy, _Doc.GetStyle("Small"))
                table.AddCell(_Strings("%%Date%%"), _Doc.GetStyle("SmallLabel"))
                table.AddCell(c.CreateDate.ToString(), _Doc.GetStyle("Small"))
                table.AddCell(_Strings("%%Comments%%"), _Doc.GetStyle("SmallLabel"))
                table.AddCell(c.Comments, _Doc.GetStyle("Small"))
                Content.Add(table)
                Content.Add(New Documents.Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

                Dim table2 As New Documents.Table(PageNetWidth, 50, 50)
                table2.Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                table2.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                table2.Cell_ActiveBackColor = Nothing

                ' Each feeder gets its own temporary PDF path, which the PDF page cell below reads
                ' back.
                Dim sPDF As String = Application.Current.Folders.GetTempFilepath(".pdf", "")
                SaveCircuitToPDF(c, Application.Current.Language, sPDF)
                ' The last argument is twice the material count, matching the two cells the loop
                ' below adds for each material.
                table2.AddCell(New Documents.Table.Cell(New Documents.PDFPage(sPDF, New SizeF(7.5, 20), 1), , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, , 2 * c.GetMaterials.Length))
                Dim index As Integer = 0
                For Each m As Libraries.Material In c.GetMaterials
                    index += 1
                    table2.AddCell(m.ToString, , , , , , , 0.02, 0, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                    Dim img As New Image(Application.Current.Folders.StartupPath("Pictures\SwitchgearMaterials\" & m.ManufacturerImageFileName(_Manufacturer)), -1, True, Documents.Style.HorizontalAlignments.Stretch)
                    ' The 20 units of sketch height are shared among the materials; with 4
                    ' materials this gives 20 / 4 - 1 = 4.
                    img.Height = CSng(20 / c.GetMaterials.Length - 1)
                    ' The width matches the 7.5 width given to the sketch page.
                    img.Width = 7.5
                    table2.AddCell(New Documents.Table.Cell(img, , Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, , , 0, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                Next
                Content.Add(table2)
            Next
        End Sub

        ''' <summary>
        ''' The result is the export's return value. The sketcher's document is overwritten by each
        ''' call, so calls for different feeders must not overlap.
        ''' </summary>
        Public Function SaveCircuitToPDF(ByVal c As Libraries.Feeder, nLanguage As String, Filepath As String) As Boolean
            _Sketcher.DrawLibFeeder(c)
            SaveCircuitToPDF = _Sketcher.Document.ExportAsPDF(Filepath)
        End Function

        Dim _dcUtil As New vdDocumentComponent

    End Class
End Namespace
