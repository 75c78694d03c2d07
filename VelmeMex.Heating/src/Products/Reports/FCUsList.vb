' Builds a report section listing FCU families, with one block per family holding a header table,
' a photo, a dimension drawing and per-model tables of air flow, sound, cooling, heating and
' connection data. The constructor copies the families and reads unit labels once, from the first
' model of the first family, and those labels head the columns of every family's tables. Nothing
' is laid out until FillContent runs. It clears Content, sets up the header and footer, adds a
' section title, then calls the private table builders in a fixed order for each family, with
' spacer paragraphs between them and page breaks between families. Each builder returns a new
' Table whose column weights add up to 100, and whose header cells span rows and columns so that
' every model row fills the grid exactly.
Option Strict On
Option Explicit On
Imports VelmeMex.Documents
Imports VelmeMex.Climatisation
Imports VelmeMex.Localization
Imports VelmeMex.Products

Namespace Products.Reports
''' <summary>
''' Content is not built in the constructor; it is produced on demand through FillContent, the
''' IDeferredProduction member.
''' </summary>
Public Class FCUsList
	Inherits Section
	Implements IDeferredProduction

	''' <summary>
	''' The resource name is "rpt", the runtime type name, an underscore and the current application
	''' language, so every LocalizedString lookup in this class reads from a per-language string
	''' set. Keys such as "%%Project%%" are passed exactly as written.
	''' </summary>
	Private ReadOnly _Strings As New LocalizedStrings(String.Format("rpt{0}_{1}", TypeName(Me), Applications.Application.Current.Language))

    ''' <summary>
    ''' Supplies every paragraph and cell style through GetStyle, and is handed on to the title
    ''' template and the header/footer setup.
    ''' </summary>
    Private ReadOnly _Doc As Document
	''' <summary>
	''' The optional constructor texts default to empty strings, so a section built with only a
	''' document and families still yields a usable header, footer and title line.
	''' </summary>
	Private ReadOnly _ProjectName As String = ""
	Private ReadOnly _OfficeName As String = ""
    Private ReadOnly _Logo As Image = Nothing
	Private ReadOnly _FooterDate As String = ""
    ''' <summary>
    ''' The section keeps its own list, filled once in the constructor; FillContent walks it in
    ''' order, and its count decides whether the "no families" message appears.
    ''' </summary>
    Private ReadOnly _Families As New List(Of ModelTable)

    ''' <summary>
    ''' These unit labels are fallbacks. They stay in effect when there are no families or the first
    ''' family has no models. Being ReadOnly, they can be overwritten only inside the constructor,
    ''' which is where the real labels are assigned.
    ''' </summary>
    Private ReadOnly _unitDim As String = "[mm]"
	Private ReadOnly _unitP As String = "[W]"
	Private ReadOnly _unitWt As String = "[kg]"
    Private ReadOnly _unitQw As String = "[m3/h]"
    Private ReadOnly _unitQa As String = "[m3/h]"
    Private ReadOnly _unitPDw As String = "[mWS]"
    Private ReadOnly _unitdba As String = "[db(A)]"

	Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

    ''' <summary>
    ''' Families must not be Nothing, because List.AddRange throws ArgumentNullException on a null
    ''' collection. Title is set here from the localized "Title" key, and FillContent reuses it for
    ''' the section heading and for the empty-project message.
    ''' </summary>
    Public Sub New(ByVal Document As Document, ByVal Families As IList(Of ModelTable), Optional ByVal OfficeName As String = "", Optional ByVal ProjectName As String = "", Optional ByVal Logo As Image = Nothing, Optional ByVal FooterDate As String = "")
        MyBase.New()
        _Families.AddRange(Families)
        Title = _Strings.LocalizedString("Title")
        ForceEvenPageCount = True

        _Doc = Document
        _ProjectName = ProjectName
        _OfficeName = OfficeName
        _FooterDate = FooterDate
		_Logo = Logo

		' Both checks are needed: reading _Families(0).Models(0) on an empty list, or on a family
		' with no models, would throw. If the first family has no models, the bracketed defaults
		' are kept for all families, even when later families do have models.
		If _Families.Count > 0 AndAlso _Families(0).Models.Count > 0 Then
            ' Only this one model supplies the labels; every family printed by this section shows
            ' these units, whatever its own models use.
            Dim unitsTxt = Units.GetPropertyUnitTexts(_Families(0).Models(0), False)

            ' The property keys chosen here decide where each label is reused. The
            ' cooling-capacity key gives the power unit for the heating tables as well. The Height
            ' key gives the unit for all three dimensions and for the port coordinates. The key
            ' for the top sound power level gives the unit for both the power and the pressure
            ' sound columns.
            _unitP = unitsTxt("Qt_C_min_7_12")
            _unitDim = unitsTxt("Height")
            _unitWt = unitsTxt("KG")
            _unitQw = unitsTxt("GwCmax_7_12")
            _unitQa = unitsTxt("AIR_FLOW1")
            _unitPDw = unitsTxt("DpCmax_7_12")
            _unitdba = unitsTxt("SoundPowerLevel1")
        End If
    End Sub

	''' <summary>
	''' The "Page" and "from" texts come from L with fixed Greek fallbacks, not from _Strings, and
	''' are passed to the base method together with the logo, office, footer date and project name.
	''' FillContent calls this on every fill, so header and footer always match the stored fields.
	''' </summary>
	Public Sub InitializeHeaderFooter()
		Dim pagetxt As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
		Dim fromtxt As String = Applications.SimpleLocalization.L("from", "από")
		MyBase.InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, pagetxt, fromtxt)
	End Sub

	''' <summary>
	''' Content is cleared first, so a second call rebuilds the section instead of appending a
	''' duplicate. For each family, the order is: bookmark, header table, photo, dimension drawing,
	''' fan data, cooling tables, heating tables, connections table, then a page break unless the
	''' family is the last one.
	''' </summary>
	Public Sub FillContent() Implements IDeferredProduction.FillContent

        Content.Clear()
		InitializeHeaderFooter()


		' The project line joins office and project with a space. With both left empty, it is just
		' a single space.
		Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("%%Project%%"), _OfficeName & " " & _ProjectName))

        ' Each ModelTable is converted to FCUTable as the loop reads it, so a family of any other
        ' type makes the loop throw InvalidCastException. The page break test compares references
        ' with the list's last item, so if that same instance appears earlier in the list, no
        ' break follows that earlier copy either.
        For Each family As FCUTable In _Families
            'Ορισμός Name Bookmark για κάθε οικογένεια μοντέλων
            Content.Add(New Bookmark(family.FullName, _Doc.GetStyle(Style.StyleType.Title3)))

            'Δημιουργία τίτλου οικογένειας και στοιχείων κάθε οικογένειας
            Content.Add(GetHeaderTable(family))

            ' A blank ExtraSmall paragraph follows each table, as a small vertical gap, so the
            ' blocks are not drawn flush against each other.
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

            'Δημιουργία Table εικόνας ενδεικτικής οικογένειας
            Content.Add(GetIndicativePhotoTable(family))

            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

            'Δημιουργία Table διαστάσεων οικογένειας 
            Content.Add(GetDimensionDrawingTable(family))

            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

            'Δημιουργία Table με ροές αέρα και στάθμης θορύβου
            Content.Add(GetModelsAirFlowandSoundsTable(family))

            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

            'Δημιουργία Table με Απαγωγή Θερμότητας 7_12
            Content.Add(GetCoolingCapacity_7_12_Table(family))

            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

            'Δημιουργία Table με Απαγωγή Θερμότητας 10_15
            If family.CoolingRatingConditions2 <> 0 Then
                Content.Add(GetCoolingCapacity_10_15_Table(family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            End If

            ' The second heating table depends on the first one. For example, a family whose first
            ' condition is not Tw_45_40_Ta_20 gets no heating table at all, even if its second
            ' condition is Tw_50_45_Ta_20. A family with Tw_45_40_Ta_20 and any second value other
            ' than 50/45 or 70/60 gets only the 45/40 table.
            If family.HeatingRatingConditions1 = RatingConditionForHeatingTests.Tw_45_40_Ta_20 Then
                Content.Add(GetHeatingCapacity_45_40_Table(family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                ' Only one of the two second-condition tables is ever added, because both print
                ' their heading from HeatingRatingConditions2Text.
                If family.HeatingRatingConditions2 = RatingConditionForHeatingTests.Tw_50_45_Ta_20 Then
                    Content.Add(GetHeatingCapacity_50_45_Table(family))
                    Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                ElseIf family.HeatingRatingConditions2 = RatingConditionForHeatingTests.Tw_70_60_Ta_20 Then
                    Content.Add(GetHeatingCapacity_70_60_Table(family))
                    Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                End If

            End If

            'Δημιουργία Table με θέσεις συνδέσεων
            Content.Add(GetModelsConnectionsTable(family))

            'Page Break
            If family IsNot TSystem.ComponentModel.ExtensionMethods.ToExtendedList(_Families).LastItem Then Content.Add(New PageBreak)

        Next
		' With no families the loop adds nothing, so the section holds only the title table
		' followed by this message. The message reuses Title, so it names the report it belongs
		' to.
		If _Families.Count = 0 Then
			Content.Add(New Paragraph(_Strings.LocalizedString("%%ProjectHasNo%%") & " " & Title, _Doc.GetStyle("Plain")))
		End If


    End Sub

    ''' <summary>
    ''' The table has two columns, weighted 25/75, and one row per property. Label cells get the
    ''' header color and value cells stay uncolored. The enum-typed properties are shown through
    ''' ToString, so they print member names rather than localized text.
    ''' </summary>
    Private Function GetHeaderTable(ByVal family As FCUTable) As Table
        Dim res As New Table(PageNetWidth, New Single() {25, 75})
        With res
            .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
            .Cell_ActiveBackColor = Nothing
            .AddCell(_Strings.LocalizedString("Manufacturer"), Nothing, Document.ReportTableHeaderColor)
            .AddCell(family.ManufacturerName, Nothing, Nothing)
            .AddCell(_Strings.LocalizedString("Series"), Nothing, Document.ReportTableHeaderColor)
            .AddCell(family.CategoryName, Nothing, Nothing)
            .AddCell(_Strings.LocalizedString("Family"), Nothing, Document.ReportTableHeaderColor)
            .AddCell(family.Name, Nothing, Nothing)
            .AddCell(_Strings.LocalizedString("FCUType"), Nothing, Document.ReportTableHeaderColor)
            .AddCell(family.FCUType.ToString, Nothing, Nothing)
            .AddCell(_Strings.LocalizedString("PipeSystem"), Nothing, Document.ReportTableHeaderColor)
            .AddCell(family.FCUPipeSystem.ToString, Nothing, Nothing)
            .AddCell(_Strings.LocalizedString("Installation"), Nothing, Document.ReportTableHeaderColor)
            .AddCell(family.FCUInstallation.ToString, Nothing, Nothing)
            .AddCell(_Strings.LocalizedString("AirIntake"), Nothing, Document.ReportTableHeaderColor)
            .AddCell(family.AirIntake.ToString, Nothing, Nothing)
            .AddCell(_Strings.LocalizedString("AirOutlet"), Nothing, Document.ReportTableHeaderColor)
            .AddCell(family.AirOutlet.ToString, Nothing, Nothing)
            .AddCell(_Strings.LocalizedString("Notes"), Nothing, Document.ReportTableHeaderColor)
            .AddCell(family.Notes, Nothing, Nothing)

			' The data sheet of the first model stands for the whole family. The row is skipped
			' when there are no models, because Models(0) would throw. The "Link" label is a fixed
			' literal, not a localized string.
			If family.Models.Count > 0 Then
				.AddCell("Link", Nothing, Document.ReportTableHeaderColor)
				.AddCell(family.Models(0).ProductDataSheet, Nothing, Nothing)
			End If

		End With
        Return res
    End Function

    ''' <summary>
    ''' The table has a single full-width column: a localized heading row, then one cell holding the
    ''' family bitmap, scaled to half of PageNetWidth and centered in the cell. KeepTogether is set
    ''' on the table.
    ''' </summary>
    Private Function GetIndicativePhotoTable(ByVal family As FCUTable) As Table
		Dim res As New Table(PageNetWidth, {100})
		With res
			.KeepTogether = True
			.Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
			.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
			.Cell_ActiveBackColor = Document.ReportTableHeaderColor
			.AddCell(_Strings.LocalizedString("IndicativePhoto"), Nothing, Document.ReportTableHeaderColor)
			.AddCell(New Table.Cell(New Image(family.ImageBitmap, CSng(PageNetWidth * 0.5), True, Style.HorizontalAlignments.Left), Nothing,
									Style.HorizontalAlignments.Center))
		End With
		Return res
	End Function

    ''' <summary>
    ''' The layout is the same as the photo table, but the bitmap is the family's dimension drawing
    ''' and the heading key is "DimensionDrawing".
    ''' </summary>
    Private Function GetDimensionDrawingTable(ByVal family As FCUTable) As Table
        Dim res As New Table(PageNetWidth, {100})
        With res
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .AddCell(_Strings.LocalizedString("DimensionDrawing"), Nothing, Document.ReportTableHeaderColor)
            .AddCell(New Table.Cell(New Image(family.DimensionDrawingBitmap, CSng(PageNetWidth * 0.5), True, Style.HorizontalAlignments.Left), Nothing,
                                    Style.HorizontalAlignments.Center))
        End With
        Return res
    End Function

    Private Function GetModelsAirFlowandSoundsTable(ByVal family As FCUTable) As Table

		' The weights add up to 100: 5 for No, 23 for Model and nine columns of 8. These nine are
		' air flow, sound power and sound pressure, each at low, medium and high speed.
		Dim res As New Table(PageNetWidth, {5, 23, 8, 8, 8, 8, 8, 8, 8, 8, 8})
		With res
			.KeepTogether = True
			.Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
			.Cell_ActiveBackColor = Document.ReportTableHeaderColor
			.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center


			'Header 
			.AddCell("Δεδομένα ανεμιστήρα",, Nothing, , , 11)

			' No and Model span three rows (group names, speed letters, units), so the letter and
			' unit rows below supply exactly nine cells each, one per data column.
			.AddCell(_Strings.LocalizedString("No"), , Nothing, , , , 3)
			.AddCell(_Strings.LocalizedString("Model"), , Nothing, , , , 3)
			.AddCell(_Strings.LocalizedString("AirFlow"), , Nothing, , , 3)
			.AddCell(_Strings.LocalizedString("SoundPowerLevel"), , Nothing, , , 3)
			.AddCell(_Strings.LocalizedString("SoundPressureLevel"), , Nothing, , , 3)

			' The letter order L, M, H repeats for each group, so it must stay in step with the 1,
			' 2, 3 property order used in the data rows below.
			.AddCells(New String() {"L", "M", "H", "L", "M", "H", "L", "M", "H"})
			.AddCells(New String() {_unitQa, _unitQa, _unitQa, _unitdba, _unitdba, _unitdba, _unitdba, _unitdba, _unitdba})

			'Γραμμές Πινάκων
			.Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
			' From here on, data cells are added without a background color; only the header rows
			' above carry the header color.
			.Cell_ActiveBackColor = Nothing

            For Each model As FCUModel In family.Models
                ' The row number is the model's position plus one, found by IndexOf. That search
                ' is linear for every row, and a model instance listed twice would show the first
                ' position both times.
                .AddCell((family.Models.IndexOf(model) + 1).ToString)
                .AddCell(model.Name, Nothing, Nothing, Style.HorizontalAlignments.Left)

                ' N1 gives one decimal with culture-specific group separators. For example, 1234.5
                ' prints as "1,234.5" under an English culture. Two leading cells plus these nine
                ' make the row fill all 11 columns.
                .AddCells({String.Format("{0:N1}", model.Air_Flow1),
                           String.Format("{0:N1}", model.Air_Flow2),
                           String.Format("{0:N1}", model.Air_Flow3),
                           String.Format("{0:N1}", model.SoundPowerLevel1),
                           String.Format("{0:N1}", model.SoundPowerLevel2),
                           String.Format("{0:N1}", model.SoundPowerLevel3),
                           String.Format("{0:N1}", model.SoundPressureLevel1),
                           String.Format("{0:N1}", model.SoundPressureLevel2),
                           String.Format("{0:N1}", model.SoundPressureLevel3)})
            Next

        End With
		Return res
    End Function

    Private Function GetCoolingCapacity_7_12_Table(ByVal family As FCUTable) As Table

		' The 14 weights add up to 100: 5 and 17 for No and Model, then three speed groups, each
		' of width 7, 7, 6 and 6, for total power, sensible power, water flow and pressure drop.
		Dim res As New Table(PageNetWidth, {5, 17, 7, 7, 6, 6, 7, 7, 6, 6, 7, 7, 6, 6})
		With res
			.KeepTogether = True
			.Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
			.Cell_ActiveBackColor = Document.ReportTableHeaderColor
			.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center


			'Header 
			.AddCell($"{_Strings.LocalizedString("CoolingCapacity")}, {_Strings.LocalizedString("WaterInOut")} = {family.CoolingRatingConditions1Text} (EUROVENT certified)",, Nothing, , , 14)
			' No and Model span four rows: speed names, quantity names, symbols and units. Each
			' speed heading spans its four columns, and each of the three rows below supplies
			' twelve cells.
			.AddCell(_Strings.LocalizedString("No"), , Nothing, , , , 4)
			.AddCell(_Strings.LocalizedString("Model"), , Nothing, , , , 4)

			.AddCell(_Strings.LocalizedString("SpeedLOW"), , Nothing, , , 4)
			.AddCell(_Strings.LocalizedString("SpeedMEDIUM"), , Nothing, , , 4)
			.AddCell(_Strings.LocalizedString("SpeedHIGH"), , Nothing, , , 4)

			.AddCells(New String() {_Strings.LocalizedString("Total"), _Strings.LocalizedString("Sensible"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop"),
									 _Strings.LocalizedString("Total"), _Strings.LocalizedString("Sensible"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop"),
									 _Strings.LocalizedString("Total"), _Strings.LocalizedString("Sensible"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop")})
			' The symbol cells carry <sub> tags as plain strings and repeat the same four entries
			' for each speed, matching the label row above.
			.AddCells(New String() {"P<sub>nCT</sub>", "P<sub>nCS</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>", "P<sub>nCT</sub>", "P<sub>nCS</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>", "P<sub>nCT</sub>", "P<sub>nCS</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>"})
			.AddCells(New String() {_unitP, _unitP, _unitQw, _unitPDw, _unitP, _unitP, _unitQw, _unitPDw, _unitP, _unitP, _unitQw, _unitPDw})

			'Γραμμές Πινάκων
			.Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
			.Cell_ActiveBackColor = Nothing

            For Each model As FCUModel In family.Models
                .AddCell((family.Models.IndexOf(model) + 1).ToString)
                .AddCell(model.Name, Nothing, Nothing, Style.HorizontalAlignments.Left)
				' Powers use N0 and water flow and pressure drop use N2. For example, 2345.6
				' prints as "2,346" and 0.456 as "0.46" under an English culture. The min, med and
				' max properties fill the low, medium and high groups in that order.
				.AddCells(New String() {String.Format("{0:N0}", model.Qt_C_min_7_12),
										String.Format("{0:N0}", model.Qs_C_min_7_12),
										String.Format("{0:N2}", model.GwCmin_7_12),
										String.Format("{0:N2}", model.DpCmin_7_12),
										String.Format("{0:N0}", model.Qt_C_med_7_12),
										String.Format("{0:N0}", model.Qs_C_med_7_12),
										String.Format("{0:N2}", model.GwCmed_7_12),
										String.Format("{0:N2}", model.DpCmed_7_12),
										String.Format("{0:N0}", model.Qt_C_max_7_12),
										String.Format("{0:N0}", model.Qs_C_max_7_12),
										String.Format("{0:N2}", model.GwCmax_7_12),
										String.Format("{0:N2}", model.DpCmax_7_12)})
			Next

		End With
		Return res
	End Function
	''' <summary>
	''' The layout matches the 7/12 table exactly. Only the heading text, taken from
	''' CoolingRatingConditions2Text, and the _10_15 properties differ. FillContent calls this only
	''' when the second cooling condition is non-zero.
	''' </summary>
	Private Function GetCoolingCapacity_10_15_Table(ByVal family As FCUTable) As Table
		Dim res As New Table(PageNetWidth, {5, 17, 7, 7, 6, 6, 7, 7, 6, 6, 7, 7, 6, 6})
		With res
			.KeepTogether = True
			.Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
			.Cell_ActiveBackColor = Document.ReportTableHeaderColor
			.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center


			'Header 
			.AddCell($"{_Strings.LocalizedString("CoolingCapacity")}, {_Strings.LocalizedString("WaterInOut")} = {family.CoolingRatingConditions2Text} (EUROVENT certified)",, Nothing, , , 14)
			.AddCell(_Strings.LocalizedString("No"), , Nothing, , , , 4)
			.AddCell(_Strings.LocalizedString("Model"), , Nothing, , , , 4)

			.AddCell(_Strings.LocalizedString("SpeedLOW"), , Nothing, , , 4)
			.AddCell(_Strings.LocalizedString("SpeedMEDIUM"), , Nothing, , , 4)
			.AddCell(_Strings.LocalizedString("SpeedHIGH"), , Nothing, , , 4)

			.AddCells(New String() {_Strings.LocalizedString("Total"), _Strings.LocalizedString("Sensible"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop"),
									 _Strings.LocalizedString("Total"), _Strings.LocalizedString("Sensible"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop"),
									 _Strings.LocalizedString("Total"), _Strings.LocalizedString("Sensible"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop")})
			.AddCells(New String() {"P<sub>nCT</sub>", "P<sub>nCS</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>", "P<sub>nCT</sub>", "P<sub>nCS</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>", "P<sub>nCT</sub>", "P<sub>nCS</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>"})
			.AddCells(New String() {_unitP, _unitP, _unitQw, _unitPDw, _unitP, _unitP, _unitQw, _unitPDw, _unitP, _unitP, _unitQw, _unitPDw})

			'Γραμμές Πινάκων
			.Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
			.Cell_ActiveBackColor = Nothing

            For Each model As FCUModel In family.Models
                .AddCell((family.Models.IndexOf(model) + 1).ToString)
                .AddCell(model.Name, Nothing, Nothing, Style.HorizontalAlignments.Left)
				.AddCells(New String() {String.Format("{0:N0}", model.Qt_C_min_10_15),
										String.Format("{0:N0}", model.Qs_C_min_10_15),
										String.Format("{0:N2}", model.GwCmin_10_15),
										String.Format("{0:N2}", model.DpCmin_10_15),
										String.Format("{0:N0}", model.Qt_C_med_10_15),
										String.Format("{0:N0}", model.Qs_C_med_10_15),
										String.Format("{0:N2}", model.GwCmed_10_15),
										String.Format("{0:N2}", model.DpCmed_10_15),
										String.Format("{0:N0}", model.Qt_C_max_10_15),
										String.Format("{0:N0}", model.Qs_C_max_10_15),
										String.Format("{0:N2}", model.GwCmax_10_15),
										String.Format("{0:N2}", model.DpCmax_10_15)})
			Next

		End With
		Return res
	End Function

	Private Function GetHeatingCapacity_45_40_Table(ByVal family As FCUTable) As Table

        ' The 11 weights add up to 100: 5 and 23 for No and Model, then three speed groups of
        ' three 8-wide columns for heating power, water flow and pressure drop.
        Dim res As New Table(PageNetWidth, {5, 23, 8, 8, 8, 8, 8, 8, 8, 8, 8})
        With res
            .KeepTogether = True
			.Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center


            'Header 
            .AddCell($"{_Strings.LocalizedString("HeatingCapacity")}, {_Strings.LocalizedString("WaterInOut")} = {family.HeatingRatingConditions1Text} (EUROVENT certified)",, Nothing, , , 11)
            .AddCell(_Strings.LocalizedString("No"), , Nothing, , , , 4)
            .AddCell(_Strings.LocalizedString("Model"), , Nothing, , , , 4)

            .AddCell(_Strings.LocalizedString("SpeedLOW"), , Nothing, , , 3)
            .AddCell(_Strings.LocalizedString("SpeedMEDIUM"), , Nothing, , , 3)
            .AddCell(_Strings.LocalizedString("SpeedHIGH"), , Nothing, , , 3)

            .AddCells(New String() {_Strings.LocalizedString("HeatingCapacity"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop"),
                                    _Strings.LocalizedString("HeatingCapacity"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop"),
                                    _Strings.LocalizedString("HeatingCapacity"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop")})
            .AddCells(New String() {"P<sub>nH</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>", "P<sub>nH</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>", "P<sub>nH</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>"})
            .AddCells(New String() {_unitP, _unitQw, _unitPDw, _unitP, _unitQw, _unitPDw, _unitP, _unitQw, _unitPDw})

			'Γραμμές Πινάκων
			.Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
			.Cell_ActiveBackColor = Nothing

            For Each model As FCUModel In family.Models
                .AddCell((family.Models.IndexOf(model) + 1).ToString)
                .AddCell(model.Name, Nothing, Nothing, Style.HorizontalAlignments.Left)
                ' Heating power uses N0 and water flow and pressure drop use N2, in min, med, max
                ' order, so two leading cells plus nine values fill the 11 columns.
                .AddCells(New String() {String.Format("{0:N0}", model.QHmin_45_40),
                                        String.Format("{0:N2}", model.GwHmin_45_40),
                                        String.Format("{0:N2}", model.DpHmin_45_40),
                                        String.Format("{0:N0}", model.QHmed_45_40),
                                        String.Format("{0:N2}", model.GwHmed_45_40),
                                        String.Format("{0:N2}", model.DpHmed_45_40),
                                        String.Format("{0:N0}", model.QHmax_45_40),
                                        String.Format("{0:N2}", model.GwHmax_45_40),
                                        String.Format("{0:N2}", model.DpHmax_45_40)})
            Next

        End With
        Return res
    End Function

    ''' <summary>
    ''' FillContent reaches this builder only when the first heating condition is 45/40 and the
    ''' second is 50/45, so the heading text is taken from HeatingRatingConditions2Text.
    ''' </summary>
    Private Function GetHeatingCapacity_50_45_Table(ByVal family As FCUTable) As Table
        Dim res As New Table(PageNetWidth, {5, 23, 8, 8, 8, 8, 8, 8, 8, 8, 8})
        With res
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center


            'Header 
            .AddCell($"{_Strings.LocalizedString("HeatingCapacity")}, {_Strings.LocalizedString("WaterInOut")} = {family.HeatingRatingConditions2Text} (EUROVENT certified)",, Nothing, , , 11)
            .AddCell(_Strings.LocalizedString("No"), , Nothing, , , , 4)
            .AddCell(_Strings.LocalizedString("Model"), , Nothing, , , , 4)

            .AddCell(_Strings.LocalizedString("SpeedLOW"), , Nothing, , , 3)
            .AddCell(_Strings.LocalizedString("SpeedMEDIUM"), , Nothing, , , 3)
            .AddCell(_Strings.LocalizedString("SpeedHIGH"), , Nothing, , , 3)

			.AddCells(New String() {_Strings.LocalizedString("HeatingCapacity"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop"),
									 _Strings.LocalizedString("HeatingCapacity"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop"),
									 _Strings.LocalizedString("HeatingCapacity"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop")})
			.AddCells(New String() {"P<sub>nH</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>", "P<sub>nH</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>", "P<sub>nH</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>"})
			.AddCells(New String() {_unitP, _unitQw, _unitPDw, _unitP, _unitQw, _unitPDw, _unitP, _unitQw, _unitPDw})

			'Γραμμές Πινάκων
			.Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
			.Cell_ActiveBackColor = Nothing

            For Each model As FCUModel In family.Models
                .AddCell((family.Models.IndexOf(model) + 1).ToString)
                .AddCell(model.Name, Nothing, Nothing, Style.HorizontalAlignments.Left)
                .AddCells(New String() {String.Format("{0:N0}", model.QHmin_50_45),
                                        String.Format("{0:N2}", model.GwHmin_50_45),
                                        String.Format("{0:N2}", model.DpHmin_50_45),
                                        String.Format("{0:N0}", model.QHmed_50_45),
                                        String.Format("{0:N2}", model.GwHmed_50_45),
                                        String.Format("{0:N2}", model.DpHmed_50_45),
                                        String.Format("{0:N0}", model.QHmax_50_45),
                                        String.Format("{0:N2}", model.GwHmax_50_45),
                                        String.Format("{0:N2}", model.DpHmax_50_45)})
            Next

        End With
        Return res
    End Function
    ''' <summary>
    ''' FillContent reaches this builder only when the first heating condition is 45/40 and the
    ''' second is 70/60. It reads the same second-condition text as the 50/45 table, with the _70_60
    ''' properties.
    ''' </summary>
    Private Function GetHeatingCapacity_70_60_Table(ByVal family As FCUTable) As Table
        Dim res As New Table(PageNetWidth, {5, 23, 8, 8, 8, 8, 8, 8, 8, 8, 8})
        With res
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center


            'Header 
            .AddCell($"{_Strings.LocalizedString("HeatingCapacity")}, {_Strings.LocalizedString("WaterInOut")} = {family.HeatingRatingConditions2Text} (EUROVENT certified)",, Nothing, , , 11)
            .AddCell(_Strings.LocalizedString("No"), , Nothing, , , , 4)
            .AddCell(_Strings.LocalizedString("Model"), , Nothing, , , , 4)

            .AddCell(_Strings.LocalizedString("SpeedLOW"), , Nothing, , , 3)
            .AddCell(_Strings.LocalizedString("SpeedMEDIUM"), , Nothing, , , 3)
            .AddCell(_Strings.LocalizedString("SpeedHIGH"), , Nothing, , , 3)

            .AddCells(New String() {_Strings.LocalizedString("HeatingCapacity"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop"),
                                    _Strings.LocalizedString("HeatingCapacity"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop"),
                                    _Strings.LocalizedString("HeatingCapacity"), _Strings.LocalizedString("WaterFlow"), _Strings.LocalizedString("PressureDrop")})
            .AddCells(New String() {"P<sub>nH</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>", "P<sub>nH</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>", "P<sub>nH</sub>", "G<sub>wn</sub>", "Δp<sub>n</sub>"})
            .AddCells(New String() {_unitP, _unitQw, _unitPDw, _unitP, _unitQw, _unitPDw, _unitP, _unitQw, _unitPDw})

            'Γραμμές Πινάκων
            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveBackColor = Nothing

            For Each model As FCUModel In family.Models
                .AddCell((family.Models.IndexOf(model) + 1).ToString)
                .AddCell(model.Name, Nothing, Nothing, Style.HorizontalAlignments.Left)
                .AddCells(New String() {String.Format("{0:N0}", model.QHmin_70_60),
                                        String.Format("{0:N2}", model.GwHmin_70_60),
                                        String.Format("{0:N2}", model.DpHmin_70_60),
                                        String.Format("{0:N0}", model.QHmed_70_60),
                                        String.Format("{0:N2}", model.GwHmed_70_60),
                                        String.Format("{0:N2}", model.DpHmed_70_60),
                                        String.Format("{0:N0}", model.QHmax_70_60),
                                        String.Format("{0:N2}", model.GwHmax_70_60),
                                        String.Format("{0:N2}", model.DpHmax_70_60)})
            Next

        End With
        Return res
    End Function

    Private Function GetModelsConnectionsTable(ByVal family As FCUTable) As Table

        ' The 17 weights add up to 100: No, Model and five dimension columns (H, L, D, weight,
        ' water volume), then five columns for each port: side, three coordinates and DN.
        Dim res As New Table(PageNetWidth, {5, 20, 5, 5, 5, 5, 5, 6, 4, 4, 4, 7, 6, 4, 4, 4, 7})
        With res
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center


            'Header 
            .AddCell(_Strings.LocalizedString("Dimensions"),  , Nothing, , , 7)
            .AddCell(_Strings.LocalizedString("Port1"), , Nothing, , , 5)
            .AddCell(_Strings.LocalizedString("Port2"), , Nothing, , , 5)
            .AddCell(_Strings.LocalizedString("No"), , Nothing, , , , 3)
            .AddCell(_Strings.LocalizedString("Model"), , Nothing, , , , 3)
            ' The water heading is a fixed Greek literal, not a localized key. The third dimension
            ' column is later filled from model.Depth.
            .AddCells(New String() {_Strings.LocalizedString("Height"), _Strings.LocalizedString("Length"), _Strings.LocalizedString("Width"), _Strings.LocalizedString("Weight"), "Νερό"})

            ' Side and DN span three rows and Coordinates spans the x, y and z columns, so each
            ' port takes five columns in the second header row.
            .AddCell(_Strings.LocalizedString("Side"), , Nothing, , , , 3)
            .AddCell(_Strings.LocalizedString("Coordinates"), , Nothing, , , 3)
            .AddCell("DN", , Nothing, , , , 3)
            .AddCell(_Strings.LocalizedString("Side"), , Nothing, , , , 3)
            .AddCell(_Strings.LocalizedString("Coordinates"), , Nothing, , , 3)
            .AddCell("DN", , Nothing, , , , 3)
            ' These 11 symbols fill only the columns not already covered by cells that span rows:
            ' five dimension columns and three coordinates for each port.
            .AddCells(New String() {"H", "L", "D", "Wt", "V", "x", "y", "z", "x", "y", "z"})
            ' The water-volume unit is the fixed text "lit". All coordinates share the dimension
            ' unit that was read from the Height key.
            .AddCells(New String() {_unitDim, _unitDim, _unitDim, _unitWt, "lit", _unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitDim})


            'Γραμμές Πινάκων
            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveBackColor = Nothing

            For Each model As FCUModel In family.Models
                .AddCell((family.Models.IndexOf(model) + 1).ToString)
                .AddCell(model.Name, Nothing, Nothing, Style.HorizontalAlignments.Left)
                ' Two leading cells plus these 15 values fill the 17 columns. A water volume of
                ' zero or less prints "-", while for example 12.0 prints "12.0". Side and DN are
                ' shown through string interpolation, so they print whatever their ToString gives.
                .AddCells(New String() {String.Format("{0:N0}", model.Height),
                                        String.Format("{0:N0}", model.Length),
                                        String.Format("{0:N0}", model.Depth),
                                        String.Format("{0:N1}", model.KG),
                                        If(model.WATER_LT > 0.0, String.Format("{0:N1}", model.WATER_LT), "-"),
                                        $"{model.Port1.Side}",
                                        String.Format("{0:N0}", model.Port1.X),
                                        String.Format("{0:N0}", model.Port1.Y),
                                        String.Format("{0:N0}", model.Port1.Z),
                                        $"{model.Port1.DNViewValuePlusThread}",
                                        $"{model.Port2.Side}",
                                        String.Format("{0:N0}", model.Port2.X),
                                        String.Format("{0:N0}", model.Port2.Y),
                                        String.Format("{0:N0}", model.Port2.Z),
                                        $"{model.Port2.DNViewValuePlusThread}"})
            Next

        End With
        Return res
    End Function

End Class
End Namespace
