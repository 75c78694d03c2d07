' Builds a portrait report section that shows, for each zone, its summer psychrometry inputs, the
' loads derived from them, the list of psychrometric points, a spreadsheet of chart points, and
' two embedded PDF drawings. The constructor loads localized strings, report settings and unit
' labels, then calls FillContent, so all content is built during construction. FillContent adds
' the title, bookmark and project header table once. It then appends each zone's tables in a fixed
' order, separated by spacer paragraphs and page breaks. Tables A and B share the
' AddFourColumnsRow layout of label, symbol, value and unit.
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Localization
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Style
Imports VelmeMex.WeatherFiles
Imports VelmeMex.Applications

Namespace Cooling.Reports
    Public Class ZonePsychrometry
        Inherits Section

        ''' <summary>
        ''' Strings come from a resource whose name joins the class's type name and the current
        ''' application language.
        ''' </summary>
        Private _strings As LocalizedStrings
        Private _doc As Document
        ''' <summary>
        ''' Report settings supply the header logo, the footer text and the date string used by
        ''' InitializeHeaderFooter.
        ''' </summary>
        Private _RS As VelmeMex.Reports.Settings
        Private _location As Location
        Private _project As HeatingProject
        Private _projectFullName As String
        ''' <summary>
        ''' Unit labels start empty and are filled in the constructor from the project's unit
        ''' settings. They must be set before FillContent runs, because every table reads them.
        ''' </summary>
        Private _unitP As String = ""
        Private _unitPr As String = ""
        Private _unitQ As String = ""
        Private _unitT As String = ""
        ''' <summary>
        ''' This temperature label is requested with an extra True argument and is used only in the
        ''' unit header row of table Δ.
        ''' </summary>
        Private _unitTw As String = ""

        Public Sub New(document As Document, project As HeatingProject, flats As IEnumerable(Of Flat))
            MyBase.New("", Section.PageOrientations.Portrait)
            ' With a language value of L, the resource name becomes "rptZonePsychrometry_L", so
            ' each language needs its own resource.
            _strings = New LocalizedStrings($"rpt{ TypeName(Me) }_{ Applications.Application.Current.Language }")
            Title = _strings.LocalizedString("Title")
            _doc = document
            _project = project
            ' Settings are loaded once per section and reused for the header and footer.
            _RS = VelmeMex.Reports.Settings.Load
            _unitT = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Temperature)
            _unitTw = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Temperature, True)
            _unitP = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power)
            _unitPr = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_AirPressureDrop)
            _unitQ = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_AirFlowRate)
            ' FillContent must stay last, because it reads _doc, _project, _RS and every unit
            ' label assigned above.
            FillContent(flats)
        End Sub

        Public Sub InitializeHeaderFooter()
            ' Each page label has an English text and a Greek alternative. Both are passed to the
            ' shared project-report header builder together with the logo, footer, date and
            ' project name.
            Dim _L As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim _from As String = SimpleLocalization.L("from", "από")
            InitializeHeaderFooterForProjectReport(_doc, _
                New Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _project.FullName, _L, _from)
        End Sub

        Private Sub FillContent(flats As IEnumerable(Of Flat))
            ' This flag is set before any content is added, and the header and footer are
            ' initialized before the title block.
            ForceEvenPageCount = True
            InitializeHeaderFooter()
            ' The title block pairs the localized "%%Project%%" label with the project's full
            ' name.
            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("%%Project%%"), _project.FullName))

            '1. BookMark 
            Content.Add(New Bookmark($"{ Title }", _doc.GetStyle(Style.StyleType.Chapter)))

            '1. Print header table (only for the 1st page)
            Content.Add(GetHeaderTable)
            ' A single-space paragraph in the extra-small style serves as a vertical spacer, here
            ' and between the tables below.
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))

            ' Print a一. Δεδομένα Ζώνης for the cooling period and grafikes parastaseis ---------------------
            For Each f In flats
                ' Each zone fills three page-broken blocks: tables A and B, then tables Γ and Δ,
                ' then the chart and the air-handling-unit sketch.
                Content.Add(GetBody1Table(CType(f, Flat)))
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
                Content.Add(GetBody2Table(f))
                Content.Add(New PageBreak)
                Content.Add(GetBody3Table(f))
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
                Content.Add(GetBody4Table(f))
                Content.Add(New PageBreak)
                Content.Add(GetChartPicture(f))
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
                Content.Add(GetAHUPicture(f))
                ' The zone is compared with the collection's last element using Flat's <>
                ' operator, so no page break follows the final zone. An empty collection never
                ' reaches this test.
                If f <> flats.Last Then
                    Content.Add(New PageBreak)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Headers and data are matched by position, so both arrays must keep the same order:
        ''' code-name, address and owner.
        ''' </summary>
        Private Function GetHeaderTable() As Table
            Dim _headers As String() = {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                                        SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                                        SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim _data As String() = {_project.FullName, _project.FullAddress, _project.Customer.FullName}

            Return GetHeaderTableForProjectReport(_doc, _headers, _data)
        End Function

        Private Function GetBody1Table(f As Flat) As Table
            ' The relative widths 60/20/10/10 give label, symbol, value and unit columns. Title
            ' rows span all 4 columns.
            Dim _table As Table = New Table(PageNetWidth, {60, 20, 10, 10})
            With _table
                .AddCell($"Ζώνη : {f.FullName}", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, , , 4)
                .AddCell("A. Δεδομένα Ζώνης για το καλοκαίρι", _doc.GetStyle("HeaderLarge"), Document.ReportTableHeaderColor, , , 4)
                AddFourColumnsRow(_table, "1. Εσωτερική Θερμοκρασία σχεδιασμού ξηρού βολβού", "RMDB", String.Format("{0:N1}", f.PsychrometryData.RoomDBulbCooling), _unitT)
                AddFourColumnsRow(_table, "   Εσωτερική σχετική υγρασία", "RMRH", String.Format("{0:N1}", f.PsychrometryData.RoomRHCooling), "%")
                AddFourColumnsRow(_table, "2. Θερμοκρασία ξηρού βολβού εξωτερικού (νωπού) αέρα", "OADB", String.Format("{0:N1}", f.PsychrometryData.nOADB), _unitT)
                AddFourColumnsRow(_table, "   Σχετική υγρασία εξωτερικού (νωπού) αέρα", "OARH", String.Format("{0:N1}", f.PsychrometryData.nOARH), "%")
                AddFourColumnsRow(_table, "3. Αισθητό φορτίο χώρου της Ζώνης", "RSH", String.Format("{0:N0}", f.PsychrometryData.RSH), _unitP)
                AddFourColumnsRow(_table, "   Λανθάνον φορτίο χώρου της Ζώνης", "RLH", String.Format("{0:N0}", f.PsychrometryData.RLH), _unitP)
                ' The total is computed here rather than read from the data. For example, RSH
                ' 3,000 plus RLH 1,000 prints 4,000.
                AddFourColumnsRow(_table, "   Ολικό φορτίο χώρου της Ζώνης ", "RΤH=RSH+RLH", String.Format("{0:N0}", f.PsychrometryData.RSH + f.PsychrometryData.RLH), _unitP)

                ' The factor is read from the stored SHF, not recomputed from the RSH and total
                ' rows above.
                AddFourColumnsRow(_table, "   Συντελεστής αισθητής θερμότητας ", "RSHF=RSH/RTH", String.Format("{0:N2}", f.PsychrometryData.SHF), "")
                ' Group heading rows pass empty symbol, value and unit so the row still fills four
                ' cells and the next row stays aligned.
                AddFourColumnsRow(_table, "4. Ανεμιστήρας επιστροφής (Return fan)", "", "", "")
                AddFourColumnsRow(_table, "   Στατική πίεση", "FASPRr", String.Format("{0:N2}", f.PsychrometryData.RFAN_StaticPressure), _unitPr)
                AddFourColumnsRow(_table, "   Βαθμός απόδοσης ηλεκτροκινητήρα", "MTREFr", String.Format("{0:N0}", f.PsychrometryData.RFAN_MotorEfficiency), "%")
                AddFourColumnsRow(_table, "   Βαθμός απόδοσης φτερωτής", "BLDEFr", String.Format("{0:N0}", f.PsychrometryData.RFAN_MechanicalEfficiency), "%")
                AddFourColumnsRow(_table, "5. Ανεμιστήρας προσαγωγής (Supply fan)", "", "", "")
                AddFourColumnsRow(_table, "   Στατική πίεση", "FASPRs", String.Format("{0:N2}", f.PsychrometryData.SFAN_StaticPressure), _unitPr)
                AddFourColumnsRow(_table, "   Βαθμός απόδοσης ηλεκτροκινητήρα", "MTREFs", String.Format("{0:N0}", f.PsychrometryData.SFAN_MotorEfficiency), "%")
                AddFourColumnsRow(_table, "   Βαθμός απόδοσης φτερωτής", "BLDEFs", String.Format("{0:N0}", f.PsychrometryData.SFAN_MechanicalEfficiency), "%")
                AddFourColumnsRow(_table, "6. Απώλειες στον αεραγωγό επιστροφής (Return duct)", "DUCTDTr", String.Format("{0:N2}", f.PsychrometryData.RDUCT_TempDifference), _unitT)
                AddFourColumnsRow(_table, "   Απώλειες στον αεραγωγό προσαγωγής (Supply duct)", "DUCTDTs", String.Format("{0:N2}", f.PsychrometryData.SDUCT_TempDifference), _unitT)
                ' The bypass factor and both supply-air limits are printed with three decimals.
                ' The coil water temperatures use one.
                AddFourColumnsRow(_table, "7.  Συντελεστής παράκαμψης ψυκτικού στοιχείου", "Bf", String.Format("{0:N3}", f.PsychrometryData.CoilBypassFactor), "")
                AddFourColumnsRow(_table, "   θερμοκρασία εισόδου ψυκτικού μέσου", "TWIN", String.Format("{0:N1}", f.PsychrometryData.CoilCoolingWaterInletTemperature), _unitT)
                AddFourColumnsRow(_table, "   θερμοκρασία εξόδου ψυκτικού μέσου", "TWOUT", String.Format("{0:N1}", f.PsychrometryData.CoilCoolingWaterOutletTemperature), _unitT)
                AddFourColumnsRow(_table, "8.  Μέγιστη επιτρεπόμενη θερμοκρασία προσαγόμενου αέρα", "SADBmax", String.Format("{0:N3}", f.PsychrometryData.SAMaximumTemperature), _unitT)
                AddFourColumnsRow(_table, "    Ελάχιστη επιτρεπόμενη θερμοκρασία προσαγόμενου αέρα", "SADBmin", String.Format("{0:N3}", f.PsychrometryData.SAMinimumTemperature), _unitT)

            End With
            Return _table
        End Function
        Private Function GetBody2Table(f As Flat) As Table
            Dim _table As Table = New Table(PageNetWidth, {60, 20, 10, 10})
            With _table
                .AddCell("B. Αποτελέσματα υπολογισμών Ζώνης για το καλοκαίρι", _doc.GetStyle("HeaderLarge"), Document.ReportTableHeaderColor, , , 4)
                ' The percentage stays 0 when Vc is zero or negative, which avoids a division by
                ' zero. For example, Voa 300 and Vc 1,200 give 25.0%.
                Dim _oaPercentage As Double = 0
                If f.PsychrometryData.Vc > 0 Then
                    _oaPercentage = (f.PsychrometryData.Voa / f.PsychrometryData.Vc) * 100
                End If
                AddFourColumnsRow(_table, "1. Παροχή προσαγόμενου αέρα στη ζώνη", "Vc", String.Format("{0:N1}", f.PsychrometryData.Vc), _unitQ)
                AddFourColumnsRow(_table, "2. Παροχή νωπόυ αέρα στη ζώνη", "Voa", String.Format("{0:N1}", f.PsychrometryData.Voa), _unitQ)
                AddFourColumnsRow(_table, "3. Ποσοστό νωπού αέρα", "Voa", String.Format("{0:N1}", _oaPercentage), "%")
                AddFourColumnsRow(_table, "2. Αισθητό φορτίο νωπού αέρα", "OASH", String.Format("{0:N0}", f.PsychrometryData.OASH_C), _unitP)
                AddFourColumnsRow(_table, "   Λανθάνον φορτίο νωπού αέρα", "OALH", String.Format("{0:N0}", f.PsychrometryData.OALH_C), _unitP)
                AddFourColumnsRow(_table, "   Ολικό φορτίο νωπού αέρα", "OATH = OASH + OALH", String.Format("{0:N0}", f.PsychrometryData.OASH_C + f.PsychrometryData.OALH_C), _unitP)
                ' Zone totals add room loads to outdoor-air loads. For example, RSH 3,000 plus
                ' OASH 500 gives TSH 3,500, RLH 1,000 plus OALH 800 gives TLH 1,800, and the grand
                ' total is 5,300.
                Dim _totalSensibleLoad As Double = f.PsychrometryData.RSH + f.PsychrometryData.OASH_C
                Dim _totalLatentLoad As Double = f.PsychrometryData.RLH + f.PsychrometryData.OALH_C
                AddFourColumnsRow(_table, "3. Συνολικό Αισθητό φορτίο ζώνης", "TSH = RSH + OASH", String.Format("{0:N0}", _totalSensibleLoad), _unitP)
                AddFourColumnsRow(_table, "   Συνολικό Λανθάνον φορτίο ζώνης", "TLH = RLH + OALH", String.Format("{0:N0}", _totalLatentLoad), _unitP)
                AddFourColumnsRow(_table, "   Συνολικό Ολικό φορτίο ζώνης", "GTH = TSH + TLH", String.Format("{0:N0}", _totalSensibleLoad + _totalLatentLoad), _unitP)
            End With
            Return _table
        End Function
        Private Function GetBody3Table(f As Flat) As Table
            ' The table has one full-width column, and each result string gets its own row. An
            ' empty result collection leaves only the two heading rows.
            Dim _table As Table = New Table(PageNetWidth, {100})
            With _table
                .AddCell($"Ζώνη : {f.FullName}", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor)
                .AddCell("Γ. Λίστα με τα σημεία της ψυχρομετρίας της Ζώνης το καλοκάιρι", _doc.GetStyle("HeaderLarge"), Document.ReportTableHeaderColor)
                ' The result strings are printed as stored, centered, with no formatting applied
                ' here.
                For Each _pr As String In f.PsychrometryData.PsychrometryResults
                    .AddCell(_pr, _doc.GetStyle("SmallLabel"), Nothing, HorizontalAlignments.Center)
                Next
            End With
            Return _table
        End Function
        Private Function GetBody4Table(f As Flat) As Table
            ' The ten relative widths cover point number, target point, keyword, a wide
            ' description and six numeric columns. The title cell spans all ten.
            Dim _table As Table = New Table(PageNetWidth, {7, 7, 10, 34, 7, 7, 7, 7, 7, 7})
            With _table
                .AddCell("Δ. Λογιστικό φύλλο με τα σημεία στον ψυχρομετρικό χάρτη", _doc.GetStyle("HeaderLarge"), Document.ReportTableHeaderColor, , , 10)
                ' The Cell_Active* properties set the defaults for the following AddCell calls
                ' that omit style, alignment or color.
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = HorizontalAlignments.Right
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ' The three AddCells calls below each supply six cells: names, symbols and units
                ' for the value columns. The four leading headers pass 3 as an extra argument to
                ' match those three rows.
                .AddCell("Αριθμός σημείου", , , , , , 3)
                .AddCell("Προς σημείο", , , , , , 3)
                .AddCell("Λέξη κλειδί", , , , , , 3)
                .AddCell("Περιγραφή", , , , , , 3)
                .AddCells({"Θερμοκ. ξηρού β.", "Λόγος Υγρασίας", "Σχετική Υγρασία", "Θερμοκ. υγρού β.", "Ενθαλπία", "Διαφορά θερμοκ."})
                .AddCells({"(Tdbub)", "(W)", "(RH)", "(Twbub)", "(H)", "(ΔT)"})
                .AddCells({_unitTw, "[g/kg]", "[%]", _unitTw, "[kj/kg]", _unitTw})
                ' The header background is cleared so data rows use the default color. Right
                ' alignment is kept.
                .Cell_ActiveBackColor = Nothing
                .Cell_ActiveHorizontalAlignment = HorizontalAlignments.Right
                For Each _pcs As PsychrometryChartSegment In f.PsychrometryData.PsychrometryChartSegments
                    .AddCell(_pcs.Point)
                    ' A target point of "0" is printed as a blank cell rather than as a point
                    ' number.
                    If _pcs.ToPoint = "0" Then
                        .AddCell("")
                    Else
                        .AddCell(_pcs.ToPoint)
                    End If
                    .AddCell(_pcs.key)
                    ' Only the description is centered. Every other data cell uses the right
                    ' alignment set above.
                    .AddCell(_pcs.Name, Nothing, Nothing, HorizontalAlignments.Center)
                    ' Dry-bulb temperature and moisture ratio are always printed, even when zero.
                    .AddCell(String.Format("{0:N1}", _pcs.Tdbulb))
                    .AddCell(String.Format("{0:N1}", _pcs.W))
                    ' Relative humidity, wet-bulb temperature, enthalpy and temperature difference
                    ' print blank when zero or negative. Each row still adds exactly ten cells, so
                    ' the grid stays aligned.
                    If _pcs.RHumidity > 0 Then
                        .AddCell(String.Format("{0:N1}", _pcs.RHumidity))
                    Else
                        .AddCell("")
                    End If
                    If _pcs.TWbulb > 0 Then
                        .AddCell(String.Format("{0:N1}", _pcs.TWbulb))
                    Else
                        .AddCell("")
                    End If
                    If _pcs.Enthalpy > 0 Then
                        .AddCell(String.Format("{0:N1}", _pcs.Enthalpy))
                    Else
                        .AddCell("")
                    End If
                    If _pcs.DT > 0 Then
                        ' The temperature difference uses two decimals, while the other numeric
                        ' columns use one.
                        .AddCell(String.Format("{0:N2}", _pcs.DT))
                    Else
                        .AddCell("")
                    End If
                Next
            End With
            Return _table
        End Function
        Private Function GetChartPicture(f As Flat) As Table
            Dim _table As Table = New Table(PageNetWidth, {100})
            _table.Tag = "ChartPicture"
            ' The sketcher returns a PDF path for this project and zone. Its page is embedded at
            ' 17 by 17, while the air-handling-unit sketch below uses 17 by 10.
            Dim _pdfPath As String = Heating.Sketches.PsychrometryChartSketcher.GetPsychrometricChartPdf(_project, f)
            AddHeader(_table, "Ε. Ψυχρομετρικός χάρτης με τα σημεία ψυχρομετρίας της ζώνης", 1)
            _table.AddCell(New PDFPage(_pdfPath, New SizeF(17, 17)))
            Return _table
        End Function

        Private Function GetAHUPicture(f As Flat) As Table
            Dim _table As Table = New Table(PageNetWidth, {100})
            _table.Tag = "AHUPicture"
            ' This follows the same pattern as the chart: the table is tagged "AHUPicture", a
            ' header is added, and a single PDF page is embedded.
            Dim _pdfPath As String = Heating.Sketches.PsychrometryChartSketcher.GetAHUPdf(_project, f)
            AddHeader(_table, "ΣΤ. Σκαρίφημα KKM με τα σημεία ψυχρομετρίας της ζώνης", 1)
            _table.AddCell(New PDFPage(_pdfPath, New SizeF(17, 10)))
            Return _table
        End Function


        ''' <summary>
        ''' The header is centered across columnSpan columns. Both picture tables pass 1 because
        ''' they have a single column.
        ''' </summary>
        Private Sub AddHeader(table As Table, header As String, columnSpan As Integer)
            table.AddCell(header, _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, HorizontalAlignments.Center, , columnSpan)
        End Sub
        ''' <summary>
        ''' This writes one row of exactly four cells, so callers must keep tables built with four
        ''' columns. The value and unit cells take four extra numeric arguments of 0.02 with a
        ''' different one set to zero, which the label and symbol cells do not get.
        ''' </summary>
        Private Sub AddFourColumnsRow(table As Table, text As String, symbol As String, value As String, unit As String)
            With table
                .AddCell(text, _doc.GetStyle("SmallLabel"), Nothing, HorizontalAlignments.Center)
                .AddCell(symbol, _doc.GetStyle("SmallSymbol"), Nothing, HorizontalAlignments.Right)
                .AddCell(value, _doc.GetStyle("Small"), Nothing, HorizontalAlignments.Left, , , , 0.02, 0.02, 0.02, 0)
                .AddCell(unit, _doc.GetStyle("Small"), Nothing, HorizontalAlignments.Center, , , , 0.02, 0.02, 0, 0.02)
            End With
        End Sub
    End Class
End Namespace
