' Produces one drawing page per selected low-voltage panel. For each panel, VoltageDropper draws
' the voltage-drop diagram into a vdDocument, which is saved as a PDF in a temporary file and
' embedded through PDFPage. The panel list comes from the constructor or from SetPinakesSelection.
' FillStatusChanged reports progress as each panel is handled. Margins are zero and all headers
' and footers are cleared, so nothing is added around the imported pages.
Imports VelmeMex.Documents
Imports VelmeMex.Applications
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Sketches
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdObjects

Namespace Reports
    Public Class VoltageDrop
        Inherits Section
        Implements IDeferredProduction
        Implements UI.IReportWithPinakesSelection
        Private _strings As Localization.LocalizedStrings
        Private _doc As Document
        Private _project As ElectricalProject
        Private _sketcher As VoltageDropper
        Private _pinakes As New ExtendedList(Of Pinakas)
        Private _dc As New vdDocumentComponent

        Public Event FillStatusChanged(ByVal msg As String, ByVal Total As Integer, ByVal completed As Integer) Implements IDeferredProduction.FillStatusChanged

        ''' <summary>
        ''' The constructor stores the given list as it is, without the medium-voltage filter that
        ''' SetPinakesSelection applies.
        ''' </summary>
        Public Sub New(Document As Document, Project As ElectricalProject, Pinakes As ExtendedList(Of Pinakas))
            MyBase.New("VoltageDropDrawings")
            _strings = New Localization.LocalizedStrings(String.Format("Electrical\rpt{0}_{1}", TypeName(Me), Application.Current.Language))
            Title = _strings.LocalizedString("VoltageDropDrawings")
            Orientation = PageOrientations.portrait
            _doc = Document
            _project = Project
            MarginLeft = 0
            MarginRight = 0
            MarginTop = 0
            MarginBottom = 0
            _pinakes = Pinakes
            ' All panels are drawn through this one sketcher, which is bound to the component's
            ' document.
            _sketcher = New VoltageDropper(_dc.Document)
            InitializeHeaderFooter()
        End Sub

        Public Sub SetPinakesSelection(ByVal PinakesSelection As ExtendedList(Of Pinakas)) Implements UI.IReportWithPinakesSelection.SetPinakesSelection
            ' A fresh list is built here, so removing items later does not change the caller's
            ' list.
            _pinakes = New ExtendedList(Of Pinakas)
            ' Medium-voltage panels are removed after the selection is copied in.
            _pinakes.AddRange(PinakesSelection)
            _pinakes.RemoveItems(Function(p As Elements.Pinakas) p.NodeVoltageType = NodeTypeID.MediumVoltage)
        End Sub
        Public Sub InitializeHeaderFooter()
            FirstPageHeader = Nothing
            FirstPageFooter = Nothing
            EvenPageHeader = Nothing
            EvenPageFooter = Nothing
            OddPageHeader = Nothing
            OddPageFooter = Nothing
        End Sub
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            Dim _sPage As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim _sOf As String = SimpleLocalization.L("of", "από")
            Content.Clear()
            Content.Add(New Bookmark(Title, _doc.GetStyle(Style.StyleType.SectionTitle)))

            For Each p As Pinakas In _pinakes
                ' Gives the 1-based position through IndexOf. For the second of three panels, the
                ' message ends in "(2/3)".
                Dim i As Integer = _pinakes.IndexOf(p) + 1
                Dim ii As Integer = _pinakes.Count
                RaiseEvent FillStatusChanged(String.Format("{0}: {1} ({2}/{3})", _strings.LocalizedString("Panel"), p.ShortName, i, ii), ii, i)
                Dim vd As vdDocument = _sketcher.VoltageDropDrawingOfPanel(p, _project)
                ' Each panel produces exactly one page, so the bookmark always reads "page 1 of 1"
                ' in the localized words.
                Content.Add(New Bookmark(String.Format("{0} , {1} , {2} 1 {3} 1", p.ShortName, Title, _sPage, _sOf), _doc.GetStyle(Style.StyleType.pdf_Page)))
                ' A new temporary file is used for each panel, so each PDFPage refers to its own
                ' drawing.
                Dim tempFilename As String = Application.Current.Folders.GetTempFilepath(".pdf", "", True)
                vd.FileProperties.PDFExportProperties = vdFileProperties.PDFExportPropertiesFlags.modelSpace Or vdFileProperties.PDFExportPropertiesFlags.paperSpace Or vdFileProperties.PDFExportPropertiesFlags.ActiveLayout
                vd.SaveAs(tempFilename)
                ' The break before the page starts each drawing on a new sheet. The break after it
                ' is skipped for the last panel, which avoids a trailing blank page.
                Content.Add(New PageBreak)
                Dim p1 As New PDFPage(tempFilename, 1, 0, 100)
                Content.Add(p1)
                If p IsNot _pinakes.LastItem Then
                    Content.Add(New PageBreak)
                End If
            Next

        End Sub

    End Class
End Namespace
