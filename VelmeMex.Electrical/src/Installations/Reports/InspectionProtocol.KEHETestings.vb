' Builds the "2. Tests" block of the inspection protocol as one table of twelve columns, in three
' repeating groups of number, description, yes box and no box. KEHETestings sets an active style
' and alignment, which later AddCell calls pick up, and then adds the cells in reading order,
' followed by a full-width remarks cell. Borders are applied only after every cell exists, because
' they depend on the table's final first and last rows.
Imports VelmeMex.Documents
Imports System.Drawing

Namespace Installations.Reports

  Partial Public Class InspectionProtocol
    Inherits Documents.Section

#Region "Decleration"

#End Region

#Region "Tables"

    Private Function KEHETestings() As Table

      ' Relative widths 3,22,4,4 / 3,23,4,4 / 3,22,4,4 give each of the three groups about 33 of
      ' the 104 units.
      Dim Table As New Table(PageNetWidth, New Single() {3, 22, 4, 4, 3, 23, 4, 4, 3, 22, 4, 4})

      Dim NOs As New List(Of Documents.Table.Cell) 'To Draw Right Borders

      With Table

        .Cell_ActiveStyle = Arial6 : .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center

        .AddCell("<b> 2. Δοκιμές :</b>", Arial10, , , , 2, 1)

        .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Right

        ' These are the yes/no column labels over the three groups, which match the checkbox
        ' columns of items 2.1 to 2.3 below.
        .AddCell("καλά")
        NOs.Add(.AddCell("όχι"))
        .AddCell("")
        .AddCell("")
        .AddCell("καλά")
        NOs.Add(.AddCell("όχι"))
        .AddCell("")
        .AddCell("")
        .AddCell("καλά")
        ' The third group's "no" cell is not added to NOs, because it sits on the table's right
        ' edge.
        .AddCell("όχι")

        .Cell_ActiveStyle = Arial6 : .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
        .AddCell(" 2.1.")
        .AddCell("Έλεγχοι, δοκιμές διακοπής φάσεων /ουδετέρου")

        .Cell_ActiveStyle = Arial10 : .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Right
        ' The font is switched to Arial10 here, presumably so the checkbox marks print larger than
        ' the Arial6 labels.
        .AddCell(CheckBox(_IP.TestingCheck_2_1yes))
        NOs.Add(.AddCell(CheckBox(_IP.TestingCheck_2_1no)))

        .Cell_ActiveStyle = Arial6 : .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
        .AddCell("2.2.")
        .AddCell("Δοκιμές λειτουργίας διατάξεων" & vbCrLf & "διαφορικού. ρεύματος (RCD)")

        .Cell_ActiveStyle = Arial10 : .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Right
        .AddCell(CheckBox(_IP.TestingCheck_2_2yes))
        NOs.Add(.AddCell(CheckBox(_IP.TestingCheck_2_2no)))

        .Cell_ActiveStyle = Arial6 : .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
        .AddCell("2.3.")
        .AddCell("Δοκιμές λειτουργίας γραμμών")

        .Cell_ActiveStyle = Arial10 : .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Right
        .AddCell(CheckBox(_IP.TestingCheck_2_3yes))
        .AddCell(CheckBox(_IP.TestingCheck_2_3no))

        .Cell_ActiveStyle = Arial10 : .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
        ' The explicit Arial9 overrides the Arial10 active style set just above.
        .AddCell(" Παρατηρήσεις : <i>" & _IP.TestingCheckRemarks & "</i>", Arial9, , , , MAX_ROWS_FIRST_PAGE, 1, , , , , , , , , , 0.8)

        .KeepTogether = True

      End With

      Table.ApplyExternalCellBorders(0.04, True)
      ' Inner dividers use 0.02, half the 0.04 external border.
      For Each Cell As Documents.Table.Cell In NOs : Cell.BorderRight = 0.02 : Next
      For Each Cell As Documents.Table.Cell In Table.LastRowCells : Cell.BorderTop = 0.02 : Cell.BorderBottom = 0.02 : Next
      For Each Cell As Documents.Table.Cell In Table.FirstRowCells : Cell.BorderTop = 0.02 : Next

      Return Table

    End Function

#End Region

  End Class

End Namespace
