' Builds a report section that lists, for each apartment, its heated rooms with design
' temperature, area, volume, air supply and the heat-loss components, followed by column totals.
' The constructor only gathers localized strings, unit labels, the flat list and a bold style,
' while the page content is produced later when FillContent runs. FillContent adds the page
' furniture and project header once, then, per flat, a bookmark, the room table from GetBodyTable
' and, when the project's correction factor is not 1, the block from
' GetFlatHeatLoadResultWithCorrectionFactor. The fields set here are shared by all these methods.
Imports VelmeMex.Documents
Imports VelmeMex.Reports
Imports VelmeMex.Localization
Imports VelmeMex.Applications
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements

Namespace Reports
Public Class HeatLossesListEN12831
    Inherits Section
    Implements IDeferredProduction

    Private _strings As LocalizedStrings
    Private _doc As Document
    Private _project As HeatingProject
    Private _RS As Settings
    Private _flats As IList(Of Flat)

    ''' <summary>
    ''' When no flat list is passed, every flat of the project's building is reported. Unit labels
    ''' are resolved once here so each table reuses the same text.
    ''' </summary>
    Public Sub New(Document As Document, project As HeatingProject, Optional Flats As IList(Of Flat) = Nothing)
        MyBase.New("")
        ' The resource name joins the class name and the current language, so each language has
        ' its own string file for this report.
        _strings = New LocalizedStrings($"Heating\rpt{TypeName(Me)}_{Applications.Application.Current.Language}")
        Title = _strings.LocalizedString("%%Title%%")
        ForceEvenPageCount = True

        _doc = Document
        _project = project
        _RS = project.ReportSettings
        _flats = If(Flats Is Nothing, project.Building.Flats, Flats)
        _unitA = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Area)
        _unitP = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power)
        _unitT = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Temperature)
        _unitV = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Volume)
        _unitQ = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_AirFlowRate)
        ' The "PlainBold" style is looked up first and only created and registered in the document
        ' when absent, so building several sections does not add duplicate styles.
        plainBold=_doc.GetStyle("PlainBold")
        If plainBold Is Nothing Then
            plainBold = _doc.PlainStyle.Copy
            plainBold.Bold = True
            Document.Styles.Add(plainBold)
        End If
    End Sub

    ''' <summary>
    ''' Appends four cells in argument order, so four calls fill exactly one row of a four-column
    ''' table. Without bold the style argument stays Nothing.
    ''' </summary>
    Private Sub AddRow(table As Table, label As String, symbol As String, unit As String, value As String, Optional bold As Boolean = False)
        Dim style As Style = Nothing
        If bold Then style = plainBold
        With table
            .AddCell(label, style, , Style.HorizontalAlignments.Left, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"{symbol}", style, , Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell(unit, style, , Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell(value, style, , Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        End With
    End Sub


    ''' <summary>
    ''' Titles and values are matched by position, so both arrays must keep the same order and
    ''' length.
    ''' </summary>
    Private Function GetHeaderTable() As Table
        Dim lTitles() As String = {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"), SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"), SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
        Dim lvalues() As String = {_project.FullName, _project.FullAddress, _project.Customer.FullName}
        Return MyBase.GetHeaderTableForProjectReport(_doc, lTitles, lvalues)
    End Function

    Private Function GetBodyTable(flat As Flat) As Table
        ' Eleven relative widths that add up to 100: 4 for No, 16 each for Level and Room, and 8
        ' for each of the eight value columns.
        Dim table As New Table(PageNetWidth, New Single() {40 / 10, 160 / 10, 160 / 10, 80 / 10, 80 / 10, 80 / 10, 80 / 10, 80 / 10, 80 / 10, 80 / 10, 80 / 10})
        Dim totArea = 0.0
        Dim totVolume = 0.0
        Dim totVi = 0.0
        Dim totPhiTI = 0.0
        Dim totPhiVI = 0.0
        Dim totPhiRH = 0.0
        Dim totPhiHL = 0.0

        With table
            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = _doc.ReportTableHeaderColor
            ' The apartment caption spans all 11 columns.
            .AddCell($"{_strings.LocalizedString("%%Appartment%%")} : {flat.Name}", _doc.GetStyle("SmallLabel"), , , , 11)

            ' No, Level and Room each span three rows, so the other eight columns can take a label
            ' row, a symbol row and a unit row beside them.
            .AddCell(_strings.LocalizedString("%%No%%"),,,,,1,3)
            .AddCell(_strings.LocalizedString("%%Level%%"),,,,,1,3)
            .AddCell(_strings.LocalizedString("%%Room%%"),,,,,1,3)
            .AddCell(_strings.LocalizedString("%%Temp%%"),,,,,1,1)
            .AddCell(_strings.LocalizedString("%%RoomArea%%"),,,,,1,1)
            .AddCell(_strings.LocalizedString("%%RoomVolume%%"),,,,,1,1)
            .AddCell(_strings.LocalizedString("%%AirSupply%%"),,,,,1,1)
            .AddCell(_strings.LocalizedString("%%TransLosses%%"),,,,,1,1)
            .AddCell(_strings.LocalizedString("%%AirLosses%%"),,,,,1,1)
            .AddCell(_strings.LocalizedString("%%Reheat%%"),,,,,1,1)
            .AddCell(_strings.LocalizedString("%%ThermalLoad%%"),,,,,1,1)

            .Cell_ActiveStyle = _doc.GetStyle("HeaderExtraSmall")
            .AddCells({"θ<sub>int, i</sub>", "Α<sub>i</sub>", "V<sub>i</sub>", "V'<sub>i</sub>", "Φ<sub>Τ</sub>", "Φ<sub>V</sub>", "Φ<sub>RH</sub>", "Φ<sub>HL</sub>"})
            .AddCells({_unitT, _unitA, _unitV, _unitQ, _unitP, _unitP, _unitP, _unitP})

            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
            .Cell_ActiveBackColor = nothing
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
            ' Rooms are matched to the flat by object reference. The number shown is the room's
            ' 1-based position in the whole heated-room list, so numbering runs across the project
            ' and can skip values inside one flat.
            For Each rm In _project.HeatedRooms
                If rm.ArchRoom.Flat Is flat Then
                    .AddCell((_project.HeatedRooms.IndexOf(rm) + 1).ToString, , , Style.HorizontalAlignments.Center)
                    .AddCell(rm.ArchRoom.Floor.Name, , , Style.HorizontalAlignments.Left)
                    .AddCell(rm.Name, , , Style.HorizontalAlignments.Left)
                    ' The temperature is shown with one decimal, areas, volumes and air flow with
                    ' two, and powers rounded to whole numbers.
                    .AddCell(rm.Thita_I.ToString("N1"), , , Style.HorizontalAlignments.Center)
                    .AddCells({String.Format("{0:N2}", rm.Area), String.Format("{0:N2}", rm.ArchRoom.Volume), String.Format("{0:N2}", rm.Vi),
                               String.Format("{0:N0}", rm.PhiTI), String.Format("{0:N0}", rm.PhiVI), String.Format("{0:N0}", rm.PhiRHi), String.Format("{0:N0}", rm.PhiHLi)})

                    ' Totals add the unrounded values, so a total can differ from the sum of the
                    ' shown figures. For example, two losses of 10.4 are shown as 10 and 10, but
                    ' the total is 21.
                    totArea += rm.Area
                    totVolume += rm.ArchRoom.Volume
                    totVi += rm.Vi
                    totPhiTI += rm.PhiTI
                    totPhiVI += rm.PhiVI
                    totPhiRH += rm.PhiRHi
                    totPhiHL += rm.PhiHLi
                End If
            Next
            ' The Totals label spans No, Level, Room and Temp, because temperatures are not
            ' summed. The seven totals then fill the remaining columns.
            .AddCell(_strings.LocalizedString("%%Totals%%"),,,,,4)
            .AddCells({String.Format("{0:N2}", totArea), String.Format("{0:N2}", totVolume), String.Format("{0:N2}", totVi),
                               String.Format("{0:N0}", totPhiTI), String.Format("{0:N0}", totPhiVI), String.Format("{0:N0}", totPhiRH), String.Format("{0:N0}", totPhiHL)})
        End With
        Return table
    End Function

    ''' <summary>
    ''' Returns a heading and a table that show, for one flat, the calculated load, the factor and
    ''' the corrected load. FillContent calls it only when the factor is not 1.
    ''' </summary>
    Private Function GetFlatHeatLoadResultWithCorrectionFactor(flat As Flat) As IEnumerable(Of VelmeMex.Documents.Element)
        Dim correctionFactor = _project.HeatingSettings.CorrectionFactor
        Dim text As String = Environment.NewLine & Environment.NewLine &
                        SimpleLocalization.L("Applying correction factor", "Εφαρμογή διορθωτικού συντελεστή")
        Dim newHeading As Paragraph = New Paragraph(text, _doc.Heading3)
        ' Width comes from the document's first section, split into label, symbol and two narrow
        ' columns in a 50:30:10:10 ratio.
        Dim table = New Table(_doc.Sections.First().PageNetWidth, {50, 30, 10, 10})

        ' Both sums take the project's Rooms() filtered by flat: the first adds PhiHLi, the second
        ' adds each room's QN. The product row therefore shows the QN total as stored and does not
        ' multiply here.
        Dim sumQn = _project.Rooms().Where(Function(r) r.ArchRoom.Flat Is flat).Sum(Function(r) r.PhiHLi)
        Dim sumQnWithFactor = _project.Rooms().Where(Function(r) r.ArchRoom.Flat Is flat).Sum(Function(r) r.QN)

        AddRow(table, SimpleLocalization.L("Flat calculated thermal load", "Θερμικό φορτίο διαμερίσματος που υπολογίστηκε"), "Qn", TSystem.[Double].Round(sumQn, 0).ToString("N0"), _project.Units.PowerUnit)
        AddRow(table, SimpleLocalization.L("Correction factor", "Διορθωτικός συντελεστής"), "cf", correctionFactor.ToString("N2"), "-")
        AddRow(table, SimpleLocalization.L("Product", "Γινόμενο"), "cf · Qn", TSystem.[Double].Round(sumQnWithFactor, 0).ToString("N0"), _project.Units.PowerUnit, True)
        ' The explanation rows appear only when a non-blank description exists. Each row spans all
        ' four columns.
        If Not String.IsNullOrWhiteSpace(_project.HeatingSettings.CorrectionFactorDescription) Then
            table.AddCell(SimpleLocalization.L("Documentation of the application of a correction factor", "Τεκμηρίωση εφαρμογής διορθωτικού συντελεστή"), plainBold, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 4)
            table.AddCell(_project.HeatingSettings.CorrectionFactorDescription,,,,,4)
        End If

        Return {newHeading, table}
    End Function

    ''' <summary>
    ''' Set in the constructor and read by AddRow and GetBodyTable.
    ''' </summary>
    Private plainBold As Style
    Private _unitA As String = ""
    Private _unitP As String = ""
    Private _unitT As String = ""
    Private _unitV As String = ""
    Private _unitQ As String = ""

    ''' <summary>
    ''' Content is cleared first, so repeated calls rebuild the section and don't append a second
    ''' copy.
    ''' </summary>
    Public Sub FillContent() Implements IDeferredProduction.FillContent
        Content.Clear()
        InitializeHeaderFooter()
        Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("%%Project%%"),
                                                String.Concat(_RS.Office, " ", _project.Name)))

        'Ποροβολή στοιχείων έργου, μελέτης και παραρτήματος στο κύριο τμήμα
        Content.Add(GetHeaderTable)
        Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

        Dim totAreaFlatsSum As Double = 0
        For Each flat In _flats
            ' Each flat gets its own bookmark named after the section title and the flat, so each
            ' apartment has a separate navigation entry.
            Content.Add(New Bookmark($"{Title} , {flat.Name}", _doc.GetStyle(Style.StyleType.Header3)))
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetBodyTable(flat))
            ' The factor is compared with a tolerance, so a value that is 1 up to rounding skips
            ' the correction block.
            If Not Math.Util.DoublesAreEqual(_project.HeatingSettings.CorrectionFactor, 1) Then Content.AddRange(GetFlatHeatLoadResultWithCorrectionFactor(flat))
        Next


    End Sub

    ''' <summary>
    ''' The header shows the report-settings logo aligned left, and the footer uses the settings'
    ''' footer text and date, the project name and the localized "Page"/"from" words for page
    ''' numbering.
    ''' </summary>
    Public Sub InitializeHeaderFooter()
        Dim txtPage = SimpleLocalization.L("Page", "Σελίδα")
        Dim txtFrom = SimpleLocalization.L("from", "από")
        MyBase.InitializeHeaderFooterForProjectReport(_doc, New VelmeMex.Documents.Image(_RS.LogoForHeader,,,Style.HorizontalAlignments.Left), _RS.Footer,_RS.DateToString,_project.FullName, txtPage, txtFrom)
    End Sub

    Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged
End Class
End Namespace
