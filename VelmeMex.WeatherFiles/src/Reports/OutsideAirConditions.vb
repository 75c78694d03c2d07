Imports VelmeMex.Geometry.Coordinates
Imports VelmeMex.Localization.Base

Namespace Reports

''' <summary>
''' Represents a section, to output the Monthly Outside Air Conditions (the daily profile of the
''' outside air), of the report.
''' </summary>
Public Class OutsideAirConditions : Inherits Documents.Section

    'Localization
    Private _strings As New Localization.LocalizedStrings("rpt" & TypeName(Me) & "_" & Applications.Application.Current.Language)

    Private _doc As Documents.Document
    Private _RS As VelmeMex.Reports.Settings
    Private _location As Location
    Private _units As Units
    Private _projectFullName As String
    Private _unitT As String

    ''' <summary>
    ''' Creates a new OutsideAirConditions object.
    ''' </summary>
    ''' <param name="document">The document that the section belongs to.</param>
    ''' <param name="location">The location to print its Monthly Outside Air Conditions.</param>
    ''' <param name="months">A list of integer values (1-12), including the months to print.</param>
    ''' <param name="units">The units.</param>
    ''' <param name="projectFullName">The project full name.</param>
    Public Sub New(ByVal document As Documents.Document, ByVal location As Location,
                   ByVal months As IEnumerable(Of Integer), ByVal units As Units, Optional ByVal projectFullName As String = "")

        MyBase.New()

        ' Title is set first because FillContent uses it for the section title and every bookmark.
        Title = _strings.LocalizedString("Title")
        _doc = document
        _location = location
        _units = units
        _RS = VelmeMex.Reports.Settings.Load
        _projectFullName = projectFullName
        _unitT = Units.UnitConverter.GetUnitDescription(units.Unit_Temperature)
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
    ''' Fills the content of the section: the location table once, then one table per month that
    ''' has an outside-air profile. Months without one are left out.
    ''' </summary>
    Private Sub FillContent(ByVal months As IEnumerable(Of Integer))

        InitializeHeaderFooter()

        Content.Add(Documents.Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("%%Project%%"), _projectFullName))
        Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall")))
        Content.Add(GetHeaderTable())
        Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall")))

        For Each month As Integer In months
            Dim toAir As ToAir = _location.ToAirOfMonth(month)
            If toAir Is Nothing Then Continue For
            Content.Add(New Documents.Bookmark(Title & " , " & GetMonthName21(month, Applications.Application.Current.Language), _doc.GetStyle(Documents.Style.StyleType.Index)))
            Content.Add(GetDataTable(toAir))
            Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall")))
        Next

    End Sub

    Private Function GetHeaderTable() As Documents.Table
        ' Widths sum to 100: two label/value pairs per row.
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

    ''' <summary>
    ''' One row per local hour: dry bulb temperature in the temperature unit of the report, relative
    ''' humidity (%) and humidity ratio.
    ''' </summary>
    Private Function GetDataTable(ByVal toAir As ToAir) As Documents.Table

        Dim t As New Documents.Table(PageNetWidth, {16.0F, 28.0F, 28.0F, 28.0F})

        With t

            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallLabel")
            .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
            .Cell_ActiveBackColor = Nothing
            'R01
            .AddCell(GetMonthName21(toAir.Month, Applications.Application.Current.Language), , , , , 4)

            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
            'R02
            .AddCells({_strings.LocalizedString("LocalTime"),
                       _strings.LocalizedString("DryBulbTemp") & " , " & _unitT,
                       _strings.LocalizedString("RelativeHumidity") & " , %",
                       _strings.LocalizedString("HumidityRatio")})

            .Cell_ActiveBackColor = Nothing

            For Each hourlyValue As ToAirHourly In toAir.HourlyValues
                Dim tdb As Double = Units.UnitConverter.ConvertTemperature(hourlyValue.DryBulbTemp, Units.Temperature.CelsiusDegrees, _units.Unit_Temperature)
                .AddCells({hourlyValue.Hour.ToString & ":00",
                       String.Format("{0:N1}", tdb),
                       String.Format("{0:N1}", hourlyValue.RelativeHumidity),
                       String.Format("{0:N2}", hourlyValue.HumidityRatio)})
            Next

            ' Asks the layout to keep the month's table on one page.
            .KeepTogether = True

        End With
        Return t
    End Function

End Class

End Namespace
