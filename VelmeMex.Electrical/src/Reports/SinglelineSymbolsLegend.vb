' Produces a report section that shows a legend of the single-line symbols used by an electrical
' project. The constructor loads localized strings, clears the headers and footers, and builds the
' symbol list from every sub-panel of the project. It also creates the single-line sketcher, which
' FillContent needs. When the deferred report is produced, FillContent has the sketcher write the
' legend to PDF files and embeds each file as a page. SetPinakesSelection or SetSymbols can
' replace the symbol list before that happens.
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.UI
Imports VelmeMex.Localization
Imports VelmeMex.Reports

Namespace Reports

    Public Class SinglelineSymbolsLegend
        Inherits Documents.Section
        Implements IDeferredProduction, IReportWithPinakesSelection


        Private _Project As ElectricalProject
        Private _Strings As LocalizedStrings
        Private _Doc As Document
        Private _RS As VelmeMex.Reports.Settings

        Private _sketcher As Electrical.Sketches.Singleline

        Public Sub New(ByVal Document As Document, ByVal drDoc As Drawings.Document, project As ElectricalProject)
            MyBase.New("SinglelineSymoblsLegend", PageOrientations.Portrait, PaperSizes.A4, -1.0F)
            ' The strings file name is built from the runtime type name and the current
            ' application language, so each language has its own resource file.
            _Strings = New LocalizedStrings(String.Format("Electrical\rpt{0}_{1}", TypeName(Me), Applications.Application.Current.Language))

            Me.Title = _Strings.LocalizedString("Title")
            ' Landscape replaces the portrait orientation passed to the base constructor.
            Me.Orientation = Documents.Section.PageOrientations.Landscape
            Me.ForceEvenPageCount = False
            _Project = project
            _Doc = Document
            _RS = project.ReportSettings
            ' Zero margins let the embedded PDF pages fill the whole sheet.
            Me.MarginBottom = 0
            Me.MarginLeft = 0
            Me.MarginRight = 0
            Me.MarginTop = 0

            'Initialize symbols list
            SetPinakesSelection(_Project.PPCNode.GetSubPinakesRecursive)

            'setup header and footer
            InitializeHeaderFooter()

            _sketcher = New Sketches.Singleline(drDoc, project.ElectricalSettings, Sketches.Singleline.FormatModes.SplitInForms)

        End Sub


        ''' <summary>
        ''' This reads _RS, so the constructor must assign _RS before calling it.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim RptPage As String = ""
            Dim RptFrom As String = ""

            If _Strings.ContainsKey("%%Page%%") Then RptPage = _Strings.LocalizedString("%%Page%%")
            If _Strings.ContainsKey("%%From%%") Then RptFrom = _Strings.LocalizedString("%%From%%")

            Dim logoImage As Image = New Image(_RS.LogoForHeader, -1, True, Style.HorizontalAlignments.Right) 'Company logo

            ' Setting all six header and footer slots to Nothing leaves every page without a
            ' header or footer.
            Me.FirstPageHeader = Nothing
            Me.FirstPageFooter = Nothing

            Me.EvenPageHeader = Nothing
            Me.EvenPageFooter = Nothing

            Me.OddPageHeader = Nothing
            Me.OddPageFooter = Nothing
        End Sub


        'Implementation of interface method
        'lista with symbols to be used to paint legend
        Private _SymbolsToDocument As New List(Of VelmeMex.Electrical.Libraries.Symbol)
        ''' <summary>
        ''' Each call replaces the whole list instead of adding to it.
        ''' </summary>
        Public Sub SetPinakesSelection(pinakesSelection As TSystem.ComponentModel.ExtendedList(Of Pinakas)) Implements IReportWithPinakesSelection.SetPinakesSelection
            _SymbolsToDocument.Clear()
            _SymbolsToDocument.AddRange(Sketches.Singleline.GetUniqueSymbols(pinakesSelection))
        End Sub
        Public Sub SetSymbols(symbols As List(Of VelmeMex.Electrical.Libraries.Symbol))
            _SymbolsToDocument.Clear()
            _SymbolsToDocument.AddRange(symbols)
        End Sub


        ''' <summary>
        ''' This appends each material's single-line symbol that Symbols does not already contain,
        ''' so repeated calls never add duplicates. Materials with no library material are skipped.
        ''' </summary>
        Private Shared Sub AddMissingSymbols(be As Elements.BusbarElement, Symbols As List(Of VelmeMex.Electrical.Libraries.Symbol))
            For Each Mtr As SwitchgearMaterial In be.Materials
                If Mtr.LibMaterial Is Nothing Then Continue For
                'Check for adding mtr's symbol to list of symbols
                If Symbols.Contains(Mtr.LibMaterial.SinglelineSymbol) Then Continue For
                'Else add to list
                Symbols.Add(Mtr.LibMaterial.SinglelineSymbol)
            Next
        End Sub


        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Clearing the content first keeps repeated calls from duplicating the bookmark and
            ' pages.
            Me.Content.Clear()
            Me.Content.Add(New Bookmark($"{_Project.FullName} , {Me.Title}", _Doc.GetStyle(Style.StyleType.Text_Header)))

            Dim paths = _sketcher.SaveSymbolsLegendToFiles(_SymbolsToDocument, _Project, ".pdf", Drawings.Constants.AutoCADVersions.DWG2013)

            ' Each returned file adds one PDF page, in the order the sketcher returns the paths.
            For Each path As String In paths
                Me.Content.Add(New PDFPage(path, 1, 0.0F, 100.0F))
            Next
        End Sub


        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged


    End Class
End Namespace
