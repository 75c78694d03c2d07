' Builds a landscape report section that, for each heat generator in the project, tabulates the
' pipe-route chains from that generator to its emitters with a breakdown of pressure drop.
' FillContent is the deferred entry point: it resets the content, sets up header and footer, then
' adds the title, bookmark, project header table and one table per generator from GetTableFor.
' Each table takes its rows from GetPipeRouteGroups, which gathers chains from emitters and
' connected underfloor circuits, keeps those starting at that generator, drops duplicates through
' RemoveDuplicateCircuits and sorts them by total pressure drop. The project, document and unit
' labels are captured in the constructor and shared by every later call.
Imports VelmeMex.Applications
Imports VelmeMex.Documents


Namespace Reports

	Public Class ListOfBranchesSourceToEmitter
		Inherits Section
		Implements IDeferredProduction


		''' <summary>
		''' Strings loaded from a language-specific resource set, used for the "No" column caption.
		''' </summary>
		Private _strings As VelmeMex.Localization.LocalizedStrings
		Private _doc As Document
		Private _RS As VelmeMex.Reports.Settings
		Private _project As HeatingProject

		''' <summary>
		''' Unit captions are read once from the project's unit settings at construction; the
		''' pressure-drop one labels the last header row of every table.
		''' </summary>
		Private _unitPD As String = ""
		Private _unitG As String = ""
		Private _unitL As String = ""
		Private _unitV As String = ""
		Private _unitR As String = ""
		Public Sub New(Document As Document, project As HeatingProject)
			' The base is created as portrait A3 and the orientation is switched to landscape two
			' lines below, so the nine-column table gets the wide page.
			MyBase.New("", Section.PageOrientations.Portrait, Section.PaperSizes.A3)
			Title = SimpleLocalization.L("Branch losses from source to emitter", "Απώλειες κλάδων από πηγή έως εκπομπό")
			Orientation = Section.PageOrientations.Landscape
			_strings = New VelmeMex.Localization.LocalizedStrings($"Heating\rptListOfPipeBranches_{VelmeMex.Applications.Application.Current.Language}")
			' Pages are padded to an even count.
			ForceEvenPageCount = True
			_doc = Document
			_project = project
			_RS = project.ReportSettings


			_unitPD = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WaterPressureDrop, True)
			_unitG = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WaterFlowRate, True)
			_unitL = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Length, True)
			_unitV = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Velocity, True)
			_unitR = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_FrictionLoss, True)
		End Sub

		Public Sub FillContent() Implements IDeferredProduction.FillContent
			' Clearing first lets FillContent run again and rebuild the section instead of
			' appending a second copy.
			Content.Clear()
			InitializeHeaderFooter()

			Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, "%%Project%%", _RS.Office & " " & _project.Name))
			Content.Add(New Bookmark(Title, _doc.GetStyle(Style.StyleType.Heading1)))
			Content.Add(GetHeaderTable)
			Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel"), Style.HorizontalAlignments.None))
			' One table per heat generator, in the order the building lists them.
			Content.AddRange(GetTablesFromGeneratorsToEmitters())
		End Sub

		Public ReadOnly Property BreakToBufferTank As Boolean
			Get
				' The setting is stored as text, and only the exact string "True" enables the
				' buffer-tank break; a project that never set it has no entry.
				Dim value As String = Nothing
				' TryGetValue avoids an exception for a missing key, and AndAlso skips the
				' comparison when the key is absent.
				Return _project.ReportSettings.OtherSettings.TryGetValue(BreakOnBufferTanksSettingKey, value) AndAlso value = "True"
			End Get
		End Property
		''' <summary>
		''' Key under which BreakToBufferTank looks up its flag in the project's other report
		''' settings.
		''' </summary>
		Public Const BreakOnBufferTanksSettingKey As String = "ListOfBranchesSourceToEmitter_BreakOnBufferTanks"

		Private Function GetTablesFromGeneratorsToEmitters() As List(Of Table)
			Dim tables As New List(Of Table)
			' Every heat generator gets a table, even one with no branches; that table then shows
			' the "not found" row.
			Dim heatGenerators = _project.Building.Elements.OfType(Of Elements.HeatGenerator).ToList()

			heatGenerators.ForEach(Sub(hg)
									   tables.Add(GetTableFor(hg))
								   End Sub)
			Return tables
		End Function


		Private Function GetTableFor(heatGenerator As Elements.HeatGenerator) As Table
			' Nine columns: a narrow counter, a wide column of branch names, then seven equal
			' columns for emitters and the six pressure-drop figures.
			Dim table = New Table(PageNetWidth, New Single() {2, 28, 10, 10, 10, 10, 10, 10, 10})

			AddHeader(table, heatGenerator)

			Dim routesFromSourceToEmitters = GetPipeRouteGroups(heatGenerator)

			If routesFromSourceToEmitters.Any Then
				For index As Integer = 0 To routesFromSourceToEmitters.Count - 1
					' Index and count are passed so AddLine can number rows from 1 and mark the
					' last one.
					AddLine(table, routesFromSourceToEmitters(index), index, routesFromSourceToEmitters.Count)
				Next
			Else
				' With no routes, a single cell spanning all nine columns replaces the data rows.
				table.AddCell(SimpleLocalization.L("No source-to-emitter branches found", "Δεν βρέθηκαν κλάδοι από πηγές έως εκπομπούς"), , , Style.HorizontalAlignments.Centered, , 9, 1)
			End If
			' A borderless blank row spanning the full width separates this table from the next
			' generator's.
			table.AddCellWithoutBorders(" ", , , Style.HorizontalAlignments.Centered, , 9, 1)

			Return table
		End Function


		''' <summary>
		'''  Αφαιρεί τα duplicate circuits από τη λίστα κλάδων από τους εκπομπούς μέχρι τις πηγές. Αν υπάρχουν αντίστοιχοι κλάδοι και διαφέρουν μόνο κατά ένα μπορεί να είναι duplicate
		''' circuits.
		''' </summary>
		''' <param name="routesFromSourceToEmitters"></param>
		Private Function RemoveDuplicateCircuits(routesFromSourceToEmitters As List(Of List(Of Elements.PipeRoute))) As List(Of List(Of Elements.PipeRoute))
			Try
				' ToList makes a new list, so the removals below never change the caller's list;
				' empty chains are dropped first because Last would throw on them.
				routesFromSourceToEmitters = routesFromSourceToEmitters.Where(Function(prts) prts.Count > 0).ToList()
				If routesFromSourceToEmitters.Count <= 1 Then Return routesFromSourceToEmitters
				Dim index = 0
				Do
					Dim currentRoute = routesFromSourceToEmitters(index)

					' Chains are compared by the PipeNames of their last route; counteq includes
					' the current chain itself, so 1 means no other chain ends the same way.
					Dim counteq = routesFromSourceToEmitters.Select(Function(prts) prts.Last).Where(Function(g) g.PipeNames = currentRoute.Last.PipeNames).Count

					' A removal shifts the next chain into the current index, so the index
					' advances only when nothing was removed. Example: last routes A, B, A: the
					' first A has count 2 and is removed, leaving B, A, both counted once; of
					' chains with equal endings only the later one stays.
					If counteq > 1 Then
						routesFromSourceToEmitters.Remove(currentRoute)
					Else
						index += 1
					End If
				Loop While routesFromSourceToEmitters.Count > index
			Catch ex As Exception

			End Try
			' If anything throws, the list is returned in whatever state the loop reached.
			Return routesFromSourceToEmitters
		End Function

		Private Sub AddHeader(table As Table, heatGenerator As Elements.HeatGenerator)
			With table
				' Alignment, style and back color set here are table-wide active settings that
				' apply to every cell added after them.
				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Centered
				.Cell_ActiveVerticalAlignment = Style.VerticalAlignments.Centered

				.Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
				.Cell_ActiveBackColor = Document.ReportTableHeaderColor

				' First header row: the generator caption spans the three descriptive columns and
				' the pressure-drop caption spans the six numeric ones.
				.AddCell(SimpleLocalization.L("Circuits of heat generator: ", "Κυκλώματα πηγής: ") & heatGenerator.Name, , , , , 3, 1)
				.AddCell(SimpleLocalization.L("Pressure drop from", "Πτώση πίεσης από"), , , , , 6, 1)

				.AddCell(_strings.LocalizedString("No"))
				.AddCell(SimpleLocalization.L("Branches", "Κλάδοι"))
				.AddCell(SimpleLocalization.L("Emitters", "Εκπομποί"))
				.AddCell(SimpleLocalization.L("Pipe friction", "Tριβές σωλήνων"))
				.AddCell(SimpleLocalization.L("Connections components (angles-taff)", "Εξαρτήματα σύνδεσεων (γωνίες-ταφ)"))
				.AddCell(SimpleLocalization.L("Accessories (valves, check valves, etc. except regulators)", "Εξαρτήματα (βάνες, αντεπίστροφα κτλ πλήν ρυθμιστικών)"))
				.AddCell(SimpleLocalization.L("Balanced control valve", "Εξισορροπημένη ρυθμιστική βαλβίδα"))
				.AddCell(SimpleLocalization.L("Emitter except UFH and tanks", "Εκπομπός εκτός UFH και δοχεία"))
				.AddCell(SimpleLocalization.L("Total", "Σύνολο"))

				' Third row: three blanks under the descriptive captions, then the symbol of each
				' numeric column; the fourth row repeats the blanks and gives the pressure-drop
				' unit for all six.
				Enumerable.Range(1, 3).ToList().ForEach(Sub() .AddCell(" "))
				.AddCell("TubeR")
				.AddCell("Ζ1")
				.AddCell("Ζ2")
				.AddCell("Ζ3")
				.AddCell("Em")
				.AddCell("TubeR+Ζ1+Ζ2+Ζ3+Em")
				Enumerable.Range(1, 3).ToList().ForEach(Sub() .AddCell(" "))
				Enumerable.Range(1, 6).ToList().ForEach(Sub() .AddCell(_unitPD))
			End With
		End Sub
		Private Sub AddLine(table As Table, pipeRoutes As IEnumerable(Of Elements.PipeRoute), lineIndex As Integer, totalLinesCount As Integer)
			With table

				' The header left a back color active, so it is cleared here; otherwise data rows
				' would keep the header shading.
				.Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
				.Cell_ActiveBackColor = Nothing
				.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
				' Only the Total cell of the final row is shaded; GetPipeRouteGroups sorts
				' ascending by this same total, so that row normally holds the largest.
				Dim color = If(lineIndex + 1 = totalLinesCount, Drawing.Color.LightGray, Nothing)

				' Emitter names come only from the last route of the chain; LastOrDefault gives
				' Nothing for an empty chain, which yields no names.
				Dim heatEmitters = GetHeatEmitterNamesOfPipeRoute(pipeRoutes.LastOrDefault)

				.AddCell((lineIndex + 1).ToString(), Nothing, Nothing, Style.HorizontalAlignments.Centered, , 1)
				.AddCell(String.Join("-", pipeRoutes.Select(Function(pr) pr.Name)), Nothing, Nothing, Style.HorizontalAlignments.Centered, , 1)
				.AddCell(String.Join("-", heatEmitters), Nothing, Nothing, Style.HorizontalAlignments.Centered, , 1)


				' Each figure is summed over every route in the chain, e.g. TubeR of 0.4 and 0.6
				' prints as "1.000".
				.AddCell(pipeRoutes.Sum(Function(pr) pr.TubeR).ToString("N3"), Nothing, Nothing, Style.HorizontalAlignments.Centered, , 1)
				.AddCell(pipeRoutes.Sum(Function(pr) pr.Z1).ToString("N3"), Nothing, Nothing, Style.HorizontalAlignments.Centered, , 1)
				.AddCell(pipeRoutes.Sum(Function(pr) pr.Z2).ToString("N3"), Nothing, Nothing, Style.HorizontalAlignments.Centered, , 1)
				.AddCell(pipeRoutes.Sum(Function(pr) pr.Z3_BAL).ToString("N3"), Nothing, Nothing, Style.HorizontalAlignments.Centered, , 1)

				Dim heatEmittersList = GetHeatEmittersExceptUFHOfPipeRoute(pipeRoutes.LastOrDefault)
				Dim pd_emitters = heatEmittersList.Sum(Function(he) he.PD_without_valves)
				' An emitter drop within 0.001 of zero prints as "-", but the Total below still
				' adds the exact value.
				Dim pd_emitters_str = If(VelmeMex.Math.Util.DoublesAreEqual(pd_emitters, 0, 0.001), "-", pd_emitters.ToString("N3"))

				.AddCell(pd_emitters_str, Nothing, Nothing, Style.HorizontalAlignments.Centered, , 1)
				' Total is the routes' PD_BAL plus the emitter drop, the same value
				' GetPipeRouteGroups sorts by.
				.AddCell((pipeRoutes.Sum(Function(pr) pr.PD_BAL) + pd_emitters).ToString("N3"), Nothing, color, Style.HorizontalAlignments.Centered, , 1)

			End With
		End Sub

		''' <summary>
		''' Returns the groups of pipe routes from the heat generator to the emitters, ordered by total pressure drop.
		''' </summary>
		''' <param name="heatGenerator"></param>
		''' <returns></returns>
		Private Function GetPipeRouteGroups(heatGenerator As Elements.HeatGenerator) As List(Of List(Of Elements.PipeRoute))

			' Every heat emitter contributes its chain of routes back to a generator, whichever
			' generator that is.
			Dim checkExisting = Function(he As Elements.HeatEmitter) he.GetPipeRoutesFromHeatGenerator()


			Dim routesFromSourceToEmitters = _project.Building.Elements.OfType(Of Elements.HeatEmitter).Select(checkExisting).ToList()
			' Routes are filtered by generator first and deduplicated after, so only routes of
			' this generator are compared with each other. Empty routes are skipped before pr(0)
			' is read.
			routesFromSourceToEmitters = RemoveDuplicateCircuits(routesFromSourceToEmitters _
				.Where(Function(pr) pr.Count > 0 AndAlso pr(0).FromElement Is heatGenerator).ToList())

			' Only connected underfloor circuits are taken, each giving its route chain.
			Dim UFemitters = _project.Building.Elements.OfType(Of Elements.UnderfloorCircuit).Where(
													Function(ufc) ufc.IsConnected).Select(
													Function(he) he.GetPipeRoutesFromHeatGenerator())

			' Connected underfloor routes are filtered by generator first and deduplicated after,
			' as with the emitter routes above.
			Dim routesFromSourceToEmittersLoop2 = UFemitters.Where(
						Function(pr) pr(0).FromElement Is heatGenerator).Distinct().ToList()
			' Distinct compares the chains as list instances, so chains with equal contents are
			' left for RemoveDuplicateCircuits to thin out.
			routesFromSourceToEmittersLoop2 = RemoveDuplicateCircuits(routesFromSourceToEmittersLoop2)


			' Emitter and underfloor chains are merged and sorted ascending by PD_BAL sum plus
			' non-UFH emitter drop, e.g. routes 1.2 and 0.8 with an emitter of 0.5 give a key of
			' 2.5.
			routesFromSourceToEmitters = routesFromSourceToEmitters.Concat(routesFromSourceToEmittersLoop2).OrderBy(
						Function(prts)
							Dim heatEmitters = GetHeatEmittersExceptUFHOfPipeRoute(prts.LastOrDefault)
							Dim pd_emitters = heatEmitters.Sum(Function(he) he.PD_without_valves)
							Return prts.Sum(Function(pr) pr.PD_BAL) + pd_emitters
						End Function).ToList()

			If BreakToBufferTank Then
				' Takes the first route of the first sorted chain that reaches a buffer tank
				' anywhere along it.
				Dim tank As Elements.PipeRoute = routesFromSourceToEmitters.Where(
									   Function(prts) prts.Any(
										   Function(prt) TypeOf prt.ToElement Is Elements.BufferTank)
									   ).Select(Function(prts) prts.First).FirstOrDefault
				If tank IsNot Nothing Then
					' Each chain is copied so the removal changes only these copies, not the lists
					' the routes were read from.
					Dim tempRoutes = routesFromSourceToEmitters.Select(Function(route) route.ToList()).ToList
					' List.Remove drops the first occurrence of the route, so chains sharing that
					' leading segment no longer count it in their figures.
					tempRoutes.ForEach(Sub(prts) prts.Remove(tank))

					' The removed route is put back as a chain of its own at the top, so row 1
					' shows it alone; the rest keep their earlier order without a new sort.
					routesFromSourceToEmitters = New List(Of List(Of Elements.PipeRoute)) From {New List(Of Elements.PipeRoute) From {tank}}.Concat(tempRoutes).ToList()
				End If
			End If

			Return routesFromSourceToEmitters

		End Function
		''' <summary>
		''' γιαυτον που εχει την deltaP (αφαιρουμε τα ενεργητικα στοιχεια) παιρνουμε το μεγιστο
		''' και απο τα υπολοιπα του συγκρινουμε τις απωλειες - αυτα που ειναι ιδια δν ειναι μεγιστο
		''' </summary>
		''' <param name="routeFromSourceToEmitter"></param>
		''' <param name="routesFromSourceToEmitter"></param>
		''' <returns></returns>
		Private Function GetLineColorForMaxPressureDrop(routeFromSourceToEmitter As List(Of Elements.PipeRoute), routesFromSourceToEmitter As List(Of List(Of Elements.PipeRoute))) As Drawing.Color
			' Only PD_BAL sums are compared here, without emitter drops; Max throws on an empty
			' list of chains.
			Dim maxPressureDrop = routesFromSourceToEmitter.Select(Function(prs) prs.Sum(Function(pr) pr.PD_BAL)).Max
			Dim checkSame = (From pd In routesFromSourceToEmitter.Select(Function(prs) prs.Sum(Function(pr) pr.PD_BAL)) Where System.Math.Abs(maxPressureDrop - pd) < 0.001).Count
			' Shading needs more than one chain, a single chain within 0.001 of the maximum, and
			' the given chain being that one; e.g. sums 3.0, 2.0, 3.0 give two at the maximum, so
			' none is shaded.
			Return If(checkSame = 1 AndAlso routesFromSourceToEmitter.Count > 1 AndAlso (maxPressureDrop - routeFromSourceToEmitter.Sum(Function(pr) pr.PD_BAL)) < 0.001, Drawing.Color.LightGray, Nothing)
		End Function

		Private Function GetHeatEmitterNamesOfPipeRoute(pipeRoute As Elements.PipeRoute) As List(Of String)
			If pipeRoute Is Nothing Then Return New List(Of String)()
			' Names of standard and underfloor emitters are joined into one list.
			Dim heatEmitters = (From he In pipeRoute.HeatEmitters Select he.Name).Concat(From he In pipeRoute.HeatEmittersUFH Select he.Name).ToList()

			' When the route lists no emitters but itself ends at an emitter or underfloor
			' circuit, that end element's name is used.
			If pipeRoute.HeatEmittersCount = 0 AndAlso (TypeOf pipeRoute.ToElement Is Elements.HeatEmitter OrElse TypeOf pipeRoute.ToElement Is Elements.UnderfloorCircuit) Then
				heatEmitters.Add(pipeRoute.ToElement.Name)
			End If
			Return heatEmitters
		End Function

		Private Function GetHeatEmittersExceptUFHOfPipeRoute(pipeRoute As Elements.PipeRoute) As List(Of Elements.HeatEmitter)
			If pipeRoute Is Nothing Then Return New List(Of Elements.HeatEmitter)()
			' A copy of the route's emitter collection, so the Add below does not alter the route.
			Dim heatEmitters = (pipeRoute.HeatEmitters.ToList())

			If pipeRoute.HeatEmittersCount = 0 AndAlso (TypeOf pipeRoute.ToElement Is Elements.HeatEmitter OrElse TypeOf pipeRoute.ToElement Is Elements.UnderfloorCircuit) Then
				heatEmitters.Add(CType(CObj(pipeRoute.ToElement), Elements.HeatEmitter))
			End If
			Return heatEmitters
		End Function

		Private Function GetHeaderTable() As Table
			Dim hl() = New String() {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"), SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"), SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
			' Values line up index by index with the labels in hl.
			Dim hd() = New String() {_project.FullName, _project.FullAddress, _project.Customer.FullName}

			Return GetHeaderTableForProjectReport(_doc, hl, hd)
		End Function

		Public Sub InitializeHeaderFooter()
			Dim pageText = SimpleLocalization.L("Page", "Σελίδα")
			Dim ofText = SimpleLocalization.L("from", "από")

			' The logo is right-aligned in the header; footer text, date and project name come
			' from the report settings and project.
			InitializeHeaderFooterForProjectReport(_doc, New Documents.Image(_RS.LogoForHeader, , True, Documents.Style.HorizontalAlignments.Right), _RS.Footer, _RS.DateToString, _project.FullName, pageText, ofText)

		End Sub

		Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged
	End Class

End Namespace
