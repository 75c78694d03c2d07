' Builds and shows a per-room count table of the project's electrical symbols, with PV modules,
' inverters and batteries appended, a total per row, an editable unit price and a subtotal.
' UpdateSourceFrom stores the project and binds the table from BuildDataTable. BuildDataTable also
' fills the rooms field, which the InitializeLayout handler then reads for the room column
' captions. Editing a unit price recomputes that row's subtotal and writes the price into the
' project under the row's hidden RowIndex key. UpdateTotals reads the price back by the same key
' on each rebuild.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.TSystem.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Applications

Namespace Reports

	''' <summary>
	''' Φύλλο Εργασίας 2Ο3
	''' </summary>
	Public Class HandoverReportGrid
		Inherits UltraGrid

#Region " ===== Properties ======================================================================================================================="

		''' <summary>
		''' Set by UpdateSourceFrom and needed by every build step, so UpdateSourceFrom must run
		''' before any data or price edit is handled.
		''' </summary>
		Private project As ElectricalProject

		''' <summary>
		''' Distinct rooms of the reported symbols, and may include Nothing. BuildDataTable makes
		''' one column per entry, and the layout handler looks captions up here, so the two must
		''' come from the same build.
		''' </summary>
		Private rooms As IEnumerable(Of Room)

		''' <summary>
		''' Hidden key column that also serves as the price key. It holds "0" to "25" for the fixed
		''' rows, the symbol name for ungrouped rows, "99" for PV modules, and "100" or "200" plus
		''' the model name for inverters and batteries.
		''' </summary>
		Private Const RowIndexColumn As String = "RowIndex"
		''' <summary>
		''' Room columns are named with this prefix plus the room Guid, or "NOTHING" for symbols
		''' without a room. Readers lower-case the rest of the name before comparing.
		''' </summary>
		Private Const RoomColumnPrefix As String = "ROOM_"
		Private Const SymbolNameColumn As String = "SymbolName"
		Private Const TotalColumn As String = "Total"
		Private Const UnitPriceColumn As String = "UnitPrice"
		Private Const SubTotalColumn As String = "Subtotal"

		''' <summary> Συμβολισμοί στην πρώτη σελίδα (ίδιοι ανεξάρτητα από κτίριο) </summary>
		Private Shared FirstPageSymbolNames() As String = {
			"Πίνακας διανομής",
			"Διακόπτης απλός",
			"Διακόπτης διπλός",
			"Διακόπτης αλλε-ρετούρ ακραίος",
			"Διακόπτης αλλε-ρετούρ μεσαίος",
			"Διακόπτης κομμυτατέρ",
			"Ρυθμιστής έντασης φωτισμού",
			"Μπουτόν",
			"Ανιχνευτής κίνησης",
			"Πρίζα σούκο μονή",
			"Πρίζα σούκο διπλή",
			"Πρίζα σούκο τριπλή",
			"Θερμοστάτης χώρου",
			String.Empty,
			"Σταθμός Φόρτισης Η.Ο.",
			"Αντλία Θερμότητας",
			"Κουζίνα",
			"Θερμοσίφωνο",
			"Πλυντήριο",
			"Κλιματιστικό",
			"Ανελκυστήρας",
			"Ψυγείο, καταψύκτης",
			"Θερμαντικά σώματα",
			"Φωτιστικό σημείο απλό",
			"Φωτιστικό σημείο πολλαπλό",
			"Φωτιστικό σημείο >0.5kW"
		}

#End Region

