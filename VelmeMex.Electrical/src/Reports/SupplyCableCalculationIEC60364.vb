' Builds a report section that documents the supply-cable calculation for each selected panel
' whose incomer cable uses IEC 60364 grouping. The constructor stores the document, project,
' report settings and panel list, and sets the localized title. FillContent then does the deferred
' work. It clears the content, sets the header and footer, and adds the section title. For each
' qualifying panel it adds a bookmark, the project header table and five body tables, raising
' FillStatusChanged as it goes. The body tables read their values from the panel and its
' IncomerCable, and lay them out in label/symbol/value/unit rows through AddFourColumnRow.
Imports VelmeMex.Applications.SimpleLocalization
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.UI
Imports VelmeMex.NationalStandards
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel

Namespace Reports
Public Class SupplyCableCalculationIEC60364
	Inherits Section
	Implements IDeferredProduction, IReportWithPinakesSelection

	Private _doc As Document
	''' <summary>
	''' The string set is chosen by the application's current language once, when the instance is
	''' created, so a later language change does not affect an existing report.
	''' </summary>
	Private ReadOnly _strings As New Localization.LocalizedStrings($"ElectricalDesign\rptSupplyCableCalculation_{Applications.Application.Current.Language}")
	Private _RS As VelmeMex.Reports.Settings
	Private _project As ElectricalProject
	Private _listPinakes As ExtendedList(Of Pinakas)

	''' <summary>
	''' Replaces the list given to the constructor; the new selection is used from the next
	''' FillContent call on.
	''' </summary>
	Public Sub SetPinakesSelection(PinakesSelection As ExtendedList(Of Pinakas)) Implements IReportWithPinakesSelection.SetPinakesSelection
		_listPinakes = PinakesSelection
	End Sub

	Public Sub New(Document As Document, project As ElectricalProject, listPinakes As ExtendedList(Of Pinakas))
		' The base section starts with an empty title; Title is set below, once the localized
		' strings are available.
		MyBase.New("", PageOrientations.Default, PaperSizes.A4)
		_project = project
		_RS = project.ReportSettings
		_doc = Document
		_listPinakes = listPinakes
		Title = _strings.LocalizedString("TitleIEC60364")
		' The replacement only changes the title if the localized text contains the exact
		' substring "IEC 60364".
		If project.ElectricalSettings.Standard = ElectricalStandard.ELOT60364 Then Title = Title.Replace("IEC 60364", "ΕΛΟΤ 60364")
	End Sub

	''' <summary>
	''' Content is cleared first so that calling this again rebuilds the section instead of
	''' appending a second copy.
	''' </summary>
	Public Sub FillContent() Implements IDeferredProduction.FillContent
		Content.Clear()
		InitializeHeaderFooter()
		Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("Project"), $"{_RS.Office} {_project.FullName}"))
		Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

		' A first pass records the final panel that will be printed; if no panel qualifies it
		' stays Nothing, and the loop below adds nothing.
		Dim lastPrinted As Pinakas = Nothing
		For Each candidate In _listPinakes
			If candidate.IncomerCable.Grouping.GetType Is GetType(GroupingIEC60364) Then lastPrinted = candidate
		Next

		For Each panel In _listPinakes
			' The comparison is on the exact runtime type, so any other grouping type, including
			' one derived from GroupingIEC60364, is skipped.
			If panel.IncomerCable.Grouping.GetType IsNot GetType(GroupingIEC60364) Then
				Continue For
			End If
			' Position and count come from the whole list, skipped panels included. For example,
			' if only the third of five panels qualifies, progress reports 3/5.
			Dim index = _listPinakes.IndexOf(panel) + 1
			Dim count = _listPinakes.Count
			RaiseEvent FillStatusChanged($"{_strings.LocalizedString("Panel")}: {panel.ShortName} ({index}/{count})", count, index)
			Content.Add(New Bookmark($"{panel.ShortName} , {Title}",
							 _doc.GetStyle(Documents.Style.StyleType.Title)))

			Content.Add(GetHeaderTable())
			Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
			Content.Add(GetBody1Table(panel))
			Content.Add(GetBody2Table(panel))
			Content.Add(GetBody3Table(panel))
			Content.Add(GetBody4Table(panel))
			Content.Add(GetBody5Table(panel))

			' The test compares by reference with the last panel that passes the filter above, so
			' the last printed panel is not followed by a break.
			If panel IsNot lastPrinted Then Content.Add(New PageBreak)
		Next

	End Sub

	''' <summary>
	''' Uses four columns weighted 20/38/22/20. A full-width heading is followed by two rows of a
	''' label plus a value spanning three columns, then one row pairing two label/value pairs.
	''' </summary>
	Private Function GetBody1Table(p As Pinakas) As Table
		Dim table As New Table(PageNetWidth, 20, 38, 22, 20)

		With table
			.Cell_ActiveBackColor = Nothing
			.Cell_ActiveStyle = _doc.GetStyle("Label")
			.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
			.AddCell(_strings.LocalizedString("GeneralCharacteristics"), _doc.GetStyle("HeaderLarge"),
					 Document.ParentCellColor,
					 Style.HorizontalAlignments.Center,,
					 4)

			.AddCell(_strings.LocalizedString("Code"), , Document.ReportTableHeaderColor, , , 1, 1)
			.AddCell($"{p.ShortName} , {p.Name}", , , , , 3)
			.AddCell(_strings.LocalizedString("Type"), , Document.ReportTableHeaderColor, , , 1, 1)
			.AddCell(p.Type, , , , , 3)

			.AddCell(_strings.LocalizedString("Supply switchboard"), , Document.ReportTableHeaderColor, , , 1, 1)
			.AddCell(p.ParentNode.ShortName, , , , , 1)

			.AddCell(_strings.LocalizedString("ProtectionRating"), , Document.ReportTableHeaderColor, , , 1, 1)
			.AddCell(p.IP, , , , , 1)

		End With
		' Keeping the table together stops the general characteristics block from being split
		' across pages.
		table.KeepTogether = True
		Return table

	End Function

	''' <summary>
	''' Uses widths 58/22/11/9, which match the label, symbol, value and unit cells that
	''' AddFourColumnRow emits.
	''' </summary>
	Private Function GetBody2Table(p As Pinakas) As Table
		Dim table As New Table(PageNetWidth, 58, 22, 11, 9)

		With table
			.Cell_ActiveBackColor = Nothing
			.Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
			.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
			.AddCell(_strings.LocalizedString("ElectricalData"), _doc.GetStyle("HeaderLarge"),
					 Document.ParentCellColor,
					 Style.HorizontalAlignments.Center,,
					 4)
			' The voltage row is built by hand: its value spans the value and unit columns, so no
			' separate unit cell is added.
			.AddCell(_strings.LocalizedString("OperationVoltage"))
			.AddCell("U", , , Style.HorizontalAlignments.Right)
			.AddCell(p.WorkingVoltage, , , Style.HorizontalAlignments.Right, , 2)
			AddFourColumnRow(table, _strings.LocalizedString("InstalledPowerActual"), "P<sub>inst</sub>", $"{p.kWInstalled:N1}", "kW")
			AddFourColumnRow(table, _strings.LocalizedString("AbsorbedPowerActual"), "P", $"{p.kWFinalAbsorbed:N1}", "kW")
			AddFourColumnRow(table, _strings.LocalizedString("PowerCoefficient"), _strings.LocalizedString("cosf"), $"{p.cosf:N2}", "")
			' Three-phase panels show the Equation2 text as the symbol and all other phase counts
			' show Equation3. The value is always the incomer cable's Ib.
			AddFourColumnRow(table, _strings.LocalizedString("AbsorbedCurrent"),
							 If(p.Phases = 3, _strings.LocalizedString("Equation2"),
								_strings.LocalizedString("Equation3")), $"{p.IncomerCable.Ib:N1}", "A")
			AddFourColumnRow(table, _strings.LocalizedString("ShortCircuitCurrentActiveValue"), "I<sub>k</sub>", $"{p.Ik:N1}", "kA")

			.KeepTogether = True

		End With
		Return table
	End Function

	Private Function GetBody3Table(p As Pinakas) As Table

		Dim table As New Table(PageNetWidth, 58, 22, 11, 9)
		With table
			.Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
			.AddCell(_strings.LocalizedString("CableRoutingCorrectionFactors"), _doc.GetStyle("Label"),
					 Document.ReportTableHeaderColor, , , 4)
			' The cast to GroupingIEC60364 relies on the exact-type filter in FillContent.
			Dim cd As ExtendedList(Of String) = p.IncomerCable.Grouping.Description
			Dim thisGrouping As GroupingIEC60364 = p.IncomerCable.Grouping
			' On the first description row the image cell spans three columns and as many rows as
			' there are description lines. Later rows therefore add only their label cell. An
			' empty description adds neither text nor image.
			For i = 0 To cd.Count - 1
				If i = 0 Then
					Dim img = New Image(thisGrouping.InstallationMethodItemNoImage, 3.0F, False, Style.HorizontalAlignments.Right)
					.AddCell(cd(0))
					.AddCell(New Table.Cell(img, Nothing, Style.HorizontalAlignments.Right,
						 Style.VerticalAlignments.Center, 3, cd.Count))
				Else
					.AddCell(cd(i))
				End If
			Next i
			AddFourColumnRow(table, $"{_strings.LocalizedString("CorrectionFactorsAmbientTemperature")}, {p.IncomerCable.Grouping.TableFactorThita}", "k<sub>1</sub>", $"{p.IncomerCable.Grouping.fTheta:N2}", "")
			AddFourColumnRow(table, $"{_strings.LocalizedString("CorrectionFactorsForGrouping")}, {p.IncomerCable.Grouping.TableFactorH}", "k<sub>2</sub>", $"{p.IncomerCable.Grouping.fH:N2}", "")

			' The soil-resistivity factor k3 is listed only for installation method D, matching
			' the formula chosen in GetBody4Table.
			If thisGrouping.IsInstallationMethod_D Then _
						AddFourColumnRow(table, $"{_strings.LocalizedString("CorrectionFactorsForSoilResistivity")}, Table B.52.16", "k<sub>3</sub>", $"{p.IncomerCable.Grouping.fG:N2}", "")
			' The harmonic block appears only when the grouping's check flag is set and the panel
			' is three-phase.
			If thisGrouping.ThirdHarmonicCheckFlag And p.Phases = 3 Then
				.AddCell(_strings.LocalizedString("ReductionFactorsForHarmonicCurrents") & " , Table E.52.1", _doc.GetStyle("Label"), Document.ReportTableHeaderColor, , , 4)
				AddFourColumnRow(table, _strings.LocalizedString("ThirdHarmonicPercent"), "k<sub>III</sub>", $"{p.IncomerCable.Grouping.ThirdHarmonicPercent:N0}", "")
				Dim thirdHarmonic As Double = p.IncomerCable.Grouping.ThirdHarmonicPercent
				' Below 15 the phase current is used unchanged. From 15 up to 33 it is shown
				' divided by 0.86. From 33 up to 45 the neutral current is used with the same
				' divisor. At 45 and above the neutral current is used directly. For example, 20
				' falls in the second range and 40 in the third.
				If thirdHarmonic < 15 Then
					.AddCell(_strings.LocalizedString("SizeSelectionOn"))
					.AddCell(_strings.LocalizedString("PhaseCurrent"), , , Style.HorizontalAlignments.Right, , 3)
					.AddCell(_strings.LocalizedString("CurrentInAccount"))
					.AddCell("I'<sub>b</sub> = I<sub>b</sub>", , , Style.HorizontalAlignments.Right, , 3)
				ElseIf thirdHarmonic >= 15 And thirdHarmonic < 33 Then
					.AddCell(_strings.LocalizedString("SizeSelectionOn"))
					.AddCell(_strings.LocalizedString("PhaseCurrent"), , , Style.HorizontalAlignments.Right, , 3)
					.AddCell(_strings.LocalizedString("CurrentInAccount"))
					.AddCell("I'<sub>b</sub> = I<sub>b</sub>/0.86", , , Style.HorizontalAlignments.Right, , 3)
				ElseIf thirdHarmonic >= 33 And thirdHarmonic < 45 Then
					.AddCell(_strings.LocalizedString("SizeSelectionOn"))
					.AddCell(_strings.LocalizedString("NeutralCurrent"), , , Style.HorizontalAlignments.Right, , 3)
					.AddCell(_strings.LocalizedString("CurrentInAccount"))
					.AddCell("I'<sub>b</sub> = I<sub>bn</sub>/0.86", , , Style.HorizontalAlignments.Right, , 3)
					' Only the two neutral-current ranges add a row with the cable's Ibn value.
					AddFourColumnRow(table, _strings.LocalizedString("NeutralCurrent"), "I<sub>bn</sub> = I<sub>b</sub>·3·(k<sub>III</sub>/100)", $"{p.IncomerCable.Ibn:N1}", "A")
				Else
					.AddCell(_strings.LocalizedString("SizeSelectionOn"))
					.AddCell(_strings.LocalizedString("NeutralCurrent"), , , Style.HorizontalAlignments.Right, , 3)
					.AddCell(_strings.LocalizedString("CurrentInAccount"))
					.AddCell("I'<sub>b</sub> = I<sub>bn</sub>", , , Style.HorizontalAlignments.Right, , 3)
					AddFourColumnRow(table, _strings.LocalizedString("NeutralCurrent"), "I<sub>bn</sub> = I<sub>b</sub>·3·(h/100)", $"{p.IncomerCable.Ibn:N1}", "A")
				End If
			End If
			.KeepTogether = True
		End With
		Return table

	End Function

	''' <summary>
	''' The Iz formula label gains k3 only for installation method D, so it always matches the
	''' factors listed in GetBody3Table.
	''' </summary>
	Private Function GetBody4Table(p As Pinakas) As Table
		Dim thisGrouping As GroupingIEC60364 = p.IncomerCable.Grouping
		Dim f As String = "I<sub>z</sub>=I<sub>r</sub>·k<sub>1</sub>·k<sub>2</sub>"
		If thisGrouping.IsInstallationMethod_D Then f = "I<sub>z</sub>=I<sub>r</sub>·k<sub>1</sub>·k<sub>2</sub>·k<sub>3</sub>"

		Dim TempConductor As String = ""
		Dim Diameter As String = ""
		Dim Weight As String = ""
		Dim Ir As String = ""
		' Without a library cable these four strings stay empty, so their rows are still printed
		' but with blank values.
		If p.IncomerCable.libCable IsNot Nothing Then
			TempConductor = p.IncomerCable.libCable.Type.MaxTemperature.ToString("N0")
			Diameter = p.IncomerCable.libCable.Diameter.ToString("N1")
			Weight = p.IncomerCable.libCable.Weight.ToString("N1")
			Ir = p.IncomerCable.GetIr_per_cable(p.IncomerCable.libCable).ToString("N1")
		End If

		Dim table As New Table(PageNetWidth, 58, 22, 11, 9)
		With table
			.Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
			.AddCell(_strings.LocalizedString("CableSizing"), _doc.GetStyle("HeaderLarge"),
							 Document.ParentCellColor,
							 Style.HorizontalAlignments.Center,,
							 4)
			.AddCell(_strings.LocalizedString("Cable"))
			.AddCell(p.IncomerCable.Form, _doc.GetStyle("SmallSymbol"), , Style.HorizontalAlignments.Right, , 3)

			.AddCell(_strings.LocalizedString("InsulationAndConductor"))
			.AddCell(p.IncomerCable.Grouping.InsulationAndConductor, _doc.GetStyle("SmallSymbol"), , Style.HorizontalAlignments.Right, , 3)
			AddFourColumnRow(table, _strings.LocalizedString("MaximumPermissibleConductorTemperature"), "θ<sub>cu,max</sub>", TempConductor, "°C")
			' The source table name goes in the symbol column, and the value and unit cells are
			' left empty.
			AddFourColumnRow(table, _strings.LocalizedString("TableCurrentCapacity"), p.IncomerCable.Grouping.TableNameUsedToGetImax, "", "")
			AddFourColumnRow(table, _strings.LocalizedString("TabulatedCurrentRating"), "I<sub>r</sub>", Ir, "A")

			AddFourColumnRow(table, _strings.LocalizedString("MaxIOp"), f, $"{p.IncomerCable.Iz:N1}", "A")
			AddFourColumnRow(table, _strings.LocalizedString("CableLosses"), "P<sub>loss</sub>", $"{p.IncomerCable.Wpermeter:N1}", "W/m")
			AddFourColumnRow(table, _strings.LocalizedString("CableConductorsTemperature"), "θ<sub>cu</sub>", $"{p.IncomerCable.ConductorTemperature:N1}", "°C")

			AddFourColumnRow(table, _strings.LocalizedString("CableCrossSection"), "D", Diameter, "mm")
			AddFourColumnRow(table, _strings.LocalizedString("CableWeight"), "G", Weight, "kg/km")
			.KeepTogether = True
		End With
		Return table
	End Function

	''' <summary>
	''' Per-km values are formatted to three decimals and stay empty when no library cable is set.
	''' The corrected-resistance label reuses the cable type's maximum temperature.
	''' </summary>
	Private Function GetBody5Table(p As Pinakas) As Table
		Dim TempConductor As String = ""
		Dim R20 As String = ""
		Dim Rtheta As String = ""
		Dim X As String = ""
		If p.IncomerCable.libCable IsNot Nothing Then
			TempConductor = p.IncomerCable.libCable.Type.MaxTemperature.ToString("N0")
			R20 = p.IncomerCable.GetResistance20_per_km(p.IncomerCable.libCable).ToString("N3")
			Rtheta = p.IncomerCable.GetResistanceThita_per_km(p.IncomerCable.libCable).ToString("N3")
			X = p.IncomerCable.GetReactance_per_km(p.IncomerCable.libCable).ToString("N3")
		End If
		Dim table As New Table(PageNetWidth, 58, 22, 11, 9)
		With table
			.AddCell(_strings.LocalizedString("CheckCableVoltageDrop"), _doc.GetStyle("HeaderLarge"),
					 Document.ParentCellColor, Style.HorizontalAlignments.Center, ,
					 4)
			AddFourColumnRow(table, $"{_strings.LocalizedString("DirectCurrentResistanceAt")} 20°C (IEC 60502-1)", "R20", R20, "Ohm/km")
			AddFourColumnRow(table, $"{_strings.LocalizedString("DirectCurrentResistanceCorrectedAt")} {TempConductor}°C", "R", Rtheta, "Ohm/km")
			AddFourColumnRow(table, $"{_strings.LocalizedString("CableInductiveReactance")} (IEC 60502-1)", "X", X, "Ohm/km")
			AddFourColumnRow(table, _strings.LocalizedString("CableLength"), "L", $"{p.IncomerCable.Length:N1}", "m")
			AddFourColumnRow(table, _strings.LocalizedString("CableImpedance"), _strings.LocalizedString("Equation1"), $"{p.IncomerCable.Z:N5}", "Ohm")

			' The drop in volts is the only value computed here. It uses current per parallel
			' conductor: a factor of 2 when Phases is 1, and 1.732 for any other phase count. For
			' example, Ib 100 A, two parallel conductors and Z 0.01 Ohm give 1.732·50·0.01 = 0.87
			' V three-phase, or 2·50·0.01 = 1.00 V single-phase.
			Dim du = If(p.Phases = 1, 2 * (p.IncomerCable.Ib / p.IncomerCable.NoOfParallel) * p.IncomerCable.Z, 1.732 * (p.IncomerCable.Ib / p.IncomerCable.NoOfParallel) * p.IncomerCable.Z)
			Dim label = If(p.Phases = 1, "ΔU = 2·I<sub>b</sub>·Z",
							"ΔU = 1.732·I<sub>b</sub>·Z")
			AddFourColumnRow(table, _strings.LocalizedString("CableVotlageDrop"), label, $"{du:N2}", "V")
			' The percentage is read from the cable's DU, not derived from du above.
			AddFourColumnRow(table, _strings.LocalizedString("CableVoltageDropPercent"), "ΔU% = (ΔU·100)/U", $"{p.IncomerCable.DU:N2}", "%")
			AddFourColumnRow(table, _strings.LocalizedString("CablePermissibleVoltageDrop"), "ΔUmax%", $"{p.IncomerCable.DUmax:N2}", "%")

			AddFourColumnRow(table, _strings.LocalizedString("VotlageDropBeginning"), "ΔUtotal", $"{p.DUTotal:N2}", "%")
			' Notes are added only when the panel asks for them, as a heading plus one cell
			' spanning all four columns.
			If p.PrintComments Then
				.AddCell(_strings.LocalizedString("F. Notes"), _doc.GetStyle("Label"),
						 Document.ReportTableHeaderColor, , ,
						 4)
				.AddCell(p.Comments, , , Style.HorizontalAlignments.Center, , 4)
			End If

		End With
		table.KeepTogether = True
		Return table
	End Function

	''' <summary>
	''' Each call adds exactly four cells, which fills one row of the four-column body tables. The
	''' symbol is wrapped in italic markup, so callers may pass sub-markup such as
	''' I&lt;sub&gt;b&lt;/sub&gt;.
	''' </summary>
	Private Sub AddFourColumnRow(table As Table, label As String, symbol As String, value As String, unit As String)
		With table
			.AddCell(label, _doc.GetStyle("SmallLabel"), , Style.HorizontalAlignments.Center)
			.AddCell($"<i>{symbol}</i>", _doc.GetStyle("SmallSymbol"), , Style.HorizontalAlignments.Right)
			.AddCell(value, _doc.GetStyle("SmallValue"), , Style.HorizontalAlignments.Justify,, 1, 1, 0.02, 0.02, 0.02, 0)
			.AddCell(unit, _doc.GetStyle("SmallValue"), , Style.HorizontalAlignments.Center,, 1, 1, 0.02, 0.02, 0, 0.02)
		End With
	End Sub

	''' <summary>
	''' The three labels pair by position with the three project values passed to the shared header
	''' builder.
	''' </summary>
	Private Function GetHeaderTable() As Table
		Dim hLabel = {L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
					  L("Project Address", "Διεύθυνση Έργου"),
					  L("Project Owner", "Ιδιοκτήτης Έργου")}
		Dim hValue = {
			_project.FullName,
			_project.FullAddress,
			_project.Customer.FullName}

		Return GetHeaderTableForProjectReport(_doc, hLabel, hValue)
	End Function

	''' <summary>
	''' FillContent calls this before adding any content. The logo, footer and date come from the
	''' project's report settings.
	''' </summary>
	Public Sub InitializeHeaderFooter()
		Dim sPage As String = L("Page", "Σελίδα")
		Dim sFrom As String = L("from", "από")
		InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader, -1, True, Style.HorizontalAlignments.Center), _RS.Footer, _RS.DateToString, _project.FullName, sPage, sFrom)
	End Sub

	''' <summary>
	''' Raised once per printed panel, with the panel's one-based position in the full list and that
	''' list's count.
	''' </summary>
	Public Event FillStatusChanged(status As String, count As Integer, index As Integer) Implements IDeferredProduction.FillStatusChanged
End Class
End Namespace
