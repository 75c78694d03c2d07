' Builds one report section that sets out, for a single glazed surface, the hour-by-hour solar
' heat gains and cooling loads over a day. The constructor stores the project, surface,
' precomputed hourly rows and a VectorDraw document, loads report settings and derives the unit
' labels, then calls FillContent once. FillContent adds the tables in a fixed order: project
' header, surface data, room transfer function, hourly body, formula and chart. The hourly values
' are only formatted and summed here. The chart comes from saving the supplied drawing to a
' temporary PDF and embedding that file.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Elements.Openings
Imports VelmeMex.Documents
Imports VelmeMex.Heating.Cooling
Imports VelmeMex.Heating.Cooling.AirConditioning
Imports VelmeMex.Heating.Cooling.Reports
Imports VelmeMex.Localization
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Units
Imports VectorDraw.Geometry

Namespace Cooling.Reports
    ''' <summary>
    ''' A report section for one glazing surface; all content is built during construction.
    ''' </summary>
    Public Class GlassHeatGainsAndCoolingLoads
        Inherits Section

        Private _strings As LocalizedStrings
        Private _doc As Document
        Private _vdDoc As vdDocument
        Private _RS As VelmeMex.Reports.Settings
        Private _project As HeatingProject
        Private _surface As Surface

        ''' <summary>
        ''' Hourly result rows, supplied already calculated; each becomes one body-table line and
        ''' feeds the 24-hour totals.
        ''' </summary>
        Private _tableRows as TList(Of HeatGainAnalysisTableRow)

        Private _unitP As String = ""     'μονάδα Θερμικής Ισχύος
        ''' <summary>
        ''' Per-area unit label in square brackets, shown under the per-square-metre columns.
        ''' </summary>
        Private _unitPa As String = ""


        ''' <summary>
        ''' Every field must be set before FillContent runs, because the table builders read the
        ''' project, surface, rows, unit labels and drawing directly.
        ''' </summary>
        Public Sub New(document As Document, project As HeatingProject, Surface As Surface, TableRows as TList(Of HeatGainAnalysisTableRow), tmpDoc As vdDocument)
            MyBase.New("")

            _strings = New LocalizedStrings($"rptAirLoads_{Application.Current.Language}")

            Title = "Αναλυτικός υπολογισμός θερμικών κερδών και ψυκτικών φορτίων 24ώρου υαλοστασίου από ακτινοβολία"

            _doc = document
            _project = project
            _surface = Surface
            _tableRows = TableRows
            _vdDoc = tmpDoc
            ' Settings supply the header logo, footer text and date format used by
            ' InitializeHeaderFooter.
            _RS = VelmeMex.Reports.Settings.Load()

            _unitP = UnitConverter.GetUnitDescription(_project.Units.Unit_Power, True)
            _unitPa = $"[{UnitConverter.GetUnitDescription(_project.Units.Unit_Power, false)}/m²]"

            FillContent()
        End Sub

        ''' <summary>
        ''' Passes the project name and localized "page"/"from" words to the shared project-report
        ''' header and footer.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim tmp_page As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim tmp_from As String = SimpleLocalization.L("from", "από")

            InitializeHeaderFooterForProjectReport(_doc, New VelmeMex.Documents.Image(_RS.LogoForHeader, -1, True, Style.HorizontalAlignments.Left), _RS.Footer, _RS.DateToString, _project.FullName, tmp_page, tmp_from)
        End Sub


        ''' <summary>
        ''' The page break puts the formula and chart after the hourly table, separate from the data
        ''' pages.
        ''' </summary>
        Private Sub FillContent()

            ' Set before any content is added, so the section is padded to an even number of
            ' pages.
            ForceEvenPageCount = True
            InitializeHeaderFooter()

            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, "", ""))
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetHeaderTable())
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
            Content.Add(GetSurfaceDataTable())
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetRoomTransferFunctionTable())
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetHeatGainsBodyTable())
            Content.Add(New PageBreak())
            Content.Add(GetFormulaTable())
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetChartTable())
        End Sub

        Private Function GetHeaderTable() As Table
            Dim names As String() = {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                                     SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                                     SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim values As String() = {_project.FullName,
                                      _project.FullAddress,
                                      _project.Customer.FullName}

            Return GetHeaderTableForProjectReport(_doc, names, values)
        End Function

        Public Function GetSurfaceDataTable() As Table
            ' Four equal columns hold two label/value pairs per row.
            Dim tmpTable As New Table(PageNetWidth, {25.0F, 25.0F, 25.0F, 25.0F})
            With tmpTable
                .AddCell("Κούφωμα", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(_surface.Label, _doc.GetStyle("Small"))
                .AddCell("Δωμάτιο", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(_surface.RoomName, _doc.GetStyle("Small"))

                Dim strOrien As String = Coordinates.orienToStr(_surface.Orientation, Application.Current.Language)

                ' The simulation's reference month is shown in the date cell.
                Dim refMonth As Integer = _project.CoolingSettings.SimulationPeriodReferenceMonth
                Dim monthName As String = Base.GetMonthName21(refMonth, Application.Current.Language)
                .AddCell("Προσανατολισμός", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(strOrien, _doc.GetStyle("Small"))

                .AddCell("Ημερομηνία", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(monthName, _doc.GetStyle("Small"))

                .AddCell("Επιφάνεια (A)", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell($"{_surface.Area:N2} m²", _doc.GetStyle("Small"))

                .AddCell("Εξωτερικό σκίαστρο", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(_surface.ExternalShadingName, _doc.GetStyle("Small"))

                .AddCell("Συντελεστής σκίασης (SC)", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell($"{_surface.SC:N2}", _doc.GetStyle("Small"))

                .AddCell("Τύπος υαλοπίνακα", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(_surface.ShadingCoefficientGlassType, _doc.GetStyle("Small"))

                .AddCell("Διάταξη εσωτερικής σκίασης", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(_surface.ShadingCoefficientShadeName, _doc.GetStyle("Small"))

                ' Nine label/value pairs would leave the last row half filled, so an empty pair
                ' completes the fifth row of four cells.
                .AddCell("", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell("", _doc.GetStyle("Small"))

            End With
            Return tmpTable
        End Function


        Public Function GetRoomTransferFunctionTable() As Table
            ' Two wide columns hold the setting names and values, and a narrow third column holds
            ' the coefficients.
            Dim tmpTable As New Table(PageNetWidth, {25.0F, 60.0F, 15.0F})
            Dim TheRoom As Room = _project.GetRoom(_surface.Room)
            ' The returned array is read by position: index 0 is shown as w1, index 1 as v0 and
            ' index 2 as v1.
            Dim coeff As Double() = AshraeLegacyFunctions.RoomTransferFunctionCoefficients(TheRoom, 1)
            Dim CC_W1 As Double = coeff(0)
            Dim CC_V0 As Double = coeff(1)
            Dim CC_V1 As Double = coeff(2)
            With tmpTable
                .AddCell("Παράμετροι της συνάρτησης μεταφοράς του δωματίου (RTF)", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, , 3)

                .AddCell("Κυκλοφορία προσαγ. αέρα", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(_project.CoolingSettings.RTFAirCirculationName, _doc.GetStyle("Small"))
                ' The w1 cell spans two rows, covering both the air-circulation and floor-mass
                ' lines. That is why the floor-mass row adds only two cells.
                .AddCell($"w<sub>1</sub> = {CC_W1:N3}", _doc.GetStyle("Small"), Drawing.Color.Empty, Style.HorizontalAlignments.Center, , , 2)

                .AddCell("Ειδική μάζα δαπέδου", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(_project.CoolingSettings.RTFFloorMassName, _doc.GetStyle("Small"))

                .AddCell("Τύπος φωτιστικών, επίπλωσης", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell($"{_project.CoolingSettings.RTFFurnishingName}", _doc.GetStyle("Small"))
                .AddCell($"v<sub>0</sub> = {CC_V0:N3}", _doc.GetStyle("Small"), Drawing.Color.Empty, Style.HorizontalAlignments.Center)

                .AddCell("Κατασκευή περιβλήματος", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell($"{_project.CoolingSettings.RTFRoomEnvelopeName}", _doc.GetStyle("Small"))
                .AddCell($"v<sub>1</sub> = {CC_V1:N3}", _doc.GetStyle("Small"), Drawing.Color.Empty, Style.HorizontalAlignments.Center)

            End With
            Return tmpTable
        End Function

        Private Function GetHeatGainsBodyTable() As Table
            ' Nine columns whose widths add up to 100.
            Dim tmpTable As New Table(PageNetWidth, {15.0F, 15.0F, 10.0F, 10.0F, 10.0F, 10.0F, 10.0F, 10.0F, 10.0F})
            With tmpTable
                .AddCell("Φορτία 24ώρου από υαλοστάσιο διά ακτινοβολίας", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, , 9)

                ' inner headers (group row and column names)
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ' The group row spans 5 + 2 + 2 = 9 columns: climate data, heat gains and cooling
                ' loads.
                .AddCell("Κλιματικά δεδομένα", Nothing, , , , 5)
                .AddCell("Θερμικά κέρδη", Nothing, , , , 2)
                .AddCell("Ψυκτικά φορτία", Nothing, , , , 2)

                .AddCell("Τοπική ώρα", Nothing, , , , 1)
                .AddCell("Ηλιακός χρόνος")
                .AddCell("Ποσοστό εξωτερικής σκίασης")
                .AddCell("Άμεση ακτινοβολία")
                .AddCell("Διάχυτη ακτινοβολία")
                .AddCell("Θερμικό κέρδος")
                .AddCell("Ανηγμένο Θερμικό κέρδος")
                .AddCell("Ψυκτικό φορτίο")
                .AddCell("Ανηγμένο Ψυκτικό φορτίο")

                ' remaining headers (symbols and units rows)
                .AddCells({"", "", "pc", "SHGF", "SHGF<sub>min</sub>", "Q<sub>hg</sub>", "q<sub>hg</sub>", "Q<sub>glass,sol</sub>", "q<sub>glass,sol</sub>"})
                .AddCells({"", "", "[%]", _unitPa, _unitPa, _unitP, _unitPa, _unitP, _unitPa})
                ' Only the shading is cleared here. The small centred style set earlier still
                ' applies to the data and total rows.
                .Cell_ActiveBackColor = Drawing.Color.Empty

                ' Totals are gathered in the same loop that writes the rows, so an empty row list
                ' gives totals of 0.
                Dim HGSum As Double = 0
                Dim HGPerM2Sum As Double = 0
                Dim CLSum As Double = 0
                Dim CLPerM2Sum As Double = 0
                For Each row In _tableRows
                    ' Hours show as "13:00" for LocalHour 13. Radiation and absolute values have
                    ' no decimals, and per-square-metre values have one decimal.
                    .AddCells({$"{row.LocalHour}:00",
                                $"{row.SolarHour}",
                                $"{row.ExternalShadingPercentToString}",
                                $"{row.SHGF:N0}",
                                $"{row.SHGFmin:N0}",
                                $"{row.HeatGain:N0}",
                                $"{row.HeatGain_W_per_m2:N1}",
                                $"{row.CoolingLoad:N0}",
                                $"{row.CoolingLoad_W_per_m2:N1}"
                                })
                    HGSum += row.HeatGain
                    ' The per-area totals add up the hourly per-area values rather than dividing
                    ' the absolute total by the area.
                    HGPerM2Sum += row.HeatGain_W_per_m2
                    CLSum += row.CoolingLoad
                    CLPerM2Sum += row.CoolingLoad_W_per_m2
                Next

                ' The label spans the five climate columns, so the four sums fall under the
                ' heat-gain and cooling-load columns.
                .AddCell("Σύνολο 24ώρου", Nothing, , , , 5)
                .AddCells({$"{HGSum:N0}",
                            $"{HGPerM2Sum:N1}",
                            $"{CLSum:N0}",
                            $"{CLPerM2Sum:N1}"
                 })
            End With
            Return tmpTable
        End Function

        Private Function GetFormulaTable() As Table
            Dim tmpTable As New Table(PageNetWidth, {100.0F})
            With tmpTable
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ' This formula is display text only. For example, with A = 2 m², SC = 0.5, SHGF =
                ' 600, SHGFmin = 100 and pc = 25, it gives 2·0.5·600·0.75 + 2·0.5·100·0.25 = 450 +
                ' 25 = 475.
                .AddCell("Το ωριαίο θερμικό κέρδος του υαλοστασίου υπολογίζεται από την εξίσωση")
                .Cell_ActiveStyle = _doc.GetStyle("SubTitle")
                .Cell_ActiveBackColor = Drawing.Color.Empty
                .AddCell("Q<sub>hg</sub> = A*SC*SHGF(1-pc/100) + A*SC*SHGF<sub>min</sub>(pc/100)")
            End With
            Return tmpTable
        End Function

        Private Function GetChartTable() As Table
            Dim tmpTable As New Table(PageNetWidth, {100.0F})
            With tmpTable
                .AddCell("Διάγραμμα φορτίων 24ώρου", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center)
                ' The chart is embedded as a PDF file produced from the VectorDraw document passed
                ' to the constructor.
                Dim ctPdf As String = GetCTPdf()
                .AddCell(New PDFPage(ctPdf, New SizeF(15, 15)))
            End With
            Return tmpTable
        End Function

        Private Function GetCTPdf() As String
            ' Any existing file at the temporary path is removed first, so a successful return
            ' always points to the freshly saved drawing.
            Dim tmpFile As String = Application.Current.Folders.GetTempFilepath(".pdf")
            If IO.File.Exists(tmpFile) Then IO.File.Delete(tmpFile)
            ' SaveAs reports success as a Boolean. On failure the caller gets an empty string
            ' instead of a path.
            Dim res As Boolean = _vdDoc.Document.SaveAs(tmpFile)
            If res Then
                Return tmpFile
            Else
                Return String.Empty
            End If
        End Function


    End Class


End Namespace
