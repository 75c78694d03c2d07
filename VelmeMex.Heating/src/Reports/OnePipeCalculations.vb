' Builds an A4 portrait report section with one block per pipe route fed from a manifold: the
' route's location, its circuit data, its pressure drops fully open and after balancing, and the
' emitters connected to it. The constructor loads the localized strings and the unit labels.
' FillContent is called later through the deferred-production interface, and it reads current
' project values to rebuild the content. For each circuit it adds a bookmark and the shared
' project header, then the body tables separated by small blank paragraphs. A page break goes
' between circuits, and none goes after the last one.
Imports VelmeMex.Applications
Imports VelmeMex.Data
Imports VelmeMex.Documents
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Settings
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Units
Imports System.Math


Namespace Reports

	''' <summary>
	''' Content is produced only when FillContent runs, so route values come from the project as
	''' they are at that moment.
	''' </summary>
	Public Class OnePipeCalculations
		Inherits Section
		Implements IDeferredProduction

		''' <summary>
		''' The resource name is built from the runtime class name and the current language, for
		''' example Heating\rptOnePipeCalculations_&lt;language&gt;.
		''' </summary>
		Private _strings As LocalizedStrings
		Private _doc As Document
		Private _RS As VelmeMex.Reports.Settings
		Private _project As HeatingProject

		Public Sub New(Document As Document, project As HeatingProject)
			MyBase.New("", PageOrientations.Portrait, Section.PaperSizes.A4, -1)
			'Get the localized titles 
			_strings = New LocalizedStrings($"Heating\rpt{ TypeName(Me)}_{Application.Current.Language}")
			' The title passed to the base constructor is empty; the localized title replaces it
			' here.
			Title = _strings.LocalizedString("%%Title%%")
			ForceEvenPageCount = True
			_doc = Document
			_project = project
			_RS = project.ReportSettings
			' Unit labels are read once, at construction. If the project units change afterwards,
			' tables from a later FillContent keep the old labels until a new section is created.
			_unitP = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power)
			_unitL = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Length)
			_unitG = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_CircuitWaterFlowRate)
			_unitT = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Temperature)
			_unitPD = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WaterPressureDrop)
			_unitV = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Velocity)
			_unitR = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_FrictionLoss)
		End Sub

		Public Sub FillContent() Implements IDeferredProduction.FillContent

			' Clearing first lets FillContent run again and rebuild the section instead of
			' appending a second copy.
			Content.Clear()

			InitializeHeaderFooter()

			'First set section title
			Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("%%Project%%"), $"{_RS.Office} {_project.Name}"))

			' Each access to OnePipeCircuits builds a new filtered list. If no route starts at a
			' manifold, the section holds only the header setup and the title block.
			For Each opc As PipeRoute In OnePipeCircuits

				Dim flatName As String = ""
				Dim levelName As String = ""
				Dim manifoldName As String = ""

				' OnePipeCircuits keeps only manifold-fed routes, so these checks pass for every
				' route here. The three names then come from that manifold, its flat and its
				' floor.
				If Not opc.FromElement Is Nothing Then
					Dim Manifold As Piping.Elements.Manifold = TryCast(opc.FromElement, Piping.Elements.Manifold)
					If Not Manifold Is Nothing Then
						manifoldName = Manifold.Name
						flatName = Manifold.Flat.Name
						levelName = Manifold.Floor.Name
					End If
				End If

				' The bookmark text joins the section title, manifold name and circuit name with "
				' , ". Two circuits with the same name on the same manifold give identical
				' bookmarks.
				Content.Add(New Bookmark($"{Title} , {manifoldName} , {opc.Name}", _doc.GetStyle(Style.StyleType.Header2)))
				Content.Add(GetHeaderTable())
				Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
				Content.Add(GetBody0Table(opc, flatName, levelName, manifoldName))
				Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
				Content.Add(GetBody1Table(opc))
				Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
				Content.Add(GetBody3aTable(opc))
				Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
				Content.Add(GetBody3bTable(opc))
				Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
				' The emitter table is left out when HeatEmitters is empty, although its rows are
				' taken from Radiators.
				If opc.HeatEmitters.Count > 0 Then
					Content.Add(GetBody2Table(opc))
				End If
				' The check compares references with the last element of a freshly built list. It
				' works because both lists hold the same route objects in project order.
				If opc Is OnePipeCircuits.Last Then
					'DO NOT Add Page Break
				Else
					Content.Add(New PageBreak)
				End If

			Next
		End Sub


