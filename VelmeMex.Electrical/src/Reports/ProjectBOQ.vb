Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.Applications

Namespace Reports
	''' <summary>
	''' A report which contains a table with the global bill of quantities of the project.
	''' </summary>
	Public Class ProjectBOQ
		Inherits Section
		Implements IDeferredProduction

		Private _doc As Document
		Private _strings As LocalizedStrings
		Private _RS As VelmeMex.Reports.Settings
		Private _project As ElectricalProject
		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="document">The Document in which the report will be printed.</param>
		''' <param name="project">The electrical project in which the report belongs.</param>
		Public Sub New(document As Document, project As ElectricalProject)
			MyBase.New("", PageOrientations.Auto, PaperSizes.A4, -1)
			_strings = New LocalizedStrings($"ElectricalDesign\rpt{ TypeName(Me) }_{ Application.Current.Language }")
			_project = project
			_doc = document
			_RS = project.ReportSettings
			Title = If(_strings.ContainsKey("Title"), _strings("Title"), TypeName(Me))
		End Sub

		''' <summary>
		''' Produces the report.
		''' </summary>
		Sub FillContent() Implements IDeferredProduction.FillContent
			' Clearing first lets FillContent run more than once without appending a second copy.
			Content.Clear()
			InitializeHeaderFooter()

			Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings("Project"), $"{_RS.Office} {_project.FullName}"))
			Content.Add(New Bookmark($"{_project.Name} , {Title}", _doc.GetStyle(Style.StyleType.H2)))

			Content.Add(GetHeaderTable)

			' This is a spacer between the header table and the quantities table.
			Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

			Content.Add(GetBodyTable())
		End Sub

		Private Function GetBodyTable() As Table

			' The relative widths add up to 100: a narrow number column, two-thirds for the
			' description, and 10 each for value, quantity and product number.
			Dim T As New Table(PageNetWidth, New Single() {4, 66, 10, 10, 10})

			With T

				.Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")

				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
				.Cell_ActiveBackColor = Document.ReportTableHeaderColor

				.AddCell(_strings("Nr")) ' No.
				.AddCell(_strings("MaterialDescription")) ' Description
				.AddCell(_strings("NominalValue")) '(Name of the indicated nominal value for every material)
				.AddCell(_strings("Quantity")) ' Quantity
				' With no manufacturer selected, the column still exists with an empty caption, so
				' every row keeps five cells.
				.AddCell(If(_project.ElectricalSettings.MaterialsManufacturer = Libraries.Material.Manufacturers.Neutral, "", $"{_strings("ProductNo")} {_project.ElectricalSettings.MaterialsManufacturer}"))

				' Clearing the colour confines the header shading to the first row. Alignment
				' stays centered for the body cells unless a cell overrides it.
				.Cell_ActiveBackColor = Nothing

				Dim boq = _project.BillOfQuantity
				For Each i In boq
					' Numbering is 1-based from IndexOf, so a repeated item would repeat its
					' number.
					.AddCell((boq.IndexOf(i) + 1).ToString)
					.AddCell(i.Description, aHorizontalAlignment:=Style.HorizontalAlignments.Left)
					.AddCell(i.NominalValue)
					.AddCell(i.QuantityWithUnit)
					' This uses the same condition as the header, so product numbers only show
					' under a named manufacturer.
					.AddCell(If(_project.ElectricalSettings.MaterialsManufacturer = Libraries.Material.Manufacturers.Neutral, "", i.ManufacturerProductNo))
				Next

			End With

			Return T
		End Function

		Private Function GetHeaderTable() As Table

			Dim s = {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"), SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"), SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}

			' Values pair with the labels above by position; both arrays must keep the same order
			' and length.
			Dim v = {_project.FullName, _project.FullAddress, _project.Customer.FullName}

			Return GetHeaderTableForProjectReport(_doc, s, v)

		End Function

		Sub InitializeHeaderFooter()
			Dim sPage = SimpleLocalization.L("Page", "Σελίδα")
			Dim sOf = SimpleLocalization.L("from", "από")

			InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader, , True), _RS.Footer, _RS.DateToString, _project.FullName, sPage, sOf)

		End Sub

		''' <summary>
		''' Raised when the percentage of the construction of the document changes.
		''' </summary>
		''' <param name="StatusDescription">A text describing the status of the document production.</param>
		''' <param name="StepsCount">The number of this status.</param>
		''' <param name="PercentageProgress">The percentage of the construction.</param>
		Public Event FillStatusChanged(StatusDescription As String, StepsCount As Integer, PercentageProgress As Integer) Implements IDeferredProduction.FillStatusChanged

	End Class

End Namespace
