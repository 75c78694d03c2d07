' Builds a report section that lists the cables of a single cable type, with one block for each
' requested number of cores. FillContent is the entry point through IDeferredProduction. It clears
' the content, sets up the header and footer, and adds a title. Then, for each pole count, it adds
' a characteristics table, a photo table and a cable data table, with page breaks between the
' blocks. The three table builders read the state that the constructor sets once: the document,
' which supplies named styles, the cable type and the list of pole counts. Every table spans
' PageNetWidth, and its column weights sum to 100.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Libraries
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Localization
Imports VelmeMex.TSystem.ComponentModel

Namespace Reports

	Public Class CablesList
		Inherits Section
		Implements IDeferredProduction

		''' <summary>
		''' The resource key is built from the runtime type name and the current application
		''' language, so each language loads its own string set for this report.
		''' </summary>
		Private _strings As New LocalizedStrings($"rpt{TypeName(Me)}_{VelmeMex.Applications.Application.Current.Language}")
		Private _doc As Document
		Private _ProjectName As String = ""
		Private _OfficeName As String = ""
		Private _Logo As Image = Nothing
		Private _FooterDate As String = ""
		Private _cableType As CableType
		''' <summary>
		''' Each entry produces one block of tables in FillContent, in list order.
		''' </summary>
		Private _aPoles As List(Of Int32)

		Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

		''' <summary>
		''' The optional text arguments default to empty strings and the logo defaults to Nothing.
		''' These values are only forwarded to the header and footer setup.
		''' </summary>
		Sub New(ByVal Document As Document, ByVal ct As Libraries.CableType, ByVal aPoles As List(Of Int32), Optional ByVal OfficeName As String = "", Optional ByVal ProjectName As String = "", Optional ByVal Logo As Image = Nothing, Optional ByVal FooterDate As String = "")
			MyBase.New
			' The section is forced to end on an even page count.
			ForceEvenPageCount = True
			_doc = Document
			_ProjectName = ProjectName
			_OfficeName = OfficeName
			_FooterDate = FooterDate
			_Logo = Logo
			_cableType = ct
			_aPoles = aPoles
			' The title joins designation and name, for example "X, Y" for designation X and name
			' Y, and the report title table reuses it.
			Title = $"{_cableType.Designation}, {_cableType.Name}"
		End Sub

		Public Sub InitializeHeaderFooter()

			Dim sPage As String = L("Page", "Σελίδα")
			Dim sOf As String = L("of", "από")

			' The two page labels are passed to the shared project-report header and footer
			' builder, together with the logo, office, date and project name.
			MyBase.InitializeHeaderFooterForProjectReport(_doc, _Logo, _OfficeName, _FooterDate, _ProjectName, sPage, sOf)

		End Sub

		Public Sub FillContent() Implements IDeferredProduction.FillContent

			' Clearing first lets FillContent run again without duplicating blocks. The header and
			' footer are rebuilt on every fill.
			Content.Clear()
			InitializeHeaderFooter()

			Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("Project"), $"{_OfficeName} {_ProjectName}"))

			' If the pole list is empty, only the title table is produced.
			For Each poles As Int32 In _aPoles
				Content.Add(GetHeaderTable(poles))
				Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
				Content.Add(GetIndicativePhotoTable(_cableType))
				Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
				Content.Add(GetBodyTable(poles))
				' The check compares values rather than positions. With poles {3, 4, 3}, no break
				' follows the first 3, because it equals the last entry.
				If poles <> _aPoles(_aPoles.Count - 1) Then
					Content.Add(New PageBreak)
				End If
			Next
		End Sub

		Private Function GetHeaderTable(ByVal poles As Int32) As Table

			' There are two columns: labels take 25 and values take 75.
			Dim t As New Table(PageNetWidth, {25, 75})

			With t

				.Cell_ActiveBackColor = Document.ReportTableHeaderColor
				' The heading spans both columns. The active back color is set only for this cell
				' and reset right after, so the label and value cells that follow have no fill.
				.AddCell(_strings.LocalizedString("CableCharacteristics"), _doc.GetStyle("SmallLabel"), , Style.HorizontalAlignments.Center, , 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.Cell_ActiveBackColor = Nothing
				.AddCell($"{_strings.LocalizedString("RatedVoltage")} (Uo/U)", _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_cableType.CableRatedVoltage.Caption, _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("TestVoltage"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell($"{_cableType.TestVoltagekV:N0} kV", _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("BehaviourInFire"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_cableType.BehaviourinFire, _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("Application"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_cableType.Application, _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("SolarCable"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_cableType.IsSolarCable.ToString, _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("InternationalStandards"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_cableType.InternationalStandards.ToString, _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("NationalStandards"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_cableType.NationalStandards.ToString, _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

				' This heading and the temperature heading pass the header color directly instead
				' of through the active color.
				.AddCell(_strings.LocalizedString("CableConstruction"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("Conductor"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_cableType.Conductor.ToString, _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("Insulation"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_cableType.Insulation.ToString, _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("Bedding"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				' A zero value means the layer is shown as "-". The same rule applies to
				' concentric conductor, screen and armour.
				.AddCell(If(_cableType.Bedding = 0, "-", $"{_cableType.Bedding}"), _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("ConcentricConductor"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(If(_cableType.ConcentricConductor = 0, "-", $"{_cableType.ConcentricConductor}"), _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("Screen"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(If(_cableType.Screen = 0, "-", $"{_cableType.Screen}"), _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

				.AddCell(_strings.LocalizedString("Armour"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(If(_cableType.Armour = 0, "-", $"{_cableType.Armour}"), _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("Sheath"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_cableType.Sheath.ToString, _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("SheathColor"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_cableType.SheathColor.ToString, _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

				.AddCell(_strings.LocalizedString("MaxConductorTemperature"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("UnderContinuousOperation"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				' N0 rounds to a whole number, so 89.6 prints as "90°C".
				.AddCell($"{_cableType.MaxTemperature:N0}°C", _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell(_strings.LocalizedString("UnderShortCircuitOperation"), _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
				.AddCell($"{_cableType.MaxTemperatureShortCircuit:N0}°C", _doc.GetStyle("Small"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

				' Only the first URL is listed. The row is omitted when the list is empty.
				If _cableType.URLs.Count > 0 Then
					.AddCell("Link", _doc.GetStyle("SmallLabel"), , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
					.AddCell(_cableType.URLs(0).Target,)
				End If

				' KeepTogether asks the layout to keep the table whole rather than split it.
				.KeepTogether = True
			End With

			Return t
		End Function

		Private Function GetIndicativePhotoTable(ByVal ct As CableType) As Table

			' The file is looked up under an Electrical subfolder, using the image name stored on
			' the cable type.
			Dim sFileName As String = Imaging.Utils.LocateImageFile($"Electrical\{ct.Image}")

			Dim objTable As New Table(PageNetWidth, {100})

			With objTable
				.KeepTogether = True
				.Cell_ActiveStyle = _doc.GetStyle("HeaderExtraSmall")
				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
				.Cell_ActiveBackColor = Document.ReportTableHeaderColor
				.AddCell(_strings.LocalizedString("IndicativePhoto"), , Document.ReportTableHeaderColor)
				' The image is sized to half the printable width and centered in the single
				' full-width cell.
				.AddCell(New Table.Cell(New Image(sFileName, PageNetWidth * 0.5, True, Style.HorizontalAlignments.Left), , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center))
			End With

			Return objTable
		End Function

		Private Function GetBodyTable(ByVal poles As Int32) As Table
			' The columns are row number, name, cores, cross-section, diameter, weight, ground
			' ampacity and air ampacity.
			Dim t As New Table(PageNetWidth, {6, 36, 6, 12, 12, 12, 8, 8})

			' Both filters are set to All, so the selection depends only on the pole count.
			Dim aCables As ExtendedList(Of Cable) = _cableType.GetCables(poles, Cable.FourPolesCablesFilter.All, Cable.ThreePolesCablesFilter.All)

			' Ampacity columns appear only when V2 is above 1 or the cable is solar. For example,
			' V2 = 1 on a non-solar type falls to the six-column branch.
			If _cableType.CableRatedVoltage.V2 > 1 Or _cableType.IsSolarCable Then
				With t
					.Cell_ActiveStyle = _doc.GetStyle("HeaderExtraSmall")
					.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
					.Cell_ActiveBackColor = Document.ReportTableHeaderColor
					' The first header row is a single cell spanning all 8 columns. The next row
					' holds Dimensions (6) and capacity (2). The three leading cells then span 3
					' rows each, so the remaining three header rows fill only the last 5 columns.
					.AddCell(_strings.LocalizedString("CableData"),,, , , 8)
					.AddCell(_strings.LocalizedString("Dimensions"),,, , , 6)
					.AddCell(_strings.LocalizedString("CurrentCarryingCapacity"),,, , , 2)

					.AddCell(_strings.LocalizedString("AA"),,, , , 1, 3)
					.AddCell(_strings.LocalizedString("CableName"),,, , , 1, 3)
					.AddCell(_strings.LocalizedString("NoOfCores"),,, , , 1, 3)
					.AddCell(_strings.LocalizedString("CrossSection"))
					.AddCell(_strings.LocalizedString("Diameter"))
					.AddCell(_strings.LocalizedString("Weight"))
					.AddCell(_strings.LocalizedString("InGround"))
					' The air column label follows the same V2 test. A solar type with V2 of 1 or
					' less gets the 60 degree label.
					If _cableType.CableRatedVoltage.V2 > 1 Then
						.AddCell(_strings.LocalizedString("InAir30deg"))
					Else
						.AddCell(_strings.LocalizedString("InAir60deg"))
					End If

					' This is the symbol row. The cross-section symbol is blank here, while the
					' six-column branch shows "q".
					.AddCells({"", "D", "G", "Ir", "Ir"})
					.AddCells({"(mm2)", "(mm)", "(kg/km)", "Amps", "Amps"})

					' The style and fill are switched after the headers so that only the header
					' rows are shaded.
					.Cell_ActiveStyle = _doc.GetStyle("Small")
					.Cell_ActiveBackColor = Nothing

					For Each c As Cable In aCables
						' The row number is the cable's list position plus one, so the third cable
						' shows 3.
						.AddCell(CStr(aCables.IndexOf(c) + 1))
						.AddCell(c.ElotForm, , , Style.HorizontalAlignments.Left)
						.AddCell($"{c.Poles}")
						.AddCell($"{c.mm2:N1}")
						.AddCell($"{c.Diameter:N1}")
						.AddCell($"{c.Weight:N0}")
						' A zero ampacity prints "-" instead of "0".
						.AddCell(If(c.Ground_Amps = 0, "-", $"{c.Ground_Amps:N0}"))
						.AddCell(If(c.Air_Amps = 0, "-", $"{c.Air_Amps:N0}"))
					Next

				End With
			Else
				' A fresh six-column table replaces the eight-column one created above, which is
				' left unused. The weights 6+50+8+12+12+12 also sum to 100.
				t = New Table(PageNetWidth, {6, 50, 8, 12, 12, 12})
				With t
					.Cell_ActiveStyle = _doc.GetStyle("HeaderExtraSmall")
					.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
					.Cell_ActiveBackColor = Document.ReportTableHeaderColor
					' This follows the same layout pattern: a title row spanning 6 columns, then
					' three cells spanning 3 rows, leaving three rows of 3 cells for the dimension
					' headers.
					.AddCell(_strings.LocalizedString("CableData"),,, , , 6)
					.AddCell(_strings.LocalizedString("AA"),,, , , 1, 3)
					.AddCell(_strings.LocalizedString("CableName"),,, , , 1, 3)
					.AddCell(_strings.LocalizedString("NoOfCores"),,, , , 1, 3)

					.AddCell(_strings.LocalizedString("CrossSection"))
					.AddCell(_strings.LocalizedString("Diameter"))
					.AddCell(_strings.LocalizedString("Weight"))

					.AddCells({"q", "D", "G"})
					.AddCells({"(mm2)", "(mm)", "(kg/km)"})

					.Cell_ActiveStyle = _doc.GetStyle("Small")
					.Cell_ActiveBackColor = Nothing

					For Each c As Cable In aCables
						.AddCell(CStr(aCables.IndexOf(c) + 1))
						.AddCell(c.ElotForm, , , Style.HorizontalAlignments.Left)
						.AddCell($"{c.Poles}")
						.AddCell($"{c.mm2:N1}")
						.AddCell($"{c.Diameter:N1}")
						.AddCell($"{c.Weight:N0}")
					Next
				End With
			End If

			' This is set after the branch, so it applies to whichever table was built.
			t.KeepTogether = True

			Return t
		End Function

	End Class

End Namespace