#Region " ===== Construction  ======================================================================================================================="

		''' <summary> Creates a new instance </summary>
		Public Sub New()

			MyBase.New()

			Call Grids.AddGridCommonHandlers(Me)

		End Sub

#End Region

#Region " ===== Methods =============================================================================================================================="

		''' <summary>
		''' Updates data from the given object
		''' </summary>
		Public Sub UpdateSourceFrom(project As ElectricalProject)

			Me.project = project

			' Removing before adding keeps exactly one handler attached however many times the
			' project is reloaded. It has to be attached before DataSource is set so that it runs
			' for this binding.
			RemoveHandler Me.InitializeLayout, AddressOf Me.HandoverReport_InitializeLayout
			AddHandler Me.InitializeLayout, AddressOf Me.HandoverReport_InitializeLayout

			Me.DataSource = BuildDataTable()

			Me.DisplayLayout.Override.ColumnHeaderTextOrientation = Infragistics.Win.TextOrientationInfo.Horizontal45Degrees
			' Runs after binding, so column widths fit the newly generated room columns and their
			' captions.
			Me.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows)
			Me.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
			Me.DisplayLayout.Bands(0).Override.RowSelectorNumberStyle = RowSelectorNumberStyle.ListIndex

		End Sub

		''' <summary>
		''' Event handler for InitilizeLayout event
		''' </summary>
		Private Sub HandoverReport_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs)

			With e.Layout.Bands(0)
				' RowIndex is kept only as a price key and is never shown.
				.Columns(RowIndexColumn).Hidden = True

				CType(.Columns(SymbolNameColumn).Header, HeaderBase).Caption = "Τύπος συσκευής"
				CType(.Columns(TotalColumn).Header, HeaderBase).Caption = "Σύνολο"
				CType(.Columns(UnitPriceColumn).Header, HeaderBase).Caption = "Τιμή μονάδας"
				CType(.Columns(SubTotalColumn).Header, HeaderBase).Caption = "Υποσύνολο"

				.Columns(TotalColumn).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
				.Columns(UnitPriceColumn).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
				.Columns(UnitPriceColumn).CellAppearance.ForeColor = Color.Red
				Dim backColor As Color = Color.FromArgb(250, 250, 250)
				.Columns(TotalColumn).CellAppearance.BackColor = backColor
				.Columns(UnitPriceColumn).CellAppearance.BackColor = backColor
				.Columns(SubTotalColumn).CellAppearance.BackColor = backColor

				' Walks every column, both the fixed ones and the room columns generated for this
				' project.
				Dim columnEnumerator As ColumnEnumerator = e.Layout.Bands(0).Columns.GetEnumerator()
				Dim c As UltraGridColumn
				While columnEnumerator.MoveNext()

					c = columnEnumerator.Current

					'Display symbols grouped by room. (Symbols with no room are also included).
					If c.Key.StartsWith(RoomColumnPrefix) Then
						CType(c.CellAppearance, Infragistics.Win.AppearanceBase).TextHAlign = Infragistics.Win.HAlign.Center

						' The Guid part is lower-cased so it can be compared with
						' Room.Guid.ToString() regardless of case. The "NOTHING" column becomes
						' "nothing" here.
						Dim roomGuid As String = c.Key.Replace(RoomColumnPrefix, String.Empty).ToLowerInvariant()

						If roomGuid.ToLowerInvariant() = "nothing" Then
							CType(c.Header, HeaderBase).Caption = "Χωρίς δωμάτιο"
						Else
							' First throws if no room matches. A match exists only while the rooms
							' field is still the list these columns were built from.
							CType(c.Header, HeaderBase).Caption = rooms.First(Function(r As Room) (Not r Is Nothing AndAlso r.Guid.ToString().ToLowerInvariant() = roomGuid)).Name
						End If

					End If

					' Only UnitPrice is editable. Every other cell, including the counts, totals
					' and subtotals, is disabled.
					.Columns(c.Key).CellActivation = IIf(c.Key = UnitPriceColumn, Infragistics.Win.UltraWinGrid.Activation.AllowEdit, Infragistics.Win.UltraWinGrid.Activation.Disabled)

				End While

				' The layout can survive a rebind, so the sums are added only once. Without this
				' check, reloading would stack duplicate footer rows.
				If (.Summaries.Count = 0) Then

					.Summaries.Add(SummaryType.Sum, .Columns(SubTotalColumn))
					.Summaries.Add(SummaryType.Sum, .Columns(TotalColumn))

					.SummaryFooterCaption = "ΣΥΝΟΛΟ"

				End If

				.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.ListIndex

			End With

		End Sub

		''' <summary>
		''' Event handler for Cell Update
		''' </summary>
		Private Sub HandoverReportGrid_AfterCellUpdate(ByVal sender As Object, ByVal e As CellEventArgs) Handles MyBase.AfterCellUpdate

			' The handler also fires when this code writes Subtotal below. That write does not
			' match the column key, so it does not recurse.
			If (e.Cell.Column.Key <> UnitPriceColumn) Then
				Exit Sub
			Else

				' Rows whose Total was turned into DBNull by SuppressZeroes give an empty string
				' here. Pricing them is skipped, so a price typed there is not stored.
				If (String.IsNullOrWhiteSpace(e.Cell.Row.Cells(RowIndexColumn).Value.ToString())) Then
					Exit Sub
				End If

				If (String.IsNullOrWhiteSpace(e.Cell.Row.Cells(TotalColumn).Value.ToString())) Then
					Exit Sub
				End If

				Dim unitPrice As Double = 0
				' An unparsable entry leaves unitPrice at 0, so the subtotal becomes 0 and 0 is
				' stored as the price.
				Double.TryParse(Convert.ToString(e.Cell.Value), unitPrice)

				' Example: a price of 12.5 on a row with Total 4 sets Subtotal to 50.
				e.Cell.Row.Cells(SubTotalColumn).Value = unitPrice * CDec(e.Cell.Row.Cells(TotalColumn).Value)

				Dim rowIndex As String = e.Cell.Row.Cells(RowIndexColumn).Value.ToString()

				' Prices are stored under the row's RowIndex, the same key UpdateTotals reads
				' back, so they reapply when the table is rebuilt. Inverter rows are keyed "100" and
				' battery rows "200", each followed by its model, so each model keeps its own price.
				project.SymbolUnitPrices(rowIndex) = unitPrice

			End If

		End Sub

		''' <summary>
		''' Prepares the datatable
		''' </summary>
		''' <returns>Tha datatable</returns>
		Private Function BuildDataTable() As DataTable

			' All symbols are gathered first. Only those whose library symbol has ShowInReport201
			' set take part in any count below.
			Dim electricalSymbols As ExtendedList(Of eSymbol) = project.GetBuildingElectricalSymbols(False)
			Dim symbolList As List(Of eSymbol) = electricalSymbols.Where(Function(s As eSymbol) s.LibSymbol.ShowInReport201).ToList()

			' Distinct keeps one Nothing entry when some symbols have no room, which produces the
			' single ROOM_NOTHING column.
			Me.rooms = symbolList.Select(Function(s As eSymbol) s.Room).Distinct().ToList()

			Dim dt As DataTable = GetEmptyDataTable(Me.rooms)

			Dim j As Integer
			Dim symbolName As String
			Dim dr As DataRow

			' Fixed rows follow FirstPageSymbolNames in order, and a library row number is the
			' array index plus one. Example: j = 0 counts symbols with Report201Row = 1 under
			' "Πίνακας διανομής". The blank entry at index 13 still takes up row number 14, so
			' later entries stay aligned, and RemoveEmptyRows drops it at the end.
			For j = 0 To (FirstPageSymbolNames.Length - 1)

				symbolName = FirstPageSymbolNames(j)
				dr = dt.NewRow()
				dt.Rows.Add(dr)
				dr(SymbolNameColumn) = symbolName
				' The array index, not the name, is the price key for fixed rows, so renaming an
				' entry keeps its stored price.
				dr(RowIndexColumn) = j.ToString()

				Dim dc As DataColumn
				For Each dc In dt.Columns
					'Display symbols grouped by room. (Symbols with no room are also included).
					If dc.ColumnName.StartsWith(RoomColumnPrefix) Then
						Dim roomGuid As String = dc.ColumnName.Replace(RoomColumnPrefix, String.Empty).ToLowerInvariant()
						If roomGuid = "nothing" Then
							' The room columns are String typed, so the count is stored as text.
							' SuppressZeroes compares against "0" and GetTotalRowSymbols converts
							' the text back.
							dr(dc.ColumnName) = symbolList.Where(Function(s As eSymbol) s.LibSymbol.Report201Row = j + 1 AndAlso s.Room Is Nothing).Count()
						Else
							dr(dc.ColumnName) = symbolList.Where(Function(s As eSymbol) s.LibSymbol.Report201Row = j + 1 AndAlso
								Not s.Room Is Nothing AndAlso s.Room.Guid.ToString().ToLowerInvariant() = roomGuid).Count()
						End If
					End If
				Next

			Next

			'Ungrouped symbols
			AddUngroupedSymbols(symbolList, dt)

			'PV Modules
			AddPVModules(dt)

			' Order matters: every row must exist before UpdateTotals fills totals and prices.
			' SuppressZeroes must come after it, because GetTotalRowSymbols cannot convert DBNull.
			AddPVInverters(dt)

			AddPVBatteries(dt)

			'Total counts
			UpdateTotals(dt)

			'Suppress zeroes
			Dim result = RemoveEmptyRows(SuppressZeroes(dt))

			Return result

		End Function

		Private Function RemoveEmptyRows(table As DataTable) As DataTable

			Dim rows As List(Of DataRow) = table.Rows.Cast(Of DataRow)().ToList()

			' Only rows with a blank name are removed. Rows whose counts were all suppressed stay,
			' with empty cells.
			Dim rowsToRemove As List(Of DataRow) = rows.Where(Function(row) String.IsNullOrWhiteSpace(row(HandoverReportGrid.SymbolNameColumn).ToString())).ToList()

			rowsToRemove.ForEach(Sub(r As DataRow) table.Rows.Remove(r))

			Return table

		End Function

		''' <summary>
		'''  Updates the total column
		'''  which sums the symbols per row
		''' </summary>
		Private Sub UpdateTotals(table As DataTable)

			'Total counts
			table.Rows.Cast(Of DataRow)().ToList().ForEach(Sub(row As DataRow)
																' Totals are recomputed from the room columns on
																' every build and are never stored in the project.
																Dim total As Integer = GetTotalRowSymbols(row)
																row(HandoverReportGrid.TotalColumn) = total

																Dim unitPrice As Double = 0
																' TryGetValue leaves unitPrice at 0 when no price is
																' stored for this key, giving a zero price and
																' subtotal.
																project.SymbolUnitPrices.TryGetValue(row(HandoverReportGrid.RowIndexColumn).ToString(), unitPrice)
																row(HandoverReportGrid.UnitPriceColumn) = unitPrice
																row(HandoverReportGrid.SubTotalColumn) = unitPrice * total
															End Sub)

		End Sub

		''' <summary>
		''' Counts the symbols per row
		''' </summary>
		''' <param name="row">The row</param>
		''' <returns>The symbols count</returns>
		Private Function GetTotalRowSymbols(row As DataRow) As Integer

			' Adds up the room columns only. Example: "2", "0", "3" sum to 5. It must run before
			' SuppressZeroes turns "0" into DBNull.
			Return row.Table.Columns.Cast(Of DataColumn)().Where(Function(c As DataColumn) c.ColumnName.StartsWith(HandoverReportGrid.RoomColumnPrefix)).Aggregate(0, Function(a As Integer, c As DataColumn) a + CInt(row(c)))

		End Function

		''' <summary>
		''' Add the remaining symbols, of LibSymbols having Report201Row=0 (they have no definite row and create new ones)
		''' </summary>
		''' <param name="symbols">All the electrical symbols</param>
		Private Sub AddUngroupedSymbols(symbols As List(Of eSymbol), table As DataTable)

			'Ungrouped symbols
			Dim symbolsNoRow As List(Of eSymbol) = symbols.Where(Function(e As eSymbol) e.LibSymbol.Report201Row = 0).ToList()
			' Each distinct name among symbols with Report201Row 0 gets its own row. The name
			' doubles as its RowIndex and price key, so same-named symbols share one price.
			Dim ungroupedSymbolNames As List(Of String) = symbols.Where(Function(e As eSymbol) e.LibSymbol.Report201Row = 0).[Select](Function(s As eSymbol) s.Name).Distinct().ToList()
			ungroupedSymbolNames.ForEach(Sub(s As String)

											 Dim dr As DataRow = table.NewRow()
											 dr(HandoverReportGrid.RowIndexColumn) = s
											 dr(HandoverReportGrid.SymbolNameColumn) = s
											 table.Rows.Add(dr)

											 Dim col As DataColumn

											 For Each col In table.Columns
												 If col.ColumnName.StartsWith(HandoverReportGrid.RoomColumnPrefix) Then
													 Dim roomGuid As String = col.ColumnName.Replace(HandoverReportGrid.RoomColumnPrefix, String.Empty).ToLowerInvariant()
													 If roomGuid = "nothing" Then
														 ' Counts are matched by name within the row-less
														 ' symbols, split by room as in the fixed rows.
														 dr(col) = symbolsNoRow.Where(Function(e As eSymbol) e.Room Is Nothing AndAlso e.Name = s).Count()
													 Else
														 dr(col) = symbolsNoRow.Where(Function(e As eSymbol) Not e.Room Is Nothing AndAlso e.Room.Guid.ToString().ToLowerInvariant() = roomGuid AndAlso
															 e.Name = s).Count()
													 End If

												 End If
											 Next

										 End Sub)

		End Sub

		Private Sub AddPVModules(table As DataTable)

			'PV Modules
			Dim totalNoPVModules = project.GetBuildingPVStringsFloorPlan.Sum(Function(pvs As PVStringFloorPlan) pvs.NoOfPVModules)

			' No row is added when the PV strings have no modules at all.
			If (totalNoPVModules > 0) Then
				Dim dr1 As DataRow = table.NewRow()
				dr1(HandoverReportGrid.RowIndexColumn) = "99"
				' The caption uses the first PV string's model, although the count covers modules
				' from every string.
				dr1(HandoverReportGrid.SymbolNameColumn) = String.Format("{0} , {1}", SimpleLocalization.L("Photovoltaic panel", "Φωτοβολταϊκό πάνελ"), Me.project.GetBuildingPVStringsFloorPlan(0).ModelName)

				Dim col As DataColumn

				For Each col In dr1.Table.Columns
					If col.ColumnName.StartsWith(HandoverReportGrid.RoomColumnPrefix) Then
						Dim roomGuid As String = col.ColumnName.Replace(HandoverReportGrid.RoomColumnPrefix, String.Empty).ToLowerInvariant()
						' All modules are counted under the no-room column, with zero in every
						' room column.
						dr1(col) = If(roomGuid = "nothing", totalNoPVModules, 0)
					End If
				Next

				table.Rows.Add(dr1)

			End If

		End Sub

		Private Sub AddPVInverters(table As DataTable)

			For Each inverter As Inverter_Symbol In project.GetBuildingInverterSymbols
				Dim drInverter As DataRow = table.NewRow()
				' One row per inverter symbol, each counting 1 in the no-room column. The key
				' combines "100" with the model, so inverters of one model share a price.
				drInverter(HandoverReportGrid.RowIndexColumn) = "100" & inverter.ModelName
				drInverter(HandoverReportGrid.SymbolNameColumn) = String.Format("{0} , {1}, {2}", SimpleLocalization.L("Photovoltaic inverter", "Φ/Β Αντιστροφέας"), inverter.Name, inverter.ModelName)

				Dim col1 As DataColumn

				For Each col1 In drInverter.Table.Columns
					If col1.ColumnName.StartsWith(HandoverReportGrid.RoomColumnPrefix) Then
						Dim roomGuid As String = col1.ColumnName.Replace(HandoverReportGrid.RoomColumnPrefix, String.Empty).ToLowerInvariant()
						drInverter(col1) = If(roomGuid = "nothing", 1, 0)
					End If
				Next

				table.Rows.Add(drInverter)
			Next

		End Sub

		Private Sub AddPVBatteries(table As DataTable)

			For Each battery As Battery_Symbol In project.GetBuildingBatterySymbols
				Dim drBattery As DataRow = table.NewRow()
				' Same scheme as inverters, with a "200" prefix so battery keys differ from
				' inverter keys for the same model text.
				drBattery(HandoverReportGrid.RowIndexColumn) = "200" & battery.ModelName
				drBattery(HandoverReportGrid.SymbolNameColumn) = String.Format("{0} , {1}, {2}", SimpleLocalization.L("Solar battery", "Μπαταρία ηλιακών"), battery.Name, battery.ModelName)

				Dim col As DataColumn

				For Each col In drBattery.Table.Columns
					If col.ColumnName.StartsWith(HandoverReportGrid.RoomColumnPrefix) Then
						Dim roomGuid As String = col.ColumnName.Replace(HandoverReportGrid.RoomColumnPrefix, String.Empty).ToLowerInvariant()
						drBattery(col) = If(roomGuid = "nothing", 1, 0)
					End If
				Next

				table.Rows.Add(drBattery)
			Next

		End Sub

		''' <summary>
		''' Sets DBNull instead of zeroes to data cells.
		''' </summary>
		Private Function SuppressZeroes(table As DataTable) As DataTable

			Dim dr As DataRow
			For Each dr In table.Rows
				Dim dc As DataColumn
				For Each dc In table.Columns
					' RowIndex is skipped so the fixed row "0" keeps its key. Any other cell whose
					' text is "0" becomes DBNull, including Total, UnitPrice and Subtotal.
					If (dc.ColumnName <> RowIndexColumn) AndAlso (dr(dc.ColumnName).ToString() = "0") Then
						dr(dc.ColumnName) = DBNull.Value
					End If
				Next
			Next

			Return table

		End Function

		''' <summary>
		''' Creates a DataTable with columns depending on given rooms.
		''' </summary>
		''' <param name="rooms">The rooms</param>
		''' <returns>
		''' The empty DataTable
		''' </returns>
		Private Function GetEmptyDataTable(rooms As IEnumerable(Of Room)) As DataTable

			Dim dt As New DataTable()
			dt.Columns.Add(New DataColumn(RowIndexColumn, GetType(String)))
			dt.Columns.Add(New DataColumn(SymbolNameColumn, GetType(String)))

			rooms.ToList().ForEach(Sub(room As Room)
									   ' Rooms that are Nothing produce the single ROOM_NOTHING
									   ' column. It is upper case here, and readers lower-case it
									   ' before comparing.
									   Dim roomGuid As String = "NOTHING"
									   If (Not room Is Nothing) Then
										   roomGuid = room.Guid.ToString()
									   End If

									   ' Room column order follows the order of the rooms list,
									   ' which is the order in which rooms first appear among the
									   ' symbols.
									   dt.Columns.Add(New DataColumn(String.Format("{0}{1}", RoomColumnPrefix, roomGuid), GetType(String)))

								   End Sub)

			' Total is typed Int32 and the price columns Decimal. The Double products from
			' UpdateTotals and the cell handler are converted when stored.
			dt.Columns.Add(New DataColumn(TotalColumn, GetType(System.Int32)))
			dt.Columns.Add(New DataColumn(UnitPriceColumn, GetType(System.Decimal)))
			dt.Columns.Add(New DataColumn(SubTotalColumn, GetType(System.Decimal)))

			Return dt

		End Function

#End Region

	End Class

End Namespace
