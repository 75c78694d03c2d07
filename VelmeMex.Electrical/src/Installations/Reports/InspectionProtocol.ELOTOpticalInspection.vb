' Builds the "1. Optical inspection" table of the Greek inspection protocol report. It holds
' twelve numbered checks, three per row, and each check has a label cell and a pair of check-box
' cells for "good" and "no", filled from the yes/no flags in _IP. A remarks row follows the
' checks. Cell_ActiveStyle and Cell_ActiveHorizontalAlignment stay set on the table and apply to
' each later AddCell call, so the order in which these settings and cells come decides how each
' cell looks. Border thicknesses are set only after all content has been added, using cell
' references collected along the way.
Option Explicit On

Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Installations

Namespace Installations.Reports

    Partial Public Class InspectionProtocol
        Inherits Documents.Section


#Region "Private Methods"

        ''' <summary>
        ''' Returns a new table on each call and does not add it to the section; the caller places
        ''' it.
        ''' </summary>
        Private Function ELOTOpticalInspection() As Documents.Table
            ' Twelve widths summing to 100, forming three repeated groups of number, description,
            ' "good" box and "no" box, e.g. 4+21+4+4 for the first group and 4+22+4+4 for the
            ' middle one.
            Dim ColumnsWidths As Single() = {4, 21, 4, 4, 4, 22, 4, 4, 4, 21, 4, 4}
            Dim OpticalInspection As Documents.Table = New Documents.Table(PageNetWidth, ColumnsWidths)

            ' Collects the "no" cells that end the first and second groups, so a vertical divider
            ' can later be drawn to their right.
            Dim BorderCells As New List(Of Documents.Table.Cell)
            With OpticalInspection
                ' Header row: the title spans the number and description columns of the first
                ' group, so the row still fills exactly twelve columns.
                .AddCell("<b> 1. Οπτικός έλεγχος:</b>",
                          style:=Arial10, colspan:=2)
                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .AddCell("καλά")
                BorderCells.Add(.AddCell("όχι"))
                ' The two empty cells sit above the number and description columns of the middle
                ' group; "καλά"/"όχι" head only the box columns.
                .AddCell("")
                .AddCell("")
                .AddCell("καλά")
                BorderCells.Add(.AddCell("όχι"))
                .AddCell("")
                .AddCell("")
                .AddCell("καλά")
                ' The last group's "no" cell is not collected because it is at the table's right
                ' edge, which the external border already covers.
                .AddCell("όχι")

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                ' Checks are placed row by row but numbered down the columns: this row holds 1.1,
                ' 1.5 and 1.9, so the first group reads 1.1 to 1.4 top to bottom. Reordering these
                ' blocks would break that numbering.
                .AddCell(" 1.1.")
                .AddCell("Μέτρα προστασίας από ηλεκτροπληξία")
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                ' CheckBox turns each boolean flag into the box cell's content, in the larger
                ' Arial10 style and centred.
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_1yes))
                BorderCells.Add(.AddCell(CheckBox(Me._IP.OpticalCheck_1_1no)))

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .AddCell("1.5.")
                .AddCell("Όργανα διακοπής & απομόνωσης")
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_5yes))
                BorderCells.Add(.AddCell(CheckBox(Me._IP.OpticalCheck_1_5no)))

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .AddCell("1.9.")
                .AddCell("Κύρια & συμπληρ. ισοδυναμικές συνδέσεις")
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_9yes))
                ' Like the header, the third group's "no" cell is left out of BorderCells in every
                ' row.
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_9no))

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .AddCell(" 1.2.")
                .AddCell("Μέτρα προστασίας από πυρκαγιά")
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_2yes))
                BorderCells.Add(.AddCell(CheckBox(Me._IP.OpticalCheck_1_2no)))

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .AddCell("1.6.")
                .AddCell("Επιλογή υλικού βάσει εξωτερικών επιδράσεων")
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_6yes))
                BorderCells.Add(.AddCell(CheckBox(Me._IP.OpticalCheck_1_6no)))

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .AddCell("1.10.")
                .AddCell("Σχέδια, διαγράμματα, πινακίδα δοκιμής RCD")
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_10yes))
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_10no))

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .AddCell(" 1.3.")
                .AddCell("Επιλογή διατομών αγωγών")
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_3yes))
                BorderCells.Add(.AddCell(CheckBox(Me._IP.OpticalCheck_1_3no)))

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .AddCell("1.7.")
                .AddCell("Αναγνώριση αγωγών Ν & ΡΕ")
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_7yes))
                BorderCells.Add(.AddCell(CheckBox(Me._IP.OpticalCheck_1_7no)))

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .AddCell("1.11.")
                .AddCell("Επάρκεια συνδέσεων αγωγών")
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_11yes))
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_11no))

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .AddCell(" 1.4.")
                .AddCell("Επιλογή & ρύθμιση των διατάξεων προστασίας")
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_4yes))
                BorderCells.Add(.AddCell(CheckBox(Me._IP.OpticalCheck_1_4no)))

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .AddCell("1.8.")
                .AddCell("Δυνατότητα αναγνώρισης. κυκλωμάτων")
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_8yes))
                BorderCells.Add(.AddCell(CheckBox(Me._IP.OpticalCheck_1_8no)))

                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .AddCell("1.12.")
                .AddCell("Δυνατότητα πρόσβασης & χειρισμών")
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_12yes))
                .AddCell(CheckBox(Me._IP.OpticalCheck_1_12no))

                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                ' The remarks text is placed inside italic tags after a fixed label. Its colspan
                ' comes from MAX_ROWS_FIRST_PAGE, and the reduced line spacing of 0.8 keeps
                ' multi-line remarks compact.
                .AddCell("Παρατηρήσεις : <i>" & Me._IP.OpticalCheckRemarks & "</i>", style:=Arial9,
                         colspan:=MAX_ROWS_FIRST_PAGE, ParagraphLineSpacing:=0.8)
                ' Set after all cells are added, asking the layout to keep the table's rows
                ' together.
                .KeepTogether = True
            End With


            ' The outer frame uses 0.04, twice the 0.02 used for the inner lines below.
            OpticalInspection.ApplyExternalCellBorders(0.04, True)

            ' Draws the two vertical dividers between the three check groups down the header and
            ' data rows.
            For Each Cell As Documents.Table.Cell In BorderCells
                Cell.BorderRight = 0.02
            Next
            ' Rules off the remarks row. Because these loops run after ApplyExternalCellBorders,
            ' their values are the last ones written to these sides.
            For Each Cell As Documents.Table.Cell In OpticalInspection.LastRowCells
                Cell.BorderTop = 0.02
                Cell.BorderBottom = 0.02
            Next
            ' Draws the header row's top line at the thinner inner weight.
            For Each Cell As Documents.Table.Cell In OpticalInspection.FirstRowCells
                Cell.BorderTop = 0.02
            Next

            Return OpticalInspection
        End Function

#End Region


    End Class

End Namespace
