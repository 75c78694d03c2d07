' Models a panel bus bar as a node in a tree whose children are circuits and nested bus bars, and
' derives its phases, voltage label, power, currents and numbering from that tree. A bus bar with
' no parent bus bar is the main one: it takes its phases and working voltage from its panel and
' refuses per-bus-bar current and phase edits. Child lists raise add and remove events, which keep
' each child's panel and parent links in step, and Initialize re-applies those links down the
' tree. Power, current and rating form a chain, Power to Ib to Imax and In, so changes to child
' loads flow upward.
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.DataTypes
Imports VelmeMex.Reports
Imports VelmeMex.Serialization

Namespace Elements
Public Class BusBar
  Inherits BusbarElement

#Region "Fields"
  ''' <summary>
  ''' Child circuits and sub bus bars in list order; its AddedItem and RemovedItem events are wired
  ''' in every constructor to set or clear each child's panel and parent links.
  ''' </summary>
  Private _BusBarElements As New TList(Of BusbarElement)
  Private _IsCoupler As New TBoolean(False, True, , )
  Private _Name As New TString("BusBar", True)
  Private _Phases As New TInteger(3, , , 1, 3, 2, , "Αριθμός φάσεων (1 ή 3)", True, )
  Private _PhaseNo As New TInteger(1, , , , , 1, , , True, )
  ''' <summary>
  ''' Holds the standard number copied from settings; Standard reads it only when _ES is Nothing.
  ''' </summary>
  Private _Standard As New TInteger(0, , , , , 1, , , True, )
  Private _InUser As New TDoubleU(10, Global.VelmeMex.Units.Current.A, , "N1", , , 1, "In_USER", "Ρεύμα προστατευτικής διάταξης σε Α που ορίζει ο χρήστης", True, , , False)
  Private _InManuallyFlag As New TBoolean(False, True, , )
  Private _ImaxSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0,, "N1",,, 1,,,,, VelmeMex.DataTypes.SchemaInfo.PropType.DoNotStore,, )
#End Region

#Region "Constructors"

  Public Sub New()
    MyBase.new()
    _BusBar = Nothing
    _Standard.Value = 0
    AddHandler _BusBarElements.AddedItem, AddressOf _FeedingElements_AddedItem
    AddHandler _BusBarElements.RemovedItem, AddressOf _FeedingElements_RemovedItem
  End Sub

  ''' <summary>
  ''' Builds a main bus bar for a panel; any panel phase count other than 3 is stored as 1.
  ''' </summary>
  Public Sub New(parentPinakas As Pinakas, settings As VelmeMex.Electrical.Settings)
    MyBase.new(settings)
    _Pinakas = parentPinakas
    _BusBar = Nothing
    _Standard.Value = settings.Standard
    AddHandler _BusBarElements.AddedItem, AddressOf _FeedingElements_AddedItem
    AddHandler _BusBarElements.RemovedItem, AddressOf _FeedingElements_RemovedItem

    If parentPinakas.Phases = 3 Then
      _Phases.Value = 3
    Else
      _Phases.Value = 1
    End If
  End Sub

  ''' <summary>
  ''' Builds a sub bus bar or coupler. The parent link is set before Phases is assigned because the
  ''' Phases setter throws on a main bus bar. Medium-voltage panels get three library materials and
  ''' are forced to three phases; otherwise one RCD material is added and the parent's phase count
  ''' is copied.
  ''' </summary>
  Public Sub New(parentBusBar As BusBar, settings As VelmeMex.Electrical.Settings, Optional isCoupler As Boolean = False)
    MyBase.new(settings)
    _Pinakas = parentBusBar.Pinakas
    _BusBar = parentBusBar
    _Standard.Value = settings.Standard
    Me.IsCoupler = isCoupler
    AddHandler _BusBarElements.AddedItem, AddressOf _FeedingElements_AddedItem
    AddHandler _BusBarElements.RemovedItem, AddressOf _FeedingElements_RemovedItem
    With Electrical.Libraries.SwitchgearMaterials.SharedLib
      If parentBusBar.Pinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then
        Materials.Add(New SwitchgearMaterial(Me, .GetMaterial(New Guid("40CC956F-B333-4E72-81E9-898328AA8428")), settings))
        Materials.Add(New SwitchgearMaterial(Me, .GetMaterial(New Guid("5B38584A-DA38-4305-B4C3-8A127ED53F0E")), settings))
        Materials.Add(New SwitchgearMaterial(Me, .GetMaterial(New Guid("DE09F1D6-6121-46EF-BBBD-0C55228E9B18")), settings))
        Phases = 3
      Else
        If parentBusBar.Phases = 3 Then
          Materials.Add(New SwitchgearMaterial(Me, .GetDefaultMaterial(VelmeMex.Electrical.Libraries.Material.DefaultMaterials.RCD_TYPE_A_2P), settings))
          Phases = 3
        Else
          Materials.Add(New SwitchgearMaterial(Me, .GetDefaultMaterial(VelmeMex.Electrical.Libraries.Material.DefaultMaterials.RCD_TYPE_A_2P), settings))
          Phases = 1
        End If
      End If
    End With
  End Sub