#Region "Content Properties"

		''' <summary>
		''' These unit descriptions stay empty until the constructor fills them, and every body
		''' table reuses them.
		''' </summary>
		Dim _unitP As String = ""
		Dim _unitL As String = ""
		Dim _unitG As String = ""
		Dim _unitT As String = ""
		Dim _unitPD As String = ""
		Dim _unitV As String = ""
		Dim _unitR As String = ""

#End Region


		''' <summary>
		''' The four columns hold label/value pairs at widths 15/35/15/35, so the eight cells fill
		''' two rows: flat and level, then manifold and circuit.
		''' </summary>
		Public Function GetBody0Table(opc As PipeRoute, flatName As String, levelName As String, manifoldName As String) As Table
			'Parameters of Circuit

			Dim table As New Table(PageNetWidth, {15, 35, 15, 35})
			With table
				.AddCell(_strings.LocalizedString("%%Flat%%"), _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
				.AddCell(flatName, _doc.GetStyle("HeaderSmall"))
				.AddCell(_strings.LocalizedString("%%Level%%"), _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
				.AddCell(levelName, _doc.GetStyle("HeaderSmall"))
				.AddCell(_strings.LocalizedString("Manifold"), _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
				.AddCell(manifoldName, _doc.GetStyle("HeaderSmall"))
				.AddCell(_strings.LocalizedString("%%Circuit%%"), _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
				.AddCell(opc.Name, _doc.GetStyle("HeaderSmall"))

			End With
			Return table
		End Function


		''' <summary>
		''' The 70/10/10/10 widths match the label, symbol, value and unit cells written by AddRow.
		''' </summary>
		Public Function GetBody1Table(opc As PipeRoute) As Table
			'CircuitValues
			Dim table As New Table(PageNetWidth, {70, 10, 10, 10})
			With table


				' The inlet temperature shown is the radiator supply setting, unless the route is
				' an underfloor circuit, which uses the underfloor setting instead.
				Dim Thita_v As Double = _project.HeatingSettings.Thita_V_RAD
				If opc.RouteType = PipeRoute.RouteTypes.UnderFloorCircuit Then
					Thita_v = _project.HeatingSettings.Thita_V_H_UF
				End If


				' The title cell spans all four columns. In the next row, the pipe model name
				' spans the three columns after its label.
				.AddCell(_strings.LocalizedString("%%CircuitDataTitle%%"), _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, TextAlignments.None, TextAlignments.Middle, 4)
				.AddCell(_strings.LocalizedString("%%Pipe%%"), _doc.GetStyle("SmallLabel"))
				.AddCell(opc.Model.Name, _doc.GetStyle("Small"), Nothing, TextAlignments.Center, TextAlignments.Middle, 3)

				' Decimals differ per quantity and follow the current culture. For example, a
				' length of 12.345 prints as "12.35", and a load of 1234.6 under N0 prints as
				' "1,235" in an English culture.
				AddRow(table, _strings.LocalizedString("%%PipeLength%%"), "L", String.Format("{0:N2}", opc.Length), _unitL)
				AddRow(table, _strings.LocalizedString("%%IncomingWaterTemp%%"), "θv", String.Format("{0:N1}", Thita_v), _unitT)
				AddRow(table, _strings.LocalizedString("%%WaterTempDrop%%"), "σ=θv-θR", String.Format("{0:N1}", opc.Sigma), _unitT)
				AddRow(table, _strings.LocalizedString("%%WaterSupply%%"), "G", String.Format("{0:N2}", opc.G_loop), _unitG)
				AddRow(table, _strings.LocalizedString("%%ThermalLoad%%"), "Q=Gxσ", String.Format("{0:N0}", opc.Q), _unitP)
				AddRow(table, _strings.LocalizedString("%%WaterVelocity%%"), "v", String.Format("{0:N2}", opc.V), _unitV)
				AddRow(table, _strings.LocalizedString("%%FrictionLosses%%"), "r", String.Format("{0:N3}", opc.R), _unitR)
				AddRow(table, _strings.LocalizedString("%%LocalFriction%%"), "Σζ", String.Format("{0:N2}", opc.Extra_zeta), "")

			End With
			Return table
		End Function


		''' <summary>
		''' The table has twelve columns. The header style, centring and background are set as the
		''' active cell settings, so the header cells can omit them. They are reset after the three
		''' header rows (names, symbols, units) so the data rows use the plain small style.
		''' </summary>
		Private Function GetBody2Table(opc As PipeRoute) As Table
			Dim list As ExtendedList(Of Radiator) = opc.Radiators
			Dim table As New Table(PageNetWidth, {6, 25, 6, 6, 6, 6, 6, 6, 6, 6, 6, 15})

			With table
				.Cell_ActiveStyle = _doc.GetStyle("HeaderSmall")
				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
				.Cell_ActiveBackColor = Document.ReportTableHeaderColor

				' The title cell spans all twelve columns.
				.AddCell("List of emitters connected to circuit", , Document.ReportTableHeaderColor, TextAlignments.None, TextAlignments.Middle, 12)
				.AddCell(_strings.LocalizedString("%%No%%"))
				.AddCell(_strings.LocalizedString("%%RoomName%%"))
				.AddCell(_strings.LocalizedString("%%RoomThetaAlpha%%"))
				.AddCell(_strings.LocalizedString("%%Quantity%%"))
				.AddCell(_strings.LocalizedString("%%RadiatorPerformace%%"))
				.AddCell(_strings.LocalizedString("%%PreSetting%%"))
				.AddCell(_strings.LocalizedString("%%RoomTemp%%"))
				.AddCell(_strings.LocalizedString("%%OutputTemp%%"))
				.AddCell(_strings.LocalizedString("%%AvgTemp%%"))
				.AddCell("")
				.AddCell(_strings.LocalizedString("%%RequiredPower%%"))
				.AddCell(_strings.LocalizedString("%%Radiator%%"))

				.AddCells({"", "", "QN", "", "Qrad", "", "θi", "θr", "θm", "k", "Q60", ""})
				.AddCells({"", "", _unitP, "%", _unitP, "%", _unitT, _unitT, _unitT, "", _unitP, ""})
				.Cell_ActiveBackColor = Nothing
				.Cell_ActiveStyle = _doc.GetStyle("Small")

				' The rows follow the Radiators order, and their cells follow the header column
				' order.
				For Each r As Radiator In opc.Radiators
					' Numbering is 1-based. IndexOf returns the first match, so a radiator listed
					' twice shows the same number on both rows.
					Dim indx As Integer = opc.Radiators.IndexOf(r) + 1
					' Q60 is formatted with no numeric format, unlike the other values.
					.AddCells({String.Format("{0}", indx), r.RoomName, String.Format("{0:N0}", r.RoomQN), String.Format("{0:N1}", r.ROOM_QN_PERCENT), String.Format("{0:N0}", r.Qmin), String.Format("{0:N1}", r.G_PERCENT), String.Format("{0:N1}", r.RoomThita_i), String.Format("{0:N1}", r.thita_R), String.Format("{0:N1}", r.thita_m), String.Format("{0:N2}", r.CoefK), String.Format("{0}", r.Qmin60), r.Name})

				Next
			End With

			Return table
		End Function

		''' <summary>
		''' Pressure drops with the balancing valve fully open are shown to three decimals. The
		''' total uses the route's PD_FO value rather than a sum computed here.
		''' </summary>
		Private Function GetBody3aTable(opc As PipeRoute) As Table
			'Parameters of Circuit
			Dim table As New Table(PageNetWidth, {70, 10, 10, 10})
			With table

				.AddCell(_strings.LocalizedString("PressureDropFullyOpen"), _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, TextAlignments.None, TextAlignments.Middle, 4)

				AddRow(table, _strings.LocalizedString("ValveFullyOpenkv"), "kv,FO", String.Format("{0:N2}", opc.Valve_kv_FO), "")
				AddRow(table, _strings.LocalizedString("RadiatorValvePressureDrop"), "Δp<sub>switch</sub>", String.Format("{0:N3}", opc.Z2), _unitPD)
				AddRow(table, _strings.LocalizedString("BalancingValvePressureDrop"), "Δp<sub>valve,FO</sub>", String.Format("{0:N3}", opc.Z3_FO), _unitPD)
				AddRow(table, _strings.LocalizedString("RestFittingPressureDrop"), "Z", String.Format("{0:N3}", opc.Z1), _unitPD)
				AddRow(table, _strings.LocalizedString("FrictionPressureDrop"), "R = r x L", String.Format("{0:N3}", opc.TubeR), _unitPD)
				AddRow(table, _strings.LocalizedString("TotalPressureDrop"), "Δp<sub>circui,FO</sub>", String.Format("{0:N3}", opc.PD_FO), _unitPD)

			End With
			Return table
		End Function

		''' <summary>
		''' This table repeats the radiator valve, fitting and friction drops from the fully open
		''' table at two decimals. Only the valve turns, kv and valve drop use the balanced values.
		''' </summary>
		Private Function GetBody3bTable(opc As PipeRoute) As Table
			'Parameters of Circuit
			Dim table As New Table(PageNetWidth, {70, 10, 10, 10})
			With table

				.AddCell(_strings.LocalizedString("PressureDropAfterBalancing"), _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, TextAlignments.None, TextAlignments.Middle, 4)

				' The "Turns" unit is a fixed English string, not a localized one.
				AddRow(table, _strings.LocalizedString("ValveClosedPosition"), "N", String.Format("{0:N2}", opc.Valve_Turns_Balanced), "Turns")
				AddRow(table, _strings.LocalizedString("ValveKvNumber"), "k<sub>V,bal</sub>", String.Format("{0:N2}", opc.Valve_kv_Balanced), "")
				AddRow(table, _strings.LocalizedString("RadiatorValvePressureDrop"), "Δp<sub>switch</sub>", String.Format("{0:N2}", opc.Z2), _unitPD)
				AddRow(table, _strings.LocalizedString("BalancingValvePressureDrop"), "Δp<sub>valve,bal</sub>", String.Format("{0:N2}", opc.Z3_BAL), _unitPD)
				AddRow(table, _strings.LocalizedString("RestFittingPressureDrop"), "Z", String.Format("{0:N2}", opc.Z1), _unitPD)
				AddRow(table, _strings.LocalizedString("FrictionPressureDrop"), "R = r x L", String.Format("{0:N2}", opc.TubeR), _unitPD)
				AddRow(table, _strings.LocalizedString("TotalPressureDrop"), "Δp<sub>circuit,bal</sub>", String.Format("{0:N2}", opc.PD_BAL), _unitPD)
			End With
			Return table
		End Function

		''' <summary>
		''' The filter keeps routes whose FromElement is a Manifold, in project order. Routes with
		''' no start element, or with a start element of another type, are left out.
		''' </summary>
		Private ReadOnly Property OnePipeCircuits As List(Of PipeRoute)
			Get
				Dim lst As New List(Of PipeRoute)
				For Each opc As Piping.Elements.PipeRoute In _project.PipeRoutes
					Dim p As PipeRoute = opc
					If p.FromElement Is Nothing Then
					Else
						Dim Manifold As Piping.Elements.Manifold = TryCast(p.FromElement, Piping.Elements.Manifold)
						If Manifold Is Nothing Then
						Else
							lst.Add(p)
						End If
					End If
				Next

				Return lst

			End Get
		End Property


		''' <summary>
		''' Each call writes one full row of four cells: the label aligned right, the symbol
		''' centred, the value aligned left and the unit aligned right. Callers must pass all four
		''' so the row stays aligned.
		''' </summary>
		Private Sub AddRow(table As Table, text As String, symbol As String, value As String, unit As String)

			With table
				.AddCell(text, _doc.GetStyle("SmallLabel"), , TextAlignments.Right, TextAlignments.Middle)
				.AddCell(symbol, _doc.GetStyle("SmallSymbol"), , TextAlignments.Center, TextAlignments.Middle)
				.AddCell(value, _doc.GetStyle("Small"), , TextAlignments.Left, TextAlignments.Middle, , , , , , 0)
				.AddCell(unit, _doc.GetStyle("Small"), , TextAlignments.Right, TextAlignments.Middle, , , , , 0)
			End With
		End Sub


#Region "Header - Footer Code"


		''' <summary>
		''' The three labels and the three values line up by index. Each label is an English/Greek
		''' pair chosen by SimpleLocalization.L.
		''' </summary>
		Private Function GetHeaderTable() As Table
			Dim headerTexts(2) As String
			headerTexts(0) = SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου")
			headerTexts(1) = SimpleLocalization.L("Project Address", "Διεύθυνση Έργου")
			headerTexts(2) = SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")
			Dim valueTexts(2) As String
			valueTexts(0) = _project.FullName
			valueTexts(1) = _project.FullAddress
			valueTexts(2) = _project.Customer.FullName
			Return GetHeaderTableForProjectReport(_doc, headerTexts, valueTexts)
		End Function


		''' <summary>
		''' FillContent calls this before adding content. It takes the logo, footer and date text
		''' from the report settings, and the project name for the header.
		''' </summary>
		Public Sub InitializeHeaderFooter()
			Dim pageText As String = SimpleLocalization.L("Page", "Σελίδα")
			Dim fromText As String = SimpleLocalization.L("from", "από")
			InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _project.FullName, pageText, fromText)
		End Sub


#End Region


		'Deffered Production....
		Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

	End Class


End Namespace
