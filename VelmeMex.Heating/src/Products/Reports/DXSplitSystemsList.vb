' Builds a printable A4 portrait section that lists direct-expansion split air-conditioner
' families and their models for a project report. The constructor stores the target document,
' project labels and a copy of the family list, and swaps the default unit labels for ones read
' from the first model found. Nothing is laid out until FillContent runs. It then rebuilds the
' section's content: a project title block, followed for each family by a header table, a photo, a
' dimension drawing and the per-model tables, with page breaks between families. The private
' Get...Table methods each return one self-contained table and share only the stored fields.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports VelmeMex.Reports
Imports VelmeMex.TSystem.ComponentModel

Namespace Products.Reports

    Public Class DXSplitSystemsList : Inherits Section : Implements IDeferredProduction

#Region "Fields declaration"
        ''' <summary>
        ''' Localized text source for every translated label in this section, keyed by the report
        ''' type name and the current application language.
        ''' </summary>
        Private ReadOnly _Strings As LocalizedStrings

        Private ReadOnly _Doc As Document
        Private ReadOnly _ProjectName As String = ""
        Private ReadOnly _OfficeName As String = ""
        Private ReadOnly _Logo As Image = Nothing
        Private ReadOnly _FooterDate As String = ""
        ''' <summary>
        ''' Default unit labels shown in table headers. They remain in effect only when there are no
        ''' families or the first family has no models. Otherwise the constructor overwrites all
        ''' five.
        ''' </summary>
        Private ReadOnly _unitP As String = "[kW]"
        Private ReadOnly _unitPa As String = "[kWh/a]"
        Private ReadOnly _unitDim As String = "[mm]"
        Private ReadOnly _unitWt As String = "[kg]"
        Private ReadOnly _unitdbA As String = "[db(A)]"
        ''' <summary>
        ''' Holds its own copy of the families passed in. Adding to or removing from the caller's
        ''' list after construction does not change what the report prints.
        ''' </summary>
        Private ReadOnly _Families As New List(Of ModelTable)
#End Region

#Region "Events"
        ''' <summary>
        ''' Part of the deferred-production contract. Nothing in this class raises it.
        ''' </summary>
        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged
#End Region

