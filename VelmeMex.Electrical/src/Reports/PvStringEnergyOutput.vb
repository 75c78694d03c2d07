' Builds a printable energy-output report for one PV string as a Section whose Content is filled
' once, from the constructor. The constructor stores the document, project and string, sets the
' document title from the localized strings, then calls FillContent. FillContent sets up headers
' and footers and appends the report's tables in a fixed order, with small spacer paragraphs
' between them. Each table builder reads the string's properties and formats them through shared
' row helpers that pick named styles from the same document. The picture and chart tables embed
' PDF pages whose paths come from the sketcher.
Option Strict On
Imports System.Drawing
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Localization
Imports VelmeMex.Applications

Namespace Reports
Public Class PvStringEnergyOutput
    Inherits Section
    Private _document As Document
    Private _project As ElectricalProject
    Private pvString As PVStringFloorPlan
    ''' <summary>
    ''' The resource name joins "ObjectInfo\rpt", the runtime type name and the current application
    ''' language. Because VB runs field initializers after MyBase.New but before the rest of the
    ''' constructor body, this field is ready when the title is set.
    ''' </summary>
    Private locStrings As New LocalizedStrings("ObjectInfo\" & $"rpt{ [GetType].Name}_" & VelmeMex.Applications.Application.Current.Language)

    Public Sub New(document As Document,pvString As PVStringFloorPlan,project As ElectricalProject )
        ' The base section gets an empty title; the visible title comes from the document title
        ' set below.
        MyBase.New("") 'No Title
        _document = document
        ' The title must be set before FillContent runs, because GetTitleTable reads
        ' _document.Title.
        _document.Title = locStrings.LocalizedString("Title")
        _project = project
        Me.pvString = pvString
        ' FillContent must come last, after _project and pvString are assigned, since every table
        ' builder reads them.
        FillContent()
    End Sub

    ''' <summary>
    ''' The print date is taken once, in the current culture's short date pattern, so all footers
    ''' show the same date. The first page has no header. The even and odd variants differ only in
    ''' their boolean flags, and the first-page footer uses the same flags as the odd one.
    ''' </summary>
    Public Sub InitializeHeaderFooter()

        Dim PrintDate As String = DateTime.Now.ToString("d")

        'Initialize headers & footers
        FirstPageHeader = Nothing
        FirstPageFooter = HeadersFooters.ReportsFooter(_document,
                                                         PageNetWidth, True, locStrings.LocalizedString("Page"), PrintDate, "",
                                                         Me.GetType.Name, False, locStrings.LocalizedString("From"))
        EvenPageHeader = HeadersFooters.ReportsHeader(_document,
                                                    PageNetWidth, Nothing, Title, locStrings.LocalizedString("Title"), True)

        EvenPageFooter = HeadersFooters.ReportsFooter(_document ,
                                                        PageNetWidth, True, locStrings.LocalizedString("Page"), PrintDate, "",
                                                        Me.GetType.Name, True, locStrings.LocalizedString("From"))

        OddPageHeader = HeadersFooters.ReportsHeader(_document,
                                                        PageNetWidth, Nothing, Title, locStrings.LocalizedString("Title"), False)

        OddPageFooter = HeadersFooters.ReportsFooter(_document,
                                                            PageNetWidth, True, locStrings.LocalizedString("Page"), PrintDate, "",
                                                            Me.GetType.Name, False, locStrings.LocalizedString("From"))

    End Sub

    Private Sub FillContent()


        ' Set before any content is added.
        ForceEvenPageCount = True


        ' Headers and footers are set first; the Content.Add calls that follow decide the page
        ' order of the report.
        InitializeHeaderFooter()
        Content.Add(GetTitleTable)
        AddSpace()

        Content.Add(GetHeaderTable)
        AddSpace()
        Content.Add(GetGeneralTable)
        AddSpace()
        Content.Add(GetBasicDataTable(pvString))
        AddSpace()
        Content.Add(GetModelElectricalDataInLaboratoryConditionsTable(pvString))
        AddSpace()
        Content.Add(GetModelElectricalDataInNormalConditionsTable(pvString))
        AddSpace()
        Content.Add(GetOutput)
        AddSpace()

        Content.Add(Get2DPicture)
        AddSpace()
        Content.Add(Get3DPicture)

    End Sub


    ''' <summary>
    ''' A single full-width, borderless cell holds the document title in the Title style.
    ''' </summary>
    Private Function GetTitleTable() As Table
        'Create a table 100% wide with 1 column
        Dim T As New Table(PageNetWidth, 1)

        'title
        T.AddCell(_document.Title, _document.GetStyle(Style.StyleType.Title))
        T.ClearBorders()

        Return T

    End Function

    'πίνακας επικεφαλίδας που περιέχει Κωδικό-Τίτλο, Διεύθυνση, Ιδιοκτήτη Έργου
    Private Function GetHeaderTable() As Table

        ' Labels and values are matched by index, so the two arrays must keep the same length and
        ' order.
        Dim labels() As String = {SimpleLocalization.L(  "Project name", "Κωδικός-Όνομα Έργου"),
                                    SimpleLocalization.L(  "Address", "Διεύθυνση Έργου"),
                                    SimpleLocalization.L(  "Owner", "Ιδιοκτήτης Έργου")}

        Dim values() As String = {_project.FullName,
                                  _project.FullAddress,
                                  _project.Customer.FullName}

        Return GetHeaderTableForProjectReport(_document, labels, values)

    End Function




#Region "Panels Info"

    ''' <summary>
    ''' The four column widths add up to 100 and match the label, symbol, value and unit cells that
    ''' AddRow writes.
    ''' </summary>
    Private Function GetGeneralTable() As Table

        'Create a table 100% wide with 4 columns
        Dim T As New Table(PageNetWidth, {58, 22, 11, 9})

        ' The header spans all four columns, so it fills exactly one row.
        AddHeader(T, locStrings.LocalizedString("BasicProperties"), 4)
        ' AddGeneralTableRow writes a label cell plus a value spanning three columns, which fills
        ' the same four-column row.
        AddGeneralTableRow(T, locStrings.LocalizedString("Name"), pvString.Name)
        AddGeneralTableRow(T, locStrings.LocalizedString("Location"), pvString.Location)
        ' "N0" rounds to whole numbers with group separators; for example 12345.6 prints as
        ' "12,346 kWh/year" in a culture that uses commas.
        AddGeneralTableRow(T, locStrings.LocalizedString("AnnualEnergy"), $"{pvString.AnnualEnergyOutput.ToString("N0")} kWh/year")
        AddRow(T, locStrings.LocalizedString("NoOfModulesPerRow"), "Ν<sub>1</sub>", pvString.NoOfModulesPerRow.ToString(), "", True)
        AddRow(T, locStrings.LocalizedString("NoOfRows"), "Ν<sub>2</sub>", pvString.NoOfRows.ToString(), "", True)
        ' The orientation text goes in a value cell that spans the value and unit columns.
        AddThreeColumnRow(T, locStrings.LocalizedString("Orientation"), "", GetModuleOrientation(pvString.ModulePosition), True)
        AddRow(T, locStrings.LocalizedString("TiltAngle"), "β°", pvString.XAxisAngle.ToString(), "", True)
        AddRow(T, locStrings.LocalizedString("NoOfModules"), "", pvString.NoOfPVModules.ToString(), "", True)
        ' "N1" keeps one decimal, so an area of 23.46 shows as "23.5".
        AddRow(T, locStrings.LocalizedString("PVModulesTotalArea"), "Α", pvString.Area.ToString("N1"), "m²", True)
        AddRow(T, locStrings.LocalizedString("PvMaxPower"), "Pmax", pvString.kWp.ToString("N1"), "kW", True)
        AddRow(T, locStrings.LocalizedString("AzimuthAngle"), "ya°", pvString.AzimuthAngle.ToString(), "", True)

        Return T
    End Function

    ''' <summary>
    ''' Only the label cell gets the header background color. The sixth argument of AddCell is the
    ''' column span.
    ''' </summary>
    Private Sub AddGeneralTableRow(table As Table, label As String, value As String)
        With table
            .AddCell(label, _document.GetStyle("SmallLabel"), Document.ReportTableHeaderColor)
            .AddCell(value, _document.GetStyle("Small"), , , , 3)
        End With
    End Sub

#End Region

#Region "Picture Tables"
    Private Function Get2DPicture() As Table
        Dim T As New Table(PageNetWidth, 1)
        ' The 2D sketch is produced from both the string and its floor, and the PDF path it
        ' returns is embedded as a page cell below the header.
        Dim PdfPath As String = VelmeMex.Electrical.Sketches.PVSketcher.GetPvString2DSketchPdf(pvString, pvString.Floor)

        AddHeader(T, locStrings.LocalizedString("2DPicture"), 1)
        T.AddCell(New PDFPage(PdfPath, New SizeF(8, 8), 1, 0))

        Return T
    End Function
    Private Function Get3DPicture() As Table
        Dim T As New Table(PageNetWidth, 1)
        ' The 3D sketch needs only the string itself.
        Dim PdfPath As String = VelmeMex.Electrical.Sketches.PVSketcher.GetPvString3DSketchPdf(pvString)

        AddHeader(T, locStrings.LocalizedString("3DPicture"), 1)
        T.AddCell(New PDFPage(PdfPath, New SizeF(8, 8), 1, 0))

        Return T
    End Function
#End Region

#Region "Panel Data"


    ''' <summary>
    ''' The parameter hides the field of the same name. FillContent passes the field, so both refer
    ''' to the same object here.
    ''' </summary>
    Private Function GetBasicDataTable(pvString As PVStringFloorPlan) As Table
        'Create a table 100% wide and with capacity for 2 columns
        Dim t As New Table(PageNetWidth, {30, 70})
        t.Cell_ActiveStyle = _document.GetStyle("SmallLabel")
        AddHeader(t, locStrings.LocalizedString("BasicData"), 2)
        AddBasicDatalTableRow(t, locStrings.LocalizedString("BrandName"), pvString.ManufacturerName)
        AddBasicDatalTableRow(t, locStrings.LocalizedString("ProductFamily"), pvString.ModelFamily)
        AddBasicDatalTableRow(t, locStrings.LocalizedString("ProductModel"), pvString.Model.Name)
        AddBasicDatalTableRow(t, locStrings.LocalizedString("HWD"), pvString.ModelDimensions)
        AddBasicDatalTableRow(t, locStrings.LocalizedString("Weight"), $"{pvString.Weight.ToString("N1")} kg")
        Return t

    End Function


    ''' <summary>
    ''' Two cells per call fit the 30/70 column layout of the basic-data table.
    ''' </summary>
    Private Sub AddBasicDatalTableRow(table As Table, label As String, value As String)
        With table
            .AddCell(label, _document.GetStyle("SmallLabel"))
            .AddCell(value, _document.GetStyle("Small"))
        End With
    End Sub


    ''' <summary>
    ''' Every value uses "N1", so an efficiency of 21.34 appears as "21.3 %".
    ''' </summary>
    Private Function GetModelElectricalDataInLaboratoryConditionsTable(pvString As PVStringFloorPlan) As Table
        'Create a table 100% wide and with capacity for 4 columns
        Dim t As New Table(PageNetWidth, {58, 22, 11, 9})
        t.Cell_ActiveStyle = _document.GetStyle("SmallLabel")
        AddHeader(t, locStrings.LocalizedString("ModelElctricalDataSTC"), 4)
        AddRow(t, locStrings.LocalizedString("MaximumPower"), "P<sub>mp, STC</sub>", pvString.P_MPP_STC.ToString("N1"), "W")
        AddRow(t, locStrings.LocalizedString("VoltageAtMaximumPower"), "U<sub>mp, STC</sub>", pvString.U_MPP_STC.ToString("N1"), "V")
        AddRow(t, locStrings.LocalizedString("CurrentAtMaximumPower"), "I<sub>mp, STC</sub>", pvString.I_MPP_STC.ToString("N1"), "A")
        AddRow(t, locStrings.LocalizedString("OpenCircuitVoltage"), "U<sub>oc, STC</sub>", pvString.U_oc_STC.ToString("N1"), "V")
        AddRow(t, locStrings.LocalizedString("ShortCircuitCurrent"), "I<sub>sc, STC</sub>", pvString.I_sc_STC.ToString("N1"), "A")
        AddRow(t, locStrings.LocalizedString("EfficencyLevel"), "η", pvString.Efficiency_STC.ToString("N1"), "%")

        Return t
    End Function


    ''' <summary>
    ''' Same layout as the STC table, but with five rows and no efficiency row.
    ''' </summary>
    Private Function GetModelElectricalDataInNormalConditionsTable(pvString As PVStringFloorPlan) As Table
        'Create a table 100% wide and with capacity for 4 columns
        Dim t As New Table(PageNetWidth, {58, 22, 11, 9})
        t.Cell_ActiveStyle = _document.GetStyle("SmallLabel")
        AddHeader(t, locStrings.LocalizedString("ModelElctricalDataNOCT"), 4)
        AddRow(t, locStrings.LocalizedString("MaximumPower"), "P<sub>mp, NOCT</sub>", pvString.P_MPP_NOCT.ToString("N1"), "W")
        AddRow(t, locStrings.LocalizedString("VoltageAtMaximumPower"), "U<sub>mp, NOCT</sub>", pvString.U_MPP_NOCT.ToString("N1"), "V")
        AddRow(t, locStrings.LocalizedString("RatedCurrent"), "I<sub>mp, NOCT</sub>", pvString.I_MPP_NOCT.ToString("N1"), "A")
        AddRow(t, locStrings.LocalizedString("OpenCircuitVoltage"), "U<sub>oc, NOCT</sub>", pvString.U_oc_NOCT.ToString("N1"), "V")
        AddRow(t, locStrings.LocalizedString("ShortCircuitCurrent"), "I<sub>sc, NOCT</sub>", pvString.I_sc_NOCT.ToString("N1"), "A")

        Return t
    End Function


    ''' <summary>
    ''' The output block is a borderless 40/60 table: the monthly table sits on the left and the
    ''' output chart PDF on the right, so they appear side by side.
    ''' </summary>
    Private Function GetOutput() As Table
        Dim T As New Table(PageNetWidth, {40, 60})

        T.AddCell(GetMonthlyOutputsTable)

        Dim chartName As String = VelmeMex.Electrical.Sketches.PVSketcher.GetPvStringOutputChartPdf(pvString)
        Dim pdfPage As New PDFPage(chartName, New SizeF(9, 9), 1, 0)

        T.AddCell(pdfPage)
        T.ClearBorders()
        Return T
    End Function

    ''' <summary>
    ''' Adds one row per month, 1 through 12, then a total row. The total reads AnnualEnergyOutput
    ''' directly instead of adding up the rounded months. If that total equals the sum of the
    ''' months, twelve months of 100.4 each show as "100" while the total shows "1,205".
    ''' </summary>
    Private Function GetMonthlyOutputsTable() As Table
        'Create a table 100% wide with 2 column
        Dim t As New Table(PageNetWidth, {70, 30})
        t.Cell_ActiveStyle = _document.GetStyle("SmallLabel")

        AddHeader(t, SimpleLocalization.L(  "Monthly average energy output (I) [kWh]", "Μέσες μηνιαίες παραγόμενες τιμές ηλεκτρικής ενέργειας (I) [kWh]"), 2)
        For i = 1 To 12
            ' Month names follow the current application language, not the thread culture.
            Dim monthStr As String = VelmeMex.Localization.Base.GetMonthName(i, VelmeMex.Applications.Application.Current.Language)
            t.AddCell(monthStr, _document.GetStyle("SmallLabel"), , Style.HorizontalAlignments.Left)
            Dim valueStr As String = pvString.GetEnergyOutputOfMonth(i).ToString("N0")
            t.AddCell(valueStr, _document.GetStyle("SmallSymbol"), , Style.HorizontalAlignments.Right)
        Next
        t.AddCell(SimpleLocalization.L(  "Annual total", "Σύνολο έτους"), _document.GetStyle("SmallLabel"), , Style.HorizontalAlignments.Left)
        t.AddCell($"{pvString.AnnualEnergyOutput.ToString("N0")} kWh/year", _document.GetStyle("SmallSymbol"), , Style.HorizontalAlignments.Right)


        Return t
    End Function

#End Region

#Region "Common"

    ''' <summary>
    ''' Always adds exactly four cells, even when the symbol or unit is empty, so the next row
    ''' starts in the first column. The background color applies only to the label cell. The symbol
    ''' is wrapped in italics markup.
    ''' </summary>
    Private Sub AddRow(table As Table, label As String, symbol As String, value As String, unit As String, Optional titleHasBackground As Boolean = False)
        Dim CellsBackground As Color = Color.White
        If titleHasBackground Then CellsBackground = Document.ReportTableHeaderColor
        With table
            .AddCell(label, _document.GetStyle("SmallLabel"), CellsBackground, Style.HorizontalAlignments.Left)
            .AddCell($"<i>{symbol}</i>", _document.GetStyle("SmallSymbol"), , Style.HorizontalAlignments.Center)
            .AddCell(value, _document.GetStyle("SmallValue"), , Style.HorizontalAlignments.Right, , , , , , , 0)
            .AddCell(unit, _document.GetStyle("SmallValue"), , Style.HorizontalAlignments.Left, , , , , , 0)
        End With
    End Sub


    ''' <summary>
    ''' The value spans two columns, so this three-cell row still fills a four-column table.
    ''' </summary>
    Private Sub AddThreeColumnRow(table As Table, label As String, symbol As String, value As String, Optional titleHasBackground As Boolean = False)
        Dim CellsBackground As Color = Color.White
        If titleHasBackground Then CellsBackground = Document.ReportTableHeaderColor
        With table
            .AddCell(label, _document.GetStyle("SmallLabel"), CellsBackground, Style.HorizontalAlignments.Left)
            .AddCell($"<i>{symbol}</i>", _document.GetStyle("SmallSymbol"), , Style.HorizontalAlignments.Center)
            .AddCell(value, _document.GetStyle("SmallValue"), , Style.HorizontalAlignments.Center, , 2)
        End With
    End Sub


    ''' <summary>
    ''' columnSpan must equal the table's column count, or the cells that follow shift into the
    ''' header's row.
    ''' </summary>
    Private Sub AddHeader(table As Table, header As String, columnSpan As Integer)
        table.AddCell(header, _document.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Left, , columnSpan)
    End Sub

    ''' <summary>
    ''' A one-space paragraph in the ExtraSmall style adds a small vertical gap between tables.
    ''' </summary>
    Private Sub AddSpace()
        Content.Add(New Paragraph(" ", _document.GetStyle("ExtraSmall")))
    End Sub

    ''' <summary>
    ''' Landscape returns the first Greek label; every other position returns the second.
    ''' </summary>
    Private Function GetModuleOrientation(orientation As PVArray_Symbol.PVModulePosition) As String
        If orientation = PVArray_Symbol.PVModulePosition.Landscape Then
            Return "Οριζόντιος"
        Else
            Return "Κατακόρυφος"
        End If
    End Function

#End Region


End Class
End Namespace
