' Builds the bordered tables that make up the heading and results blocks of an inspection protocol
' page: the title with its page counter, the electrician's details, the owner and supply details,
' the measuring instruments, and the results with the label and next-check dates. Each function
' creates a Table across PageNetWidth whose column widths add up to 100. It fills the cells in
' order with AddCell and then adjusts the borders. The norm in _IP.AccordingToIndex picks the
' wording of the title, of the protocol number caption and of the first electrician cell. All text
' comes from the fields _IP, _El and _YDE and from the counters _PageNo and _nTotalPages, so these
' must be filled before any of these functions runs.
Imports VelmeMex.Documents

Namespace Installations.Reports
    Partial Public Class InspectionProtocol : Inherits Documents.Section

#Region "Private references - for the sake of speed"

#End Region

#Region "Personal Details"

        ''' <summary>
        ''' Lays out the inspection type, the electrician's name, and the licence, category and
        ''' specialty in columns of 33, 40 and 27. The first cell depends on the norm: only
        ''' ELOTHD384 shows both the initial-check and re-check boxes, and every other norm shows
        ''' just the re-check box.
        ''' </summary>
        Private Function BOTHElectrician() As Table
            Dim T As New Table(PageNetWidth, 33, 40, 27)
            With T
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left

                Select Case _IP.AccordingToIndex
                    Case Installations.InspectionProtocol.Norm.ELOTHD384
                        .AddCell("<b> Αρχικός έλεγχος </b>" & CheckBox(_IP.InitialCheck) & vbCrLf &
                                 "<b> Επανέλεγχος  " & CheckBox(_IP.SecondCheck) & "</b>",
                                 Arial10, , , Style.VerticalAlignments.Center, 1, 3,
                                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 1.4)
                    Case Else
                        .AddCell("<b> Επανέλεγχος  " & CheckBox(_IP.SecondCheck) & "</b>",
                                 Arial10, , , Style.VerticalAlignments.Center, 1, 3,
                                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 1.4)

                End Select
                .AddCell(" Αδειούχος ηλεκτρολόγος εγκαταστάτης" & vbCrLf &
                         "<b><i>" & _El.Name & "</b></i>",, , , , 1, 1,
                         0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 1.4)
                .AddCell(" Αρ. άδειας : " & "<b><i>" & _El.License & "</b></i>" & vbCrLf &
                         " Κατηγορία : " & "<b><i>" & _El.Category & "</b></i>" & vbCrLf &
                         " Ειδικότητα : " & "<b><i>" & Left(_El.Eidikotita, 20) & "</b></i>",, , , , 1, 1,
                         0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 1.4)
                ' Order matters here: inner borders are set first, then the outer frame at 0.04,
                ' and then the two loops reset the top and bottom edges to 0.02. Moving the loops
                ' before ApplyExternalCellBorders would let the frame overwrite them.
                .SetCellBorders(0.02)
                .ApplyExternalCellBorders(0.04)
                For Each Cell As Table.Cell In .LastRowCells
                    Cell.BorderBottom = 0.02
                Next
                For Each Cell As Table.Cell In .FirstRowCells
                    Cell.BorderTop = 0.02
                Next
            End With
            Return T
        End Function

