Imports VelmeMex.Documents
Imports VelmeMex.NationalStandards

Imports VelmeMex.Electrical.Elements

Namespace Installations.Reports

	''' <summary> Πρωτόκολλο ελέγχου </summary>
	Partial Public Class InspectionProtocol : Inherits Section

#Region " Private Variables "

		Private _Doc As Document
		Private _IP As Installations.InspectionProtocol
		Private _YDE As Installations.YDE
		Private _El As Electrician
		Private _PPCNode As DistributionNode
		Private _S As Settings
		''' <summary>
		''' Holds 1 until Fillcontent recalculates it.
		''' </summary>
		Private _nTotalPages As Integer = 1
		Private _PageNo As Integer = 1

#End Region ' Private Variables

#Region " Constructors "

		Public Sub New(ByVal document As Document, ByVal project As ElectricalProject)
			MyBase.New()
			Me.Title = "Πρωτόκολλο ελέγχου"
			_Doc = document
			_S = project.ElectricalSettings
			_IP = project.InspectionProtocol
			_YDE = project.YDE
			_El = project.Electrician
			_PPCNode = project.PPCNode

			MarginLeft = 1.0F ' Πρέπει να είναι 1 (ίσο με αυτό της BOTHSimpleProtocol)
			MarginRight = 1.0F
			MarginTop = 0.4F
			MarginBottom = 0.0F ' Πρέπει να είναι 0 (ίσο με αυτό της BOTHSimpleProtocol)
			ForceEvenPageCount = False

			InitializeHeaderFooter()

			Fillcontent()

		End Sub

#End Region ' Constructors

