Imports VelmeMex.Geometry.Coordinates
Imports VelmeMex.Localization.Base

Namespace Reports

''' <summary>
''' Represents a section, to output Seasonal and Monthly Solar Heat Gain Factors, of the report.
''' </summary>
Public Class SolarHeatGainFactors : Inherits Documents.Section

    'Localization
    Private _strings As New Localization.LocalizedStrings("rpt" & TypeName(Me) & "_" & Applications.Application.Current.Language)

    Private _doc As Documents.Document
    Private _RS As VelmeMex.Reports.Settings
    Private _location As Location
    Private _units As Units
    Private _projectFullName As String
    Private _unitPowerPerArea As String

    ''' <summary>
    ''' Creates a new SolarHeatGainFactors object.
    ''' </summary>
    ''' <param name="document">The document that the section belongs to.</param>
    ''' <param name="location">The location to print its Monthly Solar Heat Gain Factors.</param>
    ''' <param name="months">A list of integer values (1-12), including the months for what the SolarHeatGainFactors will be calculated.</param>
    ''' <param name="units">The units.</param>
    ''' <param name="projectFullName">The project full name.</param>
    Public Sub New(ByVal document As Documents.Document, ByVal location As Location,
                   ByVal months As IEnumerable(Of Integer), ByVal units As Units, Optional ByVal projectFullName As String = "")

        MyBase.New()

        ' _strings is looked up by class name and current language. Title is set first because
        ' FillContent uses it for the section title and each bookmark.
        Title = _strings.LocalizedString("Title")
        _doc = document
        _location = location
        _units = units
        _projectFullName = projectFullName
        _RS = VelmeMex.Reports.Settings.Load
        ' Built once as power/area for the headings of every month's table.
        _unitPowerPerArea = String.Format("{0}/{1}", Units.UnitConverter.GetUnitDescription(units.Unit_Power),
                                          Units.UnitConverter.GetUnitDescription(units.Unit_Area))
        ' Runs last because it reads every field assigned above.
        FillContent(months)

    End Sub

    ''' <summary>
    ''' Initializes the Header and Footer.
    ''' </summary>
    Public Sub InitializeHeaderFooter()
        Dim pageWord As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
        Dim fromWord As String = Applications.SimpleLocalization.L("from", "από")
        MyBase.InitializeHeaderFooterForProjectReport(_doc, New Documents.Image(_RS.LogoForHeader, , , Documents.Style.HorizontalAlignments.Right),
                                           _RS.Footer, _RS.DateToString, _projectFullName, pageWord, fromWord)
    End Sub

    ''' <summary>
    ''' Fills the content of the section.
    ''' </summary>
    Private Sub FillContent(ByVal months As IEnumerable(Of Integer))

        ForceEvenPageCount = True 'This report is spread over an even number of pages (or, leaving one page to the completion of a pair)

        InitializeHeaderFooter()
        Content.Add(Documents.Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("%%Project%%"), _projectFullName))
        Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall")))
        ' Unlike the solar-air report, the location table appears once for all months, and months
        ' follow one another without page breaks.
        Content.Add(GetHeaderTable())
        Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall")))

        'Create data table for each month.
        For Each month As Integer In months
            Content.Add(New Documents.Bookmark(Title & " , " & GetMonthName21(month, Applications.Application.Current.Language), _doc.GetStyle(Documents.Style.StyleType.Index)))
            ' One bookmark and one table per month; a repeated month gives a repeated table.
            Content.Add(GetBodyTable(_location.GetSHGFOfMonth(month, _units.Unit_Power)))
            Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall")))
        Next

    End Sub

    'This private sub is not called because there is insufficient space for the next table, (coeffs for all 12 months).
    'This private sub is kept only for educational purposes.
    Private Sub AddFooterAndPageCount()

        ForceEvenPageCount = True 'This report is spread over an even number of pages (or, leaving one page to the completion of a pair)

        InitializeHeaderFooter()

        Content.Add(Documents.Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("%%Project%%"), _projectFullName))

        Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall")))

    End Sub

    Private Function GetHeaderTable() As Documents.Table

        Dim t As New Documents.Table(PageNetWidth, {20.0F, 32.0F, 20.0F, 28.0F})

        With t

            'R1
            .AddCell(_strings.LocalizedString("City"), _doc.GetStyle("SmallLabel"), Documents.Document.ReportTableHeaderColor)
            .AddCell(_location.Name, _doc.GetStyle("Small"))
            .AddCell(_strings.LocalizedString("Region"), _doc.GetStyle("SmallLabel"), Documents.Document.ReportTableHeaderColor)
            .AddCell(_location.Region, _doc.GetStyle("Small"))

            'R2
            .AddCell(_strings.LocalizedString("Latitude"), _doc.GetStyle("SmallLabel"), Documents.Document.ReportTableHeaderColor)
            .AddCell(_location.LatitudeString, _doc.GetStyle("Small"))
            .AddCell(_strings.LocalizedString("Longitude"), _doc.GetStyle("SmallLabel"), Documents.Document.ReportTableHeaderColor)
            .AddCell(_location.LongitudeString, _doc.GetStyle("Small"))

        End With
        Return t
    End Function

    Private Function GetBodyTable(ByVal shgf As SHGF) As Documents.Table

        ' 19 columns, 6 + 9 + 17 × 5 = 100: solar time, direct radiation, then 16 compass
        ' orientations and horizontal.
        Dim t As New Documents.Table(PageNetWidth, {6.0F, 9.0F,
                                             5.0F, 5.0F, 5.0F, 5.0F, 5.0F, 5.0F, 5.0F, 5.0F, 5.0F,
                                             5.0F, 5.0F, 5.0F, 5.0F, 5.0F, 5.0F, 5.0F, 5.0F})

        With t

            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
            .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor

            'R01
            .AddCell(GetMonthName21(shgf.Month, Applications.Application.Current.Language), _doc.GetStyle("ExtraSmallLabel"), Documents.Document.ParentCellColor, , , 19)

            'R02
            .AddCell(_strings.LocalizedString("SolarTime"), , , , , , 2)
            ' This and the solar time heading each span two rows, so R03 supplies only the 17
            ' orientation headings. vbCrLf puts the unit on a second line.
            .AddCell(_strings.LocalizedString("DirectRadiation") & vbCrLf & _unitPowerPerArea, , , , , , 2)
            .AddCell(String.Format("{0}, {1}", Applications.SimpleLocalization.L("Solar heat gain factors", "Συντελεστές ηλιακού θερμικού κέρδους"), _unitPowerPerArea), , , , , 17)

            'R03
            Const i As Orientations = -1
            ' -1 is skipped so it gets no heading. The remaining values must number 17 and follow
            ' the order of the N to HOR fields below, or headings and values no longer line up.
            Dim orientationValues As Array = TSystem.Enumeration.GetAllEnumValues(i)
            Dim strOrientations As New TSystem.ComponentModel.ExtendedList(Of String)
            For Each j As Orientations In orientationValues
                If j <> i Then strOrientations.Add(orienToStr(j, Applications.Application.Current.Language))
            Next
            .AddCells(strOrientations.ToArray)

            .Cell_ActiveBackColor = Nothing

            ' Rows follow solar time, not local time. N0 rounds to whole numbers with the current
            ' culture's group separator, e.g. 1234.6 becomes "1,235" or "1.235".
            For Each hourlyValue As SHGFHourly In shgf.HourlyValues
                .AddCells({hourlyValue.SolarTime.ToString & ":00",
                       String.Format("{0:N0}", hourlyValue.DirectSol),
                       String.Format("{0:N0}", hourlyValue.N),
                       String.Format("{0:N0}", hourlyValue.NNE),
                       String.Format("{0:N0}", hourlyValue.NE),
                       String.Format("{0:N0}", hourlyValue.ENE),
                       String.Format("{0:N0}", hourlyValue.E),
                       String.Format("{0:N0}", hourlyValue.ESE),
                       String.Format("{0:N0}", hourlyValue.SE),
                       String.Format("{0:N0}", hourlyValue.SSE),
                       String.Format("{0:N0}", hourlyValue.S),
                       String.Format("{0:N0}", hourlyValue.SSW),
                       String.Format("{0:N0}", hourlyValue.SW),
                       String.Format("{0:N0}", hourlyValue.WSW),
                       String.Format("{0:N0}", hourlyValue.W),
                       String.Format("{0:N0}", hourlyValue.WNW),
                       String.Format("{0:N0}", hourlyValue.NW),
                       String.Format("{0:N0}", hourlyValue.NNW),
                       String.Format("{0:N0}", hourlyValue.HOR)})
            Next

            ' Asks the layout to keep the month's table on one page.
            .KeepTogether = True

        End With
        Return t
    End Function

End Class

End Namespace
