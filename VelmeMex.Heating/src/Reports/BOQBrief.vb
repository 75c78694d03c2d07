' Builds the brief report section listing the project's items from the material surveyor's GetBOQ
' list in a numbered seven-column table. The constructor stores the document, project and report
' settings and loads strings named after this class. FillContent, invoked later through
' IDeferredProduction, clears the section and adds, in order, header and footer, title, bookmark,
' project header table, a spacer and the item table. The quantity column header uses the
' %%Quantity%% key, while the cells still show QuantityWithUnit.
Option Strict On
Option Explicit On
Option Infer Off


Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Models
Imports VelmeMex.Libraries
Imports VelmeMex.Piping
Imports VelmeMex.Products
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.Reports
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Localization

Namespace Reports
	Public Class BOQBrief
		Inherits Section
		Implements IDeferredProduction

		Private _strings As LocalizedStrings
		Private _doc As Document
		Private _RS As VelmeMex.Reports.Settings
		Private _project As HeatingProject

		Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

		Public Sub New(ByVal document As Document, ByVal project As HeatingProject)
			_doc = document
			' TypeName(Me) yields BOQBrief, so the strings come from Heating\rptBOQBrief_ plus the
			' language code. This ties the resource file to the class name.
			_strings = New LocalizedStrings("Heating\rpt" & TypeName(Me) & "_" & Application.Current.Language)
			Me.Title = _strings.LocalizedString("%%Title%%")
			ForceEvenPageCount = True
			_project = project
			_RS = project.ReportSettings
		End Sub

		Public Sub FillContent() Implements IDeferredProduction.FillContent
			' Without this clear, a repeated fill would append a duplicate title, header and
			' table.
			Content.Clear()
			InitializeHeaderFooter()
			Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("Project"), _RS.Office & " " & _project.Name))

			Content.Add(New Bookmark(_project.Name & " , " & Me.Title, _doc.GetStyle(Style.StyleType.Heading3)))
			Content.Add(GetHeaderTable())
			Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Default))
			Content.Add(GetBodyTable())
		End Sub 'FillContent

		Private Function GetBodyTable() As Table
			' The widths 5+10+40+15+10+10+10 total 100, one per header label and per cell added in
			' the loop. Adding or removing a column means changing all three together.
			Dim l_t As New Table(Me.PageNetWidth, New Single() { 	5, 			10,		40,			15,					10,					10,				10})
			With l_t
				.Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
				.Cell_ActiveBackColor = Document.ReportTableHeaderColor
				.AddCells(New String() {
											_strings.LocalizedString("%%No%%"),
											_strings.LocalizedString("Name"),
											_strings.LocalizedString("Description"),
											_strings.LocalizedString("Model"),
											_strings.LocalizedString("%%Quantity%%"),
											_strings.LocalizedString("Brandname"),
											_strings.LocalizedString("Code")
									   })
				.Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
				' Resetting only the back color leaves data rows unshaded. Center alignment stays
				' in force for cells that pass no alignment of their own.
				.Cell_ActiveBackColor = Nothing

				Dim Boq As ExtendedList(Of VelmeMex.QuantityEstimation.Item) = _project.GetMaterialSurveyor.GetBOQ
				For Each boqItem As VelmeMex.QuantityEstimation.Item In Boq
					' Numbering uses the item's IndexOf position plus one, so rows run from 1.
					.AddCell(((Boq.IndexOf(boqItem) + 1)).ToString)
					.AddCell(boqItem.Name, aHorizontalAlignment:=Style.HorizontalAlignments.Left)
					.AddCell(boqItem.Description, aHorizontalAlignment:=Style.HorizontalAlignments.Left)
					.AddCell(boqItem.Model)
					.AddCell(boqItem.QuantityWithUnit)
					' The cast fails for any KeyReference that is not a Model, and a Nothing
					' reference fails on .Table, so each BOQ item needs a Model reference.
					.AddCell(CType(boqItem.KeyReference, Model).Table.ManufacturerName, aHorizontalAlignment:=Style.HorizontalAlignments.Center, aVerticalAlignment:=Style.VerticalAlignments.Middle)
					.AddCell(boqItem.Code)
				Next
			End With
			Return l_t
		End Function

		Private Function GetHeaderTable() As Table
			' Each label matches the value at the same index below, so the two arrays must grow
			' and shrink together.
			Dim labels() As String =
				{
					SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
					SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
					SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")
				}
			Dim values() As String =
				{
					_project.FullName,
					_project.FullAddress,
					_project.Customer.FullName
				}
			Return GetHeaderTableForProjectReport(_doc, labels, values)

		End Function

		''' <summary>
		''' FillContent calls this first, so the logo, footer, date and page texts are set before
		''' content is added.
		''' </summary>
		Public Sub InitializeHeaderFooter()
			Dim pageText As String = SimpleLocalization.L("Page", "Σελίδα")
			Dim fromText As String = SimpleLocalization.L("from", "από")
			InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _project.FullName, pageText, fromText)
		End Sub


	End Class
End Namespace