#Region " Create System functions "

		''' <summary> Καθαρισμός και αντικατάσταση του Header και Footer </summary>
		Public Sub InitializeHeaderFooter()
			FirstPageHeader = Nothing
			FirstPageFooter = Nothing
			EvenPageHeader = Nothing
			EvenPageFooter = Nothing
			OddPageHeader = Nothing
			OddPageFooter = Nothing
		End Sub

		''' <summary> Calculates required number of pages for an Inspection Protocol.
		''' <para>MaxRows1stPage = 12</para>
		''' <para>MaxRows2ndPage = 50</para></summary>
		''' <param name="PPCNode">Distribution node of the installation</param>
		Public Shared Function TotalPages(ByVal PPCNode As DistributionNode) As Integer

			Dim nTotalRows As Integer = 0, nTotalSubTitles As Integer = 0
			For Each P As Pinakas In PPCNode.GetSubPinakesRecursive
				' Πρέπει στο Header or Content να βάζεις πάντα πίνακα με 2 rows + 1 row
				' για πάτωμα, 1 row για υπότίτλο και 1 row για το 2ο τουλ. υπότιτλο.
				nTotalSubTitles += 1
				nTotalRows += P.AllCircuits.Count
			Next

			' Each panel reserves two rows for its subtitles, plus one row per circuit. For
			' example, 2 panels with 8 circuits give 12 rows, which still fits on one page.
			Dim NumRows As Integer = 2 * nTotalSubTitles + nTotalRows
			Dim nPages As Integer

			If NumRows <= InspectionProtocol.MAX_ROWS_FIRST_PAGE Then
				nPages = 1
				' Even when all rows fit, more than one panel still needs a second page, matching
				' the extra-page condition in Fillcontent.
				If nTotalSubTitles > 1 Then
					nPages = 2
				End If
			Else
				' Fix truncates, so a partly filled continuation page is covered by the +2 (first
				' page plus one). For example, 3 panels with 40 circuits give 46 rows, and (46 -
				' 12) / 50 truncates to 0, so 2 pages. With 112 rows the result is 100 / 50 = 2,
				' so 4 pages.
				nPages = CInt(Fix((NumRows - InspectionProtocol.MAX_ROWS_FIRST_PAGE) _
				  / InspectionProtocol.MAX_ROWS_SECOND_PAGE)) + 2
			End If

			Return nPages

		End Function

		''' <summary> Fills content of the Inspection Protocol. </summary>
		Public Sub Fillcontent()

			' First Clear a content of the section
			Content.Clear()
			' Called here as well as in the constructor, so refilling the content also resets
			' headers and footers.
			InitializeHeaderFooter()

			' Πρέπει πάντα να ελέγχει πόσες συνολικά σελίδες πρέπει να γίνει το πρωτόκολλο
			_nTotalPages = TotalPages(_PPCNode)

			'Πρέπει πάντα να ελέγχει πόσα κυκλώματα έχει ο ΠΗΓ και ΠΙΝ για να αποφασίσει το τελευταίο block των στοιχείων που μπαίνουν.
			Dim PGPIN As Pinakas
			' Assumes at least one low-voltage panel. The first one decides the reason, the
			' measurements and whether extra pages are needed.
			PGPIN = _PPCNode.GetLowVoltagePinakesRecursive.Item(0)

			'Πρέπει πάντα να γίνει ο τίτλος πρωτοκόλλου με αριθμό πρωτοκόλλου και λοιπά στοιχεία
			Content.Add(TitleAndPage())

			'Πρέπει πάντα να γίνει το πρώτο block
			Content.Add(BOTHOwnerName())
			Content.Add(BOTHElectrician())
			Content.Add(BOTHReason(PGPIN))

			' Depending on the choice add or not the first block
			Select Case _IP.AccordingToIndex
				Case Installations.InspectionProtocol.Norm.ELOTHD384
					'First Block of the page
					Content.Add(ELOTOpticalInspection())
					'Second Block of the page
					Content.Add(ELOTTestings())
					'Second Block of the page
					Content.Add(ELOTMeasurements31())
					'Second Block of the page
					Content.Add(ELOTMeasurements35())
				Case Installations.InspectionProtocol.Norm.KEHE
					'First Block of the page
					Content.Add(KEHEOpticalInspection())
					'Second Block of the page
					Content.Add(KEHETestings())
					'Second Block of the page
					Content.Add(KEHEMeasurements31())
					'Second Block of the page
					Content.Add(KEHEMeasurements35())
				Case Installations.InspectionProtocol.Norm.ELOT60364
					' This norm has no blocks of its own here and goes on to the common blocks, as
					' norms not listed do.
			End Select

			Content.Add(BOTHMeasurements32_upto_34(PGPIN))

			Content.Add(BOTHInstruments())
			Content.Add(BOTHResults())

			Content.Add(Stamp())

			'Το τρίτο block μέσα πρέπει να ελέγχει αν πρέπει να γίνει επιπρόσθετες σελίδες για συνέχεια στοιχειων.
			'Οι σελίδες να γεμίζονται με ότι στοιχεία έχει ο ΠΗΓ και οι ΠΙΝ από κύκλωμα 11 και πάνω.
			If PGPIN.AllCircuits.Count > 10 Or _PPCNode.GetSubPinakesRecursive.Count > 1 Then
				AddExtraPages(PGPIN)
			End If

		End Sub

#End Region ' Create System functions

#Region " Visual Components "

		''' <summary>
		''' Looked up by name on every access, so the document must define each of these styles.
		''' </summary>
		Private ReadOnly Property Arial12 As Style
			Get
				Return _Doc.GetStyle("Arial12")
			End Get
		End Property

		Private ReadOnly Property Arial11 As Style
			Get
				Return _Doc.GetStyle("Arial11")
			End Get
		End Property

		Private ReadOnly Property Arial10 As Style
			Get
				Return _Doc.GetStyle("Arial10")
			End Get
		End Property

		Private ReadOnly Property Arial9 As Style
			Get
				Return _Doc.GetStyle("Arial9")
			End Get
		End Property

		Private ReadOnly Property Arial7 As Style
			Get
				Return _Doc.GetStyle("Arial7")
			End Get
		End Property

		Private ReadOnly Property Arial6 As Style
			Get
				Return _Doc.GetStyle("Arial6")
			End Get
		End Property

#End Region ' Visual Components

		Const MAX_ROWS_FIRST_PAGE As Integer = 12
		Const CELL_FIXED_HEIGHT As Single = 0.5F

	End Class

End Namespace
