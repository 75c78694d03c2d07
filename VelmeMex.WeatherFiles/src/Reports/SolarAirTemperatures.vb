' Builds a report section of hourly solar air temperatures for one location, with one block per
' requested month. The constructor stores the document, location, units and loaded report
' settings, then calls FillContent at once, so all content exists when construction ends. For each
' month, FillContent adds a bookmark, the location header table and two hourly data tables, dark
' wall first and then light. GetDataTable lays out 18 columns: the local hour plus 17 orientation
' columns ending with horizontal.
Imports VelmeMex.Geometry.Coordinates
Imports VelmeMex.Architectural
Imports VelmeMex.Localization.Base

Namespace Reports

''' <summary>
''' Represents a section, to output Seasonal and Monthly Solar Air Temperatures, of the report.
''' </summary>
Public Class SolarAirTemperatures : Inherits Documents.Section

    'Localization
    Private _strings As New Localization.LocalizedStrings("rpt" & TypeName(Me) & "_" & Applications.Application.Current.Language)

    Private _doc As Documents.Document
    Private _RS As VelmeMex.Reports.Settings
    Private _location As Location
    Private _units As Units
    Private _projectFullName As String
    Private _unitT As String

    ''' <summary>
    ''' Creates a new SolarAirTemperatures object.
    ''' </summary>
    ''' <param name="document">The document that the section belongs to.</param>
    ''' <param name="location">The location to print its Monthly Solar Air Temperatures.</param>
    ''' <param name="months">A list of integer values (1-12), including the months for what the SolarAirTemperatures will be calculated.</param>
    ''' <param name="units">The units.</param>
    ''' <param name="projectFullName">The project full name.</param>
    Public Sub New(ByVal document As Documents.Document, ByVal location As Location,
                   ByVal months As IEnumerable(Of Integer), ByVal units As Units, Optional ByVal projectFullName As String = "")

        MyBase.New()

        ' Title is set before FillContent because the section title and every month bookmark read
        ' it.
        Title = _strings.LocalizedString("Title")
        _doc = document
        _location = location
        _units = units
        ' The loaded settings supply the header logo, footer text and date string that
        ' InitializeHeaderFooter passes on.
        _RS = VelmeMex.Reports.Settings.Load
        _projectFullName = projectFullName
        _unitT = Units.UnitConverter.GetUnitDescription(units.Unit_Temperature)
        ' Content is built inside the constructor, so everything FillContent reads (_doc,
        ' _location, _units, _RS, _unitT, Title) must already be assigned above this line.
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

        ' A single-space ExtraSmall paragraph serves as vertical spacing; the same spacer
        ' separates the tables inside each month block.
        Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall")))

        'Create data table for each month.
        For Each month As Integer In months
            ' The bookmark text is the title, " , " and the localized month name, so each month
            ' gets its own index entry.
            Content.Add(New Documents.Bookmark(Title & " , " & GetMonthName21(month, Applications.Application.Current.Language), _doc.GetStyle(Documents.Style.StyleType.Index)))
            Content.Add(GetHeaderTable())
            Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            ' Values are requested already in the report's temperature unit, which matches the
            ' _unitT label printed in the table heading.
            Content.Add(GetDataTable(_location.GetTeAirOfMonth(month, WallColor.Dark, _units.Unit_Temperature)))
            Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetDataTable(_location.GetTeAirOfMonth(month, WallColor.Light, _units.Unit_Temperature)))
            ' A page break follows every month except one equal to the last element of months: {1,
            ' 7} gives January, a break, then July. An empty list leaves only the title and
            ' spacer, and Last is never evaluated.
            If month <> months.Last Then Content.Add(New Documents.PageBreak)
        Next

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

    Private Function GetDataTable(ByVal teAir As TeAir) As Documents.Table

        ' One 6.5 column for the hour and 17 columns of 5.5 (17 × 5.5 = 93.5, total 100), one for
        ' each of the 16 compass orientations and horizontal.
        Dim t As New Documents.Table(PageNetWidth, {6.5F,
                                             5.5F, 5.5F, 5.5F, 5.5F, 5.5F, 5.5F, 5.5F, 5.5F, 5.5F, 5.5F,
                                             5.5F, 5.5F, 5.5F, 5.5F, 5.5F, 5.5F, 5.5F})

        ' Any WallColor other than Dark is labelled Light.
        Dim sWallColor As String = If(teAir.WallColor = WallColor.Dark, _strings.LocalizedString("Dark"), _strings.LocalizedString("Light"))

        With t

            ' The Cell_Active* settings act as defaults for the following AddCell calls that omit
            ' style, alignment or colour; they are changed again before the heading rows and
            ' before the hourly rows.
            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallLabel")
            .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
            .Cell_ActiveBackColor = Nothing
            'R01
            .AddCell(GetMonthName21(teAir.Month, Applications.Application.Current.Language), , , , , 18)
            .AddCell(_strings.LocalizedString("SurfaceColor") & " : " & sWallColor, , , , , 18)

            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
            'R02
            .AddCell(_strings.LocalizedString("LocalTime"), , , , , , 2)
            ' The local-time cell spans two rows and this heading covers the other 17 columns, so
            ' the next row's 17 orientation labels fit under it.
            .AddCell(_strings.LocalizedString("SolarAirTemperatures") & " , " & _unitT, , , , , 17)

            'R03
            Const i As Orientations = -1
            Dim orientationValues As Array = TSystem.Enumeration.GetAllEnumValues(i)
            Dim strOrientations As New TSystem.ComponentModel.ExtendedList(Of String)
            For Each j As Orientations In orientationValues
                If j <> i Then strOrientations.Add(orienToStr(j, Applications.Application.Current.Language))
            Next
            .AddCells(strOrientations.ToArray)

            .Cell_ActiveBackColor = Nothing

            ' Each hourly row has 18 cells: the hour as "H:00" and 17 values in N1 format, so
            ' 34.56 prints as "34.6" with current-culture separators.
            For Each hourlyValue As TeAirHourly In teAir.HourlyValues
                .AddCells({hourlyValue.Hour.ToString & ":00",
                       String.Format("{0:N1}", hourlyValue.TE_N),
                       String.Format("{0:N1}", hourlyValue.TE_NNE),
                       String.Format("{0:N1}", hourlyValue.TE_NE),
                       String.Format("{0:N1}", hourlyValue.TE_ENE),
                       String.Format("{0:N1}", hourlyValue.TE_E),
                       String.Format("{0:N1}", hourlyValue.TE_ESE),
                       String.Format("{0:N1}", hourlyValue.TE_SE),
                       String.Format("{0:N1}", hourlyValue.TE_SSE),
                       String.Format("{0:N1}", hourlyValue.TE_S),
                       String.Format("{0:N1}", hourlyValue.TE_SSW),
                       String.Format("{0:N1}", hourlyValue.TE_SW),
                       String.Format("{0:N1}", hourlyValue.TE_WSW),
                       String.Format("{0:N1}", hourlyValue.TE_W),
                       String.Format("{0:N1}", hourlyValue.TE_WNW),
                       String.Format("{0:N1}", hourlyValue.TE_NW),
                       String.Format("{0:N1}", hourlyValue.TE_NNW),
                       String.Format("{0:N1}", hourlyValue.TE_HOR)})
            Next

            .KeepTogether = True

        End With
        Return t
    End Function

End Class

End Namespace
