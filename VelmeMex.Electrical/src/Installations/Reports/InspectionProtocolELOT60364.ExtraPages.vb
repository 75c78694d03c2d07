' Builds the protocol's extra pages as one long table of circuit rows. It writes a title row for
' the main board, then its incomer, its extra incomers and its circuits. It repeats this for every
' other low-voltage board under _PPCNode, and finally for the circuits of each MPPT-owned internal
' board of the project's solar inverters. Every circuit row uses the same column sequence, and the
' norm in _IP.AccordingToIndex decides whether the row ends in separate fault-loop and
' voltage-drop cells or in one fault-loop cell given 2. Rows are tallied in nTotalRowsPerPage, and
' after most rows t is replaced by whatever UpdateTotalRowsAndSetNewTableIfNeed returns. The last
' table is padded with empty rows and passed to SetBordersAndAddToContent.
Imports VelmeMex.Drawings
Imports VelmeMex.Reports
Imports VelmeMex.Documents.Table.Cell
Imports VelmeMex.TSystem
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Documents

Namespace Installations.Reports

  Partial Public Class InspectionProtocolELOT60364
    Inherits Section

#Region "MoveDown"
#Region "Reports"
#Region "Sections"

#Region "Public MainInspection Protocol Sections"

    ''' <summary>
    ''' Starts from StartNewPageAndGetHeaderTable, so all rows append below that table's header;
    ''' MainPinakas is read for its incomer, extra incomers and circuits without null checks.
    ''' </summary>
    Private Sub AddExtraPages(MainPinakas As Pinakas)
      Dim t As VelmeMex.Documents.Table = StartNewPageAndGetHeaderTable()
      ' The title row is one cell given 15 in the position where the fault-loop cell below gets 2.
      ' This matches a data row's width if ThreeCellsForCable yields three cells: 1+1+3+8+2 = 15.
      ' Example: Phases 3 and Voltage 400 give "... 3~/400V".
      t.AddCell($"{MainPinakas.ShortName}  ,  {MainPinakas.Name}  {MainPinakas.Phases}~/{MainPinakas.Voltage:N0}V", ,
                System.Drawing.Color.LightGray, Style.HorizontalAlignments.Center, , 15)
      ' The counter is bumped directly rather than through UpdateTotalRowsAndSetNewTableIfNeed, so
      ' the title, incomer and extra incomer rows never swap t for another table.
      nTotalRowsPerPage += 1

      Dim cir As Circuit = MainPinakas.IncomerCircuit
      ' The incomer row is labeled "0" and shows the board's InIncomer in the rated-current column
      ' instead of cir.In.
      t.AddCells({"0"})
      t.AddCells({cir.Load.Name}, , , Style.HorizontalAlignments.Left)
      t.AddCells(ThreeCellsForCable(cir))
      t.AddCell(ReplaceRisoWith(cir))
      t.AddCell(ReplaceRisoWithout(cir))
      t.AddCell(CStr(cir.Overcurrent))
      t.AddCell(MainPinakas.InIncomer.ToString("N0"))
      t.AddCell(CStr(cir.RCDIn))
      ' A zero residual-current rating is shown blank rather than as "0".
      t.AddCell(If(cir.RCDIdn = 0, "", $"{cir.RCDIdn:N0}"))
      t.AddCell(ReplaceZero(cir.Measurement.RCDImess, "N1"))
      t.AddCell(ReplaceZero(cir.Measurement.RCDVmess, "N1"))
      ' Under ELOT60364 two cells close the row; any other norm gives one fault-loop cell passed
      ' 2, so rows keep the same width.
      Select Case _IP.AccordingToIndex
        Case Installations.InspectionProtocol.Norm.ELOT60364
          t.AddCell(FaultLoopData(cir.Measurement.Zs, cir.Measurement.Ik))

          t.AddCell(VoltageDropData(cir.Measurement.ZLine, cir.Measurement.DU))
        Case Else
          t.AddCell(FaultLoopData(cir.Measurement.Zs, cir.Measurement.Ik), , , , , 2)
      End Select
      nTotalRowsPerPage += 1

      For Each e As Circuit In MainPinakas.ExtraIncomerCircuits
        ' IndexOf returns the first equal item, giving a 1-based position; the second extra
        ' incomer gets label "02", and the tenth gets "010".
        Dim i As Integer = MainPinakas.ExtraIncomerCircuits.IndexOf(e) + 1
        t.AddCells({$"0{i}"})
        t.AddCells({e.Load.Name}, , , Style.HorizontalAlignments.Left)
        t.AddCells(ThreeCellsForCable(e))
        t.AddCell(ReplaceRisoWith(e))
        t.AddCell(ReplaceRisoWithout(e))
        t.AddCell(CStr(e.Overcurrent))
        ' Extra incomers blank a zero rating, whereas ordinary circuits below always print In with
        ' one decimal.
        t.AddCell(If(e.In = 0, "", $"{e.In:N0}"))
        t.AddCell(CStr(e.RCDIn))
        t.AddCell(If(e.RCDIdn = 0, "", $"{e.RCDIdn:N0}"))
        t.AddCell(ReplaceZero(e.Measurement.RCDImess, "N1"))
        t.AddCell(ReplaceZero(e.Measurement.RCDVmess, "N1"))
        Select Case _IP.AccordingToIndex
          Case Installations.InspectionProtocol.Norm.ELOT60364
            t.AddCell(FaultLoopData(e.Measurement.Zs, e.Measurement.Ik))

            t.AddCell(VoltageDropData(e.Measurement.ZLine, e.Measurement.DU))
          Case Else
            t.AddCell(FaultLoopData(e.Measurement.Zs, e.Measurement.Ik), , , , , 2)
        End Select
        nTotalRowsPerPage += 1
      Next

      For Each cir In MainPinakas.AllCircuits
        ' Circuits are numbered from 1, which keeps them apart from the 0-prefixed incomer labels.
        Dim i As Integer = MainPinakas.AllCircuits.IndexOf(cir) + 1
        t.AddCell($"{i}")
        t.AddCells({cir.Load.Name}, , , Style.HorizontalAlignments.Left)
        t.AddCells(ThreeCellsForCable(cir))
        t.AddCell(ReplaceRisoWith(cir))
        t.AddCell(ReplaceRisoWithout(cir))
        t.AddCell(CStr(cir.Overcurrent))
        t.AddCell(cir.In.ToString("N1"))
        t.AddCell(CStr(cir.RCDIn))
        t.AddCell(IIf(cir.RCDIdn = 0, "", cir.RCDIdn.ToString("N0")).ToString())

        t.AddCell(ReplaceZero(cir.Measurement.RCDImess, "N1"))
        t.AddCell(ReplaceZero(cir.Measurement.RCDVmess, "N1"))

        Select Case _IP.AccordingToIndex
          Case Installations.InspectionProtocol.Norm.ELOT60364
            t.AddCell(FaultLoopData(cir.Measurement.Zs, cir.Measurement.Ik))

            t.AddCell(VoltageDropData(cir.Measurement.ZLine, cir.Measurement.DU))
          Case Else
            t.AddCell(FaultLoopData(cir.Measurement.Zs, cir.Measurement.Ik), , , , , 2)
        End Select
        'For Centralized Protocol
        t.LastRowCells.ForEach(Sub(cell)
                                 If cell.RowSpan = 1 Then
                                   cell.FixedHeight = CELL_FIXED_HEIGHT
                                 End If
                               End Sub)

        ' The returned table is used from here on, so later rows may land in a new table.
        t = UpdateTotalRowsAndSetNewTableIfNeed(t)
      Next


      For Each lowpinakas In _PPCNode.GetLowVoltagePinakesRecursive
        ' The main board is skipped because its rows were already written above.
        If Not lowpinakas.Equals(MainPinakas) Then
          t.AddCell($"{lowpinakas.ShortName}  ,  {lowpinakas.Name}  {lowpinakas.Phases}~/{lowpinakas.Voltage:N0}V", ,
                    System.Drawing.Color.LightGray, Style.HorizontalAlignments.Center, , 15)
          t = UpdateTotalRowsAndSetNewTableIfNeed(t)

          cir = lowpinakas.IncomerCircuit
          ' The sub-board's incomer is numbered by its position among the main board's circuits;
          ' if it is absent, IndexOf gives -1 and the label becomes "0".
          t.AddCell($"{MainPinakas.AllCircuits.IndexOf(cir) + 1}")
          t.AddCells({cir.Load.Name}, , , Style.HorizontalAlignments.Left)

          t.AddCells(ThreeCellsForCable(cir))
          t.AddCell(ReplaceRisoWith(cir))
          t.AddCell(ReplaceRisoWithout(cir))
          t.AddCell(CStr(cir.Overcurrent))
          t.AddCell(cir.In.ToString("N1"))
          t.AddCell(CStr(cir.RCDIn))
          t.AddCell(IIf(cir.RCDIdn = 0, "", cir.RCDIdn.ToString("N0")).ToString())

          t.AddCell(ReplaceZero(cir.Measurement.RCDImess, "N1"))
          t.AddCell(ReplaceZero(cir.Measurement.RCDVmess, "N1"))

          Select Case _IP.AccordingToIndex
            Case Installations.InspectionProtocol.Norm.ELOT60364
              t.AddCell(FaultLoopData(cir.Measurement.Zs, cir.Measurement.Ik))
              t.AddCell(VoltageDropData(cir.Measurement.ZLine, cir.Measurement.DU))
            Case Else
              t.AddCell(FaultLoopData(cir.Measurement.Zs, cir.Measurement.Ik), , , , , 2)
          End Select
          'For Centralized Protocol
          t.LastRowCells.ForEach(Sub(cell)
                                   If cell.RowSpan = 1 Then
                                     cell.FixedHeight = CELL_FIXED_HEIGHT
                                   End If
                                 End Sub)

          t = UpdateTotalRowsAndSetNewTableIfNeed(t)

          For Each e As Circuit In lowpinakas.ExtraIncomerCircuits
            Dim i As Integer = lowpinakas.ExtraIncomerCircuits.IndexOf(e) + 1
            t.AddCells({$"0{i}"})
            t.AddCells({e.Load.Name}, , , Style.HorizontalAlignments.Left)

            t.AddCells(ThreeCellsForCable(e))

            t.AddCell(ReplaceRisoWith(e))
            t.AddCell(ReplaceRisoWithout(e))
            t.AddCell(CStr(e.Overcurrent))
            t.AddCell(If(e.In = 0, "", $"{e.In:N0}"))
            t.AddCell(CStr(e.RCDIn))

            t.AddCell(If(e.RCDIdn = 0, "", $"{e.RCDIdn:N0}"))

            t.AddCell(ReplaceZero(e.Measurement.RCDImess, "N1"))
            t.AddCell(ReplaceZero(e.Measurement.RCDVmess, "N1"))

            Select Case _IP.AccordingToIndex
              Case Installations.InspectionProtocol.Norm.ELOT60364
                t.AddCell(FaultLoopData(e.Measurement.Zs, e.Measurement.Ik))

                t.AddCell(VoltageDropData(e.Measurement.ZLine, e.Measurement.DU))
              Case Else
                t.AddCell(FaultLoopData(e.Measurement.Zs, e.Measurement.Ik), , , , , 2)
            End Select
            ' Like the main board's extra incomers, these rows only bump the counter and get no
            ' fixed height.
            nTotalRowsPerPage += 1
          Next

          For Each cir In lowpinakas.AllCircuits
            ' Numbering restarts at 1 for each board.
            t.AddCell($"{lowpinakas.AllCircuits.IndexOf(cir) + 1}")
            t.AddCells({cir.Load.Name}, , , Style.HorizontalAlignments.Left)

            t.AddCells(ThreeCellsForCable(cir))
            t.AddCell(ReplaceRisoWith(cir))
            t.AddCell(ReplaceRisoWithout(cir))
            t.AddCell(CStr(cir.Overcurrent))
            t.AddCell(cir.In.ToString("N1"))
            t.AddCell(CStr(cir.RCDIn))

            t.AddCell(IIf(cir.RCDIdn = 0, "", cir.RCDIdn.ToString("N0")).ToString())

            t.AddCell(ReplaceZero(cir.Measurement.RCDImess, "N1"))
            t.AddCell(ReplaceZero(cir.Measurement.RCDVmess, "N1"))

            Select Case _IP.AccordingToIndex
              Case Installations.InspectionProtocol.Norm.ELOT60364
                t.AddCell(FaultLoopData(cir.Measurement.Zs, cir.Measurement.Ik))
                t.AddCell(VoltageDropData(cir.Measurement.ZLine, cir.Measurement.DU))
              Case Else
                t.AddCell(FaultLoopData(cir.Measurement.Zs, cir.Measurement.Ik), , , , , 2)
            End Select
            'For Centralized Protocol
            t.LastRowCells.ForEach(Sub(cell)
                                     If cell.RowSpan = 1 Then
                                       cell.FixedHeight = CELL_FIXED_HEIGHT
                                     End If
                                   End Sub)

            t = UpdateTotalRowsAndSetNewTableIfNeed(t)
          Next
        End If
      Next

      For Each pv As Inverter In _project.SolarPowerSources
        For Each ds As DistributionNode In pv.SubNodes
          ' This is an exact type test, so a subclass of MPPT would not match here, unlike TypeOf.
          If ds.GetType Is GetType(MPPT) Then
            Dim mpptNode As MPPT = CType(ds, MPPT)
            ' An MPPT node without an internal board adds nothing, not even a title row.
            If mpptNode.InternalPinakas IsNot Nothing Then
              Dim pin As Pinakas = mpptNode.InternalPinakas
              ' The DC board title shows VDC and no phases, and the board gets only circuit rows,
              ' with no incomer or extra incomer rows.
              t.AddCell($"{pin.ShortName}  ,  {pin.Name} /{pin.Voltage:N0} VDC", ,
                        System.Drawing.Color.LightGray, Style.HorizontalAlignments.Center, , 15)
              t = UpdateTotalRowsAndSetNewTableIfNeed(t)

              For Each cir In pin.AllCircuits
                t.AddCell($"{pin.AllCircuits.IndexOf(cir) + 1}")
                t.AddCells({cir.Load.Name}, , , Style.HorizontalAlignments.Left)

                t.AddCells(ThreeCellsForCable(cir))
                t.AddCell(ReplaceRisoWith(cir))
                t.AddCell(ReplaceRisoWithout(cir))
                t.AddCell(CStr(cir.Overcurrent))
                t.AddCell(cir.In.ToString("N1"))
                t.AddCell(CStr(cir.RCDIn))

                t.AddCell(IIf(cir.RCDIdn = 0, "", cir.RCDIdn.ToString("N0")).ToString())

                t.AddCell(ReplaceZero(cir.Measurement.RCDImess, "N1"))
                t.AddCell(ReplaceZero(cir.Measurement.RCDVmess, "N1"))
                Select Case _IP.AccordingToIndex
                  Case Installations.InspectionProtocol.Norm.ELOT60364
                    t.AddCell(FaultLoopData(cir.Measurement.Zs, cir.Measurement.Ik))
                    t.AddCell(VoltageDropData(cir.Measurement.ZLine, cir.Measurement.DU))
                  Case Else
                    t.AddCell(FaultLoopData(cir.Measurement.Zs, cir.Measurement.Ik), , , , , 2)
                End Select
                'For Centralized Protocol
                t.LastRowCells.ForEach(Sub(cell)
                                         If cell.RowSpan = 1 Then
                                           cell.FixedHeight = CELL_FIXED_HEIGHT
                                         End If
                                       End Sub)

                t = UpdateTotalRowsAndSetNewTableIfNeed(t)
              Next
            End If
          End If
        Next
      Next

      ' Pads the final table so that its row count less two reaches NoOfEmptyRows. Example: with
      ' NoOfEmptyRows = 10 and 7 rows, 7 - 2 = 5 ≤ 10, so 10 - 7 + 2 = 5 empty rows are added.
      ' With exactly 12 rows zero rows are added, and longer tables are left alone.
      If (t.Rows.Count - 2) <= NoOfEmptyRows Then
        t.AddRowsWithEmptyCellsWithFixedHeight(NoOfEmptyRows - t.Rows.Count + 2, CELL_FIXED_HEIGHT)
      End If

      ' Called once, on whichever table t holds after the last swap.
      SetBordersAndAddToContent(t)
    End Sub
#End Region

#End Region
#End Region
#End Region
  End Class
End Namespace
