' Builds three tables for the inspection protocol: the two measuring instruments used, the
' recommendations text, and the result notice with the label checkbox and next re-inspection date.
' Each function creates a table at the page's net width, sets the active style and alignment
' before adding cells, applies borders and returns the table to its caller. The cell values are
' read from _El and _IP.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "

Imports VelmeMex.Documents
Imports VelmeMex.Architectural
Imports VelmeMex.Reports
Imports VelmeMex.Physics
Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries

#End Region ' Imports

Namespace Installations.Reports

Partial Public Class InspectionProtocolELOT60364
    Inherits Documents.Section


#Region " Fields "

#End Region ' Fields

#Region " Private Methods "

#Region " Create Table "

    ''' <summary>Φτιάχνει τον πίνακα με τα χρησιμοποιηθέντα όργανα μετρήσεων
    Private Function GetInstrumentsTable() As Table

        ' The seven widths sum to 100, as do {100} and {34, 33, 33} below. There is one heading
        ' column, then a name, type and serial group for each of the two instruments.
        Dim InstrumentsTable As New Table(PageNetWidth, {16, 12, 12, 18, 12, 12, 18})
        With InstrumentsTable
            ' Style and alignment are set before any AddCell, so every cell added after this uses
            ' them unless the call passes its own.
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .AddCell("Χρησιμοποιηθέντα όργανα μετρήσεων", Nothing, Nothing, , , 1, 1, 0.02!, 0.02!, 0.02!, 0.04!, 0.05!, 0.05!, 0.05!, 0.05!)
            .AddCell("Όργανο" & vbCrLf & "<b><i>" & _El.InstrumentName_1 & "</b></i>", Nothing, Nothing, , , 1, 1, 0.02!, 0.02!, 0.02!, 0.0!, 0.05!, 0.05!, 0.05!, 0.05!)
            .AddCell("Τύπος" & vbCrLf & "<b><i>" & _El.InstrumentType_1 & "</b></i>", Nothing, Nothing, , , 1, 1, 0.02!, 0.02!, 0.0!, 0.0!, 0.05!, 0.05!, 0.05!, 0.05!)
            ' Each value is wrapped in bold-italic tags under its Greek label, so the label and
            ' value share one cell.
            .AddCell("Σειριακός αριθμός<b><i>" & vbCrLf & _El.InstrumentSerial_1 & "</b></i>", Nothing, Nothing, , , 1, 1, 0.02!, 0.02!, 0.0!, 0.04!, 0.05!, 0.05!, 0.05!, 0.05!)

            .AddCell("Όργανο" & vbCrLf & "<b><i>" & _El.InstrumentName_2 & "</b></i>", Nothing, Nothing, , , 1, 1, 0.02!, 0.02!, 0.02!, 0.0!, 0.05!, 0.05!, 0.05!, 0.05!)
            .AddCell("Τύπος" & vbCrLf & "<b><i>" & _El.InstrumentType_2 & "</b></i>", Nothing, Nothing, , , 1, 1, 0.02!, 0.02!, 0.0!, 0.0!, 0.05!, 0.05!, 0.05!, 0.05!)
            .AddCell("Σειριακός αριθμός" & vbCrLf & "<b><i>" & _El.InstrumentSerial_2 & "</b></i>", Nothing, Nothing, , , 1, 1, 0.02!, 0.02!, 0.0!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)

            ' Set once all cells exist, asking the layout not to split the table.
            .KeepTogether = True
            ' Only the outer edge gets the 0.04 border, while each cell keeps the borders given in
            ' its AddCell call.
            .ApplyExternalCellBorders(0.04!)
        End With

        Return InstrumentsTable

    End Function

    ''' <summary>Φτιάχνει τον πίνακα με τις συστάσεις - υποδείξεις για βελτιώσεις
    Private Function GetRecommendationsTable() As Table

        Dim RecommendationsTable As New Table(PageNetWidth, {100})
        With RecommendationsTable
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Justify
            ' The single full-width cell embeds RecommendationsAndHints directly in the text, so
            ' an empty value leaves just the heading.
            .AddCell($"Συστάσεις - υποδείξεις για βελτιώσεις <sub>(δεν αφορά σε μή συμμορφώσεις)</sub>  <b><i> {_IP.RecommendationsAndHints}</b></i>", Nothing, Nothing, , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!, , 1.0!)

            .ApplyExternalCellBorders(0.04!)
        End With

        Return RecommendationsTable

    End Function

    ''' <summary>Φτιάχνει τον πίνακα με τα αποτελέσματα του ελέγχου
    Private Function GetResultsTable() As Table

        Dim ResultsTable As New Table(PageNetWidth, {34, 33, 33})
        With ResultsTable
            .Cell_ActiveStyle = Arial7
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Justify
            ' This cell and the next use spans 1, 2 while the last two use 1, 1. That lets four
            ' cells fill three columns: each of these two takes two rows, and the third column
            ' stacks the date label over the date.
            .AddCell("<b> ΠΡΟΣΟΧΗ </b>" & vbCrLf & " Τυχόν μη συμμορφώσεις που αφορούν στα ως άνω πεδία 1,2 και 3 και διαπιστώθηκαν κατά τον έλεγχο, αναφέρονται στα σχετικά πεδία παρατηρήσεων και αποκαθίστανται πριν την υποβολή του παρόντος", Nothing, Nothing, , , 1, 2, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
            .AddCell($" Επικόλληση ετικέτας ελέγχου στον κεντρικό πίνακα διανομής με αναγραφή της ημερομηνίας ελέγχου και της ημερομηνίας του επόμενου τακτικού επανελέγχου  {CheckBox(_IP.ControlTagPasteCheck)}", Nothing, Nothing, , , 1, 2, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)

            .AddCell("<b> Διενέργεια επόμενου τακτικού επανελέγχου έως </b>", Nothing, Nothing, , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
            ' The date appears only when ControlTagPasteCheck is true, otherwise the cell is
            ' empty. Arial10, centre and middle alignment override the active settings for this
            ' cell.
            .AddCell($"<b><i>{If(_IP.ControlTagPasteCheck, _IP.ReInspectionFinalDateToString, "")}</b></i>", Arial10, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)

            .KeepTogether = True

        End With

        ' Called after the With block, this sets 0.04 borders on the cells of the finished table.
        ResultsTable.SetCellBorders(0.04!)

        Return ResultsTable

    End Function

#End Region ' Create Table

#End Region ' Private Methods

End Class

End Namespace
