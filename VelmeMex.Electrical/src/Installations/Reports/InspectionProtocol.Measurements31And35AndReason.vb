' Builds the Table blocks for the measurement section and the inspection-reason section of an
' inspection protocol. Each function works the same way: it creates a page-wide table, fills its
' cells inside a With block from the _IP, _YDE and _S fields, draws an outer frame of 0.04, then
' overwrites chosen edges with 0.02. The two 3.5 builders produce the same earth-resistance row
' and differ only in a subscript reference line and the last AddCell argument. Because the border
' loops run after the frame, their values replace the frame on those edges.
Option Strict Off
Imports VelmeMex.Math
Imports VelmeMex.FileSystem
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Documents

Namespace Installations.Reports

Partial Public Class InspectionProtocol
    Inherits Section

    Private Function ELOTMeasurements31() As Table
        ' The five column widths add up to 100. They match the five cells of the 3.1 row: number,
        ' description, yes box, no box and an empty remarks cell.
        Dim T As New Table(PageNetWidth, {4, 21, 4, 4, 67})
        ' Collects the cells of the "όχι" column as they are added. After the frame is drawn, each
        ' of these cells gets a 0.02 right border, which separates the checkbox columns from the
        ' remarks column.
        Dim Rights As New Generic.List(Of Table.Cell)
        With T
            .Cell_ActiveStyle = Arial7
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .AddCell("<b> 3. Μετρήσεις :</b>", Arial10, , , , 2)
            .AddCell("καλά", , , Style.HorizontalAlignments.Right)
            Rights.Add(.AddCell("όχι", , , Style.HorizontalAlignments.Right))
            .AddCell("Παρατηρήσεις :  <i>" & _IP.MeasurementRemarks31 & "</i>", Arial9, , , , 1, 1, , , , , , , , , , 1.25)
            ' The active style and alignment are set again so the 3.1 number and description cells
            ' render in Arial7, centered, whatever the header cells used.
            .Cell_ActiveStyle = Arial7
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            '3.1
            .AddCell(" 3.1.")
            .AddCell("Συνέχεια αγωγών προστασίας & συνδέσεις κύριας και συμπληρ. ισοδυναμικής συνδ")
            ' Checkbox cells are drawn in Arial10 and right-aligned, matching the right alignment
            ' given to the "καλά" and "όχι" header cells.
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
            .AddCell(CheckBox(_IP.MeasurementCheck_3_1yes))
            Rights.Add(.AddCell(CheckBox(_IP.MeasurementCheck_3_1no)))
            ' The empty cell fills the fifth column so the 3.1 row has as many cells as there are
            ' columns.
            .AddCell("")
            .KeepTogether = True
        End With
        ' The loops below run after the frame, so they win on the edges they touch. The top and
        ' bottom edges end at 0.02, while the outer left and right edges stay at 0.04.
        T.ApplyExternalCellBorders(0.04, True)
        For Each C As Table.Cell In Rights
            C.BorderRight = 0.02
        Next C
        For Each C As Table.Cell In T.LastRowCells
            C.BorderBottom = 0.02
        Next C
        For Each C As Table.Cell In T.FirstRowCells
            C.BorderTop = 0.02
        Next C
        Return T
    End Function

    Private Function KEHEMeasurements35() As Table
        Dim T As New Table(PageNetWidth, {100})
        Dim R As String = "........ Ω"
        ' A value of zero or less keeps the dotted placeholder for handwriting. A value of 3.456
        ' becomes "3.46 Ω", since N2 rounds to two decimals with the current culture's separators.
        If _IP.EarthResistance > 0 Then R = _IP.EarthResistance.ToString("N2") & " Ω"
        With T
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            ' Only the Other branch prints EarthNameOther. The other branch prints a dotted
            ' "(άλλο)" blank instead. In both branches only the checkbox that matches
            ' EarthTypeIndex is ticked.
            If _IP.EarthTypeIndex = EarthingSystemType.Other Then
                .AddCell(" 3.5. Αντίσταση γείωσης    " & R & "      Είδος γείωσης:     θεμελιακή " & CheckBox(_IP.EarthTypeIndex = EarthingSystemType.Foundation) & "       ράβδος ηλεκτρόδιο " & CheckBox(_IP.EarthTypeIndex = EarthingSystemType.Rod) & "     " & _IP.EarthNameOther & "   " & CheckBox(_IP.EarthTypeIndex = EarthingSystemType.Other) & vbNewLine & "<sub>(άρθρο 19 & ΚΥΑ Φ Α’ 50/12081/642 της 26/07/2006)</sub>", , , , , 1, 1, , , , , , , , , , 0.8)
            Else
                .AddCell(" 3.5. Αντίσταση γείωσης    " & R & "      Είδος γείωσης:     θεμελιακή " & CheckBox(_IP.EarthTypeIndex = EarthingSystemType.Foundation) & "       ράβδος ηλεκτρόδιο " & CheckBox(_IP.EarthTypeIndex = EarthingSystemType.Rod) & "      (άλλο).............................." & CheckBox(_IP.EarthTypeIndex = EarthingSystemType.Other) & vbNewLine & "<sub>(άρθρο 19 & ΚΥΑ Φ Α’ 50/12081/642 της 26/07/2006)</sub>", , , , , 1, 1, , , , , , , , , , 0.8)
            End If
            .AddCell(" Παρατηρήσεις : <i>" & _IP.MeasurementRemarks35 & "</i>", Arial9, , , , 1, 1, , , , , , , , , , 0.8)
        End With
        T.ApplyExternalCellBorders(0.04, True)
        ' The remarks row gets a 0.02 top as well as bottom border, which draws the line between
        ' it and the 3.5 row above.
        For Each C As Table.Cell In T.LastRowCells
            C.BorderTop = 0.02
            C.BorderBottom = 0.02
        Next C
        For Each C As Table.Cell In T.FirstRowCells
            C.BorderTop = 0.02
        Next C
        Return T
    End Function

    ''' <summary>
    ''' Same layout as KEHEMeasurements35, but without the subscript reference line, and it passes
    ''' 0.5 instead of 0.8 for the first cell.
    ''' </summary>
    Private Function ELOTMeasurements35() As Table
        Dim T As New Table(PageNetWidth, {100})
        Dim R As String = "........ Ω"
        If _IP.EarthResistance > 0 Then R = _IP.EarthResistance.ToString("N2") & " Ω"
        With T
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            If _IP.EarthTypeIndex = EarthingSystemType.Other Then
                .AddCell(" 3.5. Αντίσταση γείωσης    " & R & "      Είδος γείωσης:     θεμελιακή " & CheckBox(_IP.EarthTypeIndex = EarthingSystemType.Foundation) & "       ράβδος ηλεκτρόδιο " & CheckBox(_IP.EarthTypeIndex = EarthingSystemType.Rod) & "     " & _IP.EarthNameOther & "   " & CheckBox(_IP.EarthTypeIndex = EarthingSystemType.Other), , , , , 1, 1, , , , , , , , , , 0.5)
            Else
                .AddCell(" 3.5. Αντίσταση γείωσης    " & R & "      Είδος γείωσης:     θεμελιακή " & CheckBox(_IP.EarthTypeIndex = EarthingSystemType.Foundation) & "       ράβδος ηλεκτρόδιο " & CheckBox(_IP.EarthTypeIndex = EarthingSystemType.Rod) & "      (άλλο).............................." & CheckBox(_IP.EarthTypeIndex = EarthingSystemType.Other), , , , , 1, 1, , , , , , , , , , 0.5)
            End If
            .AddCell(" Παρατηρήσεις : <i>" & _IP.MeasurementRemarks35 & "</i>", Arial9, , , , 1, 1, , , , , , , , , , 0.8)
        End With
        T.ApplyExternalCellBorders(0.04, True)
        For Each C As Table.Cell In T.LastRowCells
            C.BorderTop = 0.02
            C.BorderBottom = 0.02
        Next C
        For Each C As Table.Cell In T.FirstRowCells
            C.BorderTop = 0.02
        Next C
        Return T
    End Function

    ''' <summary>
    ''' MainPinakas supplies only the phase count and voltage. The four cells fill two rows of the
    ''' 33/67 layout.
    ''' </summary>
    Private Function BOTHReason(ByVal MainPinakas As Elements.Pinakas) As Table
        Dim T As New Table(PageNetWidth, {33, 67}) 'Αιτία Ελέγχου
        With T
            .Cell_ActiveStyle = Arial9
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .AddCell(" Κατηγορία Εγκατάστασης" & vbNewLine & "<b><i>" & _YDE.Category & "</b></i>", , , , , 1, 1, , , , , , , , , , 1)
            ' For ELOTHD384 three reasons are shown. For any other norm, ReasonExtensionCheck is
            ' printed under the "Επανέλεγχος" label instead of "Επέκταση", so one flag carries two
            ' captions.
            If _IP.AccordingToIndex = VelmeMex.Electrical.Installations.InspectionProtocol.Norm.ELOTHD384 Then
                .AddCell(" Αιτία ελέγχου:             Τροποποίηση " & CheckBox(_IP.ReasonModificationCheck) & "     Επέκταση " & CheckBox(_IP.ReasonExtensionCheck) & "     Αλλαγή κατηγορίας " & CheckBox(_IP.ReasonChangeCategoryCheck))
            Else
                .AddCell(" Αιτία ελέγχου:                                  Επανέλεγχος " & CheckBox(_IP.ReasonExtensionCheck) & "     Αλλαγή κατηγορίας εγκατ/σης" & CheckBox(_IP.ReasonChangeCategoryCheck))
            End If
            ' With Phases 3 and Voltage 400 this reads "3~/400 V". N0 drops any fraction.
            .AddCell(" Ονομαστική τάση :   <b><i>" & MainPinakas.Phases.ToString("N0") & "~/" & MainPinakas.Voltage.ToString("N0") & " V</b></i>")
            ' The TN box is ticked for any of TN_S, TN_C or TN_C_S. An index outside all listed
            ' values leaves every box empty.
            .AddCell(" Δίκτυο τροφοδοσίας :           ΤΤ-Σύστημα " & CheckBox(_S.EarthingSystemIndex = EarthingSystem.TT) & "     ΤΝ-Σύστημα " & CheckBox(_S.EarthingSystemIndex = EarthingSystem.TN_S Or _S.EarthingSystemIndex = EarthingSystem.TN_C Or _S.EarthingSystemIndex = EarthingSystem.TN_C_S) & "    ΙΤ-Σύστημα " & CheckBox(_S.EarthingSystemIndex = EarthingSystem.IT))
        End With
        ' All cell borders are set to 0.02 first, so the frame pass only thickens the outer edges.
        ' The loops below then return the top and bottom edges to 0.02.
        T.SetCellBorders(0.02)
        T.ApplyExternalCellBorders(0.04, False)
        For Each C As Table.Cell In T.LastRowCells
            C.BorderBottom = 0.02
        Next C
        For Each C As Table.Cell In T.FirstRowCells
            C.BorderTop = 0.02
        Next C
        Return T
    End Function

End Class

End Namespace
