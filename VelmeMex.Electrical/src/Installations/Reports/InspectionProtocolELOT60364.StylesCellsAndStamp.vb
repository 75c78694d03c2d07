' Provides formatting helpers for an inspection protocol report: named Arial styles fetched from
' the document, converters that turn circuit cable and measurement values into table cell text,
' and the closing stamp and signature table. Zero values become empty cells, and readings at or
' above 999 print as ">999". UpdateTotalRowsAndSetNewTableIfNeed shares the row counter
' nTotalRowsPerPage and _PageNo with StartNewPageAndGetHeaderTable. Once a page is full, it closes
' the current table through SetBordersAndAddToContent and starts a new page with a fresh header
' table.
Imports VelmeMex.DataTypes
Imports VelmeMex.Documents


Namespace Installations.Reports

Partial Public Class InspectionProtocolELOT60364

    Inherits Section



    ''' <summary>
    ''' Each style property looks its style up by name in _Doc on every access, without caching it.
    ''' </summary>
    Private ReadOnly Property Arial12 As Documents.Style
        Get
            Return _Doc.GetStyle("Arial12")
        End Get
    End Property

    Private ReadOnly Property Arial11 As Documents.Style
        Get
            Return _Doc.GetStyle("Arial11")
        End Get
    End Property

    Private ReadOnly Property Arial10 As Documents.Style
        Get
            Return _Doc.GetStyle("Arial10")
        End Get
    End Property

    Private ReadOnly Property Arial9 As Documents.Style
        Get
            Return _Doc.GetStyle("Arial9")
        End Get
    End Property

    Private ReadOnly Property Arial7 As Documents.Style
        Get
            Return _Doc.GetStyle("Arial7")
        End Get
    End Property

    Private ReadOnly Property Arial6 As Documents.Style
        Get
            Return _Doc.GetStyle("Arial6")
        End Get
    End Property

    Private ReadOnly Property Arial8 As Documents.Style
        Get
            Return _Doc.GetStyle("Arial8")
        End Get
    End Property


    ''' <summary>
    ''' Returns type designation, conductor count and cross-section for the cable cells, or three
    ''' empty strings when the cable has no library entry or is hidden.
    ''' </summary>
    Private Function ThreeCellsForCable(ByVal c As VelmeMex.Electrical.Elements.Circuit) As String()
        Dim s As String() = {"", "", ""}
        If c.Cable.libCable IsNot Nothing Then
            ' By VB precedence this reads ShowCablesWithZerolength Or (Not
            ' ShowCablesWithZerolength And Length > 0), so a zero-length cable is shown only when
            ' the flag is set.
            If _IP.ShowCablesWithZerolength Or Not _IP.ShowCablesWithZerolength And c.Cable.Length > 0 Then
                ' The designation is cut to its first 7 characters to fit the cell.
                s = {Left(c.Cable.Grouping.CableType.Designation, 7),
                    c.Load.NoOfConductors.ToString("N0"), c.Cable.libCable.mm2.ToString("N1")}
            End If
        End If
        Return s
    End Function

    ''' <summary>
    ''' Turns 0 into an empty cell, 999 or more into "&gt;999", and anything else into one decimal,
    ''' so 12.345 gives "12.3".
    ''' </summary>
    Private Function Replace999(ByVal Value As Double) As String
        If Value >= 999 Then
            Return ">999"
        ElseIf Value = 0 Then
            Return ""
        Else
            Return Value.ToString("N1")
        End If
    End Function

    ''' <summary>
    ''' Applies the same 999 and zero rules as Replace999 to the circuit's RisoWith reading.
    ''' </summary>
    Private Function ReplaceRisoWith(ByVal c As VelmeMex.Electrical.Elements.Circuit) As String

        If c.Measurement.RisoWith >= 999 Then

            Return ">999"

        ElseIf c.Measurement.RisoWith = 0 Then

            Return ""

        Else

            Return c.Measurement.RisoWith.ToString("N1")

        End If

    End Function

    ''' <summary>
    ''' Same rules as ReplaceRisoWith, applied to RisoWithout.
    ''' </summary>
    Private Function ReplaceRisoWithout(ByVal c As VelmeMex.Electrical.Elements.Circuit) As String

        If c.Measurement.RisoWithout >= 999 Then

            Return ">999"

        ElseIf c.Measurement.RisoWithout = 0 Then

            Return ""

        Else

            Return c.Measurement.RisoWithout.ToString("N1")

        End If

    End Function

    ''' <summary>
    ''' Exactly one of Zs or Ik is expected. For example, Zs = 0.5 with Ik = 0 gives "0.50 Ω".
    ''' </summary>
    Private Function FaultLoopData(ByVal Zs As Double, ByVal Ik As Double) As String
        If Zs = 0 And Ik = 0 Then
            Return ""
        ElseIf Zs > 0 And Ik = 0 Then
            Return String.Format("{0:N2} Ω", Zs)
        ElseIf Zs = 0 And Ik > 0 Then
            Return String.Format("{0:N1} A", Ik)
        Else
            ' Reached when both values are nonzero or either is negative; the cell then shows a
            ' Greek prompt asking for only one of the two values.
            Return "Συμπληρώστε μία από τις δύο τιμές (Ζ<sub>s</sub> ή l<sub>k</sub>)"
        End If
    End Function

    Private Const NoOfEmptyRows As Integer = 48

    ''' <summary>
    ''' Counts one more row on the current page. On reaching 48 rows, it finishes the table, resets
    ''' the counter and returns a new header table. Callers must keep using the returned table.
    ''' </summary>
    Private Function UpdateTotalRowsAndSetNewTableIfNeed(ByVal table As Documents.Table) As Documents.Table
        nTotalRowsPerPage += 1
        If (nTotalRowsPerPage >= 48) Then
            SetBordersAndAddToContent(table)
            nTotalRowsPerPage = 0
            table = StartNewPageAndGetHeaderTable()
        End If
        Return table
    End Function

    ''' <summary>
    ''' Works like FaultLoopData: a Zline alone prints in ohms, a DU alone prints as a percentage,
    ''' and any other combination prints "!!!".
    ''' </summary>
    Private Function VoltageDropData(ByVal Zline As Double, ByVal DU As Double) As String
        If Zline = 0 And DU = 0 Then
            Return ""
        ElseIf Zline > 0 And DU = 0 Then
            Return String.Format("{0:N2} Ω", Zline)
        ElseIf Zline = 0 And DU > 0 Then
            Return String.Format("{0:N2} %", DU)
        Else
            Return "!!!"
        End If
    End Function

    ''' <summary>
    ''' Blanks a zero value; any other value uses the caller's format string.
    ''' </summary>
    Private Function ReplaceZero(ByVal Value As Double, ByVal sFormat As String) As String
        If Value = 0 Then
            Return ""
        Else
            Return Value.ToString(sFormat)
        End If
    End Function

    ''' <summary>
    ''' Emits a special-character markup tag holding 3 for true and 0 for false.
    ''' </summary>
    Private Function CheckBox(ByVal logic As Boolean) As String
        If logic Then
            Return "<specialchar>" & 3.ToString & "</specialchar>"
        Else
            Return "<specialchar>" & 0.ToString & "</specialchar>"
        End If
    End Function

    ''' <summary>
    ''' Draws 0.01 borders on every cell, then a 0.04 outer frame, before adding the table to
    ''' Content.
    ''' </summary>
    Private Sub SetBordersAndAddToContent(ByVal Details As Documents.Table)
        Details.SetCellBorders(0.01F)
        Details.ApplyExternalCellBorders(0.04F, False)
        Content.Add(Details)
    End Sub

    Private Function StartNewPageAndGetHeaderTable() As Documents.Table
        ' The page number is raised before the title is built, so GetTitleAndPage sees the new
        ' value.
        _PageNo += 1
        Content.Add(New Documents.PageBreak())
        Content.Add(GetTitleAndPage())
        Return GetMeasurementsHeaderTable(False)
    End Function
    ''' <summary>
    ''' Builds four rows over four equal columns: a full-width declaration, two signature captions,
    ''' two stamps, and four location and date cells.
    ''' </summary>
    Private Function GetStampTable() As Table
        Dim t As Table = New Table(PageNetWidth, {25.0F, 25.0F, 25.0F, 25.0F})
        With t
            .Cell_ActiveStyle = Arial8
            ' This cell spans all 4 columns and has a larger third padding value than the cells
            ' below.
            .AddCell("<b>Από τον διενεργηθέντα έλεγχο προκύπτει ότι η περιγραφόμενη ΕΗΕ, κατά τον χρόνο ελέγχου, ανταποκρίνεται στις απαιτήσεις της κείμενης νομοθεσίας</b>",
                    Nothing, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Centered,
                    4, 1, 0.02F, 0.02F, 0.02F, 0.02F,
                    0.05F, 0.05F, 0.3F, 0.05F, Table.Cell.TextOrientations.Horizontal, -1.0F)
            ' The following cells pass NotSet and so rely on this active centred alignment.
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Centered
            .AddCell("Ο ηλεκτρολόγος εγκαταστάτης" & vbCrLf & "<sub><i>(Σφραγίδα, Yπογραφή)</i></sub>",
                    Nothing, Nothing, Style.HorizontalAlignments.NotSet, Style.VerticalAlignments.Centered,
                    2, 1, 0.02F, 0.02F, 0.02F, 0.02F,
                    0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.Horizontal, -1.0F)
            .AddCell("O παραλαμβάνων το πρωτόκολλο ελέγχου ιδιοκτήτης / καταναλωτής" & vbCrLf & "<sub><i>(Όνομα, Yπογραφή)</i></sub>",
                    Nothing, Nothing, Style.HorizontalAlignments.NotSet, Style.VerticalAlignments.Centered,
                    2, 1, 0.02F, 0.02F, 0.02F, 0.02F,
                    0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.Horizontal, -1.0F)
            ' The electrician's stamp comes from _El using _YDE.StampCheck, and the payer stamp
            ' comes from _YDE. Both use the ElectricianStamp style.
            .AddCell(_El.GetStamp(_YDE.StampCheck), _Doc.GetStyle("ElectricianStamp"),
                    Nothing, Style.HorizontalAlignments.NotSet, Style.VerticalAlignments.Centered,
                    2, 1, 0.02F, 0.02F, 0.02F, 0.02F,
                    0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.Horizontal, -1.0F)
            .AddCell(_YDE.PayerStamp, _Doc.GetStyle("ElectricianStamp"),
                    Nothing, Style.HorizontalAlignments.NotSet, Style.VerticalAlignments.Centered,
                    2, 1, 0.02F, 0.02F, 0.02F, 0.02F,
                    0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.Horizontal, -1.0F)
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
            .AddCells({String.Format("  Τόπος : <b><i>{0}</b></i>", _IP.Location1),
                       String.Format("Ημερ/νία  : <b><i>{0}</b></i>", _IP.Date1),
                       String.Format("Τόπος : <b><i>{0}</b></i>", _IP.Location2),
                       String.Format("Ημερ/νία  : <b><i>{0}</b></i>", _IP.Date2)},
                    Nothing, Nothing, Style.HorizontalAlignments.NotSet, Style.VerticalAlignments.Centered,
                    1, 1, 0.02F, 0.02F, 0.02F, 0.02F,
                    0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.Horizontal)
            ' KeepTogether keeps the stamp block in one piece.
            .KeepTogether = True
            .ApplyExternalCellBorders(0.04F, True)
            ' This runs after the 0.04 outer frame, so it sets the first row's top border to 0.02.
            .FirstRowCells.ForEach(Sub(c)
                                       c.BorderTop = 0.02F
                                   End Sub)
        End With
        Return t
    End Function
End Class

End Namespace
