' Builds the visual-inspection section of the inspection protocol as a nine-column document table:
' a title and header row, four rows of three checklist items, and a full-width remarks row. Each
' item's compliance box comes from the matching OpticalCheck_n value of _IP, and the remarks text
' from OpticalCheckRemarks. The active style and alignment are switched between groups of AddCell
' calls. Borders are set only after every cell exists, because the first-row and last-row cell
' sets depend on the finished layout.
Imports VelmeMex.Electrical.Installations
Imports VelmeMex.Documents
Imports VelmeMex.Math
Imports VelmeMex.Reflection
Imports VelmeMex.Electrical.LowVoltageDevices
Imports VelmeMex.Drawings
Imports VelmeMex.Units
Imports VelmeMex.Graphs

Namespace Installations.Reports

    Partial Public Class InspectionProtocolELOT60364 : Inherits Section

#Region "Table creation"

        Private Function GetELOTHD384OpticalInspectionTable() As VelmeMex.Documents.Table
            Dim r As New List(Of VelmeMex.Documents.Table.Cell)

            ' Nine columns form three repeating groups of item number, description and compliance
            ' box; the widths sum to 100.
            Dim t As New VelmeMex.Documents.Table(PageNetWidth, {4, 21, 8, 4, 22, 8, 4, 21, 8})

            ' The title spans two columns, so with the header cells the first row fills
            ' 2+1+2+1+2+1 = 9 columns.
            t.AddCell("<b> 1. Οπτικοί έλεγχοι:</b>", Arial10, Nothing, , , 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Nothing, 0.8)
            t.Cell_ActiveStyle = Arial6 : t.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Centre
            ' r collects every cell in the three compliance columns, headers included, so they can
            ' get a right border at the end.
            r.Add(t.AddCell("Συμμόρφωση"))
            t.AddCell("")
            t.AddCell("")
            r.Add(t.AddCell("Συμμόρφωση"))
            t.AddCell("")
            t.AddCell("")
            r.Add(t.AddCell("Συμμόρφωση"))
            t.Cell_ActiveStyle = Arial7 : t.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
            ' Rows are filled left to right but numbered down each group: row one holds 1.1, 1.5
            ' and 1.9, so each group reads four consecutive items.
            t.AddCells({" 1.1.", "Μέτρα προστασίας έναντι ηλεκτροπληξίας"})
            ' The checkbox cell passes Arial10 and centre alignment directly, overriding the
            ' active Arial7 left style for that cell only.
            r.Add(t.AddCell(CheckBox(_IP.OpticalCheck_1), Arial10, , Style.HorizontalAlignments.Centre))
            t.AddCells({"1.5.", "Όργανα διακοπής και απομόνωσης"})
            r.Add(t.AddCell(CheckBox(_IP.OpticalCheck_5), Arial10, , Style.HorizontalAlignments.Centre))
            t.AddCells({"1.9.", "Κύρια & συμπληρωματικές ισοδυναμικές συνδέσεις"})
            r.Add(t.AddCell(CheckBox(_IP.OpticalCheck_9), Arial10, , Style.HorizontalAlignments.Centre))
            t.AddCells({" 1.2.", "Μέτρα προστασίας έναντι θερμικών επιδράσεων"})
            r.Add(t.AddCell(CheckBox(_IP.OpticalCheck_2), Arial10, , Style.HorizontalAlignments.Centre))
            t.AddCells({"1.6.", "Επιλογή υλικού βάσει εξωτερικών επιδράσεων"})
            r.Add(t.AddCell(CheckBox(_IP.OpticalCheck_6), Arial10, , Style.HorizontalAlignments.Centre))
            t.AddCells({"1.10.", "Σχέδια, διαγράμματα, πινακίδα δοκιμής ΔΔΡ"})
            r.Add(t.AddCell(CheckBox(_IP.OpticalCheck_10), Arial10, , Style.HorizontalAlignments.Centre))
            t.AddCells({" 1.3.", "Επιλογή διατομών αγωγών"})
            r.Add(t.AddCell(CheckBox(_IP.OpticalCheck_3), Arial10, , Style.HorizontalAlignments.Centre))
            t.AddCells({"1.7.", "Αναγνώριση αγωγών Ν & ΡΕ"})
            r.Add(t.AddCell(CheckBox(_IP.OpticalCheck_7), Arial10, , Style.HorizontalAlignments.Centre))
            t.AddCells({"1.11.", "Επάρκεια συνδέσεων αγωγών"})
            r.Add(t.AddCell(CheckBox(_IP.OpticalCheck_11), Arial10, , Style.HorizontalAlignments.Centre))
            t.AddCells({" 1.4.", "Επιλογή & ρύθμιση των διατάξεων προστασίας"})
            r.Add(t.AddCell(CheckBox(_IP.OpticalCheck_4), Arial10, , Style.HorizontalAlignments.Centre))
            t.AddCells({"1.8.", "Δυνατότητα αναγνώρισης κυκλωμάτων"})
            r.Add(t.AddCell(CheckBox(_IP.OpticalCheck_8), Arial10, , Style.HorizontalAlignments.Centre))
            t.AddCells({"1.12.", "Δυνατότητα πρόσβασης και χειρισμών"})
            r.Add(t.AddCell(CheckBox(_IP.OpticalCheck_12), Arial10, , Style.HorizontalAlignments.Centre))

            t.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
            ' The remarks cell spans all nine columns and becomes the table's last row.
            t.AddCell(String.Format("Παρατηρήσεις : <i>{0}</i>", _IP.OpticalCheckRemarks), Arial7, Nothing, , , 9, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Nothing, 0.8)
            t.KeepTogether = True
            ' The outer frame uses 0.04, and the inner separators below use the thinner 0.02.
            t.ApplyExternalCellBorders(0.04, True)
            r.ForEach(Sub(c) c.BorderRight = 0.02)
            t.FirstRowCells.ForEach(Sub(c) c.BorderBottom = 0.02)
            ' These lines separate the remarks row from the checklist rows above it.
            t.LastRowCells.ForEach(Sub(c)
                                       c.BorderTop = 0.02
                                       c.BorderBottom = 0.02
                                   End Sub)

            Return t
        End Function

#End Region

    End Class

End Namespace
