' Builds a report section that lists, for each selected distribution board, its incoming cable and
' every circuit cable, with both connection points of each. The constructor only stores the
' document, project, board list and report settings. Nothing is produced until FillContent runs,
' which rebuilds the whole content. SetPinakesSelection swaps the board list, and the change shows
' on the next FillContent.
Option Explicit On
Option Strict On

Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Projects
Imports VelmeMex.Reports
Imports VelmeMex.Documents
Imports VelmeMex.Drawings
Imports VelmeMex.Localization
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Electrical.UI
Imports VelmeMex.Applications 

Namespace Reports
	''' <summary>
	''' Αναφορά λίστα τοποθετήσεων Πίνακα
	''' </summary>
	Public Class ListOfCables
		Inherits Section
		Implements IDeferredProduction, IReportWithPinakesSelection

		Private _doc As VelmeMex.Documents.Document
		''' <summary>
		''' Field initializers run right after MyBase.New, so the strings are ready when the
		''' constructor reads Title; the resource name comes from the type name and the language in
		''' effect at construction.
		''' </summary>
		Private ReadOnly _strings As New LocalizedStrings($"ElectricalDesign\rpt{TypeName(Me)}_{Application.Current.Language}")
		Private _RS As VelmeMex.Reports.Settings
		Private _project As ElectricalProject
		Private _listPinakes As ExtendedList(Of Pinakas)

		Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

		Public Sub New(Document As VelmeMex.Documents.Document, project As ElectricalProject, listPinakes As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Elements.Pinakas))
			MyBase.New("", PageOrientations.Portrait, PaperSizes.A4)
			Title = _strings.LocalizedString("Title")
			_project = project
			_listPinakes = listPinakes
			_doc = Document
			_RS = project.ReportSettings
		End Sub

		''' <summary>
		''' Ορίζει την επιλογή πινάκων που θα δειχθούν
		''' </summary>
		''' <param name="PinakesSelection"></param>
		Public Sub SetPinakesSelection(PinakesSelection As ExtendedList(Of Elements.Pinakas)) Implements IReportWithPinakesSelection.SetPinakesSelection
			' Only replaces the list; the content stays as it was until FillContent is called
			' again.
			_listPinakes = PinakesSelection
		End Sub


		'''' <summary>
		'''' Ανανέωση περιεχομένου κειμένου και πινάκων 
		'''' </summary>
		Public Sub FillContent() Implements IDeferredProduction.FillContent
			' Clearing first lets FillContent run repeatedly without duplicating output.
			Content.Clear()

			InitializeHeaderFooter()

			Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("Project"),
													String.Format("{0} {1}", _RS.Office, _project.Name)))

			' With an empty list the section holds only its title block.
			For Each p In _listPinakes
				' bookmark
				Content.Add(New Bookmark(String.Format("{0} , {1}", p.ShortName, Title), _doc.GetStyle(Style.StyleType.Heading2)))


				Content.Add(GetHeaderTable(p))
				Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Default))
				Content.Add(GetBodyTable(p))

				' Compares by reference so no page break follows the last board, which avoids a
				' trailing blank page.
				If p IsNot _listPinakes.LastItem Then
					Content.Add(New PageBreak)
				End If
			Next
		End Sub

		Private Function GetBodyTable(p As Pinakas) As VelmeMex.Documents.Table

			' The six relative widths sum to 100; the active style, alignment and back colour
			' apply to the cells added after them.
			Dim BodyTable As VelmeMex.Documents.Table = New VelmeMex.Documents.Table(PageNetWidth, {3, 15, 30, 7, 20, 25}) With
				{.Cell_ActiveStyle = _doc.GetStyle("ExtraSmall"),
				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center,
				.Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor}
			With BodyTable
				' The two group captions cover 4 and 2 of the six columns.
				.AddCell(_strings.LocalizedString("CableData"), , , , , 4)
				.AddCell(_strings.LocalizedString("ConnectionPoints"), , , , , 2)

				.AddCells({_strings.LocalizedString("No"),
					_strings.LocalizedString("CableNo"),
					_strings.LocalizedString("CableName"),
					_strings.LocalizedString("Length"),
					_strings.LocalizedString("Point1"),
					_strings.LocalizedString("Point2")})

				' Units row; only the length column has a unit.
				.AddCells({"", "", "", "(m)", "", ""}
				)


				.Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
				' Data rows that follow are drawn without the header background.
				.Cell_ActiveBackColor = Nothing 'originaly default color
				' incomer
				.AddCells({"1", p.IncomerCable.No, p.IncomerCable.Form, $"{ p.IncomerCable.Length:N1}",
						  p.ParentNode.ShortName, p.ShortName})
				' circuits
				Dim idx As Integer = 1
				' Numbering continues from 2, so a board with three circuits gets rows 2, 3 and 4;
				' N1 shows a length of 12.345 as 12.3.
				For Each C In p.AllCircuits
					idx += 1
					.AddCells({idx.ToString(), C.Cable.No, C.Cable.Form, $"{ C.Cable.Length:N1}",
							   p.ShortName, C.Load.Name})
				Next

			End With

			Return BodyTable
		End Function

		Private Function GetHeaderTable(p As Pinakas) As VelmeMex.Documents.Table
			' Titles and values pair up by index, so both arrays must keep the same length and
			' order.
			Dim titles() As String = {
				SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
				SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
				SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου"),
				SimpleLocalization.L("Distribution board", "Πίνακας διανομής")}
			Dim values() As String = {_project.FullName,
				_project.FullAddress, _project.Customer.FullName,
				String.Format("{0} , {1}", p.ShortName, p.Name)}
			Return MyBase.GetHeaderTableForProjectReport(_doc, titles, values)
		End Function

		''' <summary>
		''' Called at the start of every FillContent, so header and footer follow the current report
		''' settings.
		''' </summary>
		Public Sub InitializeHeaderFooter()
			Dim page As String = SimpleLocalization.L("Page", "Σελίδα")
			Dim from As String = SimpleLocalization.L("from", "από")
			InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader, , True),
												   _RS.Footer, _RS.DateToString, _project.FullName, page, from)
		End Sub


	End Class
End Namespace
