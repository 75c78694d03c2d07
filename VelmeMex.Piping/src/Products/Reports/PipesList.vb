' Builds one report section that lists pipe families, each as a block of tables. The constructor
' picks the section title from the type of the first family and stores the branding values.
' FillContent later rebuilds the content from those values, so it can run more than once. For each
' family it adds a bookmark, a details table, a photo table, a dimension-drawing table and a
' models table, with thin spacer paragraphs between them and a page break between families.
Option Strict On

Imports VelmeMex.Applications
Imports VelmeMex.Graphs
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Drawings
Imports VelmeMex.Documents
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports Document = VelmeMex.Documents.Document
Imports Table = VelmeMex.Documents.Table

Namespace Products.Reports
	''' <summary>
	''' Piping Elements array photoreport section
	''' </summary>
	Public Class PipesList : Inherits Section : Implements IDeferredProduction

#Region "Fields"
		''' <summary>
		''' Resource set named after this type and the current application language, so every label
		''' below follows the user's language.
		''' </summary>
		Private ReadOnly _Strings As LocalizedStrings
		Private ReadOnly _Doc As Documents.Document
		Private ReadOnly _ProjectName As String = ""
		Private ReadOnly _OfficeName As String = ""
		Private ReadOnly _Logo As Image = Nothing
		Private ReadOnly _FooterDate As String = ""
		''' <summary>
		''' Holds its own copy of the references passed to the constructor, so later changes to the
		''' caller's list do not change the report.
		''' </summary>
		Private ReadOnly _Families As New List(Of ModelTable)
#End Region

		Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

		''' <summary>
		''' Define Report
		''' </summary>
		Public Sub New(ByVal document As Documents.Document, families As IList(Of ModelTable), Optional OfficeName As String = "", Optional ProjectName As String = "", Optional Logo As Image = Nothing, Optional FooterDate As String = "")
			MyBase.New("", PageOrientations.Portrait, PaperSizes.A3, -1)

			' TypeName(Me) yields the class name, so with language "en" the resource set is
			' "rptPipesList_en".
			_Strings = New LocalizedStrings(String.Format("rpt{0}_{1}", TypeName(Me), Application.Current.Language))

			' Only the first family decides the title. The cast throws if that item is not a
			' PipeTable, and a type not listed below leaves Title unset.
			If families.Count > 0 Then
				Select Case DirectCast(families(0), PipeTable).Type
					Case PipeTable.TubeType.Rigid
						Title = _Strings.LocalizedString("Title1")
					Case PipeTable.TubeType.Flexible
						Title = _Strings.LocalizedString("Title2")
					' Drainage and RainWater share the same "Title3" string.
					Case PipeTable.TubeType.Drainage
						Title = _Strings.LocalizedString("Title3")
					Case PipeTable.TubeType.RainWater
						Title = _Strings.LocalizedString("Title3")
					Case PipeTable.TubeType.FlexibleAirDuct
						' This title is a fixed literal rather than a localized string, so it does
						' not change with the language.
						Title = "Φύλλο δεδομένων οικογένειας Εύκαμπτων Αεραγωγών"
				End Select
			End If

			_Families.AddRange(families)
			ForceEvenPageCount = True

			_Doc = document
			_ProjectName = ProjectName
			_OfficeName = OfficeName
			_FooterDate = FooterDate
			_Logo = Logo
		End Sub

		Public Sub InitializeHeaderFooter()
			Dim PageTitle As String = SimpleLocalization.L("Page", "Σελίδα")
			Dim PageTitleOf As String = SimpleLocalization.L("from", "από")

			InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, PageTitle, PageTitleOf)
		End Sub

		Public Sub FillContent() Implements IDeferredProduction.FillContent
			' Clearing first keeps repeated fills from adding the families twice.
			Content.Clear()
			' Header and footer are set up on every fill, from the values stored at construction.
			InitializeHeaderFooter()
			Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("%%Project%%"), String.Format("{0} {1}", _OfficeName, _ProjectName)))

			For Each f As PipeTable In _Families
				Content.Add(New Bookmark(f.FullName, _Doc.GetStyle(Style.StyleType.Caption3)))
				Content.Add(GetHeaderTable(f))

				Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
				Content.Add(GetIndicativePhotoTable(f))
				Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
				Content.Add(GetDimensionDrawingTable(f))
				Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
				Content.Add(GetModelsTable(f))
				' Items are compared by reference with the last family, so the break goes between
				' families and never after the last one.
				If f IsNot _Families.ToExtendedList.LastItem Then
					Content.Add(New PageBreak())
				End If
			Next

			' With no families the loop adds nothing, and this paragraph tells the reader the
			' project has none of this kind of item.
			If _Families.Count = 0 Then
				Content.Add(New Paragraph(_Strings.LocalizedString("%%ProjectHasNo%%") & " " & Title, _Doc.GetStyle("Plain")))
			End If
		End Sub

		''' <summary>
		''' Gets the table for the given family.
		''' </summary>
		''' <param name="f">The family.</param>
		Private Function GetHeaderTable(ByVal f As PipeTable) As Documents.Table
			' Two columns with relative widths 25 and 75; cells fill left to right, so each
			' label/value pair below forms one row.
			Dim table As New Table(PageNetWidth, New Single() {25, 75})
			With table
				.Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")

				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
				.Cell_ActiveBackColor = Nothing
				.AddCell(_Strings.LocalizedString("Manufacturer"), , Document.ReportTableHeaderColor)
				.AddCell(f.ManufacturerName)

				.AddCell(_Strings.LocalizedString("Series"), , Document.ReportTableHeaderColor)
				.AddCell(f.CategoryName)

				.AddCell(_Strings.LocalizedString("Family"), , Document.ReportTableHeaderColor)
				.AddCell(f.Name)

				.AddCell(_Strings.LocalizedString("Material"), , Document.ReportTableHeaderColor)
				.AddCell(f.Material.ToString)

				.AddCell(_Strings.LocalizedString("TypeOfGalvanisation"), , Document.ReportTableHeaderColor)
				.AddCell(f.TypeOfGalvanisation.ToString)

				.AddCell(_Strings.LocalizedString("ThicknessOfGalvanisation"), , Document.ReportTableHeaderColor)
				.AddCell(f.ThicknessOfGalvanisation.ToString)

				.AddCell(_Strings.LocalizedString("HeatExpansionCoefficient") & " (α)", , Document.ReportTableHeaderColor)
				' "N4" always prints four decimals, e.g. 0.012 becomes "0.0120 mm/(m*k)".
				.AddCell(f.HeatExpansionCoefficient.ToString("N4") & " mm/(m*k)")

				.AddCell(_Strings.LocalizedString("FieldOfApplication"), , Document.ReportTableHeaderColor)

				' Each enabled application field is added on its own line, and the empty check
				' avoids a leading line break. With heating and cooling enabled the cell reads
				' "HeatingSystems" newline "CoolingSystems"; with none enabled the cell is empty.
				Dim s As String = ""
				If f.IndustrialSystemsApplicationField Then
					If s = "" Then
						s = _Strings.LocalizedString("IndustrialSystems")
					Else
						s &= vbNewLine & _Strings.LocalizedString("IndustrialSystems")
					End If
				End If

				If f.HeatingSystemsApplicationField Then
					If s = "" Then
						s = _Strings.LocalizedString("HeatingSystems")
					Else
						s &= vbNewLine & _Strings.LocalizedString("HeatingSystems")
					End If
				End If

				If f.CoolingSystemsApplicationField Then
					If s = "" Then
						s = _Strings.LocalizedString("CoolingSystems")
					Else
						s &= vbNewLine & _Strings.LocalizedString("CoolingSystems")
					End If
				End If

				If f.SprinklerSystemsApplicationField Then
					If s = "" Then
						s = _Strings.LocalizedString("SprinklerSystems")
					Else
						s &= vbNewLine & _Strings.LocalizedString("SprinklerSystems")
					End If
				End If

				If f.CompressedAirSystemsApplicationField Then
					If s = "" Then
						s = _Strings.LocalizedString("CompressedAirSystems")
					Else
						s &= vbNewLine & _Strings.LocalizedString("CompressedAirSystems")
					End If
				End If

				.AddCell(s)

				.AddCell(_Strings.LocalizedString("Notes"), , Document.ReportTableHeaderColor)
				.AddCell(f.Notes)

				' The link row appears only when the family has models, and it uses the data sheet
				' of the first model.
				If f.Models.Count > 0 Then
					.AddCell("Link", , Document.ReportTableHeaderColor)
					.AddCell(f.Models(0).ProductDataSheet)
				End If
			End With
			Return table
		End Function

		''' <summary>
		''' Gets the table with the indicative photo of the given family.
		''' </summary>
		''' <param name="family">The family.</param>
		Private Function GetIndicativePhotoTable(ByVal family As PipeTable) As Documents.Table
			Dim t As New Table(PageNetWidth, New Single() {100})
			With t
				' Keeping the table together stops the heading from being split from its picture
				' across a page.
				.KeepTogether = True
				.Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")

				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
				.Cell_ActiveBackColor = Document.ReportTableHeaderColor
				.AddCell(_Strings.LocalizedString("IndicativePhoto"), , Document.ReportTableHeaderColor)
				' The photo is scaled to half the page's net width.
				.AddCell(New Table.Cell(New Image(family.ImageBitmap, CSng(PageNetWidth * 0.5), True)))
			End With
			Return t
		End Function

		''' <summary>
		''' Gets the table with the dimension drawing of the given family.
		''' </summary>
		''' <param name="f">The family.</param>
		Private Function GetDimensionDrawingTable(ByVal f As PipeTable) As Documents.Table
			Dim t As New Table(PageNetWidth, New Single() {100})
			With t
				.KeepTogether = True
				.Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
				.Cell_ActiveBackColor = Document.ReportTableHeaderColor
				.AddCell(_Strings.LocalizedString("DimensionDrawing"), , Document.ReportTableHeaderColor)
				' The drawing is scaled to 30% of the page's net width, smaller than the photo.
				.AddCell(New Table.Cell(New Image(f.DimensionDrawingBitmap, CSng(PageNetWidth * 0.3), True)))
			End With
			Return t
		End Function

		''' <summary>
		''' Gets the table with the models of the given family.
		''' </summary>
		''' <param name="f">The family.</param>
		Private Function GetModelsTable(ByVal f As PipeTable) As Documents.Table
			' Ten columns whose relative widths add up to 100: number, model, catalogue number,
			' then the seven dimension columns.
			Dim table As New Table(PageNetWidth, New Single() {4, 30, 15, 9, 9, 9, 6, 6, 6, 6})

			With table
				.KeepTogether = True
				.Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")

				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
				.Cell_ActiveBackColor = Document.ReportTableHeaderColor
				' The spans 4 + 4 + 2 cover all ten columns and form a group header row above the
				' three header rows that follow: names, symbols and units.
				.AddCell(_Strings.LocalizedString("Models"), , , , , 4)
				.AddCell(_Strings.LocalizedString("Dimensions"), , , , , 4)
				.AddCell("", , , , , 2)
				.AddCells(New String() {_Strings.LocalizedString("No"), _Strings.LocalizedString("Model"), _Strings.LocalizedString("CatalogueNo"), _Strings.LocalizedString("NominalDiameter"), _Strings.LocalizedString("ExternalDiameter"),
								_Strings.LocalizedString("InternalDiameter"), _Strings.LocalizedString("Thickness"), _Strings.LocalizedString("Length"), _Strings.LocalizedString("Capacity"), _Strings.LocalizedString("Weight")})
				.AddCells(New String() {"", "", "", "DN", "d1", "d2", "s", "L", "V", "G"})
				.AddCells(New String() {"", "", "", "", "mm", "mm", "mm", "m", "lit/m", "kg/m"})

				.Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
				' Removing the back colour makes the data rows plain, unlike the shaded header
				' rows.
				.Cell_ActiveBackColor = Nothing

				Dim m As PipeModel
				For Each m In f.Models
					' Row numbers start at 1, taken from the model's position in the family's
					' list.
					.AddCell((f.Models.IndexOf(m) + 1).ToString)
					.AddCell(m.Name, , , Style.HorizontalAlignments.Left)
					.AddCell(m.CatalogueNo, , , Style.HorizontalAlignments.Left)
					' D2, thickness, capacity and weight show "-" when zero, e.g. D2 = 0 gives "-"
					' and D2 = 20.4 gives "20.4". D1 and length are always printed as numbers,
					' even when zero.
					.AddCells(New String() {String.Format("{0}", m.Port1.DNViewValue), String.Format("{0:N1}", m.D1), If(m.D2 = 0, "-", String.Format("{0:N1}", m.D2)),
									If(m.Thickness = 0, "-", String.Format("{0:N2}", m.Thickness)), String.Format("{0:N1}", m.Length), If(m.Litters = 0, "-", String.Format("{0:N3}", m.Litters)),
									If(m.Kg_per_m = 0, "-", String.Format("{0:N2}", m.Kg_per_m))})
				Next
			End With

			Return table
		End Function
	End Class
End Namespace
