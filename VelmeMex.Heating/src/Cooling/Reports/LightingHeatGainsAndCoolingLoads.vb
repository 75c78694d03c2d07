' Builds one printable report section, portrait A4, that sets out the hour-by-hour radiant heat
' gains and cooling loads from one room's lighting. The constructor stores the project, the
' lighting record, the precomputed hourly rows and a drawing document, then calls FillContent.
' FillContent adds the header and footer, a project table, the lighting data, the room transfer
' function coefficients and the hourly table with 24-hour totals. After a page break it adds the
' formula text and a chart exported from the drawing as a PDF. Every builder reads the fields, so
' they must all be set before FillContent runs.
Imports VelmeMex.Documents
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization
Imports VectorDraw.Professional.vdObjects

Namespace Cooling.Reports

    Public Class LightingHeatGainsAndCoolingLoads
        Inherits Section

        Private _strings As LocalizedStrings
        Private _doc As Document
        Private _vdDoc As vdDocument
        Private _RS As VelmeMex.Reports.Settings
        Private _project As HeatingProject
        Private _roomLighting As RoomLighting
        ''' <summary>
        ''' Rows arrive already computed; this class only formats them and adds up the heat gain and
        ''' cooling load columns.
        ''' </summary>
        Private _tableRows As TList(Of HeatGainAnalysisTableRow)
        ''' <summary>
        ''' Set once in the constructor from the project's power unit and printed as the unit under
        ''' both the heat gain and cooling load columns.
        ''' </summary>
        Private _unitP As String = ""
        Private _unitPa As String = ""

        ''' <summary>
        ''' Assigns every field before calling FillContent, because the header, tables and chart all
        ''' read these fields during construction.
        ''' </summary>
        Public Sub New(ByVal document As Document, ByVal project As HeatingProject,
                       ByVal Lighting As RoomLighting, ByVal TableRows As TList(Of HeatGainAnalysisTableRow), tmpDoc As vdDocument)
            MyBase.New("", VelmeMex.Documents.Section.PageOrientations.Portrait, VelmeMex.Documents.Section.PaperSizes.A4)

            ' The resource key joins a fixed prefix with the current language, so a language of
            ' "en" gives "rptAirLoads_en".
            _strings = New LocalizedStrings(String.Format("rptAirLoads_{0}", Applications.Application.Current.Language))
            Title = "Αναλυτικός υπολογισμός θερμικών κερδών και ψυκτικών φορτίων 24ώρου από φωτιστικά δια ακτινοβολίας"
            _doc = document
            _project = project
            _roomLighting = Lighting
            _tableRows = TableRows
            _vdDoc = tmpDoc
            ' Report settings supply the header logo, the footer text and the date text used by
            ' InitializeHeaderFooter.
            _RS = VelmeMex.Reports.Settings.Load()
            _unitP = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power, True)
            _unitPa = String.Format("[{0}/m²]", Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power, False))
            FillContent()
        End Sub

        ''' <summary>
        ''' Page labels come in English or Greek from SimpleLocalization, and the project's full
        ''' name is passed into the header along with the settings values.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim PageStr As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim FromStr As String = Applications.SimpleLocalization.L("from", "από")
            Me.InitializeHeaderFooterForProjectReport(_doc, New VelmeMex.Documents.Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _project.FullName, PageStr, FromStr)
        End Sub

        ''' <summary>
        ''' Single-space paragraphs in small styles serve as vertical gaps between tables. The page
        ''' break puts the formula and chart after the tables on a page of their own.
        ''' </summary>
        Private Sub FillContent()
            Me.ForceEvenPageCount = True
            ' Runs after the constructor has set _RS and _project, which the header and footer
            ' read.
            InitializeHeaderFooter()
            Me.Content.Add(Template.ReportSectionTitle(_doc, Me.PageNetWidth, Title, "", ""))
            Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall"), -1))
            Me.Content.Add(GetHeaderTable)
            Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel"), -1))
            Me.Content.Add(GetRoomPeopleDataTable)
            Me.Content.Add(GetRoomTransferFunctionTable)
            Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall"), -1))
            Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall"), -1))
            Me.Content.Add(GetHeatGainsBodyTable)
            Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall"), -1))

            Me.Content.Add(New PageBreak)

            Me.Content.Add(GetFormulaTable)
            Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall"), -1))
            Me.Content.Add(GetChartTable)
        End Sub

        ''' <summary>
        ''' The arrays are declared with upper bound 2, so each holds three entries, and labels and
        ''' values pair by index.
        ''' </summary>
        Private Function GetHeaderTable() As Table
            Dim Headers(2) As String
            Dim HeaderValues(2) As String
            Headers(0) = Applications.SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου")
            Headers(1) = Applications.SimpleLocalization.L("Project Address", "Διεύθυνση Έργου")
            Headers(2) = Applications.SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")
            HeaderValues(0) = _project.FullName
            HeaderValues(1) = _project.FullAddress
            HeaderValues(2) = _project.Customer.FullName
            Return GetHeaderTableForProjectReport(_doc, Headers, HeaderValues)
        End Function

        Function GetRoomPeopleDataTable() As VelmeMex.Documents.Table
            ' Four equal columns. The title spans all four, and the six label/value pairs fill
            ' three rows of four cells. Numbers use the current culture: wattage has no decimals
            ' and a literal "W", the ballast factor has two decimals, and the radiant fraction has
            ' one decimal and a "%" sign.
            Dim tbl As New VelmeMex.Documents.Table(Me.PageNetWidth, New Single() {25, 25, 25, 25})

            With tbl
                .AddCell("Δεδομένα εσωτερικού φορτίου δωματίου", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 4)
                .AddCell("Δωμάτιο", _doc.GetStyle("HeaderSmall"), VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(_roomLighting.Room.Name, _doc.GetStyle("Small"))
                .AddCell("Όνομα φωτιστικών", _doc.GetStyle("HeaderSmall"), VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(_roomLighting.Name, _doc.GetStyle("Small"))
                .AddCell("Εγκατ.ηλεκτρική ισχύς (P)", _doc.GetStyle("HeaderSmall"), VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(String.Format("{0:N0} W", _roomLighting.Watt), _doc.GetStyle("Small"))
                .AddCell("Συντελεσής ballast", _doc.GetStyle("HeaderSmall"), VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(String.Format("{0:N2}", _roomLighting.BallastFactor), _doc.GetStyle("Small"))
                .AddCell("Ποσοστό που ακτινοβολεί", _doc.GetStyle("HeaderSmall"), VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(String.Format("{0:N1} %", _roomLighting.RadiantFraction), _doc.GetStyle("Small"))
                .AddCell("Χρονοπρόγραμμα", _doc.GetStyle("HeaderSmall"), VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(_roomLighting.ScheduleName, _doc.GetStyle("Small"))
            End With

            Return tbl
        End Function

        Function GetRoomTransferFunctionTable() As Table
            ' Third column holds the coefficients. w1 spans two rows, so it sits beside the first
            ' two settings, and v0 and v1 sit beside the last two, which keeps the grid at four
            ' rows.
            Dim tbl As New Table(Me.PageNetWidth, New Single() {25, 60, 15})

            ' The returned array is read by index as w1, v0, v1, so it must hold at least three
            ' elements.
            Dim Coeff() As Double = AshraeLegacyFunctions.RoomTransferFunctionCoefficients(_roomLighting.Room, 4)
            'Coeff(0) = w1, Coeff(1) = v0, Coeff(2) = v1

            With tbl
                .AddCell("Παράμετροι της συνάρτησης μεταφοράς του δωματίου (RTF)", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 3)
                .AddCell("Κυκλοφορία προσαγ. αέρα", _doc.GetStyle("HeaderSmall"), VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(_project.CoolingSettings.RTFAirCirculationName, _doc.GetStyle("Small"))
                .AddCell(String.Format("w<sub>1</sub> = {0:N3}", Coeff(0)), _doc.GetStyle("Small"), , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 2)
                .AddCell("Ειδική μάζα δαπέδου", _doc.GetStyle("HeaderSmall"), VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(_project.CoolingSettings.RTFFloorMassName, _doc.GetStyle("Small"))
                .AddCell("Τύπος φωτιστικών, επίπλωσης", _doc.GetStyle("HeaderSmall"), VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(String.Format("{0}", _project.CoolingSettings.RTFFurnishingName), _doc.GetStyle("Small"))
                .AddCell(String.Format("v<sub>0</sub> = {0:N3}", Coeff(1)), _doc.GetStyle("Small"), , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle)
                .AddCell("Κατασκευή περιβλήματος", _doc.GetStyle("HeaderSmall"), VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(String.Format("{0}", _project.CoolingSettings.RTFRoomEnvelopeName), _doc.GetStyle("Small"))
                .AddCell(String.Format("v<sub>1</sub> = {0:N3}", Coeff(2)), _doc.GetStyle("Small"), , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle)
            End With

            Return tbl
        End Function

        Private Function GetHeatGainsBodyTable() As Table
            ' Header block: "schedule" spans the two left columns above two group titles. "Local
            ' hour" spans three rows, so the next three rows of three cells fill only the other
            ' columns: the titles, the symbols and the units.
            Dim tbl As New Table(Me.PageNetWidth, New Single() {15, 15, 35, 35})

            With tbl
                .AddCell("Φορτία 24ώρου από φωτιστικά διά ακτινοβολίας", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 4)

                ' These active settings act as defaults for the later AddCell and AddCells calls
                ' that pass Nothing or -1, so all header cells share the small style, centring and
                ' header colour.
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell("Χρονοπρόγραμμα", Nothing, Nothing, -1, , 2)
                .AddCell("Θερμικά κέρδη φωτιστικών δια ακτινοβολίας")
                .AddCell("Ψυκτικά φορτία φωτιστικών δια ακτινοβολίας")
                .AddCell("Τοπική ώρα", Nothing, Nothing, -1, , , 3)
                .AddCell("Ποσοστό", Nothing, Nothing, -1)
                .AddCell("Θερμικό κέρδος", Nothing, Nothing, -1)
                .AddCell("Ψυκτικό φορτίο", Nothing, Nothing, -1)

                .AddCells(New String() {"PCLITE<sub>sched</sub>", "Q<sub>hg</sub>", "Q<sub>lite,rad</sub>"})
                .AddCells(New String() {"[%]", _unitP, _unitP})

                Dim HeatGainsSum As Double
                Dim CoolingLoadsSum As Double

                ' Clearing the back colour leaves the data and total rows unshaded while keeping
                ' the style and centring.
                .Cell_ActiveBackColor = Nothing
                ' One four-cell row per entry: the hour prints as "14:00" for LocalHour 14, and
                ' the other values are rounded to whole numbers. Sums add the unrounded values, so
                ' two gains of 10.4 show as 10 and 10 but total 21 (20.8 rounded).
                For Each row As HeatGainAnalysisTableRow In _tableRows
                    .AddCells(New String() {String.Format("{0}:00", row.LocalHour), String.Format("{0:N0}", row.SchedulePercent), String.Format("{0:N0}", row.HeatGain), String.Format("{0:N0}", row.CoolingLoad)})
                    HeatGainsSum += row.HeatGain
                    CoolingLoadsSum += row.CoolingLoad
                Next
                ' Total label spans the hour and percentage columns, then the two sums follow.
                ' With no rows, both totals print as 0.
                .AddCell("Σύνολο 24ώρου", Nothing, Nothing, -1, , 2)
                .AddCells(New String() {String.Format("{0:N0}", HeatGainsSum), String.Format("{0:N0}", CoolingLoadsSum)})
            End With

            Return tbl
        End Function

        Private Function GetFormulaTable() As Table
            ' One full-width column; the title is centred, and the alignment then switches to left
            ' for the explanation text.
            Dim tbl As New Table(Me.PageNetWidth, New Single() {100})

            With tbl
                .Cell_ActiveStyle = _doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                .AddCell("Αισθητό φορτίο από φωτιστικά διά ακτινοβολίας (Q<sub>lite,rad</sub>)", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle)
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Nothing
                ' Text uses the same sub, b and i tags as other cells, plus blank lines. It states
                ' Q = installed power × ballast × radiant % / 100 × schedule % / 100, so 1000 W,
                ' ballast 1.2, 50 % and 80 % give 1000 × 1.2 × 0.5 × 0.8 = 480 W, before the RTF
                ' turns gains into loads.
                Dim formula As String = "Tα θερμικά κέρδη του 24ώρου υπολογίζονται από την εξίσωση : " & vbNewLine & vbNewLine &
                    "<b><i>Q<sub>lite,rad</sub>=VALUE<sub>lite</sub>*BALLAST*(PCLITE<sub>rad</sub>/100) *(PCLITE<sub>sched</sub>/100)</b></i>" & vbNewLine & vbNewLine &
                    "Όπου: " & vbNewLine &
                    "- <i>=VALUE<sub>lite</sub></i> = Εγκατεστημένη ισχύς φωτιστικών" & vbNewLine &
                    "- <i>BALLAST</i> = Συντελεστής προσάυξησης ballast" & vbNewLine &
                    "- <i>PCLITE<sub>rad</sub></i> = Ποσοστό από το φορτίο που ακτινοβολεί" & vbNewLine &
                    "- <i>PCLITE<sub>sched</sub></i> = Ποσοστό χρονοπρογράμματος" & vbNewLine & vbNewLine &
                    "Κατόπιν, τα θερμικά κέρδη μετατρέπονται σε ψυκτικά φορτία με την βοήθεια της Συνάρτησης Μεταφοράς του Δωματίου (RTF=Room Transfer Function)"
                .AddCell(formula)
            End With

            Return tbl
        End Function

        Private Function GetChartTable() As Table
            ' One full-width cell holds the chart, embedded as a PDF page read from the file that
            ' GetCTPdf writes.
            Dim tbl As New Table(Me.PageNetWidth, New Single() {100})
            With tbl
                Dim FilePath As String = GetCTPdf()
                .AddCell(New PDFPage(FilePath, New SizeF(15, 15)))
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Saves the whole drawing document to a new temporary .pdf path. Any existing file at that
        ''' path is deleted first, so the saved file holds only this drawing. Returns the path when
        ''' SaveAs reports success and String.Empty when it reports failure.
        ''' </summary>
        Private Function GetCTPdf() As String
            Dim chartPath As String = VelmeMex.Applications.Application.Current.Folders.GetTempFilepath(".pdf")
            If IO.File.Exists(chartPath) Then
                IO.File.Delete(chartPath)
            End If
            If _vdDoc.Document.SaveAs(chartPath) Then
                Return chartPath
            Else
                Return String.Empty
            End If
        End Function

    End Class


End Namespace
