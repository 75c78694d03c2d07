' Condenses a set of monthly hourly cooling-load tables into the peak figures that a room or flat
' stores. The constructor flattens the components of every month and picks the sensible-total
' component with the highest peak. That component fixes the design month and hour, and the latent
' and outdoor-air loads are read at that same month and hour. The coil-total peak is found
' separately. SaveTo copies these figures and the full component list onto a Room or Flat, and
' EqualWith compares stored figures against them, using a 0.00001 tolerance on doubles.
Imports VelmeMex.TSystem.MathExtensions

Namespace Cooling
Public Class CalculationResult
    Public ReadOnly MonthResultTables As IEnumerable(Of MonthResultsTable)
    Public ReadOnly RSH As Double
    Public ReadOnly RLH As Double
    Public ReadOnly OASH As Double
    Public ReadOnly OALH As Double
    Public ReadOnly MonthSpace As Integer
    Public ReadOnly HourSpace As Integer
    Public ReadOnly Coil As Double
    Public ReadOnly MonthCoil As Integer
    Public ReadOnly HourCoil As Integer
    Public ReadOnly Flat As Elements.Flat
    Public ReadOnly Room As Room

    Public Sub New(item As Object, monthResults As IEnumerable(Of MonthResultsTable))
        ' Only a Room sets Room and Flat. For any other item, including a Flat, both stay Nothing.
        If TypeOf item Is Room Then
            Room = item
            Flat = Room.ArchRoom.Flat
        End If

        MonthResultTables = monthResults

        Dim components = monthResults.SelectMany(Function(t) t.Components).ToList
        ' With no components at all, every load stays 0 and every month and hour stays 0.
        If Not components.Any Then
            Return
        End If

        ' First throws when no CL_TOTAL2_SENSIBLE component exists, so the tables must already
        ' contain totals. Sorting by MaxValue picks the month with the highest sensible peak.
        Dim rshComponent = components.Where(Function(c) c.Key = Component.Key.CL_TOTAL2_SENSIBLE).OrderByDescending(Function(c) c.MaxValue).First
        RSH = rshComponent.MaxValue
        MonthSpace = rshComponent.Month
        ' HourSpace is treated as 1-based below: hour 15 reads array index 14.
        HourSpace = rshComponent.HourOfValue(RSH)

        ' Latent and outdoor-air loads are taken at the sensible peak's month and hour, not at
        ' their own peaks. A missing component leaves that figure at 0.
        Dim latentComponent = components.Where(Function(c) c.Month = MonthSpace AndAlso c.Key = Component.Key.CL_TOTAL3_LATENT).FirstOrDefault
        If latentComponent IsNot Nothing Then
            RLH = latentComponent.HourlyValues.Array(HourSpace - 1)
        End If

        Dim oasComponent = components.Where(Function(c) c.Month = MonthSpace AndAlso c.Key = Component.Key.HG_VENTIL_SENSIBLE).FirstOrDefault
        If oasComponent IsNot Nothing Then
            OASH = oasComponent.HourlyValues.Array(HourSpace - 1)
        End If

        Dim oalComponent = components.Where(Function(c) c.Month = MonthSpace AndAlso c.Key = Component.Key.HG_VENTIL_LATENT).FirstOrDefault
        If oalComponent IsNot Nothing Then
            OALH = oalComponent.HourlyValues.Array(HourSpace - 1)
        End If

        ' The coil peak is chosen independently, so MonthCoil and HourCoil can differ from
        ' MonthSpace and HourSpace. First throws if no CL_TOTAL4_COIL component exists.
        Dim coilComponent = components.Where(Function(c) c.Key = Component.Key.CL_TOTAL4_COIL).OrderByDescending(Function(c) c.MaxValue).First
        Coil = coilComponent.MaxValue
        MonthCoil = coilComponent.Month
        HourCoil = coilComponent.HourOfValue(Coil)
    End Sub

    ''' <summary>
    ''' OASH and OALH are not part of the comparison.
    ''' </summary>
    Public Function EqualWith(room As Room) As Boolean
        If Not TSystem.Double.AreEqual(room.RSH, RSH, 0.00001) Then
            Return False
        End If
        If Not TSystem.Double.AreEqual(room.RLH, RLH, 0.00001) Then
            Return False
        End If
        If Not TSystem.Double.AreEqual(room.Coil, Coil, 0.00001) Then
            Return False
        End If
        If room.MonthCoil <> MonthCoil Then
            Return False
        End If
        If room.HourCoil <> HourCoil Then
            Return False
        End If
        If room.MonthSpace <> MonthSpace Then
            Return False
        End If
        If room.HourSpace <> HourSpace Then
            Return False
        End If
        Return True
    End Function

    Public Function EqualWith(flat As Elements.Flat) As Boolean
        If Not TSystem.Double.AreEqual(flat.RSH, RSH, 0.00001) Then
            Return False
        End If
        If Not TSystem.Double.AreEqual(flat.RLH, RLH, 0.00001) Then
            Return False
        End If
        If Not TSystem.Double.AreEqual(flat.Coil, Coil, 0.00001) Then
            Return False
        End If
        If flat.MonthCoil <> MonthCoil Then
            Return False
        End If
        If flat.HourCoil <> HourCoil Then
            Return False
        End If
        If flat.MonthSpace <> MonthSpace Then
            Return False
        End If
        If flat.HourSpace <> HourSpace Then
            Return False
        End If
        Return True
    End Function

    Public Function Tabulate() As String
        Dim nLine As String = Environment.NewLine & Environment.NewLine & Environment.NewLine
        ' Three newlines leave two blank lines between consecutive month tables.
        Return String.Join(nLine, MonthResultTables.Select(Function(t) t.Tabulate))
    End Function

    ''' <summary>
    ''' A Flat receives its fields directly and gets no OASH or OALH. Clearing before AddRange keeps
    ''' repeated saves from piling up components.
    ''' </summary>
    Public Sub SaveTo(flat As Elements.Flat)
        flat.RSH = RSH
        flat.MonthSpace = MonthSpace
        flat.HourSpace = HourSpace
        flat.RLH = RLH
        flat.Coil = Coil
        flat.MonthCoil = MonthCoil
        flat.HourCoil = HourCoil
        flat.CoolingCalculationResults.Clear()
        flat.CoolingCalculationResults.AddRange(MonthResultTables.SelectMany(Function(t) t.Components))
    End Sub

    ''' <summary>
    ''' The four load figures go through the room's Set..._Calculated methods rather than plain
    ''' assignment.
    ''' </summary>
    Public Sub SaveTo(room As Room)
        room.SetRSH_Calculated(RSH)
        room.SetRLH_Calculated(RLH)
        room.SetOASH_Calculated(OASH)
        room.SetOALH_Calculated(OALH)
        room.MonthSpace = MonthSpace
        room.HourSpace = HourSpace
        room.Coil = Coil
        room.MonthCoil = MonthCoil
        room.HourCoil = HourCoil
        room.CoolingCalculationResults.Clear()
        room.CoolingCalculationResults.AddRange(MonthResultTables.SelectMany(Function(t) t.Components))
    End Sub

    ''' <summary>
    ''' Saves, then returns this result so the call can be chained.
    ''' </summary>
    Public Function SavedTo(room As Room) As CalculationResult
        SaveTo(room)
        Return Me
    End Function

    Public Function SavedTo(flat As Elements.Flat) As CalculationResult
        SaveTo(flat)
        Return Me
    End Function
End Class
End Namespace