#End Region
#Region "Property Owner - Name"

        ''' <summary>
        ''' Builds the row holding the protocol number, with its norm caption in Arial8, the owner
        ''' or user with the payer name, and the supply number with the address.
        ''' </summary>
        Private Function BOTHOwnerName() As Table
            Dim T As New Table(PageNetWidth, 33, 34, 33)
            With T
                .Cell_ActiveStyle = Arial10
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                ' As in TitleAndPage, ELOT60364 and ELOTHD384 each print their own norm. Any other
                ' norm falls into Case Else and is printed with the 1955 regulation wording.
                Select Case _IP.AccordingToIndex
                    Case Installations.InspectionProtocol.Norm.ELOT60364
                        .AddCell(" Πρωτόκολλο Ελέγχου Νο : " & "<b><i>" & _IP.No & vbCrLf &
                                 "</i></b> <sub>με βάση το πρότυπο ΕΛΟΤ 60364 & την Κ.Υ.Α. Φ Α’ 50/12081/642/26.07.2006</sub> ",
                                 Arial8, , , , 1, 1,
                                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 1.3)

                    Case Installations.InspectionProtocol.Norm.ELOTHD384
                        .AddCell(" Πρωτόκολλο Ελέγχου Νο : " & "<b><i>" & _IP.No & vbCrLf &
                                 "</i></b> <sub>με βάση το πρότυπο ΕΛΟΤ HD 384 & την Κ.Υ.Α. Φ Α’ 50/12081/642/26.07.2006</sub> ",
                                 Arial8, , , , 1, 1,
                                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 1.3)

                    Case Else
                        .AddCell(" Πρωτόκολλο Ελέγχου Νο : " & "<b><i>" & _IP.No & vbCrLf &
                                 "</i></b> <sub>με βάση τον Κανονισμό ΕΗΕ/1955 &" & vbCrLf &
                                 "την Κ.Υ.Α. Φ Α’ 50/12081/642/26.07.2006</sub>",
                                 Arial8, , , , 1, 1,
                                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 1.3)
                End Select
                ' The owner and user boxes come from two separate flags, so neither, one or both
                ' can appear checked.
                .AddCell("<b>Ιδιοκτήτης</b> " & CheckBox(_YDE.OwnerCheck) & "        <b>Χρήστης</b>" & CheckBox(_YDE.UserCheck) & " " & vbCrLf &
                         "<b><i>" & _YDE.PayerName & "</i></b>", Arial10, , , , 1, 1,
                         0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 1.3)
                .AddCell(" Αρ.παροχής : " & "<b><i>" & _YDE.PPCNo & "</i></b>" & vbCrLf &
                         " Διεύθυνση : " & "<b><i>" & _YDE.Street & " " & _YDE.ApartmentNumber & "</i></b>", Arial10, , , , 1, 1,
                         0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 1.3)
                ' KeepTogether keeps this table from being split across a page break.
                .KeepTogether = True
                .SetCellBorders(0.02)
                .ApplyExternalCellBorders(0.04)
                ' Unlike BOTHElectrician, only the bottom edge is reset to 0.02. The top edges
                ' keep the width left by ApplyExternalCellBorders.
                For Each Cell As Table.Cell In .LastRowCells
                    Cell.BorderBottom = 0.02
                Next

            End With
            Return T
        End Function

