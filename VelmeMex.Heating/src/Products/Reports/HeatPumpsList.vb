' Builds a report section that lists heat-pump families, one block per family, separated by page
' breaks. The constructor stores the families and the header/footer inputs, and takes the power,
' length and weight unit labels from the first model. FillContent, called through
' IDeferredProduction, clears Content and rebuilds it: header and footer first, then a title
' table, then for each family a bookmark and a run of tables from the Get…Table builders with thin
' spacer paragraphs between them. Every table builder follows the same order: set the active
' style, alignment and header colour, add the spanned header rows, reset the back colour, then add
' one row per model.
Imports VelmeMex.Documents
Imports VelmeMex.TSystem.ComponentModel

Namespace Products.Reports

    Public Class HeatPumpsList
        Inherits Section
        Implements IDeferredProduction

        ''' <summary>
        ''' The resource set name is built from the runtime class name and the current application
        ''' language, so for this class it is "rptHeatPumpsList_" followed by the language value; a
        ''' subclass would look up a different set.
        ''' </summary>
        Private ReadOnly _Strings As New Localization.LocalizedStrings($"rpt{TypeName(Me)}_{VelmeMex.Applications.Application.Current.Language}")

        Private ReadOnly _Doc As Document
        Private ReadOnly _ProjectName As String = ""
        Private ReadOnly _OfficeName As String = ""
        Private ReadOnly _Logo As Documents.Image = Nothing
        Private ReadOnly _FooterDate As String = ""

        ''' <summary>
        ''' These bracketed labels are only defaults; the constructor replaces all three when at
        ''' least one family with at least one model exists, so every family in the report shares
        ''' the first model's units.
        ''' </summary>
        Private ReadOnly _unitP As String = "[kW]"
        Private ReadOnly _unitDim As String = "[mm]"
        Private ReadOnly _unitWt As String = "[kg]"
        Private ReadOnly _Families As New List(Of VelmeMex.Products.ModelTable)

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

        ''' <summary>
        ''' Families is copied into _Families, so later changes to the caller's list do not change
        ''' the report; the optional values feed the header/footer and the section title table.
        ''' </summary>
        Public Sub New(Document As Document, Families As IList(Of VelmeMex.Products.ModelTable), Optional OfficeName As String = "", Optional ProjectName As String = "", Optional Logo As Documents.Image = Nothing, Optional FooterDate As String = "")

            MyBase.New

            _Families.AddRange(Families)
            Title = _Strings.LocalizedString("Title")
            ForceEvenPageCount = True
            Me._Doc = Document
            Me._ProjectName = ProjectName
            Me._OfficeName = OfficeName
            Me._FooterDate = FooterDate
            Me._Logo = Logo

            ' Both counts are checked because Models(0) would fail on an empty family; with no
            ' families or an empty first family, the default labels from the field initializers
            ' stay in place.
            If _Families.Count > 0 AndAlso _Families(0).Models.Count > 0 Then
                ' The returned texts are indexed by model property name, so the capacity, length
                ' and weight columns show the units of those three properties.
                Dim UnitTexts = Units.GetPropertyUnitTexts(_Families(0).Models(0), True)
                _unitP = UnitTexts("QH_30_35")
                _unitDim = UnitTexts("OU_Length")
                _unitWt = UnitTexts("OU_KG")
            End If
        End Sub

        ''' <summary>
        ''' The page labels come from SimpleLocalization.L with a key and a Greek default, then go,
        ''' together with the stored logo, office, date and project name, to the shared
        ''' project-report header/footer setup on _Doc.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim PageString As String = VelmeMex.Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim ofString = VelmeMex.Applications.SimpleLocalization.L("from", "από")
            InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, PageString, ofString)
        End Sub

        ''' <summary>
        ''' Content is cleared first, so each call rebuilds the section from scratch instead of
        ''' appending a second copy.
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            Content.Clear()
            InitializeHeaderFooter()

            ' The opening title table shows the section title and the office and project names
            ' joined by a space; when both are empty it holds a single space.
            Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("Project"), _OfficeName & " " & _ProjectName))

            ' Each element of the ModelTable list is cast to HeatPumpTable by the For Each, so the
            ' list must hold only HeatPumpTable objects.
            For Each Family As HeatPumpTable In _Families
                ' The bookmark uses the family's full name so that each family block can be
                ' reached from the document's bookmarks.
                Content.Add(New Bookmark(Family.FullName, _Doc.GetStyle(Style.StyleType.Bookmark)))
                Content.Add(GetHeaderTable(Family))
                ' Single-space paragraphs in the ExtraSmall style act as vertical spacers between
                ' consecutive tables.
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetIndicativePhotoTable(Family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetDimensionDrawingTable(Family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetModelsHeatingTable(Family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                ' The cooling table is added only for families whose Operation is
                ' HeatingAndCooling; any other value skips it and its spacer.
                If Family.Operation = HeatPumpOperations.HeatingAndCooling Then
                    Content.Add(GetModelsCoolingTable(Family))
                    Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                End If
                Content.Add(GetModelsOutDoorUnitDimensionsTable(Family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                ' The indoor-unit table is added only for Split heat pumps, the case where the
                ' models carry IU_ dimensions.
                If Family.HeatPumpType = HeatPumpTypes.Split Then
                    Content.Add(GetModelsInDoorUnitDimensionsTable(Family))
                    Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                End If
                Content.Add(GetModelsConnectionsTable(Family))
                ' Is compares references, so the page break is left out only after the family
                ' object that is the list's last item; with one family no break is added.
                If Family Is _Families.ToExtendedList.LastItem Then
                    'Do nothing
                Else
                    Content.Add(New PageBreak)
                End If
            Next

            ' With no families the loop adds nothing, and this plain paragraph (the "ProjectHasNo"
            ' text followed by the section title) follows the title table.
            If _Families.Count = 0 Then
                Content.Add(New Paragraph(_Strings.LocalizedString("ProjectHasNo") & " " & Me.Title, _Doc.GetStyle("Plain")))
            End If

        End Sub

        ''' <summary>
        ''' Two columns, 25 and 75 parts of the page net width; labels get the header colour through
        ''' the third AddCell argument, while values use the plain Color set as the active back
        ''' colour.
        ''' </summary>
        Private Function GetHeaderTable(family As HeatPumpTable) As Table

            Dim t As Table = New Table(PageNetWidth, 25, 75)
            With t
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = New Color

                .AddCell(_Strings.LocalizedString("Manufacturer"), , Document.ReportTableHeaderColor)
                .AddCell(family.ManufacturerName)
                .AddCell(_Strings.LocalizedString("Series"), , Document.ReportTableHeaderColor)
                .AddCell(family.CategoryName)
                .AddCell(_Strings.LocalizedString("Family"), , Document.ReportTableHeaderColor)
                .AddCell(family.Name)
                .AddCell(_Strings.LocalizedString("Type"), , Document.ReportTableHeaderColor)
                ' Enum and Boolean values are shown through ToString, so they appear as member
                ' names or True/False rather than localized text.
                .AddCell(family.HeatPumpType.ToString)

                .AddCell(_Strings.LocalizedString("Operation"), , Document.ReportTableHeaderColor)
                .AddCell(family.Operation.ToString)

                .AddCell(_Strings.LocalizedString("InverterDriven"), , Document.ReportTableHeaderColor)
                .AddCell(family.InverterDriven.ToString)
                .AddCell(_Strings.LocalizedString("FanLocation"), , Document.ReportTableHeaderColor)
                .AddCell(family.FanLocation.ToString)
                .AddCell(_Strings.LocalizedString("ElectricHeater"), , Document.ReportTableHeaderColor)
                .AddCell(family.HasElectricHeater.ToString)
                .AddCell(_Strings.LocalizedString("DomesticHotWaterTank"), , Document.ReportTableHeaderColor)
                .AddCell(family.HasDomesticHotWaterTank.ToString)
                .AddCell(_Strings.LocalizedString("ThermalSolarSupport"), , Document.ReportTableHeaderColor)
                .AddCell(family.HasThermalSolarSupport.ToString)
                .AddCell(_Strings.LocalizedString("Notes"), , Document.ReportTableHeaderColor)
                .AddCell(family.Notes)
                ' The Link row is added only when the family has models, and it shows the first
                ' model's ProductDataSheet value; its label "Link" is fixed, not looked up in
                ' _Strings.
                If family.Models.Count > 0 Then
                    .AddCell("Link", , Document.ReportTableHeaderColor)
                    .AddCell(family.Models(0).ProductDataSheet)
                End If
            End With
            Return t
        End Function

        ''' <summary>
        ''' A one-column table holds a heading row and the family's image, drawn at half the page
        ''' net width and aligned left.
        ''' </summary>
        Private Function GetIndicativePhotoTable(Family As HeatPumpTable) As Table
            Dim t As Table = New Table(PageNetWidth, 1)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("IndicativePhoto"), , Document.ReportTableHeaderColor)
                .AddCell(New Documents.Table.Cell(New Documents.Image(Family.ImageBitmap, PageNetWidth * 0.5, True, Style.HorizontalAlignments.Left)))
            End With
            Return t
        End Function

        ''' <summary>
        ''' Same layout as the photo table, but using the family's dimension drawing bitmap.
        ''' </summary>
        Private Function GetDimensionDrawingTable(Family As HeatPumpTable) As Table
            Dim t As Table = New Table(PageNetWidth, 1)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("DimensionDrawing"), , Document.ReportTableHeaderColor)
                .AddCell(New Documents.Table.Cell(New Documents.Image(Family.DimensionDrawingBitmap, PageNetWidth * 0.5, True, Style.HorizontalAlignments.Left)))
            End With
            Return t
        End Function

        Private Function GetModelsHeatingTable(Family As HeatPumpTable) As Table
            ' Ten columns whose widths add up to 100 (4 + 40 + 8 × 7). Judging by the cell counts,
            ' the last two AddCell arguments act as column span and row span.
            Dim t As New Table(PageNetWidth, 4, 40, 7, 7, 7, 7, 7, 7, 7, 7)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ' Row layout: the title spans all 10 columns; No and Model each span rows 2 to 5;
                ' the air-temperature cell spans the 8 value columns; four water-temperature cells
                ' span 2 columns each; then 8 symbol cells and 8 unit cells fill rows 4 and 5.
                .AddCell(_Strings.LocalizedString("Heating Capacity"), _Doc.GetStyle("HeaderExtraSmall"), , , , 10)
                .AddCell(_Strings.LocalizedString("No"), , , , , 1, 4)
                .AddCell(_Strings.LocalizedString("Model"), , , , , 1, 4)
                .AddCell("T<sub>a</sub>=7/6°C", , , , , 8, 1)

                .AddCell("T<sub>w</sub>=30/35°C", , , , , 2, 1)
                .AddCell("T<sub>w</sub>=40/45°C", , , , , 2, 1)
                .AddCell("T<sub>w</sub>=47/55°C", , , , , 2, 1)
                .AddCell("T<sub>w</sub>=55/65°C", , , , , 2, 1)

                .AddCells({"Q<sub>H</sub>", "COP", "Q<sub>H</sub>", "COP", "Q<sub>H</sub>", "COP", "Q<sub>H</sub>", "COP"}, _Doc.GetStyle("ExtraSmallSymbol"))
                .AddCells({_unitP, "", _unitP, "", _unitP, "", _unitP, ""}, _Doc.GetStyle("ExtraSmallSymbol"))
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                ' From here on, cells use the plain back colour, so only the header rows carry
                ' ReportTableHeaderColor.
                .Cell_ActiveBackColor = New Color

                For Each model As HeatPumpModel In Family.Models
                    ' The row number is the model's IndexOf position plus one, found by a linear
                    ' search each time; a model object listed twice gets the number of its first
                    ' occurrence.
                    .AddCell((Family.Models.IndexOf(model) + 1).ToString)
                    .AddCell(model.Name, , , Style.HorizontalAlignments.Left)
                    ' "N2" formats with two decimals and the current culture's separators, so a
                    ' capacity of 8.5 shows as "8.50". The eight values follow the same pairs as
                    ' the header: capacity, then COP, for each water temperature.
                    .AddCells({model.QH_30_35.ToString("N2"), model.COP_30_35.ToString("N2"), model.QH_40_45.ToString("N2"), model.COP_40_45.ToString("N2"), model.QH_47_55.ToString("N2"), model.COP_47_55.ToString("N2"), model.QH_55_65.ToString("N2"), model.COP_55_65.ToString("N2")})
                Next
            End With
            Return t
        End Function

        Private Function GetModelsCoolingTable(Family As HeatPumpTable) As Table
            ' Six columns (4 + 40 + 4 × 14 = 100). The title spans 6 columns, No and Model span 4
            ' rows, the air-temperature cell spans the 4 value columns, and two water-temperature
            ' cells span 2 each.
            Dim t As New Table(PageNetWidth, 4, 40, 14, 14, 14, 14)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("Cooling Capacity"), _Doc.GetStyle("HeaderExtraSmall"), , , , 6)
                .AddCell(_Strings.LocalizedString("No"), , , , , 1, 4)
                .AddCell(_Strings.LocalizedString("Model"), , , , , 1, 4)
                .AddCell("T<sub>a</sub>=35°C", , , , , 4, 1)

                .AddCell("T<sub>w</sub>=18/23°C", , , , , 2, 1)
                .AddCell("T<sub>w</sub>=7/12°C", , , , , 2, 1)

                .AddCells({"Q<sub>C</sub>", "EER", "Q<sub>C</sub>", "EER"}, _Doc.GetStyle("ExtraSmallSymbol"))
                .AddCells({_unitP, "", _unitP, ""}, _Doc.GetStyle("ExtraSmallSymbol"))
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveBackColor = New Color

                For Each model As HeatPumpModel In Family.Models
                    .AddCell((Family.Models.IndexOf(model) + 1).ToString)
                    .AddCell(model.Name, , , Style.HorizontalAlignments.Left)
                    ' Values follow the header order: capacity and EER at 18/23, then at 7/12,
                    ' each with two decimals.
                    .AddCells({model.QC_18_23.ToString("N2"), model.EER_18_23.ToString("N2"), model.QC_7_12.ToString("N2"), model.EER_7_12.ToString("N2")})
                Next
            End With
            Return t
        End Function

        Private Function GetModelsOutDoorUnitDimensionsTable(Family As HeatPumpTable) As Table
            ' Eleven columns summing to 100. Row 2 splits them into a 7-column Dimensions group
            ' and a 4-column electrical group. Row 3 has No, Model, Refrigerant and Phases
            ' spanning 3 rows, plus seven single headings; rows 4 and 5 add the short tags and the
            ' units for those seven columns.
            Dim t As New Table(PageNetWidth, 4, 20, 8, 8, 8, 8, 12, 7, 7, 10, 8)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("OutdoorUnit"), _Doc.GetStyle("HeaderExtraSmall"), , , , 11)
                .AddCell(_Strings.LocalizedString("Dimensions"), , , , , 7)
                .AddCell(_Strings.LocalizedString("ElectricalData"), , , , , 4)
                .AddCell(_Strings.LocalizedString("No"), , , , , 1, 3)
                .AddCell(_Strings.LocalizedString("Model"), , , , , 1, 3)
                .AddCells({_Strings.LocalizedString("Width"), _Strings.LocalizedString("Height"), _Strings.LocalizedString("Depth"), _Strings.LocalizedString("NetWeight")})
                .AddCell(_Strings.LocalizedString("Refrigerant"), , , , , 1, 3)
                .AddCell(_Strings.LocalizedString("Phases"), , , , , 1, 3)
                .AddCells({_Strings.LocalizedString("Voltage"), _Strings.LocalizedString("Frequency"), "MCB"})
                .AddCells({"(W)", "(H)", "(D)", "(Wt)", "(U)", "(f)", "(In)"})
                .AddCells({_unitDim, _unitDim, _unitDim, _unitWt, "[V]", "[Hz]", "[A]"})
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveBackColor = New Color
                For Each model As HeatPumpModel In Family.Models
                    .AddCell((Family.Models.IndexOf(model) + 1).ToString)
                    .AddCell(model.OU_Name, , , Style.HorizontalAlignments.Left)
                    ' Each data row has 2 + 9 = 11 cells: dimensions and weight with one decimal,
                    ' refrigerant and phases as interpolated text, and voltage, frequency and
                    ' breaker current as whole numbers ("N0" rounds 229.6 to "230").
                    .AddCells({model.OU_Length.ToString("N1"), model.OU_Height.ToString("N1"), model.OU_Depth.ToString("N1"), model.OU_KG.ToString("N1"), $"{model.OU_REFRIGERANT}", $"{model.PHASES}", model.VOLTAGE.ToString("N0"), model.FREQUENCY.ToString("N0"), model.OU_CB_In.ToString("N0")})
                Next
            End With
            Return t
        End Function

        Private Function GetModelsInDoorUnitDimensionsTable(Family As HeatPumpTable) As Table
            ' Seven columns (4 + 40 + 4 × 10 + 16 = 100). The title spans all 7 columns, and No,
            ' Model and Refrigerant span 3 rows, leaving the four size columns for the tag and
            ' unit rows.
            Dim t As New Table(PageNetWidth, 4, 40, 10, 10, 10, 10, 16)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("Indoor unit dimensions"), _Doc.GetStyle("HeaderSmall"), , , , 7)
                .AddCell(_Strings.LocalizedString("No"), , , , , 1, 3)
                .AddCell(_Strings.LocalizedString("Model"), , , , , 1, 3)
                .AddCells({_Strings.LocalizedString("Width"), _Strings.LocalizedString("Height"), _Strings.LocalizedString("Depth"), _Strings.LocalizedString("NetWeight")})
                .AddCell(_Strings.LocalizedString("Refrigerant"), , , , , 1, 3)
                .AddCells({"(W)", "(H)", "(D)", "(Wt)"})
                .AddCells({_unitDim, _unitDim, _unitDim, _unitWt})
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveBackColor = New Color
                For Each model As HeatPumpModel In Family.Models
                    .AddCell((Family.Models.IndexOf(model) + 1).ToString)
                    .AddCell(model.IU_Name, , , Style.HorizontalAlignments.Left)
                    ' The refrigerant column is filled from OU_REFRIGERANT, the same value that
                    ' the outdoor-unit table shows.
                    .AddCells({model.IU_Length.ToString("N1"), model.IU_Height.ToString("N1"), model.IU_Depth.ToString("N1"), model.IU_KG.ToString("N1"), $"{model.OU_REFRIGERANT}"})
                Next
            End With
            Return t
        End Function

        Private Function GetModelsConnectionsTable(Family As HeatPumpTable) As Table
            ' Twelve columns summing to 100: No, Model, then five columns for each of the two
            ' water ports (side, x, y, z, DN).
            Dim t As New Table(PageNetWidth, 4, 28, 7, 6, 6, 6, 9, 7, 6, 6, 6, 9)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ' These Greek headings are fixed text, not looked up in _Strings, so they read the
                ' same in every language.
                .AddCell("Αναμονές συνδέσεις νερού θέρμανσης", _Doc.GetStyle("HeaderSmall"), , , , 12)
                .AddCell(_Strings.LocalizedString("No"), , , , , 1, 3)
                .AddCell(_Strings.LocalizedString("Model"), , , , , 1, 3)
                .AddCell("Θύρα 1, Είσοδος νερού", , , , , 5)
                .AddCell("Θύρα 2, Εξοδος νερού", , , , , 5)
                ' Side and DN span 2 rows, so row 4 carries units only for the six x/y/z columns.
                .AddCell(_Strings.LocalizedString("Side"), , , , , 1, 2)
                .AddCells({"x", "y", "z"})
                .AddCell("DN", , , , , 1, 2)
                .AddCell(_Strings.LocalizedString("Side"), , , , , 1, 2)
                .AddCells({"x", "y", "z"})
                .AddCell("DN", , , , , 1, 2)

                .AddCells({_unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitDim})

                .Cell_ActiveBackColor = New Color
                For Each model As HeatPumpModel In Family.Models
                    .AddCell((Family.Models.IndexOf(model) + 1).ToString)
                    ' For Split heat pumps the row is labelled with the indoor unit's name; for
                    ' every other type, with the outdoor unit's name.
                    If Family.HeatPumpType = HeatPumpTypes.Split Then
                        .AddCell(model.IU_Name, , , Style.HorizontalAlignments.Left)
                    Else
                        .AddCell(model.OU_Name, , , Style.HorizontalAlignments.Left)
                    End If
                    ' Each data row has 2 + 10 = 12 cells: side, rounded x/y/z coordinates and the
                    ' DN text with thread, first for Port1 and then for Port2.
                    .AddCells({$"{model.Port1.Side}", model.Port1.X.ToString("N0"), model.Port1.Y.ToString("N0"), model.Port1.Z.ToString("N0"), $"{model.Port1.DNViewValuePlusThread}", $"{model.Port2.Side}", model.Port2.X.ToString("N0"), model.Port2.Y.ToString("N0"), model.Port2.Z.ToString("N0"), $"{model.Port2.DNViewValuePlusThread}"})
                Next
            End With
            Return t
        End Function


    End Class

End Namespace
