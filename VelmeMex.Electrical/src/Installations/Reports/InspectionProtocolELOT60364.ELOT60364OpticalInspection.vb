' Builds the visual-inspection section of the protocol as one table: fifteen numbered checks laid
' out in three side-by-side groups of number, description and compliance checkbox, with a
' full-width remarks row below. Check states and remarks are read from _IP, and CheckBox turns
' each OpticalCheck flag into cell text. The header row and each item row add exactly nine cells,
' matching the nine column widths, so the order of the AddCell calls fixes where every cell lands.
' Borders are set only after all cells exist: the outer frame first, then the inner separator
' lines.
Imports VelmeMex.Documents

Namespace Installations.Reports

    Partial Public Class InspectionProtocolELOT60364
        Inherits Section

        Private Function GetELOT60364OpticalInspectionTable() As Table
            ' Widths repeat narrow number, wide text and narrow checkbox three times, and total
            ' 100 across the nine columns.
            Dim nTable = New Table(PageNetWidth, New Single() {4, 21, 8, 4, 22, 8, 4, 21, 8})
            ' Holds the last cell of each three-column group (each compliance header and every
            ' checkbox cell), so a right separator can be drawn on them once the table is built.
            ' It is not the table's FirstRowCells.
            Dim nFirstRowCells As New List(Of Table.Cell)

            With nTable
                ' The 2 is a column span covering the first group's number and description. The
                ' seven header cells that follow bring the row to nine columns. The remarks row
                ' uses 9 the same way.
                .AddCell("<b> 1. Οπτικοί έλεγχοι:</b>", Arial8, , , , 2, , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                ' Active style and alignment apply to later cells that don't pass their own, so
                ' the header cells come out in Arial6, centred.
                .Cell_ActiveStyle = Arial6
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                nFirstRowCells.Add(.AddCell("Συμμόρφωση", , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                ' The blank cells fill the number and description columns of the next group, so
                ' each compliance label sits above a checkbox column.
                .AddCell("", , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell("", , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                nFirstRowCells.Add(.AddCell("Συμμόρφωση", , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                .AddCell("", , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell("", , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                nFirstRowCells.Add(.AddCell("Συμμόρφωση", , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))

                ' Item rows take checks n, n+5 and n+10 across, so each group reads down as
                ' 1.1–1.5, 1.6–1.10 and 1.11–1.15. Each row is two AddCells pairs plus one
                ' checkbox three times, nine cells in all.
                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .AddCells({" 1.1.", "Μέτρα προστασίας έναντι ηλεκτροπληξίας"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                ' Checkbox cells pass Arial10 and centre alignment themselves, overriding the
                ' active Arial7 left setting. They are added to nFirstRowCells for the later right
                ' border.
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_1), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                .AddCells({"1.6.", "Επιλογή και εγκατάσταση διατάξεων απομόνωσης και διακοπής"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_6), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                .AddCells({"1.11.", "Καταλληλότητα τερματισμού και σύνδεσης αγωγών και καλωδίων"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_11), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))

                .AddCells({" 1.2.", "Μέτρα προστασίας έναντι θερμικών επιδράσεων"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_2), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                .AddCells({"1.7.", "Επιλογή και εγκατάσταση ηλεκτρικού εξοπλισμού με βάση τις εξωτερικές επιδράσεις"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_7), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                .AddCells({"1.12.", "Γειώσεις ηλ.εξοπλισμού κύρια & συμπληρ.ισοδυναμικές συνδέσεις"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_12), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))

                .AddCells({" 1.3.", "Επιλογή αγωγών με βάση το μέγιστο επιτρεπόμενο ρεύμα τους"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_3), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                .AddCells({"1.8.", "Αναγνώριση αγωγών Ν & ΡΕ"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_8), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                .AddCells({"1.13.", "Δυνατότητα πρόσβασης στον ηλεκτρικό εξοπλισμό"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_13), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))

                .AddCells({" 1.4.", "Επιλογή & ρύθμιση των διατάξεων"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_4), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                .AddCells({"1.9.", "Σχέδια, διαγράμματα, πινακίδα δοκιμής ΔΔΡ"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_9), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                .AddCells({"1.14.", "Μέτρα κατά ηλεκτρομαγνητικών διαταραχών"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_14), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))

                .AddCells({" 1.5.", "Επιλογή και εγκατάσταση απαγωγών κρουστικών υπερτάσεων (SPD)"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_5), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                .AddCells({"1.10.", "Δυνατότητα αναγνώρισης κυκλωμάτων, ασφαλειών κλπ"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_10), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                .AddCells({"1.15.", "Επιλογή και εγκατάσταση ηλεκτρικών γραμμών"}, , , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                nFirstRowCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_15), Arial10, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))

                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                ' Spans all nine columns. The remarks text is placed inside the italic markup
                ' exactly as stored.
                .AddCell($"Παρατηρήσεις : <i>{_IP.OpticalCheckRemarks}</i>", Arial7, , , , 9, , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 0.8)
                ' KeepTogether is set on the table.
                .KeepTogether = True
            End With

            ' Runs before the per-cell border changes below, so on the sides those changes touch,
            ' their values are the ones left in place.
            nTable.ApplyExternalCellBorders(0.04, True)

            ' Draws vertical separators after each group, from the header row down. The rightmost
            ' column's cells are in this list too, so their right side also ends at 0.02.
            nFirstRowCells.ForEach(
                Sub(c As Table.Cell)
                    c.BorderRight = 0.02
                End Sub)

            ' Draws a line between the header row and the first item row.
            nTable.FirstRowCells.ForEach(
                            Sub(c As Table.Cell)
                                c.BorderBottom = 0.02
                            End Sub)

            ' The remarks row gets thin top and bottom lines. These are set after the outer frame,
            ' so its bottom edge is 0.02.
            nTable.LastRowCells.ForEach(
                            Sub(c As Table.Cell)
                                c.BorderTop = 0.02
                                c.BorderBottom = 0.02
                            End Sub)

            Return nTable
        End Function


    End Class

End Namespace