#Region "Constructor"
        ''' <summary>
        ''' Families is typed as a plain model-table list, but FillContent iterates it as
        ''' split-system tables. Each element must therefore be of that type, or the For Each
        ''' conversion fails at run time.
        ''' </summary>
        Public Sub New(Document As Document, Families As IList(Of ModelTable),
                       Optional OfficeName As String = "", Optional ProjectName As String = "",
                       Optional Logo As Image = Nothing, Optional FooterDate As String = "")
            MyBase.New("", PageOrientations.Portrait, PaperSizes.A4, -1)

            ' With this class the resource name becomes "rptDXSplitSystemsList_" followed by the
            ' current language, so each language needs its own string set under that pattern.
            _Strings = New LocalizedStrings($"rpt{TypeName(Me)}_{Application.Current.Language}")

            ' AddRange copies the elements before the unit lookup below, which reads from
            ' _Families rather than from the argument.
            _Families.AddRange(Families)

            Title = _Strings.LocalizedString("Title")
            ForceEvenPageCount = True

            _Doc = Document
            _ProjectName = ProjectName
            _OfficeName = OfficeName
            _FooterDate = FooterDate
            _Logo = Logo

            ' Units come from the first model of the first family only, and every family's tables
            ' use them. The guard keeps the defaults when the list or that family's model list is
            ' empty, so indexing element 0 cannot fail.
            If _Families.Count > 0 AndAlso _Families(0).Models.Count > 0 Then
                Dim unitTexts As Dictionary(Of String, String) = Units.GetPropertyUnitTexts(_Families(0).Models(0), True)
                _unitP = unitTexts("QH")
                _unitPa = unitTexts("AnnualConsumption_Cooling")
                _unitDim = unitTexts("OU_Length")
                _unitWt = unitTexts("OU_KG")
                _unitdbA = unitTexts("OU_SoundPowerLevel")
            End If
        End Sub
#End Region

#Region "Methods"

        ''' <summary>
        ''' Hands the stored document, logo, office, date and project name to the shared
        ''' project-report header/footer routine. Two labels are looked up under the keys "Page" and
        ''' "from", each with a fallback text.
        ''' </summary>
        Public Overloads Sub InitializeHeaderFooter()
            Dim Page As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim from As String = SimpleLocalization.L("from", "από")
            InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, Page, from)
        End Sub

        ''' <summary>
        ''' Produces the whole body on demand. Clearing first means a second call rebuilds the
        ''' content instead of appending a duplicate copy. Header and footer are reinitialized on
        ''' every fill, so they reflect the fields as they are at fill time.
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            Content.Clear()
            InitializeheaderFooter()

            Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("Project"),
                                                    $"{_OfficeName} {_ProjectName}"))
            ' Each family block follows a fixed order: bookmark heading, header table, photo,
            ' drawing, heating table, optional cooling table, outdoor unit table, indoor unit
            ' table. A small blank paragraph separates consecutive tables.
            For Each family As DXAirConditionerSplitSystemTable In _Families
                Content.Add(New Bookmark(family.FullName, _Doc.GetStyle(VelmeMex.Documents.Style.StyleType.Heading3)))
                Content.Add(GetHeaderTable(family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetIndicativePhotoTable(family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetDimensionDrawingTable(family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetModelsHeatingTable(family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                ' Cooling data is printed only for families whose operation is exactly
                ' HeatingAndCooling. Any other operation value gets the heating table alone.
                If family.Operation = HeatPumpOperations.HeatingAndCooling Then
                    Content.Add(GetModelsCoolingTable(family))
                    Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                End If
                Content.Add(GetModelsOutDoorUnitDimensionsTable(family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetModelsInDoorUnitDimensionsTable(family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                ' The last-item test is a reference comparison. Every family except the final one
                ' ends with a page break, so no blank page trails the list.
                If family IsNot _Families.ToExtendedList.LastItem Then Content.Add(New PageBreak())
            Next
            ' With an empty list the loop adds nothing, and this single plain paragraph replaces
            ' the family blocks. The section title block is still added above it.
            If _Families.Count = 0 Then _
                Content.Add(New Paragraph(_Strings.LocalizedString("ProjectHasNo") & " " & Title, _Doc.GetStyle("Plain")))
        End Sub

        ''' <summary>
        ''' Two-column label/value sheet with a 25/75 width split. Labels get the report header
        ''' color and values use no background. Enum and Boolean properties print through ToString,
        ''' so they appear as their member names or True/False, not as translated text.
        ''' </summary>
        Private Function GetHeaderTable(family As DXAirConditionerSplitSystemTable) As Table
            Dim tbl As New Table(PageNetWidth, 25, 75)
            With tbl
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.left
                .Cell_ActiveBackColor = Nothing
                .AddCell(_Strings.LocalizedString("Manufacturer"), , Document.ReportTableHeaderColor)
                .AddCell(family.ManufacturerName)
                .AddCell(_Strings.LocalizedString("Series"), , Document.ReportTableHeaderColor)
                .AddCell(family.CategoryName)
                .AddCell(_Strings.LocalizedString("Family"), , Document.ReportTableHeaderColor)
                .AddCell(family.Name)
                .AddCell(_Strings.LocalizedString("Operation"), , Document.ReportTableHeaderColor)
                .AddCell(family.Operation.ToString)
                .AddCell(_Strings.LocalizedString("InverterDriven"), , Document.ReportTableHeaderColor)
                .AddCell(family.InverterDriven.ToString)
                .AddCell(_Strings.LocalizedString("FanLocation"), , Document.ReportTableHeaderColor)
                .AddCell(family.FanLocation.ToString)
                .AddCell(_Strings.LocalizedString("Notes"), , Document.ReportTableHeaderColor)
                .AddCell(family.Notes)
                ' The datasheet row is added only when the family has at least one model, and it
                ' uses the first model's datasheet value.
                If family.Models.Count > 0 Then
                    .AddCell("Link", , Document.ReportTableHeaderColor)
                    .AddCell(family.Models(0).ProductDataSheet)
                End If
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Single-column table with a title cell and the family image below it. KeepTogether asks
        ''' the layout to hold the two rows on one page.
        ''' </summary>
        Private Function GetIndicativePhotoTable(family As DXAirConditionerSplitSystemTable) As Table
            Dim tbl As New Table(PageNetWidth, 100)
            With tbl
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("IndicativePhoto"), , Document.ReportTableHeaderColor)
                ' The image is sized to half of the page's net width and placed centered and
                ' bottom-aligned in its cell.
                .AddCell(New Table.Cell(New Image(family.ImageBitmap, PageNetWidth * 0.5!, True, Style.HorizontalAlignments.left),
                                        , Style.HorizontalAlignments.center, Style.VerticalAlignments.bottom))
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Same layout as the photo table, but shows the family's dimension drawing bitmap.
        ''' </summary>
        Private Function GetDimensionDrawingTable(family As DXAirConditionerSplitSystemTable) As Table
            Dim tbl As New Table(PageNetWidth, 100)
            With tbl
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("DimensionDrawing"), , Document.ReportTableHeaderColor)
                .AddCell(New Table.Cell(New Image(family.DimensionDrawingBitmap, PageNetWidth * 0.5!, True, Style.HorizontalAlignments.left),
                                        , Style.HorizontalAlignments.center, Style.VerticalAlignments.bottom))
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Seven-column heating table with a multi-row header. Row one is the title spanning all
        ''' seven columns. In row two, No, Model and Energy class span three rows and Annual
        ''' consumption spans two. That leaves exactly three free cells in row three for the symbols
        ''' and four in row four for the units.
        ''' </summary>
        Private Function GetModelsHeatingTable(family As DXAirConditionerSplitSystemTable) As Table
            Dim tbl As New Table(PageNetWidth, 5, 40, 11, 11, 11, 11, 11)
            With tbl
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ' The sixth argument spans the title across all seven columns. The "Small" style
                ' then stays active for the remaining header cells.
                .AddCell(_Strings.LocalizedString("Heating Capacity"), _Doc.GetStyle("HeaderExtraSmall"),, , , 7)
                .AddCell(_Strings.LocalizedString("No"),,,,,, 3)
                .AddCell(_Strings.LocalizedString("Model"),,,,,, 3)
                .AddCell(_Strings.LocalizedString("RatedCapacity"))
                .AddCell(_Strings.LocalizedString("RatedEfficiency"))
                .AddCell(_Strings.LocalizedString("SeasonalEfficiency"))
                .AddCell(_Strings.LocalizedString("AnnualConsumption"),,,,,, 2)
                .AddCell(_Strings.LocalizedString("EnergyClass"),,,,,, 3)
                ' Symbols fill the three cells under rated capacity, rated efficiency and seasonal
                ' efficiency. COP and SCOP are unitless, so blanks sit under them in the next row.
                .AddCells({"Q<sub>H</sub>", "COP", "SCOP"}, _Doc.GetStyle("ExtraSmallSymbol"))
                .AddCells({_unitP, "", "", _unitPa}, _Doc.GetStyle("ExtraSmallSymbol"))
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveBackColor = Nothing
                ' Style and background are reset before the data rows so that model rows print
                ' without the header color.
                For Each mdl As DXAirConditionerSplitSystemModel In family.Models
                    ' Row numbers come from the model's position plus one, so the third model
                    ' shows 3. IndexOf returns the first match, so a model object listed twice
                    ' shows the same number both times.
                    .AddCell(family.Models.IndexOf(mdl) + 1)
                    .AddCell(mdl.Name,,, Style.HorizontalAlignments.left)
                    ' Zero or negative efficiency and consumption values print as "-", so missing
                    ' data is not shown as 0. Capacity prints whatever its value is, e.g. 7.1
                    ' becomes 7.10 under N2. Consumption is rounded to a whole number under N0,
                    ' e.g. 1234.6 becomes 1,235 where commas group digits.
                    .AddCells({$"{mdl.QH:N2}",
                              If(mdl.COP > 0, $"{mdl.COP:N2}", "-"),
                              If(mdl.SCOP > 0, $"{mdl.SCOP:N2}", "-"),
                              If(mdl.AnnualConsumption_Heating > 0, $"{mdl.AnnualConsumption_Heating:N0}", "-"),
                              $"{mdl.EnergyLabel_Heating}"})
                Next
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Mirrors the heating table cell for cell, but reads the cooling capacity, EER, SEER,
        ''' cooling consumption and cooling energy label. FillContent adds it only for families that
        ''' both heat and cool.
        ''' </summary>
        Private Function GetModelsCoolingTable(family As DXAirConditionerSplitSystemTable) As Table
            Dim tbl As New Table(PageNetWidth, 5, 40, 11, 11, 11, 11, 11)
            With tbl
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("Cooling Capacity"), _Doc.GetStyle("HeaderExtraSmall"),, , , 7)
                .AddCell(_Strings.LocalizedString("No"),,,,,, 3)
                .AddCell(_Strings.LocalizedString("Model"),,,,,, 3)
                .AddCell(_Strings.LocalizedString("RatedCapacity"))
                .AddCell(_Strings.LocalizedString("RatedEfficiency"))
                .AddCell(_Strings.LocalizedString("SeasonalEfficiency"))
                .AddCell(_Strings.LocalizedString("AnnualConsumption"),,,,,, 2)
                .AddCell(_Strings.LocalizedString("EnergyClass"),,,,,, 3)
                ' The annual consumption unit here reuses the same label as the heating table,
                ' taken from the cooling consumption property in the constructor.
                .AddCells({"Q<sub>C</sub>", "EER", "SEER"}, _Doc.GetStyle("ExtraSmallSymbol"))
                .AddCells({_unitP, "", "", _unitPa}, _Doc.GetStyle("ExtraSmallSymbol"))
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveBackColor = Nothing
                For Each mdl As DXAirConditionerSplitSystemModel In family.Models
                    .AddCell(family.Models.IndexOf(mdl) + 1)
                    .AddCell(mdl.Name,,, Style.HorizontalAlignments.left)
                    .AddCells({$"{mdl.QC:N2}",
                              If(mdl.EER > 0, $"{mdl.EER:N2}", "-"),
                              If(mdl.SEER > 0, $"{mdl.SEER:N2}", "-"),
                              If(mdl.AnnualConsumption_Cooling > 0, $"{mdl.AnnualConsumption_Cooling:N0}", "-"),
                              $"{mdl.EnergyLabel_Cooling}"})
                Next
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Twelve-column outdoor unit table. Column widths 4, 20, 8, 8, 8, 8, 6, 6, 7, 7, 10 and 8
        ''' percent sum to 100.
        ''' </summary>
        Private Function GetModelsOutDoorUnitDimensionsTable(family As DXAirConditionerSplitSystemTable) As Table
            Dim tbl As New Table(PageNetWidth, 4, 20, 8, 8, 8, 8, 6, 6, 7, 7, 10, 8)
            With tbl
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ' The header is five rows deep. No and Model span four rows. Dimensions spans six
                ' columns and Electrical data spans four, which fills row two.
                .AddCell(_Strings.LocalizedString("OutdoorUnit"), _Doc.GetStyle("HeaderExtraSmall"),, , , 12)
                .AddCell(_Strings.LocalizedString("No"),,,,,, 4)
                .AddCell(_Strings.LocalizedString("Model"),,,,,, 4)
                .AddCell(_Strings.LocalizedString("Dimensions"),,,, , 6)
                .AddCell(_Strings.LocalizedString("ElectricalData"),,,, , 4)
                ' Row three holds the four size cells, the two sound-level cells (two rows each),
                ' Phases (three rows) and three electrical cells: ten cells in ten free columns.
                .AddCells({_Strings.LocalizedString("Width"), _Strings.LocalizedString("Height"), _Strings.LocalizedString("Depth"), _Strings.LocalizedString("NetWeight")})
                .AddCell("Στάθμη ηχητικής ισχύος",,,,,, 2)
                .AddCell("Στάθμη ηχητικής πίεσης",,,,,, 2)
                .AddCell(_Strings.LocalizedString("Phases"),,,,,, 3)
                .AddCells({_Strings.LocalizedString("Voltage"), _Strings.LocalizedString("Frequency"), "MCB"})
                .AddCells({"(W)", "(H)", "(D)", "(Wt)", "(U)", "(f)", "(In)"})
                ' Row five has nine free columns, because No, Model and Phases are still spanning.
                ' The sound cells take the dB(A) unit and the electrical cells take volts, hertz
                ' and amperes.
                .AddCells({_unitDim, _unitDim, _unitDim, _unitWt, _unitdbA, _unitdbA, "[V]", "[Hz]", "[A]"})
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveBackColor = Nothing
                For Each mdl As DXAirConditionerSplitSystemModel In family.Models
                    .AddCell(family.Models.IndexOf(mdl) + 1)
                    .AddCell(mdl.OU_Name,,, Style.HorizontalAlignments.left)
                    ' Sizes and weight print with one decimal. Sound levels print as "-" when zero
                    ' or below. Phase count prints as is, while voltage, frequency and breaker
                    ' current are rounded to whole numbers.
                    .AddCells({$"{mdl.OU_Length:N1}",
                              $"{mdl.OU_Height:N1}",
                              $"{mdl.OU_Depth:N1}",
                              $"{mdl.OU_KG:N1}",
                              If(mdl.OU_SoundPowerLevel > 0, $"{mdl.OU_SoundPowerLevel:N0}", "-"),
                              If(mdl.OU_SoundPressureLevel > 0, $"{mdl.OU_SoundPressureLevel:N0}", "-"),
                              $"{mdl.PHASES}",
                              $"{mdl.VOLTAGE:N0}",
                              $"{mdl.FREQUENCY:N0}",
                              $"{mdl.OU_CB_In:N0}"})
                Next
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Indoor unit table with seven columns. No, Model and Refrigerant span three header rows,
        ''' and the size and weight headings take the remaining four columns.
        ''' </summary>
        Private Function GetModelsInDoorUnitDimensionsTable(family As DXAirConditionerSplitSystemTable) As Table
            Dim tbl As New Table(PageNetWidth, 4, 40, 10, 10, 10, 10, 16)
            With tbl
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ' This title uses the "HeaderSmall" style, while the other model tables use
                ' "HeaderExtraSmall".
                .AddCell(_Strings.LocalizedString("Indoor unit dimensions"), _Doc.GetStyle("HeaderSmall"),, , , 7)
                .AddCell(_Strings.LocalizedString("No"),,,,,, 3)
                .AddCell(_Strings.LocalizedString("Model"),,,,,, 3)
                .AddCells({_Strings.LocalizedString("Width"), _Strings.LocalizedString("Height"), _Strings.LocalizedString("Depth"), _Strings.LocalizedString("NetWeight")})
                .AddCell(_Strings.LocalizedString("Refrigerant"),,,,,, 3)
                .AddCells({"(W)", "(H)", "(D)", "(Wt)"})
                .AddCells({_unitDim, _unitDim, _unitDim, _unitWt})
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveBackColor = Nothing
                For Each mdl As DXAirConditionerSplitSystemModel In family.Models
                    .AddCell(family.Models.IndexOf(mdl) + 1)
                    .AddCell(mdl.IU_Name,,, Style.HorizontalAlignments.left)
                    ' The fifth value fills the refrigerant column and is always written as an
                    ' empty string.
                    .AddCells({$"{mdl.IU_Length:N1}",
                              $"{mdl.IU_Height:N1}",
                              $"{mdl.IU_Depth:N1}",
                              $"{mdl.IU_KG:N1}",
                              ""})
                Next
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Builds a port table from the outdoor unit's liquid port 1 and gas port 2. FillContent
        ''' does not call it.
        ''' </summary>
        Private Function GetModelsConnectionsTable(family As DXAirConditionerSplitSystemTable) As Table
            Dim tbl As New Table(PageNetWidth, 4, 28, 7, 6, 6, 6, 9, 7, 6, 6, 6, 9)
            With tbl
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ' The title spans all twelve columns. Below it, each port heading spans five
                ' columns: one for Side, three for x, y and z, and one for DN.
                .AddCell("Αναμονές συνδέσεις νερού θέρμανσης", _Doc.GetStyle("HeaderSmall"),, , , 12)
                .AddCell(_Strings.LocalizedString("No"),,,,,, 3)
                .AddCell(_Strings.LocalizedString("Model"),,,,,, 3)
                .AddCell("Θύρα 1, Είσοδος νερού",,,,, 5)
                .AddCell("Θύρα 2, Εξοδος νερού",,,,, 5)
                .AddCell(_Strings.LocalizedString("Side"),,,,,, 2)
                .AddCells({"x", "y", "z"})
                .AddCell("DN",,,,,, 2)
                .AddCell(_Strings.LocalizedString("Side"),,,,,, 2)
                .AddCells({"x", "y", "z"})
                .AddCell("DN",,,,,, 2)
                ' Six dimension units go under the x, y and z columns of both ports. Side and DN
                ' need no unit row because they span two rows.
                .AddCells({_unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitDim})
                .Cell_ActiveBackColor = Nothing

                ' Each data row gives the model number, then each port's side and its coordinates
                ' rounded to whole numbers, with an empty DN cell after each port.
                For Each mdl As DXAirConditionerSplitSystemModel In family.Models
                    .AddCell(family.Models.IndexOf(mdl) + 1)
                    .AddCells({$"{mdl.OU_LiquidPort1.Side}",
                              $"{mdl.OU_LiquidPort1.X:N0}",
                              $"{mdl.OU_LiquidPort1.Y:N0}",
                              $"{mdl.OU_LiquidPort1.Z:N0}",
                              "",
                              $"{mdl.OU_GasPort2.Side}",
                              $"{mdl.OU_GasPort2.X:N0}",
                              $"{mdl.OU_GasPort2.Y:N0}",
                              $"{mdl.OU_GasPort2.Z:N0}",
                              ""})
                Next
            End With
            Return tbl
        End Function

#End Region

    End Class

End Namespace
