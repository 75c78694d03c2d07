' Builds the signature block that closes an inspection protocol as one bordered table. The top row
' holds an acceptance statement with yes/no checkboxes. Below it are two halves: the licensed
' installer's column on the left and the receiving owner's or user's column on the right. Each
' half has a heading, a stamp and a place/date pair. Text styles come from the document's named
' styles, switched on the table's active style as rows are added.
Imports VelmeMex.Architectural
Imports VelmeMex.Documents
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Models
Imports VelmeMex.NationalStandards
Imports VelmeMex.Electrical.Installations
Imports VelmeMex.Reports
Imports VelmeMex.StringFunctions
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.FileSystem
Imports VelmeMex.Reports.Win
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Tests
Imports VelmeMex.Localization
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Applications.MainForms

Namespace Installations.Reports
Partial Public Class InspectionProtocol
    Inherits VelmeMex.Documents.Section

    Private Function Stamp() As VelmeMex.Documents.Table

        ' The eight columns alternate 10/15 proportions, giving four label/value pairs for the
        ' place/date row; a span of 8 covers the full width and a span of 4 covers one half.
        Dim Table As VelmeMex.Documents.Table = New VelmeMex.Documents.Table(Me.PageNetWidth, New Single() _
                                                            {10, 15, 10, 15, 10, 15, 10, 15})
        With Table
            .Cell_ActiveStyle = Arial8
            ' The two branches differ only in which standard the statement cites. AcceptanceCheck
            ' ticks "Yes" and its negation ticks "No", so exactly one box is marked.
            If _IP.AccordingToIndex = VelmeMex.Electrical.Installations.InspectionProtocol.Norm.ELOTHD384 Then
                .AddCell("<b> Η ηλεκτρική εγκατάσταση αυτή ανταποκρίνεται στις απαιτήσεις του προτύπου ΕΛΟΤ HD 384 & της Κ.Υ.Α. Φ Α’ 50/12081/642/26.07.2006 κατά τον χρόνο ελέγχου   Ναι </b>" & CheckBox(_IP.AcceptanceCheck) & "     <b>Όχι</b> " & CheckBox(Not _IP.AcceptanceCheck), Nothing, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Middle, 8, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
            Else
                .AddCell("<b> Η ηλεκτρική εγκατάσταση αυτή ανταποκρίνεται στις απαιτήσεις του ΚΕΗΕ και της Κ.Υ.Α. Φ Α’ 50/12081/642/26.07.2006 κατά τον χρόνο ελέγχου   Ναι </b>" & CheckBox(_IP.AcceptanceCheck) & "     <b>Όχι</b> " & CheckBox(Not _IP.AcceptanceCheck), Nothing, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Middle, 8, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
            End If
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            ' Two cells spanning 4 columns each fill the 8-column row, setting up the left and
            ' right halves used by the rows below.
            .AddCell("Ο αδειούχος ηλεκτρολόγος εγκαταστάτης" & vbCrLf & "<sub><i>(Σφραγίδα, Yπογραφή)</i></sub>", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Middle, 4, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
            .AddCell("O παραλαμβάνων το πρωτόκολλο ελέγχου ιδιοκτήτης ή χρήστης" & vbCrLf & "<sub><i>(Όνομα, Yπογραφή)</i></sub>", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Middle, 4, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
            .AddRowWithEmptyCells()
            ' The stamp style applies only to this row and is reset to Arial8 before the
            ' place/date row.
            .Cell_ActiveStyle = _Doc.GetStyle("Stamp")
            ' The installer stamp depends on StampCheck, and the payer stamp goes under the right
            ' heading.
            .AddCell(_El.GetStamp(_YDE.StampCheck), Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Middle, 4, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
            .AddCell(_YDE.PayerStamp, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Middle, 4, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
            .AddRowWithEmptyCells()
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
            ' Each span-1 cell sits under its half: Location1/Date1 under the installer and
            ' Location2/Date2 under the recipient.
            .AddCells(New String() {"Τόπος", "<b><i>" & _IP.Location1 & "</b></i>", "Ημερ/νία ", "<b><i>" & _IP.Date1 & "</b></i>", "Τόπος", "<b><i>" & _IP.Location2 & "</b></i>", "Ημερ/νία ", "<b><i>" & _IP.Date2 & "</b></i>"}, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
            .AddRowsWithEmptyCells(2)
            ' Keeps the whole signature block on a single page.
            .KeepTogether = True
            ' The order matters: borders are cleared, then the outer frame is drawn at 0.04, then
            ' the first row's top is thinned to 0.02. Running the ForEach earlier would let the
            ' frame overwrite it.
            .ClearBorders()
            .ApplyExternalCellBorders(0.04!)
            .FirstRowCells.ForEach(Sub(c As VelmeMex.Documents.Table.Cell) c.BorderTop = 0.02!)
        End With

        Return Table

    End Function

    ''' <summary>
    ''' Looks up the document style on every access rather than caching it.
    ''' </summary>
    Private ReadOnly Property Arial8 As Style
        Get
            Return _Doc.GetStyle("Arial8")
        End Get
    End Property

End Class
End Namespace
