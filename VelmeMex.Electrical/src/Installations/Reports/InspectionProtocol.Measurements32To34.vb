' Builds the 16-column table of inspection-protocol measurements 3.2 to 3.4 for one distribution
' board. It starts with two caption rows, whose group captions depend on the selected norm, and a
' grey title row for the board. Next come a row for the incoming circuit, numbered 0, and rows for
' the board's circuits, padded with blank rows so that exactly ten numbered rows follow the
' incomer. Helper methods fill the cable, insulation-resistance and zero-suppressed measurement
' cells. Borders are set only after all rows exist, because later border calls overwrite earlier
' ones.
Option Strict Off
Option Explicit On

Imports VelmeMex.DataTypes.Util
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Installations

Namespace Installations.Reports
Partial Public Class InspectionProtocol
	Inherits Documents.Section


#Region " BOTH - Measurements 32 - 34 "

	''' <summary>
	''' Returns a finished table for MainPinakas; its IncomerCircuit and each circuit's Load and
	''' Measurement are dereferenced without checks. The 16 column widths add up to 100 and must
	''' stay in step with the 16 cells written per data row.
	''' </summary>
	Private Function BOTHMeasurements32_upto_34(ByVal MainPinakas As Elements.Pinakas) As Documents.Table

		'As Inspection Protocol
		Dim N As New Documents.Table(Me.PageNetWidth, New Single() {4.0#, 20.0#, 7.0#, 5.0#, 5.0#, 5.0#, 5.0#, _
																	7.0#, 5.0#, 7.0#, 5.0#, 5.0#, 5.0#, 5.0#, 5.0#, _
																	5.0#})
		With N
			.Cell_ActiveStyle = Arial7
			.Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center

			' Both branches create the same cell layout; only the legal references under three
			' group captions differ. The first two captions span two rows. Together with the
			' fifteen single-row captions below them, they fill all 16 columns of the second
			' caption row.
			If Me._IP.AccordingToIndex = Installations.InspectionProtocol.Norm.ELOTHD384 Then
				.AddCell("Aρ. Ηλεκτρικού" & vbCrLf & "Κυκλώματος", , , , , 1, 2, , , , , , , , , Table.Cell.TextOrientations.VerticalBottomTop, -1)
				.AddCell("Χώρος /Τμήμα εγκατάστασης,  Χρήση ", , , , , 1, 2, , , , , , , , , , -1)
				.AddCell("Γραμμή τροφοδοσίας/ καλώδιο", , , , , 3, 1, , , , , , , , , , -1)
				.AddCell("3.2 Αντίσταση μόνωσης Riso(MΩ)", , , , , 2, 1, , , , , , , , , , -1)
				.AddCell("Διάταξη προστασίας από υπερένταση", , , , , 2, 1, , , , , , , , , , -1)

				.AddCell("3.3 Διάταξη διαφορικού ρεύματος(RCD)", , , , , 4, 1, , , , , , , , , , -1)
				.AddCell("3.4 Βρόγχος" & vbCrLf & "σφάλματος", , , , , 2, 1, , , , , , , , , , -1)

				.AddCell("Από-κλιση", , , , , 1, 1, , , , , , , , , , -1)
				.AddCell("Τύπος καλωδίου", , , , , 1, 1, , , , , , , , , , -1)
				.AddCell("Αρ." & vbCrLf & "Αγωγών", , , , , 1, 1, , , , , , , , , Table.Cell.TextOrientations.VerticalBottomTop, -1)
				.AddCell("Διατομή" & vbCrLf & "αγωγού", , , , , 1, 1, , , , , , , , , Table.Cell.TextOrientations.VerticalBottomTop, -1)

				.AddCell("Με κατα-" & vbCrLf & "ναλώσεις", , , , , 1, 1, , , , , , , , , Table.Cell.TextOrientations.VerticalBottomTop, -1)
				.AddCell("Χωρίς κατα-" & vbCrLf & "ναλώσεις", , , , , 1, 1, , , , , , , , , Table.Cell.TextOrientations.VerticalBottomTop, -1)

				.AddCell("Είδος/" & vbCrLf & "Χαρακτη-" & vbCrLf & "ριστική", , , , , 1, 1, , , , , , , , , , -1)

				.AddCell("I<sub>n</sub>  (A)", , , , , 1, 1, , , , , , , , , , -1)
				.AddCell("Ονομαστι-κό ρεύμα In (A) & τύπος", , , , , 1, 1, , , , , , , , , , -1)

				.AddCell("I<sub>Δn</sub> (mA)", , , , , 1, 1, , , , , , , , , , -1)
				.AddCell("I<sub>mess</sub> (mA)", , , , , 1, 1, , , , , , , , , , -1)

				.AddCell("V<sub>mess</sub> (V)", , , , , 1, 1, , , , , , , , , , -1)

				.AddCell("Z<sub>s</sub>" & vbCrLf & "(Ω)", , , , , 1, 1, , , , , , , , , , -1)
				.AddCell("I<sub>k</sub>" & vbCrLf & "(A)", , , , , 1, 1, , , , , , , , , , -1)
				' Empty cell that completes the second caption row under the deviation column.
				.AddCell("", , , , , 1, 1, , , , , , , , , , -1)

			Else
				.AddCell("Aρ. Ηλεκτρικού" & vbCrLf & "Κυκλώματος", , , , , 1, 2, , , , , , , , , Table.Cell.TextOrientations.VerticalBottomTop, -1)
				.AddCell("Χώρος /Τμήμα εγκατάστασης,  Χρήση ", , , , , 1, 2, , , , , , , , , , -1)
				.AddCell("Γραμμή τροφοδοσίας/ καλώδιο", , , , , 3, 1, , , , , , , , , , -1)
				.AddCell("3.2 Αντίσταση μόνωσης Riso(MΩ)" & vbCrLf & "<sub>(άρθρο 304)</sub>", , , , , 2, 1, , , , , , , , , , -1)
				.AddCell("Διάταξη προστασίας από υπερένταση" & vbCrLf & "<sub>(άρθρα 50 έως & 61)</sub>", , , , , 2, 1, , , , , , , , , , -1)

				.AddCell("3.3 Διάταξη διαφορικού ρεύματος(RCD)" & vbCrLf & "<sub>(ΚΥΑ Φ Α’ 50/12081/642 της 26/07/2006)</sub>", , , , , 4, 1, , , , , , , , , , -1)
				.AddCell("3.4 Βρόγχος" & vbCrLf & "σφάλματος", , , , , 2, 1, , , , , , , , , , -1)

				.AddCell("Από-κλιση", , , , , 1, 1, , , , , , , , , , -1)
				.AddCell("Τύπος καλωδίου", , , , , 1, 1, , , , , , , , , , -1)
				.AddCell("Αρ." & vbCrLf & "Αγωγών", , , , , 1, 1, , , , , , , , , Table.Cell.TextOrientations.VerticalBottomTop, -1)
				.AddCell("Διατομή" & vbCrLf & "αγωγού", , , , , 1, 1, , , , , , , , , Table.Cell.TextOrientations.VerticalBottomTop, -1)

				.AddCell("Με κατα-" & vbCrLf & "ναλώσεις", , , , , 1, 1, , , , , , , , , Table.Cell.TextOrientations.VerticalBottomTop, -1)
				.AddCell("Χωρίς κατα-" & vbCrLf & "ναλώσεις", , , , , 1, 1, , , , , , , , , Table.Cell.TextOrientations.VerticalBottomTop, -1)

				.AddCell("Είδος/" & vbCrLf & "Χαρακτη-" & vbCrLf & "ριστική", , , , , 1, 1, , , , , , , , , , -1)

				.AddCell("I<sub>n</sub>  (A)", , , , , 1, 1, , , , , , , , , , -1)
				.AddCell("Ονομαστι-κό ρεύμα In (A) & τύπος", , , , , 1, 1, , , , , , , , , , -1)

				.AddCell("I<sub>Δn</sub> (mA)", , , , , 1, 1, , , , , , , , , , -1)
				.AddCell("I<sub>mess</sub> (mA)", , , , , 1, 1, , , , , , , , , , -1)

				.AddCell("V<sub>mess</sub> (V)", , , , , 1, 1, , , , , , , , , , -1)

				.AddCell("Z<sub>s</sub>" & vbCrLf & "(Ω)", , , , , 1, 1, , , , , , , , , , -1)
				.AddCell("I<sub>k</sub>" & vbCrLf & "(A)", , , , , 1, 1, , , , , , , , , , -1)
				.AddCell("", , , , , 1, 1, , , , , , , , , , -1)

			End If

			'First Line
			.AddCell(MainPinakas.ShortName & "  ,  " & MainPinakas.Name & "  " & MainPinakas.Phases & "~/" & MainPinakas.Voltage.ToString("N0") & "V", , Drawing.Color.LightGray, VelmeMex.Documents.Style.HorizontalAlignments.Center, , 16)

			' The incomer row is numbered 0, so the board's own circuits start at 1.
			Dim No As Integer = 0
			Dim Ci As Circuit = MainPinakas.IncomerCircuit
			.AddCells(New String() {No.ToString})
			' Only the load name is left-aligned; every other cell keeps the table's centred
			' alignment.
			.AddCells(New String() {Ci.Load.Name}, , , Documents.Style.HorizontalAlignments.Left)
			' Fills the three cable columns: type, number of conductors and cross-section.
			.AddCells(ThreeCellsForCable(Ci))
			.AddCell(ReplaceRisoWith(Ci), , , , , 1, 1, , , , , , , , , , -1)
			.AddCell(ReplaceRisoWithout(Ci), , , , , 1, 1, , , , , , , , , , -1)
			.AddCell(Ci.Overcurrent, , , , , 1, 1, , , , , , , , , , -1)
			' The incomer row shows the board's InIncomer with no decimals, whereas circuit rows
			' show each circuit's In with one decimal.
			.AddCell(MainPinakas.InIncomer.ToString("N0"), , , , , 1, 1, , , , , , , , , , -1)
			.AddCell(Ci.RCDIn, , , , , 1, 1, , , , , , , , , , -1)
			' A zero residual current is shown as a blank cell instead of "0". IIf evaluates both
			' branches, so ToString runs even when the value is zero.
			.AddCell(IIf(Ci.RCDIdn = 0, "", Ci.RCDIdn.ToString("N0")).ToString, , , , , 1, 1, , , , , , , , , , -1)
			.AddCell(Me.ReplaceZero(Ci.Measurement.RCDImess, "N1"), , , , , 1, 1, , , , , , , , , , -1)
			.AddCell(Me.ReplaceZero(Ci.Measurement.RCDVmess, "N1"), , , , , 1, 1, , , , , , , , , , -1)

			' Zs and Ik use AddCell's default arguments rather than the explicit 1x1 span the
			' other data cells pass.
			.AddCell(Me.ReplaceZero(Ci.Measurement.Zs, "N2"))
			.AddCell(Me.ReplaceZero(Ci.Measurement.Ik, "N1"))

			' A missing deviation is printed as "-" so the last column is never empty.
			Dim Deviation As String = "-"
			If Ci.Measurement.Deviation IsNot Nothing Then Deviation = Ci.Measurement.Deviation

			.AddCell(Deviation, , , , , 1, 1, , , , , , , , , , -1)

			No = 1
			' Reuses Ci as the loop variable; the incomer row has already been written at this
			' point.
			For Each Ci In MainPinakas.AllCircuits
				.AddCells(New String() {No.ToString})

				.AddCells(New String() {Ci.Load.Name}, , , Documents.Style.HorizontalAlignments.Left)
				.AddCells(ThreeCellsForCable(Ci))
				.AddCell(ReplaceRisoWith(Ci), , , , , 1, 1, , , , , , , , , , -1)
				.AddCell(ReplaceRisoWithout(Ci), , , , , 1, 1, , , , , , , , , , -1)

				.AddCell(Ci.Overcurrent, , , , , 1, 1, , , , , , , , , , -1)
				.AddCell(Ci.In.ToString("N1"), , , , , 1, 1, , , , , , , , , , -1)
				.AddCell(Ci.RCDIn, , , , , 1, 1, , , , , , , , , , -1)
				.AddCell(IIf(Ci.RCDIdn = 0, "", Ci.RCDIdn.ToString("N0")).ToString, , , , , 1, 1, , , , , , , , , , -1)
				.AddCell(Me.ReplaceZero(Ci.Measurement.RCDImess, "N1"), , , , , 1, 1, , , , , , , , , , -1)
				.AddCell(Me.ReplaceZero(Ci.Measurement.RCDVmess, "N1"), , , , , 1, 1, , , , , , , , , , -1)

				.AddCell(Me.ReplaceZero(Ci.Measurement.Zs, "N2"))
				.AddCell(Me.ReplaceZero(Ci.Measurement.Ik, "N1"))

				.AddCell(If(Ci.Measurement.Deviation Is Nothing, "-", Ci.Measurement.Deviation.ToString), , , , , 1, 1, , , , , , , , , , -1)

				' Sets a fixed height of 0.4 on every single-row cell in the row just added, so
				' the ten circuit rows line up evenly.
				For Each Cel As Table.Cell In .LastRowCells
					If Cel.RowSpan = 1 Then Cel.FixedHeight = 0.4
				Next

				No = No + 1
				' Caps the list at ten circuits. With twelve circuits, No becomes 11 after the
				' tenth one and the loop exits, so the last two are not printed and no padding is
				' added.
				If No > 10 Then Exit For
			Next

			' Pads with blank rows up to number 10. With three circuits, No leaves the loop at 4,
			' so seven blank rows are added.
			While No <= 10
				' Sixteen empty strings, one for each column.
				.AddCells(New String() {"", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""})

				For Each Cel As Table.Cell In .LastRowCells
					If Cel.RowSpan = 1 Then Cel.FixedHeight = 0.4
				Next

				No = No + 1
			End While

			' Asks the document not to split the table across pages.
			.KeepTogether = True
		End With

		'Borders
		N.SetCellBorders(0.01#)
		' Runs after the thin 0.01 borders on all cells, so the 0.04 outline replaces them on the
		' table's edges.
		N.ApplyExternalCellBorders(0.04#, False)
		' Runs after the outline, so the 0.02 value replaces the bottom border of the last padded
		' or circuit row.
		For Each Cel As Table.Cell In N.LastRowCells
			Cel.BorderBottom = 0.02
		Next
		' The first row here is the caption row, not a data row.
		For Each Cel As Table.Cell In N.FirstRowCells
			Cel.BorderTop = 0.02
		Next

		Return N

	End Function

#End Region

End Class
End Namespace
