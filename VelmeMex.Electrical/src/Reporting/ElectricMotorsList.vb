' Builds an A4 portrait report section that lists electric motor families. For each family it
' shows a header table of family data, an indicative photo, an optional dimension drawing and a
' table of its models. The constructor only stores the document, families and header/footer
' inputs. The content is built later, when FillContent is called through IDeferredProduction,
' which clears and rebuilds it from those stored fields. FillContent calls the Get…Table helpers
' in a fixed order per family and puts a page break between families.
Imports VelmeMex.Documents
Imports VelmeMex.Products
Imports VelmeMex.Localization

Namespace Reporting
	Public Class ElectricMotorsList
		Inherits Section
		Implements IDeferredProduction

		''' <summary>
		''' The resource set is named "rpt" followed by the runtime type name, an underscore and the
		''' current application language, so each language loads its own label set.
		''' </summary>
		Private _Strings As LocalizedStrings

		Private _Doc As Document
		Private _ProjectName As String = ""
		Private _OfficeName As String = ""
		Private _Logo As Image = Nothing
		Private _FooterDate As String = ""

		''' <summary>
		''' Holds the section's own copy of the families. The FillContent loop converts each element
		''' to ElectricMotorTable, so an element of another type fails at run time.
		''' </summary>
		Private _Families As New List(Of ModelTable)

		Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

		''' <summary>
		''' Families is copied with AddRange, so later changes to the caller's list do not reach the
		''' report. A Nothing list makes AddRange throw.
		''' </summary>
		Sub New(ByVal Document As Document, ByVal Families As IList(Of ModelTable), Optional ByVal OfficeName As String = "", Optional ByVal ProjectName As String = "", Optional ByVal Logo As Image = Nothing, Optional ByVal FooterDate As String = "")
			' The base is created with an empty title, and the localized title is assigned just
			' after, once _Strings is loaded.
			MyBase.New("", PageOrientations.Portrait, PaperSizes.A4)

			_Strings = New LocalizedStrings($"rpt{TypeName(Me)}_{Applications.Application.Current.Language}")

			Me.Title = _Strings.LocalizedString("Title")

			Me.ForceEvenPageCount = True

			_Doc = Document
			_ProjectName = ProjectName
			_OfficeName = OfficeName
			_FooterDate = FooterDate
			_Logo = Logo

			_Families.AddRange(Families)

		End Sub

		''' <summary>
		''' Passes the localized "Page" and "from" words, along with the stored logo, office, footer
		''' date and project, to the base header/footer builder. FillContent calls this on every
		''' rebuild.
		''' </summary>
		Sub InitializeHeaderFooter()
			Dim PageText = Applications.SimpleLocalization.L("Page", "Σελίδα")
			Dim FromText = Applications.SimpleLocalization.L("from", "από")

			MyBase.InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, PageText, FromText)

		End Sub

		Sub FillContent() Implements IDeferredProduction.FillContent

			' Clearing first lets FillContent run more than once without duplicating the title,
			' tables or page breaks.
			Me.Content.Clear()

			Me.InitializeHeaderFooter()

			'//	Τίτλος αναφοράς
			Me.Content.Add(Template.ReportSectionTitle(_Doc, Me.PageNetWidth, Me.Title, _Strings.LocalizedString("%%Project%%"), _OfficeName & " " & _ProjectName))

			' Each family gets a bookmark named after its FullName, placed ahead of its header
			' table. Small blank paragraphs separate the blocks that follow.
			For Each Family As Electrical.Products.ElectricMotorTable In _Families
				'//	Πίνακας κινητήρα
				Me.Content.Add(New Bookmark(Family.FullName, _Doc.GetStyle(Style.StyleType.Paragraph)))
				Me.Content.Add(GetHeaderTable(Family))
				'//	Ένα κενό paragraph
				Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), -1))
				Me.Content.Add(GetIndicativePhotoTable(Family))
				'//	Ένα κενό paragraph
				Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), -1))
				' A Nothing drawing compares equal to an empty string in Visual Basic, so a family
				' with no drawing path skips both the drawing table and its spacer.
				If Family.DimensionDrawing <> String.Empty Then
					Me.Content.Add(GetDimensionDrawingTable(Family))
					'//	Ένα κενό paragraph
					Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), -1))
				End If

				Me.Content.Add(GetModelsTable(Family))

				' The check is by reference against the last list item, so no page break follows
				' the final family. If the same family object appears earlier in the list too, as
				' in A, B, A, the first A also gets no break.
				If Family IsNot _Families.LastOrDefault Then
					Me.Content.Add(New PageBreak)
				End If
			Next

			' With no families, the section contains only the title block and a single line
			' joining the "project has no" text with the report title.
			If _Families.Count = 0 Then
				Me.Content.Add(New Paragraph($"{_Strings.LocalizedString("%%ProjectHasNo%%")} {Me.Title}", _Doc.GetStyle("Plain"), -1))
			End If

		End Sub

		''' <summary>
		''' Two columns split 25/75. Cells fill left to right, so each label/value pair forms one
		''' row: the label is shaded with the report header color and the value is left unshaded.
		''' </summary>
		Private Function GetHeaderTable(ByVal Family As Electrical.Products.ElectricMotorTable) As Table
			Dim Table As New Table(Me.PageNetWidth, {25, 75})
			With Table
				.Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
				.Cell_ActiveBackColor = System.Drawing.Color.Empty

				.Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
				.Cell_ActiveBackColor = System.Drawing.Color.Empty

				'// Manufacturer
				.AddCell(_Strings.LocalizedString("Manufacturer"), Nothing, Document.ReportTableHeaderColor, -1, Style.VerticalAlignments.Center)
				.AddCell(Family.ManufacturerName, Nothing, Color.Empty, -1, Style.VerticalAlignments.Center)

				'// Series
				.AddCell(_Strings.LocalizedString("Series"), Nothing, Document.ReportTableHeaderColor, -1, Style.VerticalAlignments.Center)
				.AddCell(Family.CategoryName, Nothing, Color.Empty, -1, Style.VerticalAlignments.Center)

				'// Family
				.AddCell(_Strings.LocalizedString("Family"), Nothing, Document.ReportTableHeaderColor, -1, Style.VerticalAlignments.Center)
				.AddCell(Family.Name, Nothing, Color.Empty, -1, Style.VerticalAlignments.Center)

				'// Phases
				.AddCell(_Strings.LocalizedString("Phases"), Nothing, Document.ReportTableHeaderColor, -1, Style.VerticalAlignments.Center)
				' "N0" prints whole numbers with the culture's group separator, for example 1000
				' becomes "1,000" under a comma-grouping culture.
				.AddCell(Family.Phases.ToString("N0"), Nothing, Color.Empty, -1, Style.VerticalAlignments.Center)

				'// Rated Voltage
				.AddCell(_Strings.LocalizedString("RatedVoltage"), Nothing, Document.ReportTableHeaderColor, -1, Style.VerticalAlignments.Center)
				.AddCell(Family.RatedVoltage.ToString("N0") & " V", Nothing, Color.Empty, -1, Style.VerticalAlignments.Center)

				'// Notes
				.AddCell(_Strings.LocalizedString("Notes"), Nothing, Document.ReportTableHeaderColor, -1, Style.VerticalAlignments.Center)
				.AddCell(Family.Notes, Nothing, Color.Empty, -1, Style.VerticalAlignments.Center)

				' The link row appears only when the family has models. It shows the first model's
				' data sheet on behalf of the whole family.
				If Family.Models.Count > 0 Then
					' pdf
					.AddCell("Link", Nothing, Document.ReportTableHeaderColor, -1, Style.VerticalAlignments.Center)
					.AddCell(Family.Models(0).ProductDataSheet, Nothing, Color.Empty, -1, Style.VerticalAlignments.Center)
				End If
			End With

			Return Table

		End Function

		''' <summary>
		''' One full-width column holds a shaded heading followed by the family image, sized to half
		''' the page's net width. KeepTogether keeps the heading from being split from its image.
		''' </summary>
		Private Function GetIndicativePhotoTable(ByVal Family As Electrical.Products.ElectricMotorTable) As Table
			Dim Table As New Table(Me.PageNetWidth, {100})

			With Table
				.KeepTogether = True
				.Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
				.Cell_ActiveBackColor = Document.ReportTableHeaderColor
				.AddCell(_Strings.LocalizedString("IndicativePhoto"), Nothing, Document.ReportTableHeaderColor, -1, Style.VerticalAlignments.Center)
				.AddCell(New Table.Cell(New Image(Family.ImageBitmap, (Me.PageNetWidth * 0.5), True), Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Top))
			End With

			Return Table

		End Function

		''' <summary>
		''' Uses the same layout as the photo table, but for the dimension drawing bitmap. It is
		''' only called when a drawing path is set.
		''' </summary>
		Private Function GetDimensionDrawingTable(ByVal Family As Electrical.Products.ElectricMotorTable) As Table
			Dim Table As New Table(Me.PageNetWidth, {100})

			With Table
				.KeepTogether = True
				.Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
				.Cell_ActiveBackColor = Document.ReportTableHeaderColor
				.AddCell(_Strings.LocalizedString("DimensionDrawing"), Nothing, Document.ReportTableHeaderColor, -1, Style.VerticalAlignments.Center)
				.AddCell(New Table.Cell(New Image(Family.DimensionDrawingBitmap, (Me.PageNetWidth * 0.5), True), Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Top))
			End With

			Return Table

		End Function

		''' <summary>
		''' The ten column widths add up to 100. In the heading, the No, Model and CatalogueNo cells
		''' take one column and four rows each, and the group cells span 2+3+2 columns. This lets
		''' each of the three seven-cell rows (name, symbol, unit) fall under the remaining seven
		''' columns.
		''' </summary>
		Private Function GetModelsTable(ByVal Family As Electrical.Products.ElectricMotorTable) As Table
			Dim Table As New Table(Me.PageNetWidth, {4, 20, 20, 8, 8, 8, 8, 8, 8, 8})

			With Table
				.KeepTogether = True
				.Cell_ActiveStyle = _Doc.GetStyle("Small")
				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
				.Cell_ActiveBackColor = Document.ReportTableHeaderColor
				.AddCell(_Strings.LocalizedString("Models"), _Doc.GetStyle("HeaderExtraSmall"), Nothing, -1, Style.VerticalAlignments.Center, 10)
				.AddCell(_Strings.LocalizedString("No"), Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 4)
				.AddCell(_Strings.LocalizedString("Model"), Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 4)
				.AddCell(_Strings.LocalizedString("CatalogueNo"), Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 4)
				.AddCell(_Strings.LocalizedString("MotorPower"), Nothing, Nothing, -1, Style.VerticalAlignments.Center, 2)
				.AddCell(_Strings.LocalizedString("ElectricData"), Nothing, Nothing, -1, Style.VerticalAlignments.Center, 3)
				.AddCell(_Strings.LocalizedString("Miscellaneous"), Nothing, Nothing, -1, Style.VerticalAlignments.Center, 2)
				.AddCells({_Strings.LocalizedString("RatedPower"), _Strings.LocalizedString("RatedPower"), _Strings.LocalizedString("FullLoadAmperes"), _Strings.LocalizedString("ProtectionDevice"), _Strings.LocalizedString("cosf"), _Strings.LocalizedString("Efficiency"), _Strings.LocalizedString("MinCableCrossSection")}, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center)
				.AddCells({"Pn", "Pn", "FLA", "In", "συνφ", "η", "S"}, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center)
				.AddCells({"[kW]", "[hp]", "[A]", "[A]", "", "", "[mm2]"}, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center)

				' From here on the rows are model data, so the header background is switched off.
				.Cell_ActiveStyle = _Doc.GetStyle("Small")
				.Cell_ActiveBackColor = Nothing

				For Each Model As Electrical.Products.ElectricMotorModel In Family.Models
					' The row number is IndexOf+1, so the first model shows "1". If the same model
					' object appears twice, both rows show the number of its first position.
					.AddCell((Family.Models.IndexOf(Model) + 1).ToString, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center)
					.AddCell(Model.Name, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center)
					.AddCell(Model.CatalogueNo, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center)
					' Power and current values use two decimals, for example 7.5 kW prints as
					' "7.50". FLA uses one decimal.
					.AddCell(Model.KW.ToString("N2"), Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center)
					.AddCell(Model.hp.ToString("N2"), Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center)
					.AddCell(Model.FLA.ToString("N1"), Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center)
					.AddCell(Model.I_n.ToString("N2"), Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center)
					.AddCell(Model.CosF.ToString("N2"), Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center)
					' A zero efficiency or zero cable section is shown as a blank cell rather than
					' "0.00" or "0.0".
					.AddCell(IIf(Model.efficiency = 0, "", Model.efficiency.ToString("N2")), Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center)
					.AddCell(IIf(Model.Mm2 = 0, "", Model.Mm2.ToString("N1")), Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center)
				Next
			End With

			Return Table

		End Function

	End Class

End Namespace