#End Region

#Region "Methods"
  ''' <summary>
  ''' Re-applies panel and parent links to every child before initializing it, so a tree built
  ''' without the add events still ends up linked; child bus bars repeat this for their own
  ''' children.
  ''' </summary>
  Public Overrides Sub Initialize(settings As Settings)
    MyBase.Initialize(settings)
    _Standard.Value = settings.Standard
    For Each be In Me.BusBarElements
      be.SetPinakas(Pinakas)
      be.SetParentBusBarReference(Me)
      be.Initialize(settings)
    Next
    For Each m As SwitchgearMaterial In Me.Materials
      m.Initialize(Me, settings)
    Next
  End Sub

  Private Sub _FeedingElements_AddedItem(Sender As IList(Of BusbarElement), NewElement As BusbarElement)
    NewElement.SetPinakas(Pinakas)
    NewElement.SetParentBusBarReference(Me)
  End Sub

  Private Sub _FeedingElements_RemovedItem(sender As IList(Of BusbarElement), removedCircuit As BusbarElement)
    removedCircuit.SetPinakas(Nothing)
    removedCircuit.SetParentBusBarReference(Nothing)
  End Sub

  Public ReadOnly Property BusBarElements As ExtendedList(Of BusbarElement)
    Get
      Return _BusBarElements
    End Get
  End Property

  ''' <summary>
  ''' For a sub bus bar, the first material in the Transformers application field sets the ratio;
  ''' the loop stops at that material even when its ratio is not positive, in which case the ratio
  ''' stays 1. Example: three phases, ULL 400, ratio 2 gives "3~200V 50Hz". A phase count other than
  ''' 1 or 3 yields only the "V ...Hz" part.
  ''' </summary>
  Public ReadOnly Property WorkingVoltage As String
    Get
      If IsMainBusBar Then
        Return Pinakas.WorkingVoltage
      Else
        Dim ratio As Double = 1
        For Each m As SwitchgearMaterial In Me.Materials
          If m.LibMaterial?.ApplicationField = Electrical.Libraries.Material.ApplicationsField.Transformers Then
            If m.TrafoRatio > 0 Then
              ratio = m.TrafoRatio
            End If
            Exit For
          End If
        Next
        Dim st As String = ""
        If Phases = 1 Then st = String.Format("1~{0:N1}", _ES.LowVoltageULN / ratio)
        If Phases = 3 Then
          ' Without a transformer ratio, three-phase shows the line-to-line voltage. With a ratio,
          ' it shows ULL / ratio. Example: ULN 230 with ratio 2 on one phase gives "1~115.0V
          ' 50Hz".
          If ratio = 1 Then
            st = String.Format("3~{0:N0}", _ES.LowVoltageULL)
          Else
            st = String.Format("3~{0:N0}", _ES.LowVoltageULL / ratio)
          End If

        End If
        Return st & String.Format("V {0:N0}Hz", _ES.Hz)
      End If
    End Get
  End Property

  ''' <summary>
  ''' Depth-first, pre-order: each sub bus bar appears before all of its own descendants.
  ''' </summary>
  Public ReadOnly Property GetBusBarElementsRecursive As ExtendedList(Of BusbarElement)
    Get
      Dim bbe As New ExtendedList(Of BusbarElement)
      For Each e In BusBarElements
        bbe.Add(e)
        If TypeOf (e) Is BusBar Then
          bbe.AddRange(CType(e, BusBar).GetBusBarElementsRecursive)
        End If
      Next
      Return bbe
    End Get
  End Property

  ''' <summary>
  ''' Looks only at direct children, not the whole subtree.
  ''' </summary>
  Public ReadOnly Property Get1PhasedElements As ExtendedList(Of BusbarElement)
    Get
      Dim bbe As New ExtendedList(Of BusbarElement)
      For Each e In BusBarElements
        If e.Phases = 1 Then bbe.Add(e)
      Next
      Return bbe
    End Get
  End Property

#End Region

#Region "Properties"

  Public Overrides Property Name As String
    Get
      Return _Name.Value
    End Get
    Set(ByVal value As String)
      _Name.Value = value
    End Set
  End Property

  Public Overrides Property Phases As Integer
    Get
      ' A main bus bar with no panel falls back to the stored value.
      If IsMainBusBar AndAlso Pinakas IsNot Nothing Then
        Return Pinakas.Phases
      Else
        Return _Phases.Value
      End If
    End Get
    Set(ByVal value As Integer)
      If IsMainBusBar Then
        Throw New Exception("Cannot change phases of mainbusbar. Please change panel's phases")
      Else
        _Phases.Value = value
      End If
    End Set
  End Property

  Public Overrides Property PhaseNo As VelmeMex.Electrical.PhaseNos
    Get
      ' A main bus bar always reports all three phases, and setting it is silently ignored.
      If Me.IsMainBusBar Then
        Return Electrical.PhaseNos.L123
      Else
        Return _PhaseNo.Value
      End If
    End Get
    Set(value As PhaseNos)
      If Me.IsMainBusBar Then
        Exit Property
      Else
        _PhaseNo.Value = value
      End If
    End Set
  End Property

  Public Property IsCoupler As Boolean
    Get
      Return _IsCoupler.Value
    End Get
    Set(value As Boolean)
      _IsCoupler.Value = value
    End Set
  End Property

  ''' <summary>
  ''' Both get and set throw on the main bus bar, so callers must check IsMainBusBar first.
  ''' </summary>
  Public Overrides Property InUser As Double
    Get
      If IsMainBusBar Then
        Throw New Exception("InUser not available for mainbusbar")
      Else
        Return _InUser.Value
      End If
    End Get
    Set(value As Double)
      If IsMainBusBar Then
        Throw New Exception("InUser not available for mainbusbar")
      Else
        _InUser.Value = value
      End If
    End Set
  End Property

  Public Overrides Property InManuallyFlag As Boolean
    Get
      Return _InManuallyFlag.Value
    End Get
    Set(value As Boolean)
      _InManuallyFlag.Value = value
    End Set
  End Property

  ''' <summary>
  ''' Uses an exact type match, so subclasses of Circuit are left out; the result is sorted by
  ''' SortNo.
  ''' </summary>
  Public ReadOnly Property GetCircuits As ExtendedList(Of Circuit)
    Get
      Dim l As New ExtendedList(Of Circuit)
      For Each e As BusbarElement In _BusBarElements
        If e.GetType Is GetType(Circuit) Then l.Add(e)
      Next
      l.Sort("SortNo")
      Return l
    End Get
  End Property

  Public ReadOnly Property StartOfBusBarCircuit As Circuit
    Get
      If GetCircuits.Count = 0 Then
        Return Nothing
      Else
        Return GetCircuits(0)
      End If
    End Get
  End Property

  ''' <summary>
  ''' The getter returns the zero-based index in the parent's list, while the setter treats the
  ''' value as a one-based position: setting 1 inserts at index 0.
  ''' </summary>
  Public Overrides Property SortNo As Integer
    Get
      If IsMainBusBar Then
        Return 0
      Else
        Return ParentBusBar.BusBarElements.IndexOf(Me)
      End If
    End Get
    Set(value As Integer)
      If Not IsMainBusBar Then
        If ParentBusBar.BusBarElements.Contains(Me) Then
          ParentBusBar.BusBarElements.Remove(Me)
        End If
        ParentBusBar.BusBarElements.Insert(value - 1, Me)
      End If
    End Set
  End Property

  ''' <summary>
  ''' Numbers the bus bar after every circuit that comes before it under its parent, counting a
  ''' preceding sub bus bar by all its nested circuits. Example: parent number 1, preceded by two
  ''' circuits and a sub bus bar holding three circuits, gives 1 + 5 = 6; a coupler under a non-main
  ''' parent adds 1 for 7.
  ''' </summary>
  Public Overrides ReadOnly Property SingleLineNo() As Integer
    Get
      If Me.IsMainBusBar = True Then Return 1
      Dim pos As Integer = 0
      Dim leap As Integer = IIf(IsCoupler AndAlso Not ParentBusBar.IsMainBusBar, 1, 0)
      For Each e As BusbarElement In ParentBusBar.BusBarElements
        If e.Equals(Me) Then
          Exit For
        ElseIf TypeOf e Is Circuit Then
          pos += 1
        ElseIf TypeOf e Is BusBar Then
          pos += CType(e, BusBar).GetCircuitsRecursive.Count
        End If
      Next
      Return ParentBusBar.SingleLineNo + pos + leap
    End Get
  End Property

  Public ReadOnly Property IsMainBusBar As Boolean
    Get
      Return ParentBusBar Is Nothing
    End Get
  End Property

  ''' <summary>
  ''' Child Power is summed recursively, since each child bus bar sums its own children.
  ''' </summary>
  Public Overrides ReadOnly Property Power As Double
    Get
      ' Besides the children's power, on the main bus bar only, the kVA of each panel extra
      ' source whose exact type is MVGenerator is added.
      Dim totalPower As Double = BusBarElements.Sum(Function(e As BusbarElement) e.Power)
      For Each tx In Me.Pinakas.ExtraSources
        If IsMainBusBar AndAlso tx.GetType Is GetType(MVGenerator) = True Then totalPower += tx.kVA
      Next
      Return totalPower
    End Get
  End Property


  ''' <summary>
  ''' Power is scaled by 1000 and divided by voltage times 0.85; a single-phase bus bar on a
  ''' three-phase panel uses U / 1.732. The three-phase divisor 1.4722 equals 1.732 × 0.85. Example:
  ''' Power 10 at U 400 on three phases gives 10000 / 588.88 ≈ 16.98.
  ''' </summary>
  Public Overrides ReadOnly Property Ib As Double
    Get
      Dim U = Pinakas.Voltage
      Dim current = 0.0
      If Me.Phases = 1 Then
        If Me.Pinakas.Phases = 1 Then
          'Single phase switchboard
          current = 1000.0 * Power / (U * 0.85)
        Else
          current = 1000.0 * Power / ((U / 1.732) * 0.85)      '1ΦΑ
        End If
      Else
        'Three-phase bus bar
        current = 1000.0 * Power / (1.4722 * U)       '3ΦΑ
      End If
      Return current
    End Get
  End Property

  Public Overrides ReadOnly Property Imotor As Double
    Get
      Return Ib
    End Get
  End Property

  ''' <summary>
  ''' Spreads kW × Diversity of direct Circuit children over R, S and T, splitting three-phase loads
  ''' into thirds; single-phase loads whose PhaseNo is not L1, L2 or L3 are not counted, and sub bus
  ''' bars are not included. The busiest phase's share scales 3 × Ib. Example: R 6, S 3, T 3 gives R
  ''' 50%, so Imax = 1.5 × Ib. With no load each share is 33.3%, giving 0.999 × Ib.
  ''' </summary>
  Public ReadOnly Property Imax As Double
    Get
      Dim currentLoad As New Dictionary(Of Char, Double)
      currentLoad.Add("R"c, 0.0)
      currentLoad.Add("S"c, 0.0)
      currentLoad.Add("T"c, 0.0)

      For Each c As Circuit In GetCircuits
        If c.Load.Phases = 3 Then
          'Triphase circuits are divided in 3
          currentLoad("R"c) += (c.Load.kW * c.Load.Diversity / 3)
          currentLoad("S"c) += (c.Load.kW * c.Load.Diversity / 3)
          currentLoad("T"c) += (c.Load.kW * c.Load.Diversity / 3)
        Else
          Select Case c.Load.PhaseNo
            Case PhaseNos.L1
              currentLoad("R"c) += (c.Load.kW * c.Load.Diversity)
            Case PhaseNos.L2
              currentLoad("S"c) += (c.Load.kW * c.Load.Diversity)
            Case PhaseNos.L3
              currentLoad("T"c) += (c.Load.kW * c.Load.Diversity)
          End Select
        End If

      Next
      'Now, find the balance of loads on all 3 phases
      Dim ld = currentLoad("R"c) + currentLoad("S"c) + currentLoad("T"c)
      Dim pr = 33.3
      Dim ps = 33.3
      Dim pt = 33.3
      If ld > 0 Then
        pr = currentLoad("R"c) * 100 / ld
        ps = currentLoad("S"c) * 100 / ld
        pt = currentLoad("T"c) * 100 / ld
      End If
      Dim imr = 3 * Ib * (pr / 100)
      Dim ims = 3 * Ib * (ps / 100)
      Dim imt = 3 * Ib * (pt / 100)
      Return If(Phases = 1, Ib, Math.Max(imr, Math.Max(ims, imt)))

    End Get
  End Property

  Public Overrides ReadOnly Property I1 As Double
    Get
      Return [In]
    End Get
  End Property

  ''' <summary>
  ''' Picks the smallest standard rating at or above Ib, with 13 offered only when
  ''' Permitted13AMCBCheck is set. Example: Ib 11 gives 13 or 16, and Ib 17 gives 20. Above 125 no
  ''' rating matches, so rated stays 0 and Ib itself is returned. The manual path returns InUser,
  ''' which throws on a main bus bar.
  ''' </summary>
  Public Overrides ReadOnly Property [In] As Double
    Get
      If InManuallyFlag Then Return InUser
      Dim F As Integer()
      If _ES.Permitted13AMCBCheck Then
        F = {10, 13, 16, 20, 25, 32, 40, 50, 63, 80, 100, 125}
      Else
        F = {10, 16, 20, 25, 32, 40, 50, 63, 80, 100, 125}
      End If

      Dim baseCurrent = Ib
      Dim rated As Double
      For Each Cn In F
        If Cn >= baseCurrent Then rated = Cn : Exit For
      Next
      Dim l = 0R 'InLow
      rated = Math.Max(rated, l)
      If rated = 0 Then rated = baseCurrent
      Return rated
    End Get
  End Property

  Public Overrides ReadOnly Property DiversityKW As Double
    Get
      Return BusBarElements.Sum(Function(e As BusbarElement) e.DiversityKW)
    End Get
  End Property


  ''' <summary>
  ''' Every element that is not a BusBar is cast to Circuit, so the tree is expected to hold only
  ''' these two kinds; the result keeps list order and is not sorted.
  ''' </summary>
  Public ReadOnly Property GetCircuitsRecursive As List(Of Circuit)
    Get
      Dim l As New List(Of Circuit)
      Dim c = Me
      For Each e As BusbarElement In BusBarElements
        If TypeOf e Is BusBar Then
          l.AddRange(CType(e, BusBar).GetCircuitsRecursive)
        Else
          l.Add(CType(e, Circuit))
        End If
      Next
      Return l
    End Get
  End Property


  Public ReadOnly Property GetSubBusBars As ExtendedList(Of BusBar)
    Get
      Dim l As New TList(Of BusBar)
      For Each e As BusbarElement In _BusBarElements
        If e.GetType Is GetType(BusBar) Then l.Add(e)
      Next
      l.Sort("SortNo")
      Return l
    End Get
  End Property

  ''' <summary>
  ''' Searches the whole subtree, not just direct children, and keeps only exact BusBar instances
  ''' marked as couplers.
  ''' </summary>
  Public ReadOnly Property GetCouplersRecursive As ExtendedList(Of BusBar)
    Get
      Dim l As New TList(Of BusBar)
      For Each e As BusbarElement In GetBusBarElementsRecursive
        If e.GetType Is GetType(BusBar) AndAlso CType(e, BusBar).IsCoupler Then l.Add(e)
      Next
      l.Sort("SortNo")
      Return l
    End Get
  End Property

  Public Enum PhaseRestriction
    NoRestriction
    IsMainBusBar
    ParentPinakasIs1Phased
    ParentBusBarIs1Phased
    Has3PhasedCircuits
    Has3PhasedBusBars
  End Enum
  ''' <summary>
  ''' Checks run in a fixed order, and the first one that fails sets the reason. A three-phase bus
  ''' bar holding three-phase sub bus bars or circuits cannot be reduced; a single-phase panel
  ''' blocks any change; a single-phase bus bar under a single-phase parent cannot be raised.
  ''' ignoreMainBusbar skips only the first check, and the parent check guards against a main bus
  ''' bar.
  ''' </summary>
  Public Function CanChangePhases(Optional ByRef reason As PhaseRestriction = PhaseRestriction.NoRestriction, Optional ignoreMainBusbar As Boolean = False) As Boolean
    If Not ignoreMainBusbar AndAlso IsMainBusBar Then
      reason = PhaseRestriction.IsMainBusBar
      Return False
    End If
    If Me.Phases = 3 AndAlso Me.Has3PhasedBusBars Then
      reason = PhaseRestriction.Has3PhasedBusBars
      Return False
    End If
    If Me.Phases = 3 AndAlso Me.Has3PhasedCircuits Then
      reason = PhaseRestriction.Has3PhasedCircuits
      Return False
    End If
    If Pinakas.Phases = 1 Then
      reason = PhaseRestriction.ParentPinakasIs1Phased
      Return False
    End If
    If Me.Phases = 1 AndAlso Not Me.IsMainBusBar AndAlso Me.ParentBusBar.Phases = 1 Then
      reason = PhaseRestriction.ParentBusBarIs1Phased
      Return False
    End If
    reason = PhaseRestriction.NoRestriction
    Return True
  End Function

  ''' <summary>
  ''' These three checks look only at direct children.
  ''' </summary>
  Public ReadOnly Property Has3PhasedElements As Boolean
    Get
      'Return True, if bb has at least 1 3-phased element (bb or circuit)
      Return Me.BusBarElements.Any(Function(b) b.Phases = 3)
    End Get
  End Property
  Public ReadOnly Property Has3PhasedCircuits As Boolean
    Get
      'Return True, if bb has at least 1 3-phased circuit
      Return Me.BusBarElements.OfType(Of Circuit).Any(Function(b) b.Phases = 3)
    End Get
  End Property
  Public ReadOnly Property Has3PhasedBusBars As Boolean
    Get
      'Return True, if bb has at least 1 3-phased bus bar
      Return Me.BusBarElements.OfType(Of BusBar).Any(Function(b) b.Phases = 3)
    End Get
  End Property


  ''' <summary>
  ''' Starts from the chain returned by the panel's incomer circuit and appends this bus bar last;
  ''' the main bus bar is never appended.
  ''' </summary>
  Public Overrides Function GetRecursiveUpStreamBusbarElements(Optional IncludeMyself As Boolean = True) As List(Of BusbarElement)
    Dim bl = Pinakas.IncomerCircuit.GetRecursiveUpStreamBusbarElements(True)
    If IncludeMyself AndAlso Not IsMainBusBar Then bl.Add(Me)
    Return bl
  End Function

  ''' <summary>
  ''' Own materials come first, then each child's estimate, with the feeding-cable flag passed down
  ''' the tree.
  ''' </summary>
  Public Overrides ReadOnly Property GetEstimateOfQuantities(Optional IncludeSubPanelFeedingCable As Boolean = True) As EstimateOfQuantities
    Get
      Dim eq = New EstimateOfQuantities
      Me.Materials.ToList.ForEach(Sub(m) eq.AddRange(m.GetEstimateOfQuantities))
      BusBarElements.ToList.ForEach(Sub(be) eq.AddRange(be.GetEstimateOfQuantities(IncludeSubPanelFeedingCable)))
      Return eq
    End Get
  End Property

  Public Overrides ReadOnly Property Standard As ElectricalStandard
    Get
      If _ES IsNot Nothing Then
        Return _ES.Standard
      Else
        Return CType(_Standard.Value, ElectricalStandard)
      End If
    End Get
  End Property


#End Region


End Class
End Namespace
