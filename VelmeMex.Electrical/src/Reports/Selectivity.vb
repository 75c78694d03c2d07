' Builds a landscape A4 report section holding one selectivity drawing page per Pinakas, produced
' only when FillContent runs. The constructor sets the title, zero margins and no headers or
' footers, and creates a Selectivity sketcher on the given drawing document. SetPinakesSelection
' may change the list before filling. FillContent draws the incomer circuit of each Pinakas,
' exports the result to a temporary PDF, embeds that file's first page and raises
' FillStatusChanged for progress.
Option Explicit On
Option Infer On
Option Strict On

Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Serialization
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Tables
Imports VelmeMex.Applications
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.TSystem
Imports VelmeMex.Math
Imports VelmeMex.Units

Namespace Reports

    Public Class Selectivity
        Inherits VelmeMex.Documents.Section
        Implements IDeferredProduction, VelmeMex.Electrical.UI.IReportWithPinakesSelection

        Private _Strings As Localization.LocalizedStrings
        Private _Doc As Document
        Private _Project As ElectricalProject
        Private _Sketcher As VelmeMex.Electrical.Sketches.Selectivity
        Private _Pinakes As New TSystem.ComponentModel.ExtendedList(Of Pinakas)


        Public Event FillStatusChanged(ByVal Text As String, ByVal count As Integer, ByVal index As Integer) Implements VelmeMex.Documents.IDeferredProduction.FillStatusChanged

        Public Sub New(ByVal Document As Document, ByVal drDoc As VelmeMex.Drawings.Document, ByVal Project As ElectricalProject, ByVal Pinakes As TSystem.ComponentModel.ExtendedList(Of Pinakas))
            MyBase.New("SelectivityDrawings", Documents.Section.PageOrientations.Landscape, VelmeMex.Documents.Section.PaperSizes.A4, -1)
            _Strings = New Localization.LocalizedStrings(String.Format("Electrical\rpt{0}_{1}", TypeName(Me), Applications.Application.Current.Language))
            Me.Title = _Strings.LocalizedString("SelectivityDrawings")
            Me.Orientation = Section.PageOrientations.Landscape
            _Doc = Document
            _Project = Project
            Me.MarginLeft = 0
            Me.MarginRight = 0
            Me.MarginTop = 0
            Me.MarginBottom = 0
            ' The caller's list is kept by reference, not copied, so the Clear and AddRange in
            ' SetPinakesSelection act on that same list.
            _Pinakes = Pinakes
            ' One sketcher and its drawing document serve every Pinakas, and FillContent redraws
            ' them for each one in turn.
            _Sketcher = New VelmeMex.Electrical.Sketches.Selectivity(drDoc, 260, 180, 10, 100000, "I [A]", 0.001, 10000, "t [s]")

            InitializeHeaderFooter()
        End Sub


        Public Sub SetPinakesSelection(ByVal PinakesSelection As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Pinakas)) Implements Electrical.UI.IReportWithPinakesSelection.SetPinakesSelection
            _Pinakes.Clear()
            _Pinakes.AddRange(PinakesSelection)
        End Sub

        ''' <summary>
        ''' All six header and footer slots are cleared so each page holds only the full-page
        ''' drawing.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            MyBase.FirstPageHeader = Nothing
            MyBase.FirstPageFooter = Nothing
            MyBase.EvenPageHeader = Nothing
            MyBase.EvenPageFooter = Nothing
            MyBase.OddPageHeader = Nothing
            MyBase.OddPageFooter = Nothing
        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent
            Dim Page As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim [Of] As String = Applications.SimpleLocalization.L("of", "από")
            ' Clearing first lets repeated calls rebuild the section instead of appending to it;
            ' with an empty list only the Heading1 bookmark remains.
            Content.Clear()

            Content.Add(New Documents.Bookmark(Title, _Doc.GetStyle(Style.StyleType.Heading1)))
            For Each _Pin In _Pinakes
                ' This is a 1-based position: with three entries the second reports "(2/3)". A
                ' duplicated entry reports its first position because IndexOf returns the first
                ' match.
                Dim I = _Pinakes.IndexOf(_Pin) + 1
                Dim C = _Pinakes.Count
                RaiseEvent FillStatusChanged(String.Format("{0}: {1} ({2}/{3})", _Strings.LocalizedString("Panel"), _Pin.ShortName, I, C), C, I)
                ' Each Pinakas yields exactly one page, so the bookmark always reads page 1 of 1,
                ' for example "P1 , <title> , Page 1 of 1" with English texts.
                MyBase.Content.Add(New Documents.Bookmark(String.Format("{0} , {1} , {2} 1 {3} 1", _Pin.ShortName, Title, Page, [Of]), _Doc.GetStyle(Style.StyleType.Heading2)))
                _Sketcher.DrawSelectivityDesignWithForm(_Pin.IncomerCircuit, _Project)
                Dim SelectivityDrawing = Applications.Application.Current.Folders.GetTempFilepath(_Ext:=".pdf")
                ' When the export returns False, nothing is embedded for this Pinakas and no page
                ' break follows it.
                If _Sketcher.Doc.ExportAsPDF(SelectivityDrawing) = False Then
                Else
                    Dim SelectivityPage As New Documents.PDFPage(SelectivityDrawing, 1, , 100)
                    SelectivityPage.SizeMode = Documents.PDFPage.SizeModes.FitToPage
                    MyBase.Content.Add(SelectivityPage)

                    ' The reference check against the last item puts a break between drawings but
                    ' none after the final one.
                    If _Pin IsNot _Pinakes.LastItem Then MyBase.Content.Add(New Documents.PageBreak)
                End If
            Next
        End Sub
    End Class

End Namespace
