' Builds a landscape A4 section of short-circuit drawings, one page per Pinakas, filled on demand
' through FillContent. A ShortCircuiter sketcher works on the document of a VectorDraw component
' that the report owns. For each Pinakas the sketcher returns a drawing document, which is saved
' as a temporary PDF whose first page is embedded under its own bookmark, and a progress event is
' raised for each item. SetPinakesSelection builds a fresh list and drops medium-voltage entries,
' while the constructor uses its list as given.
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

Namespace Reports

    Public Class ShortCircuit
        Inherits VelmeMex.Documents.Section
        Implements IDeferredProduction, VelmeMex.Electrical.UI.IReportWithPinakesSelection

        Private _Strings As Localization.LocalizedStrings
        Private _Doc As Document
        Private _Project As ElectricalProject
        Private _Sketcher As VelmeMex.Electrical.Sketches.ShortCircuiter
        Private _Pinakes As New TSystem.ComponentModel.ExtendedList(Of Pinakas)
        ''' <summary>
        ''' This component owns the VectorDraw document the sketcher draws into, and it lives as
        ''' long as the report.
        ''' </summary>
        Private _dc As New VectorDraw.Professional.Components.vdDocumentComponent

        Public Event FillStatusChanged(ByVal Text As String, ByVal count As Integer, ByVal index As Integer) Implements VelmeMex.Documents.IDeferredProduction.FillStatusChanged

        Public Sub New(ByVal Document As Document, ByVal Project As ElectricalProject, ByVal Pinakes As TSystem.ComponentModel.ExtendedList(Of Pinakas))
            MyBase.New("ShortCircuitDrawings", Documents.Section.PageOrientations.Landscape, VelmeMex.Documents.Section.PaperSizes.A4, -1)
            _Strings = New Localization.LocalizedStrings(String.Format("Electrical\rpt{0}_{1}", TypeName(Me), Applications.Application.Current.Language))
            Me.Title = _Strings.LocalizedString("ShortCircuitDrawings")
            Me.Orientation = Section.PageOrientations.Landscape
            _Doc = Document
            _Project = Project
            Me.MarginLeft = 0
            Me.MarginRight = 0
            Me.MarginTop = 0
            Me.MarginBottom = 0
            ' The constructor keeps this list as passed, so medium-voltage entries in it still get
            ' pages unless SetPinakesSelection is called later.
            _Pinakes = Pinakes
            _Sketcher = New VelmeMex.Electrical.Sketches.ShortCircuiter(_dc.Document)

            InitializeHeaderFooter()
        End Sub


        Public Sub SetPinakesSelection(ByVal PinakesSelection As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Pinakas)) Implements Electrical.UI.IReportWithPinakesSelection.SetPinakesSelection
            ' A new list is created instead of clearing the old one, so the list handed to the
            ' constructor stays unchanged.
            _Pinakes = New TSystem.ComponentModel.ExtendedList(Of Pinakas)
            ' Medium-voltage panels are removed after the selection is copied in, so they
            ' get no short-circuit page.
            _Pinakes.AddRange(PinakesSelection)
            _Pinakes.RemoveItems(Function(p) p.NodeVoltageType = NodeTypeID.MediumVoltage)
        End Sub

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
            ' Starting from empty content lets FillContent run more than once without duplicating
            ' pages.
            Content.Clear()

            Content.Add(New Documents.Bookmark(Title, _Doc.GetStyle(Style.StyleType.Heading1)))
            For Each _Pin In _Pinakes
                ' With four entries, the third raises "(3/4)" with count 4 and index 3. Duplicates
                ' report their first position.
                Dim I = _Pinakes.IndexOf(_Pin) + 1
                Dim C = _Pinakes.Count
                RaiseEvent FillStatusChanged(String.Format("{0}: {1} ({2}/{3})", _Strings.LocalizedString("Panel"), _Pin.ShortName, I, C), C, I)
                Dim vdDoc As VectorDraw.Professional.vdObjects.vdDocument
                ' The drawing is built before its bookmark is added. The bookmark always says page
                ' 1 of 1 because each Pinakas gets a single page.
                vdDoc = _Sketcher.ShortCircuitDrawingOfPanel(_Pin, _Project)
                MyBase.Content.Add(New Documents.Bookmark(String.Format("{0} , {1} , {2} 1 {3} 1", _Pin.ShortName, Title, Page, [Of]), _Doc.GetStyle(Style.StyleType.Heading2)))
                Dim ShortCircuitDrawing = Applications.Application.Current.Folders.GetTempFilepath(_Ext:=".pdf")
                ' The export options are set on each returned document just before saving, with
                ' PrintArea and ObjectsWithWideLine combined as bit flags by Or.
                vdDoc.FileProperties.PDFExportProperties = VectorDraw.Professional.vdObjects.vdFileProperties.PDFExportPropertiesFlags.PrintArea Or
                    VectorDraw.Professional.vdObjects.vdFileProperties.PDFExportPropertiesFlags.ObjectsWithWideLine
                vdDoc.SaveAs(ShortCircuitDrawing)

                ' The first page of the saved PDF is embedded and fitted to the zero-margin page.
                Dim ShortCircuitPage As New Documents.PDFPage(ShortCircuitDrawing, 1, , 100)
                ShortCircuitPage.SizeMode = Documents.PDFPage.SizeModes.FitToPage
                MyBase.Content.Add(ShortCircuitPage)

                ' The reference check against the last item gives a break between drawings but
                ' none after the last.
                If _Pin IsNot _Pinakes.LastItem Then MyBase.Content.Add(New Documents.PageBreak)
            Next
        End Sub
    End Class

End Namespace
