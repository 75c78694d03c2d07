' Builds the two bordered tables for the tests section (2) and the measurements section (3) of the
' inspection protocol. Both fill their cells from _IP. Each function sets the table's active style
' and alignment, then appends cells in sequence, so the order of the AddCell calls decides where
' each cell lands. The compliance cells are gathered in a list as they are created. Borders are
' applied after the grid is built: a thick outer frame first, then thin lines on the compliance
' cells and on the first and last rows.
Imports VelmeMex.Documents

Namespace Installations.Reports

    Partial Public Class InspectionProtocolELOT60364 : Inherits Section

        ''' <summary>
        ''' Nine columns hold three side-by-side groups of number, text and compliance, with widths
        ''' 4/21/8, 4/22/8 and 4/21/8.
        ''' </summary>
        Private Function GetKEHETestingsTable() As Table
            Dim _Table As New Table(PageNetWidth, {4, 21, 8, 4, 22, 8, 4, 21, 8})
            Dim _ComplianceCells As New List(Of Table.Cell)
            With _Table
                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left

                ' The heading is passed 2 for its width, so it takes the first two columns. The
                ' seven cells that follow fill the other seven, giving 2+7=9.
                .AddCell("<b> 2. Δοκιμές :</b>", Arial10, , , , 2, 1)
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                .Cell_ActiveStyle = Arial6
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                _ComplianceCells.Add(.AddCell("Συμμόρφωση"))
                .AddCell("")
                .AddCell("")
                _ComplianceCells.Add(.AddCell("Συμμόρφωση"))
                .AddCell("")
                .AddCell("")
                _ComplianceCells.Add(.AddCell("Συμμόρφωση"))

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left

                ' Tests 2.1, 2.2 and 2.3 each add three cells, so all three share one row of nine
                ' columns rather than stacking.
                .AddCells({" 2.1.", "Έλεγχοι, δοκιμές διακοπής φάσεων/ουδετέρου"})
                _ComplianceCells.Add(.AddCell(CheckBox(_IP.TestingCheck_1), Arial10, , Style.HorizontalAlignments.Center))

                .AddCells({"2.2.", "Δοκιμές λειτουργίας διατάξεων διαφορικού ρεύματος (RCD)"})
                _ComplianceCells.Add(.AddCell(CheckBox(_IP.TestingCheck_2), Arial10, , Style.HorizontalAlignments.Center))

                .AddCells({"2.3.", "Δοκιμές λειτουργίας γραμμών"})
                _ComplianceCells.Add(.AddCell(CheckBox(_IP.TestingCheck_3), Arial10, , Style.HorizontalAlignments.Center))

                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                ' Passing 9 makes the remarks cell as wide as the column count, so it closes the
                ' table on a row of its own.
                .AddCell($"Παρατηρήσεις : <i>{_IP.TestingCheckRemarks}</i>", Arial9, , , , 9, 1, , , , , , , , , , 0.8)

                .KeepTogether = True
            End With

            _Table.ApplyExternalCellBorders(0.04, True)
            ' The thin right border on each compliance cell separates the groups. It is set after
            ' the outer frame.
            _ComplianceCells.ForEach(Sub(c) c.BorderRight = 0.02)
            _Table.FirstRowCells.ForEach(Sub(c) c.BorderBottom = 0.02)
            _Table.LastRowCells.ForEach(Sub(c)
                                            c.BorderTop = 0.02
                                            c.BorderBottom = 0.02
                                        End Sub)

            Return _Table
        End Function

        Private Function GetELOT60364MeasurementsTable() As Table
            ' Here the fourth column is passed 2 for its height, so remarks stand beside the
            ' heading row and the 3.1 row.
            Dim _Table As New Table(PageNetWidth, {4, 27, 8, 61})
            Dim _ComplianceCells As New List(Of Table.Cell)
            With _Table
                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left

                .AddCell("<b> 3. Μετρήσεις :</b>", Arial8, , , , 2, 1)

                _ComplianceCells.Add(.AddCell("Συμμόρφωση", Arial6, , Style.HorizontalAlignments.Center))
                .AddCell($"Παρατηρήσεις :  <i>{_IP.MeasurementRemarks35}</i>", Arial8, , , , 1, 2)

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left

                .AddCell(" 3.1. Συνέχεια αγωγών  <sub>(παράγραφος 6.4.3.2)</sub>", , , , , 2, 1)
                _ComplianceCells.Add(.AddCell(CheckBox(_IP.MeasurementCheck_3_1), , , Style.HorizontalAlignments.Center))

                ' A positive value such as 12.345 shows as "12.35 Ω" (N2 follows the current
                ' culture). Zero or a negative value leaves a dotted blank.
                Dim _Resistance As String = If(_IP.EarthResistance > 0, _IP.EarthResistance.ToString("N2") & " Ω", "........ Ω")

                ' The 3.5 number, label and resistance each take two rows. The earthing type and
                ' the method then stack in the fourth column.
                .AddCell(" 3.5.", , , , , 1, 2)
                .AddCell("Αντίσταση ηλεκτροδίου γείωσης <sub>(παράγραφος 6.4.3.7.2)</sub>", , , , , 1, 2)
                _ComplianceCells.Add(.AddCell(_Resistance, Arial8, , Style.HorizontalAlignments.Center, , 1, 2))
                ' Each box is ticked only when EarthTypeIndex equals its type, so at most one of
                ' the three is checked.
                .AddCell($"Είδος γείωσης            θεμελιακή {CheckBox(_IP.EarthTypeIndex = Elements.EarthingSystemType.Foundation)}         ράβδος ηλεκτρόδιο {CheckBox(_IP.EarthTypeIndex = Elements.EarthingSystemType.Rod)}          άλλο {CheckBox(_IP.EarthTypeIndex = Elements.EarthingSystemType.Other)}", Arial9, , , , 1, 1)
                .AddCell($"Μέθοδος μέτρησης  {_IP.EarthingMeasurementMethod}", Arial8, , , , 1, 1)

                .KeepTogether = True
            End With

            _Table.ApplyExternalCellBorders(0.04, True)
            _ComplianceCells.ForEach(Sub(c) c.BorderRight = 0.02)
            _Table.LastRowCells.ForEach(Sub(c) c.BorderTop = 0.02)
            _Table.FirstRowCells.ForEach(Sub(c) c.BorderBottom = 0.02)
            Return _Table
        End Function

    End Class

End Namespace
