' Builds the continuation pages of the inspection protocol: one 16-column row per circuit, holding
' its cable data, protective devices and measured values. AddExtraPages writes circuits of the
' main board from number 11 onward, then walks every other low-voltage board under _PPCNode. For
' each of those boards it writes a grey title row, the incomer row and the board's own circuits. A
' row counter shared across all boards closes the current table after 50 rows and opens a new page
' table, and the last table is padded with blank rows. The formatting helpers turn zero or very
' large measurements into blank, ">999" or ">>" text so empty readings are not printed as numbers.
Imports VelmeMex.Electrical.Elements

Namespace Installations.Reports

    Partial Public Class InspectionProtocol
        Inherits VelmeMex.Documents.Section

        ''' <summary>
        ''' Number of counted rows (data rows plus board title rows) a continuation table takes
        ''' before it is closed and a new page is started.
        ''' </summary>
        Private Const MAX_ROWS_SECOND_PAGE As Integer = 50


        ''' <summary>
        ''' Numbering restarts per board, but RowCounter and Details carry across boards, so a board
        ''' can begin partway down a page and run onto the next.
        ''' </summary>
        Private Sub AddExtraPages(ByVal MainPinakas As VelmeMex.Electrical.Elements.Pinakas)
            Dim RowCounter As Integer = 0
            Dim Details As VelmeMex.Documents.Table = StartNewPageAndGetHeaderTable()
            Dim CircuitNo As Integer = 1
            For Each Circuit As Circuit In MainPinakas.AllCircuits
                ' Circuits 1 to 10 of the main board get no row here, but CircuitNo still counts
                ' them, so the first row written is numbered 11.
                If CircuitNo > 10 Then
                    Details.AddCells(New String() {CircuitNo.ToString})
                    ' The load name is left-aligned; the other cells keep the table's default
                    ' alignment.
                    Details.AddCells(New String() {Circuit.Load.Name}, Nothing, Nothing, Documents.Style.HorizontalAlignments.Left)
                    ' Always three strings, so a row has 1+1+3+11 = 16 cells, the same count as
                    ' the blank filler row below.
                    Details.AddCells(ThreeCellsForCable(Circuit))
                    Details.AddCell(ReplaceRisoWith(Circuit))
                    Details.AddCell(ReplaceRisoWithout(Circuit))
                    Details.AddCell(Circuit.Overcurrent)
                    Details.AddCell(Circuit.In.ToString("N1"))
                    Details.AddCell(Circuit.RCDIn)
                    ' IIf evaluates both branches and returns Object, hence the trailing ToString;
                    ' an RCDIdn of 0 prints as an empty cell.
                    Details.AddCell(IIf(Circuit.RCDIdn = 0, "", Circuit.RCDIdn.ToString("N0")).ToString)
                    Details.AddCell(ReplaceZero(Circuit.Measurement.RCDImess, "N1"))
                    Details.AddCell(ReplaceZero(Circuit.Measurement.RCDVmess, "N1"))
                    Details.AddCell(ReplaceZero(Circuit.Measurement.Zs, "N2"))
                    Details.AddCell(ReplaceZero(Circuit.Measurement.Ik, "N1"))
                    Details.AddCell(Circuit.Measurement.Deviation.ToString)
                    ' Only cells spanning a single row get the fixed height; cells with a larger
                    ' RowSpan keep their own height.
                    Details.LastRowCells.ForEach(
                        Sub(cell As Documents.Table.Cell)
                            If cell.RowSpan = 1 Then cell.FixedHeight = CELL_FIXED_HEIGHT
                        End Sub)
                    RowCounter += 1
                    ' The check runs after the increment, so the 50th row ends the table and the
                    ' next row starts on a fresh page.
                    If RowCounter >= MAX_ROWS_SECOND_PAGE Then
                        SetBordersAndAddToContent(Details)
                        RowCounter = 0
                        Details = StartNewPageAndGetHeaderTable()
                    End If
                End If
                CircuitNo += 1
            Next Circuit

            For Each NodePinakas As Pinakas In _PPCNode.GetLowVoltagePinakesRecursive()
                ' The main board's circuits were already written in the first loop, so it is
                ' skipped here.
                If NodePinakas.Equals(MainPinakas) Then Continue For
                ' The title spans the full row width with a grey background, e.g. phases 3 and
                ' voltage 400 give "3~/400V"; it counts toward RowCounter like a data row.
                Details.AddCell(NodePinakas.ShortName + "  ,  " + NodePinakas.Name + "  " + CStr(NodePinakas.Phases) + "~/" + NodePinakas.Voltage.ToString("N0") + "V",
                                Nothing, Drawing.Color.LightGray, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Middle,
                                16, 1)
                RowCounter += 1
                If RowCounter >= MAX_ROWS_SECOND_PAGE Then
                    SetBordersAndAddToContent(Details)
                    RowCounter = 0
                    Details = StartNewPageAndGetHeaderTable()
                End If

                Dim Circuit As Circuit = NodePinakas.IncomerCircuit

                ' The incomer is numbered 0 so it stands apart from the board's outgoing circuits,
                ' which are numbered from 1.
                CircuitNo = 0
                Details.AddCells(New String() {CircuitNo.ToString})
                Details.AddCells(New String() {Circuit.Load.Name}, Nothing, Nothing, Documents.Style.HorizontalAlignments.Left)
                Details.AddCells(ThreeCellsForCable(Circuit))
                Details.AddCell(ReplaceRisoWith(Circuit))
                Details.AddCell(ReplaceRisoWithout(Circuit))
                Details.AddCell(Circuit.Overcurrent)
                Details.AddCell(Circuit.In.ToString("N1"))
                Details.AddCell(Circuit.RCDIn)
                Details.AddCell(IIf(Circuit.RCDIdn = 0, "", Circuit.RCDIdn.ToString("N0")).ToString)
                Details.AddCell(ReplaceZero(Circuit.Measurement.RCDImess, "N1"))
                Details.AddCell(ReplaceZero(Circuit.Measurement.RCDVmess, "N1"))
                Details.AddCell(ReplaceZero(Circuit.Measurement.Zs, "N2"))
                Details.AddCell(ReplaceZero(Circuit.Measurement.Ik, "N1"))
                Details.AddCell(Circuit.Measurement.Deviation.ToString)
                Details.LastRowCells.ForEach(
                    Sub(cell As Documents.Table.Cell)
                        If cell.RowSpan = 1 Then cell.FixedHeight = CELL_FIXED_HEIGHT
                    End Sub)
                RowCounter += 1
                If RowCounter >= MAX_ROWS_SECOND_PAGE Then
                    SetBordersAndAddToContent(Details)
                    RowCounter = 0
                    Details = StartNewPageAndGetHeaderTable()
                End If

                CircuitNo = 1
                ' The loop reuses the Circuit variable declared above for the incomer, overwriting
                ' it on each pass.
                For Each Circuit In NodePinakas.AllCircuits
                    Details.AddCells(New String() {CircuitNo.ToString})
                    Details.AddCells(New String() {Circuit.Load.Name}, Nothing, Nothing, Documents.Style.HorizontalAlignments.Left)
                    Details.AddCells(ThreeCellsForCable(Circuit))
                    Details.AddCell(ReplaceRisoWith(Circuit))
                    Details.AddCell(ReplaceRisoWithout(Circuit))
                    Details.AddCell(Circuit.Overcurrent)
                    Details.AddCell(Circuit.In.ToString("N1"))
                    Details.AddCell(Circuit.RCDIn)
                    Details.AddCell(IIf(Circuit.RCDIdn = 0, "", Circuit.RCDIdn.ToString("N0")).ToString)
                    Details.AddCell(ReplaceZero(Circuit.Measurement.RCDImess, "N1"))
                    Details.AddCell(ReplaceZero(Circuit.Measurement.RCDVmess, "N1"))
                    Details.AddCell(ReplaceZero(Circuit.Measurement.Zs, "N2"))
                    Details.AddCell(ReplaceZero(Circuit.Measurement.Ik, "N1"))
                    Details.AddCell(Circuit.Measurement.Deviation.ToString)
                    Details.LastRowCells.ForEach(
                        Sub(cell As Documents.Table.Cell)
                            If cell.RowSpan = 1 Then cell.FixedHeight = CELL_FIXED_HEIGHT
                        End Sub)
                    CircuitNo += 1
                    RowCounter += 1
                    If RowCounter >= MAX_ROWS_SECOND_PAGE Then
                        SetBordersAndAddToContent(Details)
                        RowCounter = 0
                        Details = StartNewPageAndGetHeaderTable()
                    End If
                Next
            Next

            ' Pads the final table until Rows.Count exceeds 50, e.g. 20 rows receive 31 blanks to
            ' reach 51. If the last data row triggered a page break, the freshly started table is
            ' filled entirely with blank rows.
            Do Until Details.Rows.Count > MAX_ROWS_SECOND_PAGE
                ' Sixteen empty strings give one blank cell per column.
                Details.AddCells(New String() {"", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""})
                For Each cell In Details.LastRowCells
                    If cell.RowSpan = 1 Then cell.FixedHeight = CELL_FIXED_HEIGHT
                Next
            Loop
            SetBordersAndAddToContent(Details)

        End Sub

        ''' <summary>
        ''' Returns an array of three strings with the cable designation, the number of conductors and the cross section
        ''' </summary>
        ''' <param name="c">The circuit</param>
        Private Function ThreeCellsForCable(c As Circuit) As String()
            ' Three blanks are returned when no library cable is assigned, or when zero-length
            ' cables are hidden and the length is not positive.
            Dim cells As String() = {"", "", ""}
            If Not c.Cable.libCable Is Nothing Then
                ' A Or (Not A And B) reduces to A Or B: the cable is shown if zero-length cables
                ' are allowed or its length is above 0.
                If _IP.ShowCablesWithZerolength Or Not _IP.ShowCablesWithZerolength And c.Cable.Length > 0 Then
                    ' The designation is cut to at most 7 characters by Left. The conductor count
                    ' is printed with no decimals and the cross-section with one, e.g. 2.5 gives
                    ' "2.5".
                    cells = New String() {Left(c.Cable.Grouping.CableType.Designation, 7), c.Load.NoOfConductors.ToString("N0"), c.Cable.libCable.mm2.ToString("N1")}
                End If
            End If
            Return cells
        End Function

        Private Function Replace999(Value As Double) As String
            ' Values of 999 or more print as ">999", exactly 0 prints blank, and anything else,
            ' negatives included, gets one decimal.
            If Value >= 999 Then
                Replace999 = ">999"
            ElseIf Value = 0 Then
                Replace999 = ""
            Else
                Replace999 = Value.ToString("N1")
            End If
        End Function

        Private Function ReplaceRisoWith(c As Circuit) As String
            If c.Measurement.RisoWith >= 999 Then
                ReplaceRisoWith = ">999"
            ElseIf c.Measurement.RisoWith = 0 Then
                ' A zero reading prints ">>" when the circuit is flagged with
                ' IsPreviousMeasurementRisoWith; otherwise the cell is left blank.
                If c.IsPreviousMeasurementRisoWith Then
                    ReplaceRisoWith = ">>"
                Else
                    ReplaceRisoWith = ""
                End If
            Else
                ReplaceRisoWith = c.Measurement.RisoWith.ToString("N1")
            End If
        End Function

        Private Function ReplaceRisoWithout(c As Circuit) As String
            If c.Measurement.RisoWithout >= 999 Then
                ReplaceRisoWithout = ">999"
            ElseIf c.Measurement.RisoWithout = 0 Then
                ' Same rule as ReplaceRisoWith, applied to RisoWithout and its own
                ' IsPreviousMeasurementRisoWithout flag.
                If c.IsPreviousMeasurementRisoWithout Then
                    ReplaceRisoWithout = ">>"
                Else
                    ReplaceRisoWithout = ""
                End If
            Else
                ReplaceRisoWithout = c.Measurement.RisoWithout.ToString("N1")
            End If
        End Function

        Private Function ReplaceZero(Value As Double, sFormat As String) As String
            ' Only an exact 0 is blanked, so a tiny nonzero value such as 0.001 still prints, as
            ' "0.0" with format "N1".
            If Value = 0 Then
                ReplaceZero = ""
            Else
                ReplaceZero = Value.ToString(sFormat)
            End If
        End Function

        Private Function CheckBox(logic As Boolean) As String
            If logic Then
                ' Returns specialchar markup whose content is "3" for True and "0" for False.
                CheckBox = "<specialchar>" & 3.ToString & "</specialchar>"
            Else
                CheckBox = "<specialchar>" & 0.ToString & "</specialchar>"
            End If
        End Function

        Private Sub SetBordersAndAddToContent(Details As Documents.Table)
            ' Inner borders are set to 0.01 and the outer frame to 0.04 before the table goes into
            ' Content. Every page table passes through here once, when its page is closed.
            Details.SetCellBorders(0.01)
            Details.ApplyExternalCellBorders(0.04, False)
            Content.Add(Details)
        End Sub

    End Class

End Namespace
