' Builds a localized report section that lists expansion tank families. Each family gets a header
' table with its manufacturer, name, picture, standards and notes, followed by a table of its
' models showing volume, diameter, height, connection and weight. The constructor stores the
' document, the project details and the families, then sets up the header and footer. Through the
' deferred production interface, FillContent later rebuilds the section's content on demand. An
' empty family list yields a single notice paragraph instead.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports System.Collections.Generic

Namespace Products.Reports

''' <summary>
''' Expansion Tanks list report
''' </summary>
Public Class ExpansionTanksList : Inherits Section : Implements IDeferredProduction

	Public Sub New(Document As Document, Language As String, Families As IList(Of ModelTable), Optional OfficeName As String = "", Optional ProjectName As String = "", Optional Logo As Image = Nothing, Optional FooterDate As String = "")

		MyBase.New

		' The resource key joins the class name and the language, so Language "en" gives
		' "rptExpansionTanksList_en".
		_Strings = New LocalizedStrings("rpt" & TypeName(Me) & "_" & Language)
		_Language = Language

		Title = _Strings.LocalizedString("%%Title%%")
		ForceEvenPageCount = True
		_Doc = Document

		_ProjectName = ProjectName
		_OfficeName = OfficeName
		_FooterDate = FooterDate
		_Logo = Logo

		' The items are copied into this section's own list, so adding to or removing from the
		' caller's list afterwards does not change what is reported.
		_Families.AddRange(Families)

		InitializeHeaderFooter()

	End Sub

	Public Sub InitializeHeaderFooter()
		Dim PageNoText As String = SimpleLocalization.L("Page", "Σελίδα")
		Dim FromText As String = SimpleLocalization.L("from", "από")
		InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, PageNoText, FromText)
	End Sub 'InitializeHeaderFooter

	Public Sub FillContent() Implements IDeferredProduction.FillContent
		' Clearing first lets FillContent run more than once without duplicating tables.
		Content.Clear()
		' The header and footer are set again on every fill, not only at construction.
		InitializeHeaderFooter()
        Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("%%Project%%"), _OfficeName & " " & _ProjectName))

		Dim First As Boolean = True
		' Each ModelTable is narrowed to ExpansionTankTable here, so an item of another type
		' throws InvalidCastException.
		For Each Family As ExpansionTankTable In _Families
			If Not First Then Content.Add(New PageBreak)
			First = False
			Dim HeadTable As New Table(PageNetWidth, New Single() {15, 40, 45})
			With HeadTable
				.Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
				.Cell_ActiveBackColor = Color.Empty
				.AddCell(_Strings.LocalizedString("Manufacturer"), , Document.ReportTableHeaderColor)
				.AddCell(Family.ManufacturerName)
				' The picture takes the third column across the first four rows, so the next three
				' rows add only two cells each and the notes cell spans the last two columns.
				.AddCell(New Table.Cell(New Image(Family.ImageBitmap, PageNetWidth * 0.2, True, Style.HorizontalAlignments.Center), , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 4))
				.AddCell(_Strings.LocalizedString("Family"), , Document.ReportTableHeaderColor)
				.AddCell(Family.Name)
				.AddCell("", , Document.ReportTableHeaderColor)
				.AddCell("")
				.AddCell("", , Document.ReportTableHeaderColor)
				.AddCell(Family.Standards)
				.AddCell(_Strings.LocalizedString("Notes"), , Document.ReportTableHeaderColor)
				.AddCell(Family.Notes, , , , , 2)
			End With 'HeadTable
			Content.Add(HeadTable)

			Dim Table As New Table(PageNetWidth, New Single() {5, 25, 14, 14, 14, 14, 14})
			With Table
				.KeepTogether = True
				.Cell_ActiveStyle = _Doc.GetStyle("Small")
				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
				.Cell_ActiveBackColor = Document.ReportTableHeaderColor
				.AddCells(New String() {_Strings.LocalizedString("%%No%%"), _Strings.LocalizedString("%%ExpansionTankType%%"), _Strings.LocalizedString("%%Volume%%"), _Strings.LocalizedString("%%Diameter%%"), _Strings.LocalizedString("%%Height%%"), _Strings.LocalizedString("%%Connection%%"), _Strings.LocalizedString("%%Weight%%")})
				.AddCells(New String() {"", "", "V", "D", "H", "", ""})
				' Unit texts come only from the first model, and the row is skipped when there are
				' no models so that Models(0) is never read on an empty list.
				If Family.Models.Count > 0 Then
					Dim PropertyUnitTexts As Dictionary(Of String, String) = Units.GetPropertyUnitTexts(Family.Models(0), True)
					Table.AddCells(New String() {"", "", "lit", PropertyUnitTexts("Diameter"), PropertyUnitTexts("Height"), "", PropertyUnitTexts("KG")})
				End If
				.Cell_ActiveBackColor = Color.Empty
				' The counter numbers the model rows from 1 in list order.
				Dim i As Integer = 0
				For Each Model As ExpansionTankModel In Family.Models
					i += 1 : .AddCell(i.ToString)
					.AddCell(Model.Name)
					.AddCell(VelmeMex.Reports.Util.Val(Model, "WATER_LT"))
					.AddCell(VelmeMex.Reports.Util.Val(Model, "Diameter"))
					.AddCell(VelmeMex.Reports.Util.Val(Model, "Height"))
					.AddCell(VelmeMex.Reports.Util.Val(Model, "Port1"))
					.AddCell(VelmeMex.Reports.Util.Val(Model, "KG"))
				Next 'Model

			End With 'Table
			Content.Add(Table)

		Next 'Family

		' Checked after the loop, so an empty family list gives only the section title and this
		' notice.
		If _Families.Count = 0 Then Content.Add(New Paragraph(_Strings.LocalizedString("%%ProjectHasNo%%") & " " & Title, _Doc.GetStyle("Plain")))

	End Sub 'FillContent

	Private _Language As String
	Private _Strings As LocalizedStrings
    Private _Doc As Document
    Private _ProjectName As String = ""
	Private _OfficeName As String = ""
	Private _Logo As Image = Nothing
	Private _FooterDate As String = ""
	Private _Families As New List(Of ModelTable)

	Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged 'fill status changed

End Class 'ExpansionTanksList

End Namespace
