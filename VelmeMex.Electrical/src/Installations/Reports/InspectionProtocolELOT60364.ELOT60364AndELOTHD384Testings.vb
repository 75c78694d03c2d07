' Builds the tests section of an inspection protocol as a nine-column table in two wordings: one
' citing ELOT 60364 clauses and one citing ELOT HD 384 articles. Both methods lay out three
' side-by-side groups of number, description and conformance checkbox. They fill six items from
' TestingCheck_1 to TestingCheck_6, add a TestingCheckRemarks row, and then draw borders. While
' adding cells, each method collects the conformance cells in a list so their borders can be set
' once the grid is complete.
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes.Extensions
Imports VelmeMex.Documents
Imports VelmeMex.WindowsForms

Namespace Installations.Reports

    Partial Public Class InspectionProtocolELOT60364
        Inherits Section

        ''' <summary>
        ''' Returns the ELOT 60364 version. No explicit row breaks are added: each row is made of
        ''' cells whose column spans total nine.
        ''' </summary>
        Private Function GetELOT60364TestingsTable() As Table

            ' The nine widths sum to 100 and form three groups of number, text and checkbox (33,
            ' 34 and 33 units).
            Dim t As New Table(PageNetWidth, {4, 21, 8, 4, 22, 8, 4, 21, 8})
            ' Holds the third cell of each group (the conformance heading and every checkbox) so
            ' that column can get a right border after all cells exist.
            Dim c As List(Of Table.Cell) = New List(Of Table.Cell)

            With t

                'First row.
                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                ' The heading spans two columns, so together with the seven cells that follow, the
                ' first row totals nine.
                .AddCell($"<b> 2. Δοκιμές :</b>", Arial8, colspan:=2)
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right

                .Cell_ActiveStyle = Arial6
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                ' Columns 3, 6 and 9 carry the conformance heading. The empty cells sit over the
                ' number and text columns of the second and third groups.
                c.Add(.AddCell("Συμμόρφωση"))
                .AddCell("")
                .AddCell("")
                c.Add(.AddCell("Συμμόρφωση"))
                .AddCell("")
                .AddCell("")
                c.Add(.AddCell("Συμμόρφωση"))


                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                ' Items are placed column-major: this row holds 2.1, 2.3 and 2.5, and the next
                ' holds 2.2, 2.4 and 2.6, so each group reads downward in order. Each checkbox
                ' overrides the active style with Arial10 and right alignment.
                .AddCells({" 2.1.", "Δοκιμές πολικότητας <sub>(παράγραφος 6.4.3.6)</sub>"})
                c.Add(.AddCell(CheckBox(_IP.TestingCheck_1), Arial10, aHorizontalAlignment:=Style.HorizontalAlignments.Right))
                .AddCells({"2.3.", "Δοκιμές ακολουθίας φάσεων <sub>(παράγραφος 6.4.3.9)</sub>"})
                c.Add(.AddCell(CheckBox(_IP.TestingCheck_3), Arial10, aHorizontalAlignment:=Style.HorizontalAlignments.Right))
                .AddCells({"2.5.", "Δοκιμές λειτουργίας και χειρισμών <sub>(παράγραφος 6.4.3.10)</sub>"})
                c.Add(.AddCell(CheckBox(_IP.TestingCheck_5), Arial10, aHorizontalAlignment:=Style.HorizontalAlignments.Right))


                .AddCells({" 2.2.", "Δοκιμές προστασίας με αυτόματη διακοπή προφοδοσίας <sub>(παράγραφος 6.4.3.7)</sub>"})
                c.Add(.AddCell(CheckBox(_IP.TestingCheck_2), Arial10, aHorizontalAlignment:=Style.HorizontalAlignments.Right))
                .AddCells({"2.4.", "Δοκιμές πρόσθετων μέτρων <sub>(παράγραφος 6.4.3.8)</sub>"})
                c.Add(.AddCell(CheckBox(_IP.TestingCheck_4), Arial10, aHorizontalAlignment:=Style.HorizontalAlignments.Right))
                .AddCells({"2.6.", "Δοκιμές διακοπής και απομόνωσης"})
                c.Add(.AddCell(CheckBox(_IP.TestingCheck_6), Arial10, aHorizontalAlignment:=Style.HorizontalAlignments.Right))


                'Last row.

                .Cell_ActiveStyle = Arial8
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                ' The remarks span all nine columns, forming a one-cell last row that the
                ' LastRowCells pass borders above and below.
                .AddCell($"Παρατηρήσεις : <i>{_IP.TestingCheckRemarks}</i>", Arial8, colspan:=9, textAlpha:=0.8F)

                .KeepTogether = True

            End With

            ' Borders come after the With block because FirstRowCells and LastRowCells need the
            ' rows to exist. The outer edge is 0.04 and the inner lines are 0.02.
            t.ApplyExternalCellBorders(0.04F, True)
            c.ForEach(Sub(x) x.BorderRight = 0.02F)
            t.FirstRowCells.ForEach(Sub(x) x.BorderBottom = 0.02F)
            t.LastRowCells.ForEach(Sub(x)
                                       x.BorderTop = 0.02F
                                       x.BorderBottom = 0.02F
                                   End Sub)

            Return t

        End Function

        ''' <summary>
        ''' Returns the ELOT HD 384 version, with the same grid, item placement and border steps as
        ''' the 60364 table. Only the wording, the cited articles and the heading and remarks fonts
        ''' (Arial10 and Arial9 instead of Arial8) differ, so a layout change must be made in both
        ''' methods.
        ''' </summary>
        Private Function GetELOTHD384TestingsTable() As Table

            Dim t As New Table(PageNetWidth, {4, 21, 8, 4, 22, 8, 4, 21, 8})
            Dim c As List(Of Table.Cell) = New List(Of Table.Cell)

            With t

                'First row.
                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell($"<b> 2. Δοκιμές :</b>", Arial10, colspan:=2)
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right

                .Cell_ActiveStyle = Arial6
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                c.Add(.AddCell("Συμμόρφωση"))
                .AddCell("")
                .AddCell("")
                c.Add(.AddCell("Συμμόρφωση"))
                .AddCell("")
                .AddCell("")
                c.Add(.AddCell("Συμμόρφωση"))


                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCells({" 2.1.", "Έλεγχοι, δοκιμές πολικότητας (άρθρο 612.7)"})
                c.Add(.AddCell(CheckBox(_IP.TestingCheck_1), Arial10, aHorizontalAlignment:=Style.HorizontalAlignments.Right))
                .AddCells({"2.3.", "Κατεύθυνση φοράς των 3φ κινητήρων"})
                c.Add(.AddCell(CheckBox(_IP.TestingCheck_3), Arial10, aHorizontalAlignment:=Style.HorizontalAlignments.Right))
                .AddCells({"2.5.", "Δοκιμές λειτουργίας ((άρθρο 612.8)"})
                c.Add(.AddCell(CheckBox(_IP.TestingCheck_5), Arial10, aHorizontalAlignment:=Style.HorizontalAlignments.Right))


                .AddCells({" 2.2.", "Δοκιμές λειτουργίας διατάξεων διαφορικου ρεύματος (παράγραφος 531.2.1.5)"})
                c.Add(.AddCell(CheckBox(_IP.TestingCheck_2), Arial10, aHorizontalAlignment:=Style.HorizontalAlignments.Right))
                .AddCells({"2.4.", "Κατεύθυνση πεδίου φοράς 3φ πριζών"})
                c.Add(.AddCell(CheckBox(_IP.TestingCheck_4), Arial10, aHorizontalAlignment:=Style.HorizontalAlignments.Right))
                .AddCells({"2.6.", "Δοκιμές διακοπής και απομόνωσης"})
                c.Add(.AddCell(CheckBox(_IP.TestingCheck_6), Arial10, aHorizontalAlignment:=Style.HorizontalAlignments.Right))


                'Last row.
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell($"Παρατηρήσεις : <i>{_IP.TestingCheckRemarks}</i>", Arial9, colspan:=9, textAlpha:=0.8F)

                .KeepTogether = True

            End With

            t.ApplyExternalCellBorders(0.04F, True)
            c.ForEach(Sub(x) x.BorderRight = 0.02F)
            t.FirstRowCells.ForEach(Sub(x) x.BorderBottom = 0.02F)
            t.LastRowCells.ForEach(Sub(x)
                                       x.BorderTop = 0.02F
                                       x.BorderBottom = 0.02F
                                   End Sub)

            Return t

        End Function

    End Class

End Namespace
