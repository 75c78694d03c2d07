' Builds a landscape A4 report section that details, hour by hour over 24 hours, the radiant heat
' gains of one room's miscellaneous device and the cooling loads they turn into. The constructor
' stores the document, project, device record, ready-made hourly rows and a drawing document, then
' calls FillContent. FillContent appends the project header, the device inputs, the room transfer
' function coefficients and the hourly table, then a page break, the formula text and a chart
' exported from the drawing document to a temporary PDF. Apart from the 24-hour totals and the
' fetched RTF coefficients, no values are computed here.
Imports VelmeMex.Documents
Imports VelmeMex.Reports
Imports VelmeMex.Heating.Cooling
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Units
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Render
Imports VelmeMex.Graphs
Imports VelmeMex.Math

Namespace Cooling.Reports

    Public Class MiscellaneousHeatGainsAndCoolingLoads
        Inherits Section

#Region "Private Variables--------------------------------------------------------------------------------------------"
        Private _strings As Localization.LocalizedStrings
        Private _doc As Document
        ''' <summary>
        ''' Drawing document whose whole content is saved as a PDF to form the chart page.
        ''' </summary>
        Private _vdDoc As vdDocument
        Private _RS As Settings
        Private _project As HeatingProject
        Private _roomMisc As RoomMiscellaneous
        ''' <summary>
        ''' Hourly rows supplied by the caller, each carrying hour, schedule percent, heat gain and
        ''' cooling load; the body table prints them in list order without sorting.
        ''' </summary>
        Private _tableRows As TList(Of HeatGainAnalysisTableRow)
        ''' <summary>
        ''' Power unit label taken from the project's unit settings and printed under both load
        ''' columns of the hourly table.
        ''' </summary>
        Private _unitP As String = ""
        Private _unitPa As String = ""
#End Region

#Region "Constructor and Destructor--------------------------------------------------------------------------------"
        Public Sub New(ByVal document As Document, project As HeatingProject, miscellaneous As RoomMiscellaneous, TableRows As TList(Of HeatGainAnalysisTableRow), ByVal tmpDoc As vdDocument)
            MyBase.New("", PageOrientations.Landscape, PaperSizes.A4)

            _strings = New VelmeMex.Localization.LocalizedStrings(String.Format("rptAirLoads_{0}", Applications.Application.Current.Language))

            Title = "Αναλυτικός υπολογισμός θερμικών κερδών και ψυκτικών φορτίων 24ώρου από συσκευές διά ακτινοβολίας"

            _doc = document
            _project = project
            _roomMisc = miscellaneous
            _tableRows = TableRows
            _vdDoc = tmpDoc


            ' These settings supply the header logo, footer text and date format used by
            ' InitializeHeaderFooter.
            _RS = Settings.Load()

            _unitP = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power)
            _unitPa = String.Format("[{0}/m²]", Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power, False))

            ' Must stay last, because FillContent reads every field assigned above, including _RS
            ' and _unitP.
            FillContent()
        End Sub


#End Region

#Region "Methods-------------------------------------------------------------------------------------------------------"


        Public Sub InitializeHeaderFooter()
            Dim PageSTR As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim FromSTR As String = SimpleLocalization.L("from", "από")

            ' The project's full name goes into the page header, next to the localized
            ' page-numbering words.
            InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _project.FullName, PageSTR, FromSTR)
        End Sub


        Private Sub FillContent()
            ' Even page count is requested for the section, and the header and footer are set up
            ' before any content is added.
            Me.ForceEvenPageCount = True
            InitializeHeaderFooter()

            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, "", ""))
            ' Single-space paragraphs act only as small vertical spacers between the tables.
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetHeaderTable)
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
            Content.Add(GetRoomPeopleDataTable())
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetRoomTransferFunctionTable)
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetHeatGainsBodyTable)
            Content.Add(New PageBreak)
            Content.Add(GetFormulaTable)
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetChartTable)
        End Sub


        Private Function GetHeaderTable() As Table
            Dim Title() As String = {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                                     SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                                     SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim FullName() As String = {_project.FullName,
                                        _project.FullAddress,
                                        _project.Customer.FullName}

            Return GetHeaderTableForProjectReport(_doc, Title, FullName)
        End Function

        Public Function GetRoomPeopleDataTable() As Table
            ' Four equal columns used as label/value pairs, two pairs per row; the blank pair
            ' further down fills the middle row so that radiant fraction and schedule share the
            ' last row.
            Dim ColWidths() As Single = {25, 25, 25, 25}
            Dim Table As New Table(PageNetWidth, ColWidths)

            With Table

                ' The last argument is the column span, so the title covers all four columns.
                .AddCell("Δεδομένα εσωτερικού φορτίου δωματίου", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 4)

                .AddCell("Δωμάτιο", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(_roomMisc.Room.Name, _doc.GetStyle("Small"))

                .AddCell("Όνομα συσκευής", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(_roomMisc.Name, _doc.GetStyle("Small"))

                .AddCell("Αισθητό φορτίο συσκευών", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                ' Formatted with no decimals and a fixed W suffix, so 1234.6 prints as "1,235 W"
                ' with the culture's group separator.
                .AddCell($"{_roomMisc.SensibleWatt:N0} W", _doc.GetStyle("Small"))

                .AddCell("", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell("", _doc.GetStyle("Small"))

                .AddCell("Ποσοστό που ακτινοβολεί", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                ' Printed with a % sign, so a value of 70 shows as "70.0 %"; the formula text
                ' likewise treats this fraction on a 0–100 scale.
                .AddCell($"{_roomMisc.RadiantFraction:N1} %", _doc.GetStyle("Small"))

                .AddCell("Χρονοπρόγραμμα", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(_roomMisc.ScheduleName, _doc.GetStyle("Small"))

            End With

            Return Table
        End Function

        Public Function GetRoomTransferFunctionTable() As Table
            Dim ColWidths() As Single = {25, 60, 15}
            Dim Table As New Table(PageNetWidth, ColWidths)

            ' Coefficients are read by position (0 is w1, 1 is v0, 2 is v1), so the returned array
            ' needs at least three entries.
            Dim RTF() As Double = AshraeLegacyFunctions.RoomTransferFunctionCoefficients(_roomMisc.Room, 1)

            Dim w1 As Double = RTF(0)
            Dim v0 As Double = RTF(1)
            Dim v1 As Double = RTF(2)

            With Table

                .AddCell("Παράμετροι της συνάρτησης μεταφοράς του δωματίου (RTF)", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 3)

                .AddCell("Κυκλοφορία προσαγ. αέρα", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(_project.CoolingSettings.RTFAirCirculationName, _doc.GetStyle("Small"))
                ' The w1 cell spans two rows, sitting beside both air circulation and floor mass,
                ' while v0 and v1 take one row each, which keeps three cells per row.
                .AddCell($"w<sub>1</sub> = {w1:N3}", _doc.GetStyle("Small"), aHorizontalAlignment:=Style.HorizontalAlignments.Center, rowSpan:=2)

                .AddCell("Ειδική μάζα δαπέδου", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(_project.CoolingSettings.RTFFloorMassName, _doc.GetStyle("Small"))

                .AddCell("Τύπος φωτιστικών, επίπλωσης", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell($"{_project.CoolingSettings.RTFFurnishingName}", _doc.GetStyle("Small"))
                .AddCell($"v<sub>0</sub> = {v0:N3}", _doc.GetStyle("Small"), aHorizontalAlignment:=Style.HorizontalAlignments.Center)

                .AddCell("Κατασκευή περιβλήματος", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell($"{_project.CoolingSettings.RTFRoomEnvelopeName}", _doc.GetStyle("Small"))
                .AddCell($"v<sub>1</sub> = {v1:N3}", _doc.GetStyle("Small"), aHorizontalAlignment:=Style.HorizontalAlignments.Center)

            End With

            Return Table
        End Function

        Private Function GetHeatGainsBodyTable() As Table
            Dim ColWidths() As Single = {15, 15, 35, 35}
            Dim Table As New Table(PageNetWidth, ColWidths)

            With Table

                .AddCell("Φορτία 24ώρου από συσκευές διά ακτινοβολίας", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 4)

                ' These active settings become the defaults for later AddCell calls that omit
                ' those arguments, so the header rows get the header colour until it is cleared
                ' below.
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                ' The sixth argument is the column span: the schedule heading covers the hour and
                ' percent columns.
                .AddCell("Χρονοπρόγραμμα", , , , , 2)
                .AddCell("Θερμικά κέρδη από συσκευές διά ακτινοβολίας")
                .AddCell("Ψυκτικά φορτία από συσκευές διά ακτινοβολίας")

                ' The hour heading spans one column and three rows, so the symbol row and the unit
                ' row each supply only three cells.
                .AddCell("Τοπική ώρα", , , , , 1, 3)
                .AddCell("Ποσοστό")
                .AddCell("Θερμικό κέρδος")
                .AddCell("Ψυκτικό φορτίο")

                .AddCells({"PCMISC<sub>sched</sub>", "Q<sub>hg</sub>", "Q<sub>misc,rad</sub>"})
                .AddCells({"[%]", _unitP, _unitP})

                .Cell_ActiveBackColor = Nothing

                ' Totals start at zero and add the raw values, not the rounded ones, so two rows
                ' of 10.4 print as 10 and 10 with a total of 21. An empty row list gives headers
                ' and zero totals.
                Dim TotalGain As Double, TotalRLoad As Double
                For Each Row In _tableRows
                    ' The hour is printed as a whole number followed by ":00", so 14 shows as
                    ' "14:00".
                    .AddCells({$"{Row.LocalHour}:00", $"{Row.SchedulePercent:N0}", $"{Row.HeatGain:N0}", $"{Row.CoolingLoad:N0}"})
                    TotalGain += Row.HeatGain
                    TotalRLoad += Row.CoolingLoad
                Next

                ' The total label spans the hour and percent columns so that both sums fall under
                ' their own load columns.
                .AddCell("Σύνολο 24ώρου", , , , , 2)
                .AddCells({$"{TotalGain:N0}", $"{TotalRLoad:N0}"})

            End With

            Return Table
        End Function

        Private Function GetFormulaTable() As Table
            Dim Table As New Table(PageNetWidth, {100})

            With Table

                .Cell_ActiveStyle = _doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                .AddCell("Αισθητό φορτίο από συσκευές διά ακτινοβολίας (Q<sub>misc,rad</sub>)", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1)

                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Justify
                .Cell_ActiveBackColor = Nothing

                Dim LabelStr As String
                ' The formula multiplies three factors: for a 1000 W device that radiates 70 %
                ' with a 50 % schedule, Q is 1000 × 0.70 × 0.50 = 350 W for that hour.
                LabelStr = "Tα θερμικά κέρδη του 24ώρου υπολογίζονται από την εξίσωση : " & vbCrLf & vbCrLf &
                           "<b><i>Q<sub>misc,rad</sub>=VALUE<sub>misc</sub>*(PCMISC<sub>rad</sub>/100) *(PCMISC<sub>sched</sub>/100)</b></i>" & vbCrLf & vbCrLf &
                           "Όπου: " & vbCrLf &
                           "- <i>VALUE<sub>misc</sub></i> = Τιμή αισθητού φορτίου συσκευής" & vbCrLf &
                           "- <i>PCMISC<sub>rad</sub></i> = Ποσοστό από το φορτίο που ακτινοβολεί" & vbCrLf &
                           "- <i>PCMISC<sub>sched</sub></i> = Ποσοστό χρονοπρογράμματος" & vbCrLf & vbCrLf &
                           "Κατόπιν, τα θερμικά κέρδη μετατρέπονται σε ψυκτικά φορτία με την βοήθεια της Συνάρτησης Μεταφοράς του Δωματίου (RTF=Room Transfer Function)"
                .AddCell(LabelStr)

            End With

            Return Table

        End Function

        Private Function GetChartTable() As Table
            Dim Table As New Table(PageNetWidth, {100})

            With Table
                .AddCell("Διάγραμμα φορτίων 24ώρου", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1)

                ' Either a temporary PDF path or an empty string when the export failed.
                Dim CTPDF As String = GetCTPdf()
                .AddCell(New PDFPage(CTPDF, New SizeF(15, 15)))

            End With

            Return Table
        End Function

        Private Function GetCTPdf() As String
            Dim pdfFilename As String = Application.Current.Folders.GetTempFilepath(".pdf")

            ' Removing any existing file first means a file at this path afterwards can only come
            ' from the SaveAs below.
            If IO.File.Exists(pdfFilename) Then IO.File.Delete(pdfFilename)
            Dim published As Boolean = _vdDoc.Document.SaveAs(pdfFilename)

            ' SaveAs reports failure through its Boolean result, and in that case the empty string
            ' is returned instead of the path.
            If Not published Then Return String.Empty
            Return pdfFilename
        End Function
#End Region

    End Class
End Namespace
