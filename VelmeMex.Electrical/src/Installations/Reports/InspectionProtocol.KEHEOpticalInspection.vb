' Builds the optical-inspection part of the inspection protocol as one document table. The table
' has three side-by-side groups of four columns: item number, description, a "good" box and a "no"
' box. It holds a header row, four item rows and a closing remarks row. Cells are appended left to
' right and wrap into rows by the column count, so the order of the AddCell calls alone decides
' where each item lands. Borders are set only after every cell exists: an outer frame first, then
' thinner inner lines that replace it wherever both touch an edge.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Installations
Imports VelmeMex.Geometry
Imports VelmeMex.Libraries
Imports VelmeMex.Localization.WindowsForms
Imports VelmeMex.Projects
Imports VelmeMex.Documents
Imports VelmeMex.Reports
Imports VelmeMex.Units
Imports VectorDraw.Geometry

Namespace Installations.Reports
Partial Class InspectionProtocol
    Inherits Section

#Region "SECTIONS"

    ''' <summary>
    ''' Items are numbered down each group rather than across, so item row n holds 1.n, 1.(n+4) and
    ''' 1.(n+8); for example, the second item row holds 1.2, 1.6 and 1.10.
    ''' </summary>
    Private Function KEHEOpticalInspection() As VelmeMex.Documents.Table

        ' There are twelve widths, one per column, and each group of four sums to 33, 34 and 33,
        ' for 100 in all.
        Dim tbl As New VelmeMex.Documents.Table(PageNetWidth, New Single() {3, 22, 4, 4, 3, 23, 4, 4, 3, 22, 4, 4})

        ' Collects the cells that end the first and second groups, so their right edges can later
        ' be drawn as vertical dividers; the third group's last column lies on the table's outer
        ' edge and is not collected.
        Dim BorderCells As New List(Of VelmeMex.Documents.Table.Cell)

        With tbl
            ' The second and third groups each get two empty filler cells in this row. The title
            ' must therefore cover two columns for the header row to fill all twelve, which places
            ' it over the first group's number and description columns.
            .AddCell("<b> 1. Οπτικός έλεγχος:</b>", Arial10, , , VelmeMex.Documents.Style.VerticalAlignments.Middle, 2, 1)
            ' Active style and alignment stay in force across AddCell calls until changed, which
            ' is why every item below resets them before its number and again before its check
            ' boxes.
            .Cell_ActiveStyle = Arial6
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
            .AddCell("καλά")
            ' Only the "no" headings of the first two groups are recorded; the third one sits in
            ' the last column and is left to the outer frame.
            BorderCells.Add(.AddCell("όχι"))
            .AddCell("")
            .AddCell("")
            .AddCell("καλά")
            BorderCells.Add(.AddCell("όχι"))
            .AddCell("")
            .AddCell("")
            .AddCell("καλά")
            .AddCell("όχι")
            .Cell_ActiveStyle = Arial6
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
            ' Each item follows the same four-cell pattern: the number and description in small
            ' right-aligned text, then its yes and no flags as centred check boxes in the larger
            ' font.
            .AddCell(" 1.1.")
            .AddCell("Μέτρα προστασίας από ηλεκτροπληξία" & vbCrLf & "(άρθρα 7, 8, 9 & 10)")
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
            .AddCell(CheckBox(_IP.OpticalCheck_1_1yes))
            BorderCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_1_1no)))
            .Cell_ActiveStyle = Arial6
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
            .AddCell("1.5.")
            .AddCell("Επιλογή διατομών αγωγών (άρθρα  21," & vbCrLf & " 22, 125 έως & 134)")
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
            .AddCell(CheckBox(_IP.OpticalCheck_1_5yes))
            BorderCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_1_5no)))
            .Cell_ActiveStyle = Arial6
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
            .AddCell("1.9.")
            .AddCell("Μηχανές & εξαρτήματα (άρθρα 104 έως & 113)")
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
            .AddCell(CheckBox(_IP.OpticalCheck_1_9yes))
            ' The third group's "no" box is not recorded, because it lies on the right outer edge.
            .AddCell(CheckBox(_IP.OpticalCheck_1_9no))
            .Cell_ActiveStyle = Arial6
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
            .AddCell(" 1.2.")
            .AddCell("Μέτρα προστασίας από πυρκαγιά" & vbCrLf & "(άρθρο 11)")
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
            .AddCell(CheckBox(_IP.OpticalCheck_1_2yes))
            BorderCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_1_2no)))
            .Cell_ActiveStyle = Arial6
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
            .AddCell("1.6.")
            .AddCell("Αναγνώριση αγωγών ουδετέρου &" & vbCrLf & "γείωσης (άρθρα 21 & 22)")
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
            .AddCell(CheckBox(_IP.OpticalCheck_1_6yes))
            BorderCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_1_6no)))
            .Cell_ActiveStyle = Arial6
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
            .AddCell("1.10.")
            .AddCell("Γραμμές εντός οικοδομών" & vbCrLf & " (άρθρα 175 έως & 178)")
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
            .AddCell(CheckBox(_IP.OpticalCheck_1_10yes))
            .AddCell(CheckBox(_IP.OpticalCheck_1_10no))
            .Cell_ActiveStyle = Arial6
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
            .AddCell(" 1.3.")
            .AddCell("Φωτισμός ασφαλείας, οδηγίες &" & vbCrLf & "προειδοποιητικές πινακίδες (άρθρα12, 13 ")
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
            .AddCell(CheckBox(_IP.OpticalCheck_1_3yes))
            BorderCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_1_3no)))
            .Cell_ActiveStyle = Arial6
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
            .AddCell("1.7.")
            .AddCell("Εγκαταστ. ζεύξεως, πίνακες διανομής," & vbCrLf & "διακόπτες (άρθρα 29 έως & 37 και 43 έως & ")
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
            .AddCell(CheckBox(_IP.OpticalCheck_1_7yes))
            BorderCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_1_7no)))
            .Cell_ActiveStyle = Arial6
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
            .AddCell("1.11.")
            .AddCell("Ειδικές διατάξεις για χώρους ορισμένης" & vbCrLf & "κατηγορίας (άρθρα 179 έως & 274)")
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
            .AddCell(CheckBox(_IP.OpticalCheck_1_11yes))
            .AddCell(CheckBox(_IP.OpticalCheck_1_11no))
            .Cell_ActiveStyle = Arial6
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
            ' The fourth item row completes all twelve columns, so the next cell starts a new row.
            .AddCell(" 1.4.")
            .AddCell("Γειώσεις προστασίας (άρθρα 16 έως & 28) ")
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
            .AddCell(CheckBox(_IP.OpticalCheck_1_4yes))
            BorderCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_1_4no)))
            .Cell_ActiveStyle = Arial6
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
            .AddCell("1.8.")
            .AddCell("Επιλογή & ρύθμιση των διατάξεων" & vbCrLf & "προστασίας (άρθρα 50 έως & 61)")
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
            .AddCell(CheckBox(_IP.OpticalCheck_1_8yes))
            BorderCells.Add(.AddCell(CheckBox(_IP.OpticalCheck_1_8no)))
            .Cell_ActiveStyle = Arial6
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
            .AddCell("1.12.")
            .AddCell("Πινακίδα δοκιμής RCD (ΚΥΑ Φ Α’ " & vbCrLf & "50/12081/642 της 26/07/2006)")
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
            .AddCell(CheckBox(_IP.OpticalCheck_1_12yes))
            .AddCell(CheckBox(_IP.OpticalCheck_1_12no))
            ' Only the alignment is reset here, because the remarks cell is given Arial9
            ' explicitly and so is not drawn in the Arial10 left active by the last check box.
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
            ' The remark text is wrapped in italic markup after the fixed label, so an empty
            ' remark still prints the label. This cell starts the row after the full fourth item
            ' row and is what the last-row border pass below works on.
            .AddCell(" Παρατηρήσεις : " & "<i>" & _IP.OpticalCheckRemarks & "</i>", Arial9, , , VelmeMex.Documents.Style.VerticalAlignments.Middle, MAX_ROWS_FIRST_PAGE, 1, , , , , , , , , VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal, 0.8)

        End With

        ' The 0.04 outer frame is applied before the 0.02 inner lines, so the later assignments
        ' win on any edge both touch.
        tbl.ApplyExternalCellBorders(0.04, True)

        ' Draws the vertical dividers between groups on the right edge of each collected cell.
        For Each nNallalike As VelmeMex.Documents.Table.Cell In BorderCells
            nNallalike.BorderRight = 0.02
        Next nNallalike

        ' Sets both the top and the bottom of the last row to the thin width. Because this runs
        ' after the frame, the table's bottom edge ends at 0.02 rather than the frame's 0.04.
        For Each tmpcel As VelmeMex.Documents.Table.Cell In tbl.LastRowCells
            tmpcel.BorderTop = 0.02
            tmpcel.BorderBottom = 0.02
        Next
        ' The header row's top edge is likewise set to 0.02, replacing the frame width along the
        ' top of the table.
        For Each tmpcel As VelmeMex.Documents.Table.Cell In tbl.FirstRowCells
            tmpcel.BorderTop = 0.02
        Next

        ' The table is only returned, not placed; putting it into the protocol is left to the
        ' caller.
        Return tbl
    End Function

#End Region

End Class
End Namespace
