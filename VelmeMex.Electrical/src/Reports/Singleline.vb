' Builds a landscape A4 section of single-line drawings for a list of Pinakas, where one Pinakas
' may span several pages, filled on demand by FillContent. Both constructors set the title, zero
' margins, no headers or footers, and a Singleline sketcher in SplitInForms mode. One creates the
' sketcher on a drawing document and the other reuses a sketcher passed in. FillContent has the
' sketcher lay out each Pinakas into pages, then draws, exports and embeds each page under its own
' bookmark. At the end it clears the sketcher's drawing document.
Option Explicit On
Option Infer On

Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Serialization
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Tables
Imports VelmeMex.Applications
Imports VelmeMex.TSystem

Namespace Reports

    ''' <summary>
    ''' Ο Σχεδιαγραμμας Μονογραμμικού Ηλεκτρικού 
    ''' </summary>
    Public Class Singleline
        Inherits VelmeMex.Documents.Section
        Implements IDeferredProduction, VelmeMex.Electrical.UI.IReportWithPinakesSelection

        Private _strings As VelmeMex.Localization.LocalizedStrings
        Private _doc As Document
        Private _project As ElectricalProject
        Private _singleliner As VelmeMex.Electrical.Sketches.Singleline
        ''' <summary>
        ''' Entries are copied in with AddRange, so clearing or refilling this list never touches
        ''' the caller's ExtendedList.
        ''' </summary>
        Private _pinakes As New List(Of VelmeMex.Electrical.Elements.Pinakas)

        Public Event FillStatusChanged(ByVal Text As String, ByVal count As Integer, ByVal index As Integer) Implements VelmeMex.Documents.IDeferredProduction.FillStatusChanged

        ''' <summary>
        ''' Δημιουργεί νέο Singleline reporting στο TiSelect
        ''' </summary>
        Public Sub New(ByVal Document As Document, ByVal drDoc As VelmeMex.Drawings.Document, ByVal Project As ElectricalProject,
                       ByVal Pinakes As TSystem.ComponentModel.ExtendedList(Of Pinakas))
            MyBase.New("SignlelineDrawings", Documents.Section.PageOrientations.Landscape, VelmeMex.Documents.Section.PaperSizes.A4, -1)
            _strings = New Localization.LocalizedStrings(String.Format("Electrical\rpt{0}_{1}", TypeName(Me), Applications.Application.Current.Language))
            Me.Title = _strings.LocalizedString("SignlelineDrawings")
            Me.Orientation = Section.PageOrientations.Landscape
            _doc = Document
            _project = Project
            _pinakes.AddRange(Pinakes)
            Me.MarginLeft = 0
            Me.MarginRight = 0
            Me.MarginTop = 0
            Me.MarginBottom = 0
            Me.ForceEvenPageCount = False

            _singleliner = New VelmeMex.Electrical.Sketches.Singleline(drDoc, Project.ElectricalSettings,
                                                          Sketches.Singleline.FormatModes.SplitInForms)

            InitializeHeaderFooter()
        End Sub

        Public Sub New(ByVal Document As Document, ByVal sketcher As VelmeMex.Electrical.Sketches.Singleline, ByVal Project As ElectricalProject,
                       ByVal Pinakes As TSystem.ComponentModel.ExtendedList(Of Pinakas))
            MyBase.New("SignlelineDrawings", Documents.Section.PageOrientations.Landscape, VelmeMex.Documents.Section.PaperSizes.A4, -1)
            _strings = New Localization.LocalizedStrings(String.Format("Electrical\rpt{0}_{1}", TypeName(Me), Applications.Application.Current.Language))
            Me.Title = _strings.LocalizedString("SignlelineDrawings")
            Me.Orientation = Section.PageOrientations.Landscape
            _doc = Document
            _project = Project
            Me.MarginLeft = 0
            Me.MarginRight = 0
            Me.MarginTop = 0
            Me.MarginBottom = 0
            Me.ForceEvenPageCount = False

            _pinakes.AddRange(Pinakes)

            _singleliner = sketcher
            ' A sketcher passed in stays shared with the caller, and its FormatMode is overwritten
            ' here, so the caller sees SplitInForms afterwards.
            _singleliner.FormatMode = Sketches.Singleline.FormatModes.SplitInForms
            InitializeHeaderFooter()

        End Sub


        ''' <summary>
        ''' The whole selection is replaced, and the order of PinakesSelection becomes the print
        ''' order.
        ''' </summary>
        Public Sub SetPinakesSelection(ByVal PinakesSelection As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Pinakas)) Implements Electrical.UI.IReportWithPinakesSelection.SetPinakesSelection
            _pinakes.Clear()
            _pinakes.AddRange(PinakesSelection)
        End Sub

        Public Sub InitializeHeaderFooter()
            MyBase.FirstPageHeader = Nothing
            MyBase.FirstPageFooter = Nothing
            MyBase.EvenPageHeader = Nothing
            MyBase.EvenPageFooter = Nothing
            MyBase.OddPageHeader = Nothing
            MyBase.OddPageFooter = Nothing
        End Sub

        ''' <summary>
        ''' Γεμίζει το περιεχόμενο του reporting που εκτυπώνει ο μονογραμμικός
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Clearing first makes each call rebuild the section from scratch instead of
            ' appending.
            MyBase.Content.Clear()

            MyBase.Content.Add(New Documents.Bookmark(Title, _doc.GetStyle(Style.StyleType.Heading1)))

            For Each _Pin In _pinakes
                Dim I = _pinakes.IndexOf(_Pin) + 1
                Dim C = _pinakes.Count
                RaiseEvent FillStatusChanged(String.Format("{0}: {1} ({2}/{3})", _strings.LocalizedString("Panel"), _Pin.ShortName, I, C), C, I)
                ' Pages are laid out for this Pinakas before any drawing, and NumberOfPages
                ' reflects that layout. If it is 0, the inner loop is skipped and the Pinakas gets
                ' neither a bookmark nor a page.
                _singleliner.PreparePinakasPages(_project, _Pin, True, False)
                For pageNumber = 1 To _singleliner.NumberOfPages
                    ' Each pass redraws the shared sketcher document with just this page, which
                    ' must be exported before the next page replaces it.
                    _singleliner.DrawPinakas(_project, pageNumber)

                    ' There is one bookmark per page. For page 2 of a three-page Pinakas "P1" it
                    ' reads "P1 , <title> , Page 2 Of 3" with English texts taken from this
                    ' report's own localized strings.
                    MyBase.Content.Add(New Documents.Bookmark(String.Format("{0} , {1} , {2} {3} {4} {5}", _Pin.ShortName, Title,
                                                                            _strings.LocalizedString("Page"),
                                                                            pageNumber, _strings.LocalizedString("Of"), _singleliner.NumberOfPages), _doc.GetStyle(Style.StyleType.Heading2)))

                    ' Every page gets its own temporary PDF path, so files for earlier pages stay
                    ' intact while the document is redrawn.
                    Dim SinglelinePageFilepath = Applications.Application.Current.Folders.GetTempFilepath(_Ext:=".pdf")
                    _singleliner.Document.ExportAsPDF(SinglelinePageFilepath)

                    Dim SinglelinePage As New Documents.PDFPage(SinglelinePageFilepath, 1, , 100)
                    SinglelinePage.SizeMode = Documents.PDFPage.SizeModes.FitToPage
                    ' No page break is inserted between these pages or between Pinakas. Each
                    ' embedded PDFPage is fitted to the page on its own.
                    MyBase.Content.Add(SinglelinePage)

                Next

            Next
            ' This runs once after the loop, removing the final page's entities and leaving the
            ' sketcher's document empty for any holder that shares it.
            _singleliner.Document.ClearEntities(False)
        End Sub
    End Class

End Namespace
