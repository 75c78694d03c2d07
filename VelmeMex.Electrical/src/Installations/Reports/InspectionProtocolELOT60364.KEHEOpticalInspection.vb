' Builds the optical-inspection checklist table for the inspection protocol report, placing twelve
' numbered checks with their compliance checkboxes in a nine-column grid. The twelve checks come
' from the OpticalCheck_1 to OpticalCheck_12 values of _IP, with the remarks in a full-width last
' row. Cells are added row by row into a Table with fixed relative widths. Borders are set only
' after all cells exist, because the code needs the finished first row, last row and collected
' checkbox cells.
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Installations

Namespace Installations.Reports

    Partial Public Class InspectionProtocolELOT60364
        Inherits Documents.Section

#Region " Styles "
#End Region

#Region " Initialize Tables "

        Private Function GetΚΕΗΕOpticalInspectionTable() As Table
            ' The nine widths form three identical groups of number, description and compliance
            ' columns, so each table row holds three checks side by side.
            Dim c As New Table(PageNetWidth, {4, 21, 8, 4, 22, 8, 4, 21, 8})
            ' Collects every cell in the three compliance columns, header labels included, so
            ' right-hand dividers can be drawn on them once the table is complete.
            Dim CheckBoxCells As New List(Of Table.Cell)

            With c
                ' Taking two columns, the heading leaves seven cells (label, two blanks, label,
                ' two blanks, label) to fill the nine, so each compliance label sits above its
                ' checkbox column.
                .AddCell("<b> 1. Οπτικοί έλεγχοι:</b>", Arial10, , , , 2, , , , , , , , , , , .8)

                .Cell_ActiveStyle = Arial6
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Centered
                CheckBoxCells.Add(.AddCell("Συμμόρφωση"))
                .AddCell("")
                .AddCell("")

                CheckBoxCells.Add(.AddCell("Συμμόρφωση"))
                .AddCell("")
                .AddCell("")

                CheckBoxCells.Add(.AddCell("Συμμόρφωση"))

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Justified
                ' Rows are filled left to right, so reading down each group gives 1.1–1.4, 1.5–1.8
                ' and 1.9–1.12 in order; moving an AddCells pair moves its check to another
                ' column.
                .AddCells({" 1.1.", "Μέτρα προστασίας από ηλεκτροπληξίας <sub>(άρθρα 7, 8, 9 & 10)</sub>"})
                CheckBoxCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_1), Arial10, , Style.HorizontalAlignments.Centered))
                .AddCells({"1.5.", "Επιλογή διατομών αγωγών (άρθρα 21, 22, 125 έως & 134)"})
                CheckBoxCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_5), Arial10, , Style.HorizontalAlignments.Centered))
                .AddCells({"1.9.", "Μηχανές και εξαρτήματα (άρθρα 104 έως & 1113)"})
                CheckBoxCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_9), Arial10, , Style.HorizontalAlignments.Centered))

                .AddCells({" 1.2.", "Μέτρα προστασίας από πυρκαγιά (άρθρο 11)"})
                CheckBoxCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_2), Arial10, , Style.HorizontalAlignments.Centered))
                .AddCells({"1.6.", "Αναγνώριση αγωγών ουδετέρου  & γείωσης (άρθρα 21 & 22)"})
                CheckBoxCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_6), Arial10, , Style.HorizontalAlignments.Centered))
                .AddCells({"1.10.", "Γραμμές εντός οικοδομών (άρθρα 175 έως & 178)"})
                CheckBoxCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_10), Arial10, , Style.HorizontalAlignments.Centered))

                .AddCells({" 1.3.", "Φωτισμός ασφαλείας, οδηγίες & προειδοποιητικές πινακίδες (άρθρα 12, 13 & 14)"})
                CheckBoxCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_3), Arial10, , Style.HorizontalAlignments.Centered))
                .AddCells({"1.7.", "Εγκατάστ.ζεύξεως, πίνακες διανομής, διακόπτες  (άρθρα 29 έως &37 και 43 έως & 49)"})
                CheckBoxCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_7), Arial10, , Style.HorizontalAlignments.Centered))
                .AddCells({"1.11.", "Ειδικές διατάξεις για χώρους ορισμένης κατηγορίας (άρθρα 179 έως & 274)"})
                CheckBoxCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_11), Arial10, , Style.HorizontalAlignments.Centered))

                .AddCells({" 1.4.", "Γειώσεις προστασίας (άρθρα 16 έως & 28)"})
                CheckBoxCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_4), Arial10, , Style.HorizontalAlignments.Centered))
                .AddCells({"1.8.", "Επιλογή & ρύθμιση των διατάξεων προστασίας (άσρθρα 50 έως & 61)"})
                CheckBoxCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_8), Arial10, , Style.HorizontalAlignments.Centered))
                .AddCells({"1.12.", "Πινακίδα δοκιμής ΔΔΡ (ΚΥΑ Φ Α΄501/12081/642 της 26/07/2006 ως ισχύει)"})
                CheckBoxCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_12), Arial10, , Style.HorizontalAlignments.Centered))

                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Justified
                ' Spanning all nine columns, the remarks fill the last row, shown in italics after
                ' the label; empty remarks leave only the label.
                .AddCell(String.Format("Παρατηρήσεις : <i>{0}</i>", _IP.OpticalCheckRemarks), Arial7, , , , 9, , , , , , , , , , , 0.8)

                .KeepTogether = True
            End With
            ' The outer frame is 0.04, twice the 0.02 used for the inner dividers set below, so
            ' groups stay visually inside a heavier box.
            c.ApplyExternalCellBorders(0.04, True)

            ' A right border on each compliance cell draws the vertical line that separates one
            ' group of three columns from the next.
            CheckBoxCells.ForEach(Sub(cell) cell.BorderRight = 0.02)
            c.FirstRowCells.ForEach(Sub(cell) cell.BorderBottom = 0.02)
            ' The last row is the remarks row, so ruling its top and bottom sets it apart from the
            ' checklist above.
            c.LastRowCells.ForEach(Sub(cell)
                                       cell.BorderTop = 0.02
                                       cell.BorderBottom = 0.02
                                   End Sub)

            Return c
        End Function
#End Region


    End Class
End Namespace