#End Region
#Region "ΤΙΤΛΟΣ - ΣΕΛΙΔΑ"

        ''' <summary>
        ''' Builds the page header: the title at 82 of the width, named after the chosen norm (KEHE
        ''' for any norm other than the two ELOT ones), and the page counter at 18.
        ''' </summary>
        Private Function TitleAndPage() As Table
            Dim T As New Table(PageNetWidth, 82, 18)
            With T
                Select Case _IP.AccordingToIndex                    'compute title according to norm
                    Case Installations.InspectionProtocol.Norm.ELOT60364
                        .AddCell("<b>Πρωτόκολλο Ελέγχου Ηλεκτρικής Εγκατάστασης κατά ΕΛΟΤ 60364 </b>",
                                 Arial12, , , Style.VerticalAlignments.Top, 1, 1,
                                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    Case Installations.InspectionProtocol.Norm.ELOTHD384
                        .AddCell("<b>Πρωτόκολλο Ελέγχου Ηλεκτρικής Εγκατάστασης κατά ΕΛΟΤ HD 384 </b>",
                                 Arial12, , , Style.VerticalAlignments.Top, 1, 1,
                                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    Case Else
                        .AddCell("<b>Πρωτόκολλο Ελέγχου Ηλεκτρικής Εγκατάστασης κατά KEHE </b>",
                                 Arial12, , , Style.VerticalAlignments.Top, 1, 1,
                                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                End Select
                ' Prints "page X of Y" from _PageNo and _nTotalPages. Both must be current before
                ' this runs, or the header shows stale numbers.
                .AddCell("Σελίδα <b><i>" & _PageNo.ToString & "</i></b> από <b><i>" & _nTotalPages.ToString & "</i></b>", Arial9, , Style.HorizontalAlignments.Right,
                         Style.VerticalAlignments.Top, 1, 1,
                         0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                ' ClearBorders runs after both cells are added, so this header prints without
                ' borders even though AddCell was given border widths.
                .ClearBorders()
            End With
            Return T
        End Function

#End Region
#Region "Instruments"

        ''' <summary>
        ''' Seven columns: a caption at 16, then the name, type and serial number of instrument 1
        ''' and of instrument 2, at widths 12, 12 and 18 each.
        ''' </summary>
        Private Function BOTHInstruments() As Table
            Dim T As New Table(PageNetWidth, 16, 12, 12, 18, 12, 12, 18)
            With T
                .Cell_ActiveStyle = Arial8
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                ' Only the caption cell and the first serial cell pass 0.04 rather than 0.02 in
                ' the fourth border position. This sets them apart from the other cells.
                .AddCell("Χρησιμοποιηθέντα όργανα μετρήσεων",,,,, 1, 1,
                         0.02, 0.02, 0.02, 0.04, 0.05, 0.05, 0.05, 0.05)
                .AddCell("Όργανο" & vbCrLf & "<b><i>" & _El.InstrumentName_1 & "</b></i>",,,,, 1, 1,
                         0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell("Τύπος" & vbCrLf & "<b><i>" & _El.InstrumentType_1 & "</b></i>",,,,, 1, 1,
                         0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell("Σειριακός αριθμός" & "<b><i>" & vbCrLf & _El.InstrumentSerial_1 & "</b></i>",,,,, 1, 1,
                         0.02, 0.02, 0.02, 0.04, 0.05, 0.05, 0.05, 0.05)
                .AddCell("Όργανο" & vbCrLf & "<b><i>" & _El.InstrumentName_2 & "</b></i>",,,,, 1, 1,
                         0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell("Τύπος" & vbCrLf & "<b><i>" & _El.InstrumentType_2 & "</b></i>",,,,, 1, 1,
                         0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell("Σειριακός αριθμός" & vbCrLf & "<b><i>" & _El.InstrumentSerial_2 & "</b></i>",,,,, 1, 1,
                         0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .KeepTogether = True
                ' No SetCellBorders call is made here, so the inner borders come only from the
                ' widths passed to each AddCell. The outer frame and the first and last row edges
                ' are adjusted afterwards.
                .ApplyExternalCellBorders(0.04)
                For Each Cell As Table.Cell In .LastRowCells
                    Cell.BorderBottom = 0.02
                Next
                For Each Cell As Table.Cell In .FirstRowCells
                    Cell.BorderTop = 0.02
                Next
            End With
            Return T
        End Function

#End Region
#Region "Parecipated Entities - OK & Errors - Next Checking Date"

        ''' <summary>
        ''' Builds the results row: the fault outcome, the date the check label was stuck on the
        ''' main distribution board, and the deadline for the next re-check.
        ''' </summary>
        Private Function BOTHResults() As Table
            Dim T As New Table(PageNetWidth, 34, 33, 33)
            With T
                .Cell_ActiveStyle = Arial8
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                ' Both boxes come from the single NoErrorCheck flag, one negated, so they always
                ' show opposite states. With NoErrorCheck True, "no faults" is ticked and "faults
                ' found" is not.
                .AddCell("<b> Αποτελέσματα: </b>" & vbCrLf & " Δεν διαπιστώθηκαν ελλείψεις/σφάλματα      " & CheckBox(_IP.NoErrorCheck) & vbCrLf &
                        " Διαπιστώθηκαν ελλείψεις/σφάλματα      " & CheckBox(Not _IP.NoErrorCheck),,,,, 1, 1,
                        0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(" Ημερομηνία επικόλλησης ετικέτας ελέγχου " & vbCrLf &
                         " στον κεντρικό πίνακα διανομής" & vbCrLf &
                         "<b><i>" & _IP.LabelPasteDate & "</b></i>",,,,, 1, 1,
                         0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell("<b> Επόμενος επανέλεγχος έως </b>" & vbCrLf & "<b><i>" & _IP.NextCheckDateFinal & "</b></i>",,,,, 1, 1,
                         0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .KeepTogether = True
                ' Here every cell border is set to 0.04 and no separate outer frame is applied.
                ' The loops below then thin the bottom and top edges to 0.02 to match the tables
                ' above and below.
                .SetCellBorders(0.04)
                For Each Cell As Table.Cell In .LastRowCells
                    Cell.BorderBottom = 0.02
                Next
                For Each Cell As Table.Cell In .FirstRowCells
                    Cell.BorderTop = 0.02
                Next
            End With
            Return T
        End Function

#End Region

    End Class
End Namespace
