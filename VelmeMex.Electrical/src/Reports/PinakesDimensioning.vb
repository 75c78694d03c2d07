Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Reports
Imports VelmeMex.Applications
Imports VelmeMex.Electrical.UI
Imports VelmeMex.TSystem.ComponentModel

Namespace Reports

	''' <summary>
	''' A report which contains the dimensional drawings of the selected electrical panels of an electrical project.
	''' </summary>
	Public Class PinakesDimensioning
		Inherits Section
		Implements IDeferredProduction, IReportWithPinakesSelection

		Private _Doc As Document
		Private _Strings As LocalizedStrings
		Private _Project As ElectricalProject
		Private _ReportSettings As VelmeMex.Reports.Settings
		Private _Pinakes As New ExtendedList(Of Pinakas)

		#Region "Implementation of the IDeferredProduction Interface"
		''' <summary>
		''' Raised when the percentage of the construction of the document changes.
		''' </summary>
		''' <param name="StatusDescription">A text describing the status of the document production.</param>
		''' <param name="StepsCount">The number of this status.</param>
		''' <param name="PercentageProgress">The percentage of the construction.</param>
		Public Event FillStatusChanged(StatusDescription As String, StepsCount As Integer, PercentageProgress As Integer) Implements IDeferredProduction.FillStatusChanged
		#End Region

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="Document">The Document in which the report will be printed.</param>
		''' <param name="Project">The electrical project in which the report belongs.</param>
		''' <param name="Pinakes">The pinakes of the project that have been selected by the user to print their dimensional drawing.</param>
		Sub New(Document As Document, Project As ElectricalProject, Pinakes As ExtendedList(Of Pinakas))
			' The margins are set to zero so that each drawing's PDF page can use the whole A4
			' sheet.
			MyBase.new("", PageOrientations.Auto, PaperSizes.A4, -1)

			' The string table is picked by report type name and current language, so renaming the
			' class changes which file is loaded.
			_Strings = New LocalizedStrings($"ElectricalDesign\rpt{TypeName(Me)}_{ Application.Current.Language }")
			_Doc = Document
			Title = If(_Strings.ContainsKey("Title"), _Strings("Title"), TypeName(Me))
			MarginLeft = 0
			MarginRight = 0
			MarginTop = 0
			MarginBottom = 0

			_Project = Project
			_ReportSettings = _Project.ReportSettings
			If Pinakes IsNot Nothing Then _Pinakes.AddRange(Pinakes)

		End Sub

		''' <summary>
		''' Sets the collection of the panels to be printed in their dimensional drawings.
		''' </summary>
		''' <param name="PinakesSelection">The collection of the panels to be printed.</param>
		Public Sub SetPinakesSelection(PinakesSelection As ExtendedList(Of Pinakas)) Implements IReportWithPinakesSelection.SetPinakesSelection
			_Pinakes.Clear()
			_Pinakes.AddRange(PinakesSelection)
		End Sub

		''' <summary>
		''' Produces the report.
		''' </summary>
		Public Sub FillContent() Implements IDeferredProduction.FillContent

			Dim sPage = SimpleLocalization.L("Page", "Σελίδα")
			Dim sOf = SimpleLocalization.L("of", "από")

			' Clearing first lets FillContent run more than once without duplicating pages.
			Content.Clear()

			'TITLE
			Content.Add(New Bookmark(Title, _Doc.GetStyle(Style.StyleType.H1)))

			Dim DrawingAdded As Boolean = False

			For Each Panel In _Pinakes

				' IndexOf returns the first match, so a panel selected twice reports the same
				' position both times.
				Dim Index As Integer = _Pinakes.IndexOf(Panel) + 1
				Dim Total As Integer = _Pinakes.Count
				RaiseEvent FillStatusChanged($"{_Strings("Panel")}: {Panel.ShortName} ({Index}/{Total})", Total, Index)

				' Panels without dimensions add nothing, not even a bookmark.
				If Panel IsNot Nothing AndAlso Panel.HasDimensions Then

					' The break goes only between drawn pages, before every drawing but the first.
					If DrawingAdded Then Content.Add(New PageBreak)
					DrawingAdded = True

					' Each dimensional drawing occupies exactly one page, hence the fixed "1 of
					' 1".
					Content.Add(New Bookmark($"{Panel.ShortName} , {Title} , {sPage} 1 {sOf} 1", _Doc.GetStyle(Style.StyleType.H2)))

					Dim DC = New VectorDraw.Professional.Components.vdDocumentComponent
					DC.Document.ActiveLayOut.BkColorEx = Color.White
					Dim PDim = New Sketches.PinakasDimensioner(DC.Document)
					PDim.DimensionalDrawingOfPanel(Panel, True)
					' Each panel gets its own temporary file, so one panel's PDF does not
					' overwrite another's.
					Dim PDF As String = Application.Current.Folders.GetTempFilepath(".pdf", "", True)
					DC.Document.FileProperties.PDFExportProperties = VectorDraw.Professional.vdObjects.vdFileProperties.PDFExportPropertiesFlags.ExportEntityData Or
					                                                 VectorDraw.Professional.vdObjects.vdFileProperties.PDFExportPropertiesFlags.ExportLayers Or
					                                                 VectorDraw.Professional.vdObjects.vdFileProperties.PDFExportPropertiesFlags.ExportSolidFill
					DC.Document.SaveAs(PDF)
					DC.Dispose()
					' ShrinkToFit keeps a drawing larger than the sheet inside the page.
					Dim PDFP = New PDFPage(PDF, 1, 0, 100) With {.SizeMode = PDFPage.SizeModes.ShrinkToFit}

					If Panel.Dimensions.PrintSettings.Landscape Then PDFP.Rotation = 90

					Content.Add(PDFP)

				End If

			Next

		End Sub

	End Class

End Namespace
