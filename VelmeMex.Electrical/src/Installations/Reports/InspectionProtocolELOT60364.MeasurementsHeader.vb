' Builds the two-row header of a measurements table whose columns cover circuit number, location
' and use, feeder cable, insulation resistance, overcurrent device, residual current device, fault
' loop and, for one norm, voltage drop. The single method reads the norm from _IP.AccordingToIndex
' and emits one of three caption sets, all laid over the same fifteen column widths. It may then
' append two full-width rows for a first page. It relies on members kept elsewhere in the partial
' class: PageNetWidth for the table width and the Arial7, Arial8 and Arial9 styles. Borders and
' KeepTogether are set just before the table is returned.
Imports VelmeMex.TSystem
Imports VelmeMex.Documents
Imports VelmeMex.Drawings
Imports VelmeMex.Projects
Imports VelmeMex.Units
Imports VelmeMex.Architectural
Imports VelmeMex.NationalStandards
Imports VelmeMex.Products
Imports VelmeMex.Products.Electrical

Imports VelmeMex.Electrical.Installations



Namespace Installations.Reports
    Partial Public Class InspectionProtocolELOT60364
        Inherits Documents.Section

#Region "Σελίδα Δοκιμών"

        ''' <summary>
        ''' Cells are added row by row, left to right, so the order of the AddCell calls decides
        ''' where each caption lands. Row 1 holds the group captions, and row 2 holds the sub-column
        ''' captions under the groups that span more than one column. With IsFirstPage set, two
        ''' extra full-width rows follow the header.
        ''' </summary>
        Private Function GetMeasurementsHeaderTable(ByVal IsFirstPage As Boolean) As Documents.Table

            ' These are fifteen relative widths that add up to 100 (4 + 20 + 7 + 5 + 5 + 5 + 5 + 7
            ' + 5 + 7 + 5 + 5 + 5 + 7.5 + 7.5), spread over PageNetWidth. Every case below must
            ' fill exactly these fifteen columns in each row. The wide second column holds
            ' location and use, and the last two 7.5 columns hold the fault loop and voltage drop,
            ' or the fault loop alone when one caption spans both.
            Dim TW As New Documents.Table(PageNetWidth, {4F, 20F, 7F, 5F, 5F, 5F, 5F, 7F, 5F, 7F, 5F, 5F, 5F, 7.5F, 7.5F})
            With TW

                ' The header cells below leave their style and alignment arguments empty and use
                ' these active settings, Arial7 centred. The first-page rows pass Arial8, Arial9
                ' and left alignment of their own.
                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Centered

                ' Only three norm values are handled. For any other value no header cells are
                ' added, and the table holds at most the first-page rows.
                Select Case _IP.AccordingToIndex

                    ' In every case the sixth and seventh AddCell arguments act as column span and
                    ' row span. Row 1 here spans 1 + 1 + 3 + 2 + 2 + 4 + 1 + 1 = 15, and its first
                    ' two cells span two rows, so row 2 needs only 13 cells.
                    Case Installations.InspectionProtocol.Norm.ELOT60364

                        'Γραμμή 1
                        .AddCell(String.Format("Aρ. Ηλεκτρικού{0}Κυκλώματος", vbCrLf), , , , , 1, 2, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop)
                        .AddCell("Χώρος /Τμήμα εγκατάστασης,  Χρήση ", , , , , 1, 2, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        ' The cable caption spans three columns, matching the three row-2 cells
                        ' for cable type, conductor count and cross-section.
                        .AddCell("Γραμμή τροφοδοσίας/ καλώδιο", , , , , 3, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        ' Spans two columns for the with-loads and without-loads readings in row
                        ' 2.
                        .AddCell("3.2 Αντίσταση μόνωσης Riso(MΩ)", , , , , 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        ' Spans two columns: type or characteristic, then In.
                        .AddCell("Διάταξη προστασίας από υπερένταση", , , , , 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        ' Spans four columns: rated current and type, IΔn, Imess and Vmess.
                        .AddCell("3.3 Διάταξη διαφορικού ρεύματος(ΔΔΡ)", , , , , 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        ' In this variant the fault loop and the voltage drop each get one column,
                        ' the two 7.5 widths at the right edge.
                        .AddCell(String.Format("3.4 Βρόγχος{0}σφάλματος", vbCrLf), , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("3.6 Πτώση τάσης", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)

                        'Γραμμή 2
                        .AddCell("Τύπος καλωδίου", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        ' AddCell returns the added cell, so HeightForVerticalText is set inline
                        ' on each vertical row-2 caption. The vertical circuit-number cell in row
                        ' 1 spans two rows and is left without it.
                        .AddCell(String.Format("Αρ.{0}Αγωγών", vbCrLf), , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop).HeightForVerticalText = 1.5
                        .AddCell(String.Format("Διατομή{0}αγωγού", vbCrLf), , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop).HeightForVerticalText = 1.5
                        .AddCell(String.Format("Με κατα-{0}ναλώσεις", vbCrLf), , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop).HeightForVerticalText = 1.5
                        .AddCell(String.Format("Χωρίς κατα-{0}ναλώσεις", vbCrLf), , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop).HeightForVerticalText = 1.5
                        .AddCell(String.Format("Είδος/{0}Χαρακτη-{1}ριστική", vbCrLf, vbCrLf), , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("I<sub>n</sub>  (A)", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("Ονομαστι-κό ρεύμα In (A) & τύπος", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("I<sub>Δn</sub> (mA)", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("I<sub>mess</sub> (mA)", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("V<sub>mess</sub> (V)", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        ' The last two cells of row 2 sit under the single-column loop and
                        ' voltage-drop captions. Each packs two alternative quantities onto three
                        ' lines joined with vbCrLf.
                        .AddCell(String.Format("Z<sub>s</sub>(Ω){0}ή{1}I<sub>k</sub>(A)", vbCrLf, vbCrLf), , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell(String.Format("ΔU(%){0}ή{1}Ζ<sub>line</sub>(Ω)", vbCrLf, vbCrLf), , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)

                    ' Same grid as above but without a voltage-drop column: the loop caption spans
                    ' the last two columns instead, so row 1 still totals 1 + 1 + 3 + 2 + 2 + 4 +
                    ' 2 = 15. Line breaks are built with & and vbCrLf rather than String.Format,
                    ' which yields the same text.
                    Case Installations.InspectionProtocol.Norm.ELOTHD384

                        'Γραμμή 1
                        .AddCell("Aρ. Ηλεκτρικού" & vbCrLf & "Κυκλώματος", , , , , 1, 2, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop)
                        .AddCell("Χώρος /Τμήμα εγκατάστασης,  Χρήση ", , , , , 1, 2, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("Γραμμή τροφοδοσίας/ καλώδιο", , , , , 3, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        ' Several row-1 captions here carry a second line in <sub> markup with
                        ' clause references.
                        .AddCell("3.2 Αντίσταση μόνωσης Riso(MΩ)" & vbCrLf & "<sub>(άρθρο 612.3 & 612.4)</sub>", , , , , 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("Διάταξη προστασίας από υπερένταση", , , , , 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("3.3 Διάταξη διαφορικού ρεύματος(RCD)" & vbCrLf & "<sub>(παράρτημα Π.61-Β)</sub>", , , , , 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        ' This two-column span must match the span-2 Zs cell at the end of row 2.
                        .AddCell("3.4 Βρόγχος σφάλμ" & vbCrLf & "<sub>(παράγραφος 612.6.3 και παράρτημα Π.61-Δ)</sub>", , , , , 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)

                        'Γραμμή 2
                        .AddCell("Τύπος καλωδίου", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("Αρ." & vbCrLf & "Αγωγών", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop).HeightForVerticalText = 1.5
                        .AddCell("Διατομή" & vbCrLf & "αγωγού", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop).HeightForVerticalText = 1.5
                        .AddCell("Με κατα-" & vbCrLf & "ναλώσεις", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop).HeightForVerticalText = 1.5
                        .AddCell("Χωρίς κατα-" & vbCrLf & "ναλώσεις", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop).HeightForVerticalText = 1.5
                        .AddCell("Είδος/" & vbCrLf & "Χαρακτη-" & vbCrLf & "ριστική", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("I<sub>n</sub>  (A)", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("Ονομαστι-κό ρεύμα In (A) & τύπος", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("I<sub>Δn</sub> (mA)", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("I<sub>mess</sub> (mA)", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("V<sub>mess</sub> (V)", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        ' Spans two columns to fill both 7.5 widths under the loop caption. With a
                        ' span of 1, row 2 would total 12 instead of 13 and fall one column short.
                        .AddCell(String.Format("Z<sub>s</sub>(Ω){0}ή{1}I<sub>k</sub>(A)", vbCrLf, vbCrLf), , , , , 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)

                    ' Uses the same spans as the previous case, row for row. Only the captions
                    ' differ: clause references appear on the insulation and overcurrent captions,
                    ' and none on the RCD and loop captions.
                    Case Installations.InspectionProtocol.Norm.KEHE

                        'Γραμμή 1
                        .AddCell("Aρ. Ηλεκτρικού" & vbCrLf & "Κυκλώματος", , , , , 1, 2, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop)
                        .AddCell("Χώρος /Τμήμα εγκατάστασης,  Χρήση ", , , , , 1, 2, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("Γραμμή τροφοδοσίας/ καλώδιο", , , , , 3, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("3.2 Αντίσταση μόνωσης Riso(MΩ)" & vbCrLf & "<sub>(άρθρο 304)</sub>", , , , , 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        ' Adding a line to a caption changes only its text, never its span, so the
                        ' grid stays at fifteen columns.
                        .AddCell("Διάταξη προστασίας από υπερένταση" & vbCrLf & "<sub>(άρθρα 50 έως & 61)</sub>", , , , , 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("3.3 Διάταξη διαφορικού ρεύματος(RCD)", , , , , 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("3.4 Βρόγχος" & vbCrLf & "σφάλματος", , , , , 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)

                        'Γραμμή 2
                        .AddCell("Τύπος καλωδίου", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("Αρ." & vbCrLf & "Αγωγών", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop).HeightForVerticalText = 1.5
                        .AddCell("Διατομή" & vbCrLf & "αγωγού", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop).HeightForVerticalText = 1.5
                        .AddCell("Με κατα-" & vbCrLf & "ναλώσεις", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop).HeightForVerticalText = 1.5
                        .AddCell("Χωρίς κατα-" & vbCrLf & "ναλώσεις", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.VerticalBottomTop).HeightForVerticalText = 1.5
                        .AddCell("Είδος/" & vbCrLf & "Χαρακτη-" & vbCrLf & "ριστική", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("I<sub>n</sub>  (A)", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("Ονομαστι-κό ρεύμα In (A) & τύπος", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("I<sub>Δn</sub> (mA)", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("I<sub>mess</sub> (mA)", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell("V<sub>mess</sub> (V)", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
                        .AddCell(String.Format("Z<sub>s</sub>(Ω){0}ή{1}I<sub>k</sub>(A)", vbCrLf, vbCrLf), , , , , 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)

                End Select


                'Διαχωριστική γραμμή
                If IsFirstPage Then

                    ' Spans all 15 columns. It passes Arial8 and left alignment, overriding the
                    ' centred Arial7 default, and 0.6 as its final argument, while the next row
                    ' passes Arial9 and 0.8.
                    .AddCell("Συπληρώνεται σε επόμενη/ες σελίδα/ες του παρόντος πρωτοκόλλου ελέγχου.", Arial8, , Style.HorizontalAlignments.Left, , 15, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 0.6)
                    ' Added only when IsFirstPage is set, so a table built with IsFirstPage False
                    ' carries the bare two-row header.
                    .AddCell("Παρατηρήσεις.", Arial9, , Style.HorizontalAlignments.Left, , 15, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 0.8)

                End If

                'Ορισμός ύπαρξης ορίου απο κουτάφερμα
                .KeepTogether = True

                'Στυλ
                .SetCellBorders(0.01)
                ' Called after SetCellBorders, so the 0.04 outer width, four times the inner 0.01,
                ' is the one applied last to the table's edge.
                .ApplyExternalCellBorders(0.04, False)

            End With

            ' Each call returns a new, separate table, so changes a caller makes to it affect no
            ' header built by another call.
            Return TW
        End Function

#End Region

    End Class

End Namespace
