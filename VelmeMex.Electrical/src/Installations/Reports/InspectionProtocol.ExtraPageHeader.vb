' Starts each continuation page of the inspection protocol. It advances the page counter, appends
' a page break and the title block to the section content, and builds the two-line column header
' of the measurement table. The header wording depends on the norm set in _IP. The table is
' returned rather than added, so the caller places it after the title and fills in the rows.
#Region " Imports "

Imports VelmeMex.Documents
Imports VelmeMex.Documents.Table

#End Region

Namespace Installations.Reports

Partial Public Class InspectionProtocol
    Inherits Section

#Region " Fields "

#End Region

#Region " Methods "

    ''' <summary>
    ''' Each call adds one more break and title block to Content and raises _PageNo by exactly one,
    ''' so call it once per new page.
    ''' </summary>
    Private Function StartNewPageAndGetHeaderTable() As Table
        _PageNo += 1
        Me.Content.Add(New Documents.PageBreak)
        Me.Content.Add(TitleAndPage)

        ' Sixteen relative widths that sum to 100. The location column takes 20 of them, and the
        ' narrow 5-wide columns hold the short or vertical labels.
        Dim ColumnsWidths As Single() = New Single() _
                {3, 20, 7, 5, 5, 5, 5, 8, 5, 7, 5, 5, 5, 5, 5, 5}

        Dim t As New Documents.Table(PageNetWidth, ColumnsWidths)

        ' Both branches add the same cells with the same spans and differ only in three
        ' group-heading texts, so any layout change must be made in both.
        If _IP.AccordingToIndex = VelmeMex.Electrical.Installations.InspectionProtocol.Norm.ELOTHD384 Then
            With t
                ' Style and alignment are set before the first AddCell so that every header cell
                ' picks them up.
                .Cell_ActiveStyle = Me.Arial7
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center


                ' Taken as column spans, the sixth-position values on this line (3+2+2+4+2) plus
                ' the two single cells cover 15 of the 16 columns. The seventh-position 2 extends
                ' A/A and the location cell down into the second line.
                .AddCell("A/A",, , , , , 2)
                .AddCell("Χώρος /Τμήμα εγκατάστασης,  Χρήση ",, , , , , 2)
                .AddCell("Γραμμή τροφοδοσίας/ καλώδιο",, , , , 3)
                .AddCell("3.2 Αντίσταση μόνωσης Riso(MΩ)",, , , , 2)
                .AddCell("Διάταξη προστασίας από υπερένταση",, , , , 2)
                .AddCell("3.3 Διάταξη διαφορικού ρεύματος(RCD)",, , , , 4)
                .AddCell("3.4 Βρόγχος" & vbNewLine & "σφάλματος",, , , , 2)

                ' This cell fills the sixteenth column of the first line. The empty last cell sits
                ' beneath it, after the thirteen sub-headings that fill columns 3 to 15.
                .AddCell("Από-κλιση")
                .AddCell("Τύπος καλωδίου")
                ' Vertical text lets these two-line labels fit their 5-wide columns.
                .AddCell("Αρ." & vbNewLine & "Αγωγών", , , , , , , , , , , , , , , Cell.TextOrientations.VerticalBottomTop)
                .AddCell("Διατομή" & vbNewLine & "αγωγού", , , , , , , , , , , , , , , Cell.TextOrientations.VerticalBottomTop)
                .AddCell("Με κατα-" & vbNewLine & "ναλώσεις", , , , , , , , , , , , , , , Cell.TextOrientations.VerticalBottomTop)
                .AddCell("Χωρίς κατα-" & vbNewLine & "ναλώσεις", , , , , , , , , , , , , , , Cell.TextOrientations.VerticalBottomTop)
                .AddCell("Είδος/" & vbNewLine & "Χαρακτη-" & vbNewLine & "ριστική")
                .AddCell("I<sub>n</sub>  (A)")
                .AddCell("Ονομαστι-κό ρεύμα In (A) & τύπος")
                .AddCell("I<sub>Δn</sub> (mA)")
                .AddCell("I<sub>mess</sub> (mA)")
                .AddCell("V<sub>mess</sub> (V)")
                .AddCell("Z<sub>s</sub>" & vbNewLine & "(Ω)")
                .AddCell("I<sub>k</sub>" & vbNewLine & "(A)")
                .AddCell("")
            End With
        Else   'Παλαιοί Κανονισμοί
            With t
                .Cell_ActiveStyle = Me.Arial7
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                .AddCell("A/A",, , , , , 2)
                .AddCell("Χώρος /Τμήμα εγκατάστασης,  Χρήση ",, , , , , 2)
                .AddCell("Γραμμή τροφοδοσίας/ καλώδιο",, , , , 3)
                ' Identical layout; only this heading and the next two gain regulation references.
                .AddCell("3.2 Αντίσταση μόνωσης Riso(MΩ)" & vbNewLine & "(άρθρο 304)",, , , , 2)
                .AddCell("Διάταξη προστασίας από υπερένταση" & vbNewLine & _
                         "(άρθρα 50 έως & 61)",, , , , 2)
                .AddCell("3.3 Διάταξη διαφορικού ρεύματος(RCD) (ΚΥΑ Φ Α’ 50/12081/642 της 26/07/2006)",, , , , 4)
                .AddCell("3.4 Βρόγχος" & vbNewLine & "σφάλματος",, , , , 2)

                .AddCell("Από-κλιση")
                .AddCell("Τύπος καλωδίου")
                .AddCell("Αρ." & vbNewLine & "Αγωγών", , , , , , , , , , , , , , , Cell.TextOrientations.VerticalBottomTop)
                .AddCell("Διατομή" & vbNewLine & "αγωγού", , , , , , , , , , , , , , , Cell.TextOrientations.VerticalBottomTop)
                .AddCell("Με κατα-" & vbNewLine & "ναλώσεις", , , , , , , , , , , , , , , Cell.TextOrientations.VerticalBottomTop)
                .AddCell("Χωρίς κατα-" & vbNewLine & "ναλώσεις", , , , , , , , , , , , , , , Cell.TextOrientations.VerticalBottomTop)
                .AddCell("Είδος/" & vbNewLine & "Χαρακτη-" & vbNewLine & "ριστική")
                .AddCell("I<sub>n</sub>  (A)")
                .AddCell("Ονομαστι-κό ρεύμα In (A) & τύπος")
                .AddCell("I<sub>Δn</sub> (mA)")
                .AddCell("I<sub>mess</sub> (mA)")
                .AddCell("V<sub>mess</sub> (V)")
                .AddCell("Z<sub>s</sub>" & vbNewLine & "(Ω)")
                .AddCell("I<sub>k</sub>" & vbNewLine & "(A)")
                .AddCell("")
            End With

        End If

        ' The table holds only the header, and the caller adds it to Content.
        Return t
    End Function

#End Region

End Class
End Namespace
