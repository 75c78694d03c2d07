' Models an electrical distribution board in a supply tree and turns the loads wired to it into
' the figures used to size its supply. The board owns an incomer circuit, optional extra incomer
' circuits fed by other sources, and a main busbar whose recursive tree yields the outgoing
' circuits; most calculations start from that tree through AllCircuits. CalculatekWAndIncomerCable
' totals circuit loads, reads the totals already stored on fed sub-boards, derives power factor,
' design current and phase currents, sizes the incomer cable, resizes the parent's feeding circuit
' and can repeat the step for every board above. Because a board reads its children's stored
' results, children must be calculated before their parents. The other members label the board,
' pick its voltage from its parent or the settings, accumulate voltage drop, list materials and
' symbols, and check its incomer and connections.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.DataTypes
Imports VelmeMex.Models
Imports VelmeMex.Drawings
Imports VelmeMex.Applications

Namespace Elements
	''' <summary>
	''' Board node in the distribution tree. ParentNode, SubNodes and Phases are inherited, while
	''' this class owns one incomer circuit, a list of extra incomer circuits and a main busbar
	''' whose sub-busbars and circuits hold every outgoing feeder. The totals it stores after a
	''' calculation are what its parent board reads on the parent's own recalculation.
	''' </summary>
	Public Class Pinakas
		Inherits DistributionNode
		Implements IHasResources

#Region "Public Properties"

#Region "Overrides"
		''' <summary>
		''' The label is chosen first by the parent's exact type, then by NodeVoltageType. Only
		''' LowVoltage gets the low voltage label here; every other type that is not under an
		''' inverter or MPPT, including the AC and DC box types, falls to the medium voltage label.
		''' </summary>
		Public Overrides ReadOnly Property ObjectTypeName As String
			Get
				If ParentNode IsNot Nothing Then
					' GetType Is compares exact runtime types, so a parent of a class derived from
					' Inverter or MPPT does not match these cases and the board is labelled by
					' voltage type instead.
					Select Case True
						Case ParentNode.GetType() Is GetType(Inverter)
							Return SimpleLocalization.L("Inverter AC Output board", "Πίνακας AC Εξόδου αντιστροφέα")
						Case ParentNode.GetType() Is GetType(MPPT)
							Return SimpleLocalization.L("Inverter MPPT DC Input board", "Πίνακας DC Εισόδου MPPT αντιστροφέα")
					End Select
				End If
				Select Case Me.NodeVoltageType
					Case NodeTypeID.LowVoltage : Return SimpleLocalization.L("Low Voltage Electrical Distribution Board", "Ηλεκτρικός Πίνακας Διανομής Χαμηλής Τάσης")
					Case Else : Return SimpleLocalization.L("Medium Voltage Electrical Distribution Board", "Ηλεκτρικός Πίνακας Διανομής Μέσης Τάσης")
				End Select
			End Get
		End Property

		''' <summary>
		''' The summary text depends on NodeVoltageType. For example ShortName "P1", 3 phases, 400
		''' V, DUTotal 1.234 and 12.34 kW give "P1, 3~400 V, ΔU=1.23%, P=12.3 kW" for a low voltage
		''' board; the AC box form drops the ΔU part.
		''' </summary>
		Public Overrides ReadOnly Property NameWithData As String
			Get
				Select Case Me.NodeVoltageType
					Case NodeTypeID.LowVoltage : Return String.Format("{0}, {1}~{2:N0} V, ΔU={3:N2}%, P={4:N1} kW", ShortName, Phases, Voltage, DUTotal, kWFinalAbsorbed)
					Case NodeTypeID.ACBox : Return String.Format("{0}, {1}~{2:N0} V, P={3:N1} kW", ShortName, Phases, Voltage, kWFinalAbsorbed)
					Case NodeTypeID.MediumVoltage
						' Voltage is held in volts, so a 20000 V board shows as "20 kV"; N0
						' rounds, so 15750 V would show as 16 kV.
						Dim kVVoltage As Double = Me.Voltage / 1000
						Return String.Format("{0}, {1:N0} kV", ShortName, kVVoltage)
					Case Else
						' Any type not matched above, which includes the DC box, is shown in volts
						' DC with its absorbed power labelled kWp.
						Return String.Format("{0}, {1:N0} VDC,  P={2:N1} kWp", ShortName, Voltage, kWFinalAbsorbed)
				End Select
			End Get
		End Property

		''' <summary>
		''' Boards inside an inverter or MPPT omit the incomer cable; other boards append the
		''' incomer cable's Form after a comma, which reads IncomerCircuit.Cable and so needs an
		''' incomer circuit to exist.
		''' </summary>
		Public Overrides ReadOnly Property NameWithDataAndCable As String
			Get
				If Me.IsInteralPinakas Then
					Return String.Format("{0}", Me.NameWithData)
				Else
					Return String.Format("{0}, {1}", Me.NameWithData, Me.IncomerCable.Form)
				End If
			End Get
		End Property

#End Region

#Region "Electrical Properties"

		''' <summary>
		''' A single-phase board takes the phase of the circuit feeding it in the parent board, and
		''' falls back to L1 when there is no such circuit. Any other phase count, three or zero,
		''' reports L123.
		''' </summary>
		Public ReadOnly Property PhaseNo As PhaseNos
			Get
				If Phases = 1 Then
					Return If(ParentPanelFeedingCircuit() Is Nothing, PhaseNos.L1, ParentPanelFeedingCircuit().PhaseNo)
				Else
					Return PhaseNos.L123
				End If
			End Get
		End Property

		Public ReadOnly Property BuilidingModelSymbol As eSymbol
			Get
				Return Nothing
			End Get
		End Property

		''' <summary>
		''' The setter binds the circuit to this board before storing it, so a circuit assigned here
		''' knows its owner; assigning Nothing throws on the SetPinakas call.
		''' </summary>
		Public Property IncomerCircuit As Circuit
			Get
				Return _IncomerCircuit
			End Get
			Set(value As Circuit)
				value.SetPinakas(Me)
				_IncomerCircuit = value
			End Set
		End Property

		''' <summary>
		''' Each extra incomer's Load.SubNode is the source that supplies this board through it;
		''' ExtraSources, GetExtraIncomerCircuit and the change-over lookups all read that link. The
		''' list itself is exposed, so callers add and remove circuits on it directly.
		''' </summary>
		Public ReadOnly Property ExtraIncomerCircuits As TSystem.ComponentModel.ExtendedList(Of Circuit)
			Get
				Return _ExtraIncomerCircuits
			End Get
		End Property

		Public Property MainBusbar As BusBar
			Get
				Return _MainBusbar
			End Get
			Set(value As BusBar)
				_MainBusbar = value
			End Set
		End Property

		''' <summary>
		''' Stored as an integer value holder and converted to the enum on each read.
		''' </summary>
		Public Property NodeVoltageType As NodeTypeID
			Get
				Return CType(_NodeVoltageType.Value, NodeTypeID)
			End Get
			Set(value As NodeTypeID)
				_NodeVoltageType.Value = value
			End Set
		End Property

		''' <summary>
		''' Only MediumVoltage maps to the medium voltage category; every other type, including the
		''' AC and DC boxes, maps to low voltage.
		''' </summary>
		Public ReadOnly Property NodeVoltageCategory As CategoryMultilingual
			Get
				Select Case NodeVoltageType
					Case NodeTypeID.MediumVoltage
						Return VoltageCategories.SharedLib.MediumVoltage
				End Select
				Return VoltageCategories.SharedLib.LowVoltage
			End Get
		End Property

		''' <summary>
		''' An internal board whose parent's exact type is MPPT uses that MPPT's panel voltage;
		''' every other board, including one under an inverter, gets a fixed 600.
		''' </summary>
		Public ReadOnly Property DCVoltage As Double
			Get
				If IsInteralPinakas And ParentNode IsNot Nothing Then
					If ParentNode.GetType Is GetType(MPPT) Then
						Dim mpptParent As MPPT = CType(ParentNode, MPPT)
						Return mpptParent.DCPanel_VOLTAGE
					End If
				End If
				Return 600
			End Get
		End Property

		''' <summary>
		''' Cumulative voltage drop in percent from the low voltage root board down to this one,
		''' written by CalculateLowVoltagePinakesDUTotal and shown by NameWithData.
		''' </summary>
		Public Property DUTotal As Double
			Get
				Return _DUtotal.Value
			End Get
			Set(value As Double)
				_DUtotal.Value = value
			End Set
		End Property

		''' <summary>
		''' Example: 3 phases, 400 V, 50 Hz give "3~400V 50Hz" for low voltage and AC boxes; a 20000
		''' V medium voltage board gives "20kV"; anything else, such as a 600 V DC box, gives "600
		''' VDC".
		''' </summary>
		Public ReadOnly Property WorkingVoltage As String
			Get
				Select Case NodeVoltageType
					Case NodeTypeID.LowVoltage, NodeTypeID.ACBox
						Return String.Format("{0}~{1:N0}V {2:N0}Hz", Me.Phases, Me.Voltage, Me.Frequency)
					Case NodeTypeID.MediumVoltage
						Dim kVVoltage As Double = Me.Voltage / 1000
						Return String.Format("{0:N0}kV", kVVoltage)
					Case Else
						Return String.Format("{0:N0} VDC", Me.Voltage)
				End Select
			End Get
		End Property

		''' <summary>
		''' Every current formula in CalculatekWAndIncomerCable divides by this value, so a zero
		''' OutputVoltage yields infinite or undefined currents there.
		''' </summary>
		Public ReadOnly Property Voltage As Double
			Get
				Return OutputVoltage
			End Get
		End Property

		''' <summary>
		''' Phase-to-neutral low voltage from the settings, independent of this board's own voltage
		''' or phases.
		''' </summary>
		Public ReadOnly Property Uo As Double
			Get
				Return _ES.LowVoltageULN
			End Get
		End Property

		''' <summary>
		''' DC boards (Phases 0) return DCVoltage first. Boards with no parent or a root parent take
		''' their voltage from the settings by type; all others inherit from the parent, which makes
		''' the value recurse up the tree until a top board is reached.
		''' </summary>
		Public Overrides ReadOnly Property OutputVoltage As Double
			Get
				If Phases = 0 Then Return DCVoltage
				If ParentNode Is Nothing OrElse ParentNode.IsRoot Then
					Select Case NodeVoltageType
						Case NodeTypeID.ACBox
							' TypeOf also matches classes derived from Inverter, and is False when
							' ParentNode is Nothing, so a parentless AC box uses the settings' low
							' voltage.
							If TypeOf ParentNode Is Inverter Then
								Dim invertParent As Inverter = CType(ParentNode, Inverter)
								Return invertParent.V_acr
							Else
								' Three phases give the line-to-line setting, any other count the
								' line-to-neutral one.
								Return If(Phases = 3, _ES.LowVoltageULL, _ES.LowVoltageULN)
							End If
						Case NodeTypeID.LowVoltage
							Return If(Phases = 3, _ES.LowVoltageULL, _ES.LowVoltageULN)
						Case Else
							' The medium voltage setting is multiplied by 1000, so a setting of 20
							' becomes 20000; OutputVoltage is therefore in volts for every type.
							Return _ES.MediumVoltageULL * 1000
					End Select
				Else
					' A single-phase board under a three-phase parent gets phase voltage: exactly
					' 400 on the parent maps to the settings' line-to-neutral value, any other
					' parent voltage is divided by √3 and rounded, e.g. 380 / 1.732 = 219.39 →
					' 219. Every other combination inherits the parent's voltage unchanged.
					If ParentNode.Phases = 3 AndAlso Phases = 1 Then
						If ParentNode.OutputVoltage = 400 Then Return _ES.LowVoltageULN Else Return Math.Round(ParentNode.OutputVoltage / Math.Sqrt(3), 0)
					Else
						Return ParentNode.OutputVoltage
					End If

				End If
			End Get
		End Property

		''' <summary>
		''' Builds a new list on each read, keeping only sub-nodes whose exact type is Pinakas;
		''' sources, inverters and other node kinds are left out.
		''' </summary>
		Public ReadOnly Property SubPinakes As IList(Of Pinakas)
			Get
				Dim subPinaka As New List(Of Pinakas)
				For Each subNode As DistributionNode In SubNodes
					If subNode.GetType Is GetType(Pinakas) Then subPinaka.Add(CType(subNode, Pinakas))
				Next
				Return subPinaka
			End Get
		End Property

		''' <summary>
		''' A sub-node counts as connected when some outgoing circuit of this board has a SubPanel
		''' load pointing at it.
		''' </summary>
		Public Overrides Function IsSubNodeConnected(ByVal SubNode As DistributionNode) As Boolean
			Return Me.SubNodeConnectionCircuit(SubNode) IsNot Nothing
		End Function

		''' <summary>
		''' Returns Nothing for a node that is not in SubNodes even when a circuit references it.
		''' Otherwise the first matching circuit in AllCircuits order wins, compared with Equals.
		''' </summary>
		Public ReadOnly Property SubNodeConnectionCircuit(ByVal SubNode As DistributionNode) As Circuit
			Get
				If Not SubNodes.Contains(SubNode) Then Return Nothing
				For Each circ As Circuit In AllCircuits
					If circ.Load.LoadType = LoadTypes.SubPanel AndAlso circ.Load.SubNode IsNot Nothing AndAlso circ.Load.SubNode.Equals(SubNode) Then
						Return circ
					End If
				Next
				Return Nothing
			End Get
		End Property

		Public ReadOnly Property GetExtraIncomerCircuit(ByVal SupplyingNode As DistributionNode) As Circuit
			Get
				' Matches by reference on Load.SubNode; the first extra incomer from that node is
				' returned, or Nothing.
				Return ExtraIncomerCircuits.FirstOrDefault(Function(c) c.Load.SubNode Is SupplyingNode)
			End Get
		End Property

		Public ReadOnly Property GetChangeOverIncomer As Circuit
			Get
				' First extra incomer whose feeding source is wired through a single change-over
				' switch, or Nothing when none is.
				Return ExtraIncomerCircuits.FirstOrDefault(Function(c) c.Load.FeedingSource.ConnectionMode = Source.SouceConnectionModes.OneChangeOverSwitch)
			End Get
		End Property

		Public ReadOnly Property GetDisconnectorSwitchExtraIncomer As Circuit
			Get
				' Same search as GetChangeOverIncomer, for sources wired through a single
				' disconnector switch.
				Return ExtraIncomerCircuits.FirstOrDefault(Function(c) c.Load.FeedingSource.ConnectionMode = Source.SouceConnectionModes.OneDisconnectorSwitch)
			End Get
		End Property

		''' <summary>
		''' Depth-first, pre-order list of every busbar below the root, the root itself excluded.
		''' Example: a main busbar holding A (which holds A1) and B yields A, A1, B.
		''' </summary>
		Public ReadOnly Property BusBarsRecursive(Optional ByVal RootBusBar As BusBar = Nothing) As IList(Of BusBar)
			Get
				' Without an argument the walk starts at this board's main busbar.
				If RootBusBar Is Nothing Then RootBusBar = Me.MainBusbar
				Dim allBusBars As New List(Of BusBar)
				For Each bb As BusBar In RootBusBar.GetSubBusBars
					allBusBars.Add(bb)
					allBusBars.AddRange(Me.BusBarsRecursive(bb))
				Next
				Return allBusBars
			End Get
		End Property

		#Region "Distribution Properties"

		''' <summary>
		''' Sums the Width of every material on all outgoing circuits and on the incomer; materials
		''' on extra incomers are not added.
		''' </summary>
		Public ReadOnly Property MaterialsTotalWidth As Double
			Get
				Dim totalWith As Double = 0

				For Each circ As Circuit In Me.AllCircuits
					For Each swmat As SwitchgearMaterial In circ.Materials
						totalWith += swmat.Width
					Next
				Next

				For Each swMat As SwitchgearMaterial In Me.IncomerCircuit.Materials
					totalWith += swMat.Width
				Next
				Return totalWith
			End Get
		End Property

		''' <summary>
		''' Summed kVA of the extra sources that are inverters, 0 when there are none.
		''' CalculatekWAndIncomerCable adds it to the design current of photovoltaic park boards.
		''' </summary>
		Public ReadOnly Property kVAExtraInvertersACSources As Double
			Get
				Return (From es As Inverter In Me.ExtraSources.OfType(Of Inverter) Select es.kVA).Sum
			End Get
		End Property

		Public ReadOnly Property NumberExtraInvertersACSources As Integer
			Get
				Return (From es As Inverter In Me.ExtraSources.OfType(Of Inverter)).Count
			End Get
		End Property

		''' <summary>
		''' Collects the supplying node of each extra incomer in list order, skipping incomers with
		''' no SubNode. CType throws InvalidCastException if a linked node is not a Source.
		''' </summary>
		Public ReadOnly Property ExtraSources As IEnumerable(Of Source)
			Get
				Dim sources As New List(Of Source)
				For Each node As Circuit In Me.ExtraIncomerCircuits
					If node.Load.SubNode Is Nothing Then Continue For
					sources.Add(CType(node.Load.SubNode, Source))
				Next
				Return sources
			End Get
		End Property

		Public ReadOnly Property IncomerCable As Cable
			Get
				Return Me.IncomerCircuit.Cable
			End Get
		End Property

		''' <summary>
		''' Looks at the direct parent only and requires its exact type to be Pinakas; a board under
		''' a transformer, inverter, source or root gets Nothing. GetUpStreamPinakas searches
		''' further up.
		''' </summary>
		Public ReadOnly Property ParentPinakas As Pinakas
			Get
				If Me.ParentNode Is Nothing OrElse Not Me.ParentNode.GetType Is GetType(Pinakas) Then Return Nothing
				Return CType(Me.ParentNode, Pinakas)
			End Get
		End Property

		''' <summary>
		''' Type of the first surge protection material on the incomer that has a library entry;
		''' Type1 is returned when the incomer has none.
		''' </summary>
		Public ReadOnly Property SPDType As Material.SPDTypes
			Get
				For Each swmat As SwitchgearMaterial In Me.IncomerCircuit.Materials
					If swmat.LibMaterial IsNot Nothing AndAlso swmat.LibMaterial.ApplicationField = Material.ApplicationsField.LowVoltageSurgeProtectionDevice Then Return swmat.LibMaterial.SPDType
				Next
				Return Material.SPDTypes.Type1
			End Get
		End Property

		''' <summary>
		''' Each read calls MainBusbar.GetCircuitsRecursive again, so code that reads AllCircuits
		''' several times, as CalculatekWAndIncomerCable does, repeats that walk each time.
		''' </summary>
		Public ReadOnly Property AllCircuits As List(Of Circuit)
			Get
				Return MainBusbar.GetCircuitsRecursive
			End Get
		End Property

		''' <summary>
		''' Keeps final circuits whose load requests an optional RCD, in busbar-tree order.
		''' </summary>
		Public ReadOnly Property AllFinalCircuitsWithOptionalRCD As List(Of Circuit)
			Get
				Dim finalCircuitsWithOptionalRCD As New List(Of Circuit)
				For Each circ As Circuit In MainBusbar.GetCircuitsRecursive
					If circ.IsFinalCircuit AndAlso circ.Load.OptionalRCD Then finalCircuitsWithOptionalRCD.Add(circ)
				Next
				Return finalCircuitsWithOptionalRCD
			End Get
		End Property

		''' <summary>
		''' The incomer is inserted at index 0, so position 0 is the incomer and the rest follow
		''' AllCircuits order.
		''' </summary>
		Public ReadOnly Property AllCircuitsPlusIncomer As List(Of Circuit)
			Get
				Dim circuitsPlusIncomer As List(Of Circuit) = Me.AllCircuits
				circuitsPlusIncomer.Insert(0, Me.IncomerCircuit)
				Return circuitsPlusIncomer
			End Get
		End Property

		''' <summary>
		''' Places each extra incomer right after the circuit whose SingleLineNo equals its
		''' FinalExtraIncomerAfterSLNo. circuitsPlusIncomer gives the anchor positions and
		''' circuitList receives the insertions, so inserted extra incomers do not shift the anchors
		''' being searched.
		''' </summary>
		Public ReadOnly Property AllCircuitsPlusIncomerPlusExtraIncomers As List(Of Circuit)
			Get
				Dim circuitsPlusIncomer As List(Of Circuit) = Me.AllCircuitsPlusIncomer
				Dim circuitList As List(Of Circuit) = Me.AllCircuits
				circuitList.Insert(0, Me.IncomerCircuit)

				Dim lastSLNo As Integer = 0
				' The list always holds the incomer, so this reads the SingleLineNo of its last
				' entry; extra incomers anchored beyond that number are appended at the end.
				If circuitsPlusIncomer.Count > 0 Then lastSLNo = circuitsPlusIncomer(circuitsPlusIncomer.Count - 1).SingleLineNo
				For Each extraincomericircuit As Circuit In ExtraIncomerCircuits
					If extraincomericircuit.FinalExtraIncomerAfterSLNo > lastSLNo Then circuitList.Add(extraincomericircuit)
				Next

				' Walking extra incomers from last to first and inserting each straight after its
				' anchor keeps list order for incomers sharing an anchor. Example: circuits 1, 2,
				' 3 with E1 and E2 both after 2: E2 goes in first, then E1 before it, giving 1, 2,
				' E1, E2, 3. An incomer whose anchor is not beyond the last number and matches no
				' circuit is left out.
				For i As Integer = ExtraIncomerCircuits.Count - 1 To 0 Step -1
					Dim extraIncoemr As Circuit = ExtraIncomerCircuits.Item(i)
					For Each ckt As Circuit In circuitsPlusIncomer
						If (Not circuitList.Contains(extraIncoemr)) AndAlso ckt.SingleLineNo = extraIncoemr.FinalExtraIncomerAfterSLNo Then
							circuitList.Insert(circuitList.IndexOf(ckt) + 1, extraIncoemr)
						Else
							Continue For
						End If
					Next
				Next

				Return circuitList
			End Get
		End Property

		''' <summary>
		''' True only when the parent's exact type is Inverter or MPPT; such boards count as
		''' internal to that equipment.
		''' </summary>
		Public ReadOnly Property IsInteralPinakas As Boolean
			Get
				If ParentNode IsNot Nothing Then
					Select Case True
						Case ParentNode.GetType Is GetType(Inverter)
							Return True
						Case ParentNode.GetType Is GetType(MPPT)
							Return True
					End Select
				End If
				Return False
			End Get
		End Property

		''' <summary>
		''' No parent means not connected. A parent that is not a board (a source, transformer or
		''' inverter) counts as connected. Under a parent board, that board must have a SubPanel
		''' circuit pointing at this one.
		''' </summary>
		Public ReadOnly Property IsConnectedToParent As Boolean
			Get
				Select Case True
					Case ParentNode Is Nothing
						Return False
					Case IsEmbededInSource
						Return True
					Case Else
						Return ParentPinakas.IsSubNodeConnected(Me)
				End Select
			End Get
		End Property

		''' <summary>
		''' True whenever ParentPinakas is Nothing, which includes having no parent at all;
		''' IsConnectedToParent tests for a missing parent first, so that case still reports False
		''' there.
		''' </summary>
		Public ReadOnly Property IsEmbededInSource As Boolean
			Get
				Return ParentPinakas Is Nothing
			End Get
		End Property

		''' <summary>
		''' Every sub-node, not only sub-boards, needs a feeding SubPanel circuit; a board with no
		''' sub-nodes returns True.
		''' </summary>
		Public ReadOnly Property AreSubNodesConnected As Boolean
			Get
				For Each subNode As DistributionNode In SubNodes
					If Not IsSubNodeConnected(subNode) Then Return False
				Next
				Return True
			End Get
		End Property

		''' <summary>
		''' Under a transformer with IbFromTrafoPowerFlag set, Ib already holds the transformer's
		''' rated current from CalculatekWAndIncomerCable and is returned as is. Otherwise
		''' single-phase boards use Ib and others the largest of the three phase currents; the
		''' transformer kVA output is not used here.
		''' </summary>
		Public ReadOnly Property Imax As Double
			Get
				Dim ikPowerTransfo As Double = 0
				If Me.IsParentNodeTransformer(ikPowerTransfo) AndAlso Me.IbFromTrafoPowerFlag Then
					Return Me.Ib
				End If
				Return If(Phases = 1, Me.Ib, Math.Max(I_L1, Math.Max(I_L2, I_L3)))
			End Get
		End Property

		''' <summary>
		''' Example: 230 V line-to-neutral and Ik_calculated 10 give 230 / (10 × 1000) = 0.023. A
		''' zero or negative Ik_calculated returns 0 instead of dividing by zero.
		''' </summary>
		Public ReadOnly Property r As Double
			Get
				If Ik_calculated > 0 Then
					Return _ES.LowVoltageULN / (Ik_calculated * 1000)
				Else
					Return 0
				End If

			End Get
		End Property

		''' <summary>
		''' SortNo becomes each circuit's 1-based position in AllCircuits order, so the third
		''' circuit in the busbar tree gets 3.
		''' </summary>
		Public Sub SortCircuits()
			Dim allCirc As List(Of Circuit) = Me.AllCircuits
			For Each circ As Circuit In allCirc
				circ.SortNo = allCirc.IndexOf(circ) + 1
			Next
		End Sub

		''' <summary>
		''' Builds a fresh estimate on every read, with sub-panel feeding cables included, and
		''' returns its bill of quantities.
		''' </summary>
		Public ReadOnly Property BillOfQuantity As TSystem.ComponentModel.ExtendedList(Of EstimateOfQuantities.Item)
			Get
				Return Me.GetEstimateOfQuantities.GetBOQ
			End Get
		End Property

		''' <summary>
		''' Builds a fresh estimate on every read, with sub-panel feeding cables included, and
		''' returns its list of materials.
		''' </summary>
		Public ReadOnly Property ListOfMaterials As List(Of EstimateOfQuantities.Item)
			Get
				Return Me.GetEstimateOfQuantities.GetLOM
			End Get
		End Property

		''' <summary>
		''' Quantities are gathered in order: incomer, each extra incomer, the busbar tree, then the
		''' materials the board dimensioner derives. The flag reaches only the busbar tree; the
		''' incomer and extra incomers are always asked with True.
		''' </summary>
		Public ReadOnly Property GetEstimateOfQuantities(Optional ByVal IncludeSubPanelFeedingCables As Boolean = True) As EstimateOfQuantities
			Get
				Dim EIQ As New EstimateOfQuantities
				EIQ.AddRange(Me.IncomerCircuit.GetEstimateOfQuantities(True))
				Me.ExtraIncomerCircuits.ToList.ForEach(Sub(eic As Circuit) EIQ.AddRange(eic.GetEstimateOfQuantities(True)))
				EIQ.AddRange(Me.MainBusbar.GetEstimateOfQuantities(IncludeSubPanelFeedingCables))

				'Προσθήκη υλικών εγκαταστάσεων
				Dim plrPivakaDim As New Sketches.PinakasDimensioner(Me)
				' The dimensioner is built for this board and the quantities of each material it
				' returns are added as well.
				plrPivakaDim.GetEIBMaterials().ToList.ForEach(Sub(EIBMaterial As SwitchgearMaterial) EIQ.AddRange(EIBMaterial.GetEstimateOfQuantities(True)))

				Return EIQ
			End Get
		End Property

		''' <summary>
		''' Walks up through low voltage parent boards. It stops at a board fed from the root, a
		''' transformer or a board other than low voltage, or one with no parent board.
		''' </summary>
		Public Function GetMyLowVoltageRootNode() As Pinakas
			Dim rootPinakas As Pinakas = Me
			Do While rootPinakas.ParentPinakas IsNot Nothing
				Select Case True
					Case rootPinakas.ParentNode Is RootNode
						Return rootPinakas
					Case rootPinakas.ParentNode.GetType Is GetType(Transformer)
						Return rootPinakas
					' Inside the loop ParentPinakas exists, so ParentNode's exact type is Pinakas
					' and this case decides each step. Example: low voltage board C under low
					' voltage board B under medium voltage board A moves from C to B, then stops
					' at B because A is not low voltage.
					Case rootPinakas.ParentNode.GetType Is GetType(Pinakas)
						Dim parentBoard As Pinakas = CType(rootPinakas.ParentNode, Pinakas)
						Select Case parentBoard.NodeVoltageType
							Case NodeTypeID.LowVoltage
								rootPinakas = rootPinakas.ParentPinakas
							Case Else
								Return rootPinakas
						End Select
				End Select
			Loop
			Return rootPinakas
		End Function

		''' <summary>
		''' Incomer symbols are added as returned; symbols from busbar elements are added only when
		''' not already in the list, compared with Contains.
		''' </summary>
		Public Function GetSinglelineSymbols() As List(Of Libraries.Symbol)
			Dim symbols As New List(Of Libraries.Symbol)
			symbols.AddRange(IncomerCircuit.GetSinglelineSymbols())
			For Each element As BusbarElement In MainBusbar.GetBusBarElementsRecursive
				For Each sym As Libraries.Symbol In element.GetSinglelineSymbols()
					If Not symbols.Contains(sym) Then symbols.Add(sym)
				Next
			Next
			Return symbols
		End Function

		''' <summary>
		''' The form the panels call after an edit to one board (its phases, its transformer) and after an
		''' inverter or MPPT box is built. An edited board's totals feed every board above it, so those are
		''' recalculated too, as the panels' other edits ask with True; inverter and MPPT boxes leave before
		''' that walk.
		''' </summary>
		Public Sub CalculatekWAndIncomerCable()
			CalculatekWAndIncomerCable(True)
		End Sub

		''' <summary>
		''' Recomputes this board's load totals from its circuits and the stored totals of its
		''' sub-boards, then sizes the incomer and, when lRecursevily is True, recalculates each
		''' board above it with False so only one upward walk runs.
		''' </summary>
		Public Sub CalculatekWAndIncomerCable(ByVal lRecursevily As Boolean)
			Dim sumkW As Double, sumkVAr As Double
			' Per-phase kW accumulators; R, S and T collect loads on L1, L2 and L3.
			Dim phaseLoads As New Dictionary(Of Char, Double)
			phaseLoads.Add("R"c, 0)
			phaseLoads.Add("S"c, 0)
			phaseLoads.Add("T"c, 0)

			' Every total is reset first, so a call recomputes them from scratch instead of adding
			' to the last result.
			NoOfLights = 0
			NoOfSockets = 0
			NoOfMotors = 0
			NoOfSubpanels = 0
			NoOfCapacitors = 0
			kWOfLights = 0
			kWOfSockets = 0
			kWOfMotors = 0
			kWOfSubpanels = 0
			kVAROfCapacitors = 0
			kWInstalled = 0
			InstalledkWOfLightingAndDevices = 0
			InstalledkWOfMachineries = 0
			kWOfLightsAbsorbed = 0
			kWOfSocketsAbsorbed = 0
			kWOfMotorsAbsorbed = 0
			kWOfSubpanelsAbsorbed = 0
			NoOfLightsFromSubpanel = 0
			NoOfSocketsFromSubpanel = 0
			NoOfMotorsFromSubpanel = 0
			NoOfLightsFromSubpanel = 0
			NoOfSocketsFromSubpanel = 0
			NoOfMotorsFromSubpanel = 0
			kWOfLightsFromSubpanel = 0
			kWOfSocketsFromSubpanel = 0
			kWOfMotorsFromSubpanel = 0
			kWOfLightsFromSubpanelAbsorbed = 0
			kWOfSocketsFromSubpanelAbsorbed = 0
			kWOfMotorsFromSubpanelAbsorbed = 0
			kWAbsorbed = 0
			kWFinalAbsorbed = 0
			' cosf restarts at 1, so a board whose loads give no apparent power keeps a unity
			' power factor.
			cosf = 1
			I_L1 = 0
			I_L2 = 0
			I_L3 = 0

			' A simultaneity factor outside 0 to 1 is reset to 1 and stored back; the factors for
			' loads taken from sub-boards are not checked here.
			If Simultaneity1 > 1 Or Simultaneity1 < 0 Then Simultaneity1 = 1
			If Simultaneity2 > 1 Or Simultaneity2 < 0 Then Simultaneity2 = 1
			If Simultaneity3 > 1 Or Simultaneity3 < 0 Then Simultaneity3 = 1
			If Simultaneity4 > 1 Or Simultaneity4 < 0 Then Simultaneity4 = 1

			Select Case NodeVoltageType
				' AC and DC boxes use the plain kW sum of their circuits, with no diversity,
				' simultaneity, spare factor or power factor. Example: 10 kW on a 600 V DC box
				' gives 1000 × 10 / 600 = 16.67 A. Exit Sub skips the counters, the
				' feeding-circuit resize and the upward walk.
				Case NodeTypeID.ACBox, NodeTypeID.DCBox
					kWFinalAbsorbed = AllCircuits.Sum(Function(c) c.Load.kW)
					Select Case Phases
						Case 0, 1
							Ib = 1000 * kWFinalAbsorbed / Voltage
						Case Else
							' 1.732 approximates √3; 20 kW on a three-phase 400 V box gives 20000
							' / 692.8 = 28.87 A.
							Ib = 1000 * kWFinalAbsorbed / (1.732 * Voltage)
					End Select
					I_L1 = Ib
					I_L2 = Ib
					I_L3 = Ib
					IncomerCable.CalculateCable(True, False)
					Exit Sub
				Case NodeTypeID.MediumVoltage
					' Medium voltage boards add the kVA of extra medium voltage generators to the
					' circuit kW. cosf was reset to 1 above, so 1000 kW at 20000 V gives 1000000 /
					' 34640 = 28.87 A.
					kWFinalAbsorbed = AllCircuits.Sum(Function(c) c.Load.kW)
					kWFinalAbsorbed += ExtraSources.OfType(Of MVGenerator).Sum(Function(es) es.kVA)
					Ib = 1000 * kWFinalAbsorbed / (1.732 * cosf * Voltage)
					I_L1 = Ib
					I_L2 = Ib
					I_L3 = Ib
					IncomerCable.CalculateCable(True, False)
					Exit Sub
			End Select

			' A board with no circuits uses the user-entered kW and power factor directly; the
			' spare factor is not applied in this branch.
			If AllCircuits.Count = 0 Then
				kWFinalAbsorbed = kWFinalAbsorbed_User
				cosf = cosf_User
			Else
				For Each circ As Circuit In AllCircuits
					' Lighting, socket and motor circuits are counted only when their kW is above
					' zero, and their kW is weighted by the load's diversity; capacitors are
					' counted whatever their rating.
					Select Case circ.Load.LoadType
						Case LoadTypes.Lighting
							If circ.Load.kW > 0 Then
								NoOfLights += 1
								kWOfLights += circ.Load.kW * circ.Load.Diversity
							End If
						Case LoadTypes.Sockets
							If circ.Load.kW > 0 Then
								NoOfSockets += 1
								kWOfSockets += circ.Load.kW * circ.Load.Diversity
							End If
						Case LoadTypes.Motor
							If circ.Load.kW > 0 Then
								NoOfMotors += 1
								kWOfMotors += circ.Load.kW * circ.Load.Diversity
							End If
						Case LoadTypes.Capacitor
							NoOfCapacitors += 1
							kVAROfCapacitors += circ.Load.Capacitor_kVAr
						Case LoadTypes.SubPanel
							' When the running application's Id is 21, a sub-board circuit counts
							' as one sub-panel with its own kW times diversity. Otherwise the
							' sub-board's own and inherited counts and kW are added, taken from
							' what it stored on its last calculation; e.g. 2 lights of 1.5 kW plus
							' 3 inherited lights of 2 kW add 5 lights and 3.5 kW.
							If Applications.Application.Current.Id = 21 Then
								NoOfSubpanels += 1
								kWOfSubpanels += circ.Load.kW * circ.Load.Diversity
							Else
								If circ.Load.SubNode IsNot Nothing AndAlso TypeOf circ.Load.SubNode Is Pinakas Then
									Dim subPanel As Pinakas = CType(circ.Load.SubNode, Pinakas)
									NoOfLightsFromSubpanel += subPanel.NoOfLights + subPanel.NoOfLightsFromSubpanel
									NoOfSocketsFromSubpanel += subPanel.NoOfSockets + subPanel.NoOfSocketsFromSubpanel
									NoOfMotorsFromSubpanel += subPanel.NoOfMotors + subPanel.NoOfMotorsFromSubpanel
									kWOfLightsFromSubpanel += subPanel.kWOfLights + subPanel.kWOfLightsFromSubpanel
									kWOfSocketsFromSubpanel += subPanel.kWOfSockets + subPanel.kWOfSocketsFromSubpanel
									kWOfMotorsFromSubpanel += subPanel.kWOfMotors + subPanel.kWOfMotorsFromSubpanel
								End If
							End If
					End Select

					' Installed power by category uses raw kW without diversity; sub-boards add
					' their own stored category totals.
					Select Case circ.Load.LoadType
						Case LoadTypes.Lighting, LoadTypes.Sockets, LoadTypes.Motor
							If circ.Load.kWCategory = InstalledkWCategory.LightingAndDevices Then
								InstalledkWOfLightingAndDevices += circ.Load.kW
							Else
								InstalledkWOfMachineries += circ.Load.kW
							End If
						Case LoadTypes.SubPanel
							If circ.Load.SubNode IsNot Nothing AndAlso TypeOf circ.Load.SubNode Is Pinakas Then
								Dim subBoard As Pinakas = CType(circ.Load.SubNode, Pinakas)
								InstalledkWOfLightingAndDevices += subBoard.InstalledkWOfLightingAndDevices
								InstalledkWOfMachineries += subBoard.InstalledkWOfMachineries
							End If
					End Select

					' Each load with a power factor up to 1 adds kW × diversity to real power and
					' that times tan φ to reactive power. Example: 10 kW at 0.8 gives sin 0.6, tan
					' 0.75, so 7.5 kVAr. Sub-board circuits take part here through their own
					' Load.kW.
					If circ.Load.CosF <= 1 Then
						Dim sinf As Double = Math.Sqrt(1 - Math.Pow(circ.Load.CosF, 2))
						Dim tanf As Double = sinf / circ.Load.CosF
						Dim loadkW As Double = circ.Load.kW * circ.Load.Diversity
						sumkVAr += loadkW * tanf
						sumkW += loadkW
					End If

					' Three-phase loads add a third of their weighted kW to each phase; other
					' loads add all of it to their own phase, and a phase value outside L1 to L3
					' adds nothing.
					If circ.Load.Phases = 3 Then
						phaseLoads("R"c) += circ.Load.kW * circ.Load.Diversity / 3
						phaseLoads("S"c) += circ.Load.kW * circ.Load.Diversity / 3
						phaseLoads("T"c) += circ.Load.kW * circ.Load.Diversity / 3
					Else
						Select Case circ.Load.PhaseNo
							Case PhaseNos.L1
								phaseLoads("R"c) += circ.Load.kW * circ.Load.Diversity
							Case PhaseNos.L2
								phaseLoads("S"c) += circ.Load.kW * circ.Load.Diversity
							Case PhaseNos.L3
								phaseLoads("T"c) += circ.Load.kW * circ.Load.Diversity
						End Select
					End If
				Next

				' Power factor is real over apparent power; 40 kW with 30 kVAr gives 50 kVA and
				' cosf 0.8.
				Dim apparentPower As Double = Math.Sqrt(Math.Pow(sumkW, 2) + Math.Pow(sumkVAr, 2))
				If apparentPower > 0 Then cosf = sumkW / apparentPower

				' Simultaneity1 to 3 scale this board's lighting, socket and motor kW. With Id 21
				' Simultaneity4 scales sub-panel kW; otherwise the loads inherited from sub-boards
				' are scaled by the separate 1s, 2s and 3s factors. Example: 10 kW lighting at 0.8
				' plus 5 kW sockets at 0.5 gives 10.5 kW absorbed.
				If Applications.Application.Current.Id = 21 Then
					kWOfLightsAbsorbed = kWOfLights * Simultaneity1
					kWOfSocketsAbsorbed = kWOfSockets * Simultaneity2
					kWOfMotorsAbsorbed = kWOfMotors * Simultaneity3
					kWOfSubpanelsAbsorbed = kWOfSubpanels * Simultaneity4
					kWInstalled = kWOfLights + kWOfSockets + kWOfMotors + kWOfSubpanels
					kWAbsorbed = kWOfLightsAbsorbed + kWOfSocketsAbsorbed + kWOfMotorsAbsorbed + kWOfSubpanelsAbsorbed
				Else
					kWOfLightsAbsorbed = kWOfLights * Simultaneity1
					kWOfSocketsAbsorbed = kWOfSockets * Simultaneity2
					kWOfMotorsAbsorbed = kWOfMotors * Simultaneity3
					kWOfLightsFromSubpanelAbsorbed += kWOfLightsFromSubpanel * Simultaneity1s
					kWOfSocketsFromSubpanelAbsorbed += kWOfSocketsFromSubpanel * Simultaneity2s
					kWOfMotorsFromSubpanelAbsorbed += kWOfMotorsFromSubpanel * Simultaneity3s
					kWInstalled = kWOfLights + kWOfSockets + kWOfMotors + kWOfLightsFromSubpanel + kWOfSocketsFromSubpanel + kWOfMotorsFromSubpanel
					kWAbsorbed = kWOfLightsAbsorbed + kWOfSocketsAbsorbed + kWOfMotorsAbsorbed + kWOfLightsFromSubpanelAbsorbed + kWOfSocketsFromSubpanelAbsorbed + kWOfMotorsFromSubpanelAbsorbed
				End If
				' The spare factor is a margin on top; 50 kW absorbed with 0.2 gives 60 kW.
				kWFinalAbsorbed = kWAbsorbed * (1 + SpareFactor)
			End If

			If Phases = 1 Then
				' Single-phase design current is 1000 kW / (cosf × V); 4.6 kW at cosf 1 and 230 V
				' gives 20 A.
				Ib = 1000 * kWFinalAbsorbed / (cosf * Voltage)
				PhaseRPercent = 0
				PhaseSPercent = 0
				PhaseTPercent = 0
				Dim totalSinglePhaseLoad As Double = phaseLoads("R"c) + phaseLoads("S"c) + phaseLoads("T"c)
				' The phase shares split Ib among the phases so their currents add up to Ib; with
				' no loaded phase all three shares and currents stay 0.
				If totalSinglePhaseLoad > 0 Then
					PhaseRPercent = phaseLoads("R"c) * 100 / totalSinglePhaseLoad
					PhaseSPercent = phaseLoads("S"c) * 100 / totalSinglePhaseLoad
					PhaseTPercent = phaseLoads("T"c) * 100 / totalSinglePhaseLoad
				End If
				I_L1 = Ib * (PhaseRPercent / 100)
				I_L2 = Ib * (PhaseSPercent / 100)
				I_L3 = Ib * (PhaseTPercent / 100)
			Else
				' When capacitor kVAr exceeds the final kW, the current is sized from the
				' capacitors with a 1.5 multiplier: 50 kVAr at 400 V gives 1.5 × 50000 / 692.8 =
				' 108.3 A.
				If kVAROfCapacitors > kWFinalAbsorbed Then
					Ib = 1.5 * (1000 * kVAROfCapacitors) / (1.732 * Voltage)
				Else
					Ib = 1000 * kWFinalAbsorbed / (1.732 * cosf * Voltage)
					' In photovoltaic parks the inverter sources' kVA adds current at unity power
					' factor and is spread evenly over the three phase totals.
					If _ES.PhotoVoltaicInstallation = Settings.PhotoVoltaicInstallationKind.PhotoVoltaicPark Then
						Ib += 1000 * kVAExtraInvertersACSources / (1.732 * Voltage)
						phaseLoads("R"c) += kVAExtraInvertersACSources / 3
						phaseLoads("S"c) += kVAExtraInvertersACSources / 3
						phaseLoads("T"c) += kVAExtraInvertersACSources / 3
					End If
				End If
				' Shares default to 33.3 each when no phase carries load. Each phase current is 3
				' × Ib × share / 100, so a balanced board gives 0.999 Ib per phase, and all load
				' on R gives 3 Ib on L1 and 0 on the others.
				PhaseRPercent = 33.3
				PhaseSPercent = 33.3
				PhaseTPercent = 33.3
				Dim totalThreePhaseLoad As Double = phaseLoads("R"c) + phaseLoads("S"c) + phaseLoads("T"c)
				If totalThreePhaseLoad > 0 Then
					PhaseRPercent = phaseLoads("R"c) * 100 / totalThreePhaseLoad
					PhaseSPercent = phaseLoads("S"c) * 100 / totalThreePhaseLoad
					PhaseTPercent = phaseLoads("T"c) * 100 / totalThreePhaseLoad
				End If
				I_L1 = 3 * Ib * (PhaseRPercent / 100)
				I_L2 = 3 * Ib * (PhaseSPercent / 100)
				I_L3 = 3 * Ib * (PhaseTPercent / 100)
			End If

			Dim trafokVA As Double = 0
			' Under a transformer with the flag set, Ib becomes the transformer's rated current,
			' e.g. 630 kVA at 400 V gives 630000 / 692.8 = 909.3 A; the phase currents keep their
			' load-based values.
			If IsParentNodeTransformer(trafokVA) And IbFromTrafoPowerFlag Then Ib = 1000 * trafokVA / (1.732 * Voltage)

			' The incomer cable is sized only after Ib is final, then each extra incomer is
			' recalculated.
			IncomerCable.CalculateCable(True, False)
			For Each extraIncomer As Circuit In ExtraIncomerCircuits
				extraIncomer.CalculateCable(True)
			Next

			If ParentPinakas IsNot Nothing Then
				' The parent board's circuit feeding this board resizes its switchgear from the
				' new demand, before the parent itself is recalculated below.
				Dim feedingCircuit As Circuit = ParentPinakas.SubNodeConnectionCircuit(Me)
				If feedingCircuit IsNot Nothing Then feedingCircuit.SizeSwitchgearMaterials()
			End If

			' Ancestors are recalculated nearest first, each with False, so each reads the
			' already-updated totals of the child on this path and does not start a walk of its
			' own.
			If lRecursevily Then
				Dim upperPinakas As Pinakas = ParentPinakas
				Do While upperPinakas IsNot Nothing
					upperPinakas.CalculatekWAndIncomerCable(False)
					upperPinakas = upperPinakas.ParentPinakas
				Loop
			End If
		End Sub

		''' <summary>
		''' Assigns phases to outgoing circuits in rotation, skipping the rotation when
		''' PhaseShareManuallyFlag is set. The next phase is the last assigned phase's numeric value
		''' plus 1, wrapping to L1 once it exceeds 3.
		''' </summary>
		Public Sub ShareLoadsToThreePhases()
			Dim lastPhase As PhaseNos
			For Each circ As Circuit In AllCircuits
				Select Case True
					' Three-phase circuits get L123 and a single-phase board puts everything on
					' L1; neither case moves the rotation on.
					Case circ.Phases = 3
						circ.PhaseNo = PhaseNos.L123
					Case Phases = 1
						circ.PhaseNo = PhaseNos.L1
					Case Not PhaseShareManuallyFlag
						Select Case True
							' On a three-phase sub-busbar each circuit takes the next phase, and
							' the circuit that starts the sub-busbar also sets the busbar's phase.
							' On a single-phase sub-busbar the busbar takes the next phase at its
							' first circuit and all its circuits follow it.
							Case Not circ.ParentBusBar.IsMainBusBar
								If circ.ParentBusBar.Phases = 3 Then
									Dim nextPhase As Integer = CInt(lastPhase) + 1
									If nextPhase > 3 Then
										circ.PhaseNo = PhaseNos.L1
									Else
										circ.PhaseNo = CType(nextPhase, PhaseNos)
									End If
									If circ.IsStartOfSubBusBar Then circ.ParentBusBar.PhaseNo = circ.PhaseNo
								Else
									If circ.IsStartOfSubBusBar Then
										Dim nextBusBarPhase As Integer = CInt(lastPhase) + 1
										If nextBusBarPhase > 3 Then
											circ.ParentBusBar.PhaseNo = PhaseNos.L1
										Else
											circ.ParentBusBar.PhaseNo = CType(nextBusBarPhase, PhaseNos)
										End If
									End If
									circ.PhaseNo = circ.ParentBusBar.PhaseNo
								End If
							Case Else
								' Circuits on the main busbar get their phase written to the load
								' rather than to the circuit.
								Dim nextLoadPhase As Integer = CInt(lastPhase) + 1
								If nextLoadPhase > 3 Then
									circ.Load.PhaseNo = PhaseNos.L1
								Else
									circ.Load.PhaseNo = CType(nextLoadPhase, PhaseNos)
								End If
						End Select
						' The rotation continues from this circuit's Load.PhaseNo, whichever
						' branch assigned the phase.
						lastPhase = circ.Load.PhaseNo
				End Select
				' After every case, manual or three-phase included, a circuit on a single-phase
				' busbar is forced onto that busbar's phase.
				If circ.ParentBusBar.Phases = 1 Then circ.PhaseNo = circ.ParentBusBar.PhaseNo
			Next
		End Sub

		''' <summary>
		''' Phases are shared first so each cable is calculated on its final phase; extra incomers
		''' are always calculated with tripping-time calculations on.
		''' </summary>
		Public Sub CalculateCircuits(Optional ByVal includeTrippingTimeCalculations As Boolean = True)
			ShareLoadsToThreePhases()
			AllCircuits.ForEach(Sub(c) c.CalculateCable(includeTrippingTimeCalculations))
			Dim extraIncomers As List(Of Circuit) = ExtraIncomerCircuits.ToList
			extraIncomers.ForEach(Sub(c) c.CalculateCable(True))
		End Sub

		''' <summary>
		''' Sizes switchgear in order: incomer, every busbar element in the tree, then each extra
		''' incomer.
		''' </summary>
		Public Sub CalculateMaterials()
			IncomerCircuit.SizeSwitchgearMaterials()
			Dim elements As List(Of BusbarElement) = MainBusbar.GetBusBarElementsRecursive.ToList
			elements.ForEach(Sub(be) be.SizeSwitchgearMaterials())
			Dim extraIncomers As List(Of Circuit) = ExtraIncomerCircuits.ToList
			extraIncomers.ForEach(Sub(si) si.SizeSwitchgearMaterials())
		End Sub

		''' <summary>
		''' A medium voltage board's total is its own incomer drop. Otherwise the walk restarts at
		''' the low voltage root and fills every board below it level by level, each adding its
		''' incomer drop to its parent's total, so a parent is finished before its children.
		''' Example: root 1.2 %, child 0.8 %, grandchild 0.5 % give 1.2, 2.0 and 2.5.
		''' </summary>
		Public Sub CalculateLowVoltagePinakesDUTotal()
			If NodeVoltageType = NodeTypeID.MediumVoltage Then
				DUTotal = IncomerCable.DU
			Else
				Dim lvRoot As Pinakas = GetMyLowVoltageRootNode()
				With lvRoot
					.DUTotal = .IncomerCable.DU
				End With
				Dim pinakes As IList(Of Pinakas) = GetSubPinakesFromListOfPinakes(New List(Of Pinakas) From {lvRoot})
				Do While pinakes.Count > 0
					For Each subBoard As Pinakas In pinakes
						If subBoard.ParentPinakas Is Nothing Then
							subBoard.DUTotal = subBoard.IncomerCable.DU
						Else
							subBoard.DUTotal = subBoard.IncomerCable.DU + subBoard.ParentPinakas.DUTotal
						End If
					Next
					pinakes = GetSubPinakesFromListOfPinakes(pinakes)
				Loop
			End If
		End Sub

		''' <summary>
		''' Nearest ancestor that is a board, passing over transformers, sources and other nodes;
		''' Nothing when none exists. The direct parent is taken by TryCast, which also accepts
		''' derived classes, while the loop above it requires the exact type.
		''' </summary>
		Public Function GetUpStreamPinakas() As Pinakas
			Dim node As DistributionNode = Me
			Dim upstream As Pinakas = TryCast(node.ParentNode, Pinakas)
			Dim currentNode As DistributionNode = node.ParentNode
			If upstream Is Nothing AndAlso currentNode IsNot Nothing Then
				Do While currentNode IsNot Nothing
					If currentNode.GetType Is GetType(Pinakas) Then
						upstream = CType(currentNode, Pinakas)
						Exit Do
					End If
					currentNode = currentNode.ParentNode
				Loop
			End If
			Return upstream
		End Function

		''' <summary>
		''' Returns the sub-boards of every board in the input, in input order; called repeatedly it
		''' steps through the tree one level per call.
		''' </summary>
		Public Shared Function GetSubPinakesFromListOfPinakes(ByVal source As IList(Of Pinakas)) As List(Of Pinakas)
			Dim subBoards As New List(Of Pinakas)
			For Each board As Pinakas In source
				For Each subBoard As Pinakas In board.SubPinakes
					subBoards.Add(subBoard)
				Next
			Next
			Return subBoards
		End Function

		''' <summary>
		''' The base check runs first and may set Reason. A three-phase board cannot change while
		''' any circuit or any sub-busbar is three-phase (the main busbar is ignored); a
		''' single-phase board passes both tests. Reason is reset to NoRestriction when the change
		''' is allowed.
		''' </summary>
		Public Overrides Function CanChangePhases(Optional ByRef Reason As DistributionNode.PhaseRestriction = DistributionNode.PhaseRestriction.NoRestriction) As Boolean
			If Not MyBase.CanChangePhases(Reason) Then
				Return False
			ElseIf Phases = 3 AndAlso Has3PhasedCircuits Then
				Reason = DistributionNode.PhaseRestriction.Has3PhasedCircuits
				Return False
			ElseIf Phases = 3 AndAlso Has3PhasedBusBars(True) Then
				Reason = DistributionNode.PhaseRestriction.Has3PhasedBusBars
				Return False
			Else
				Reason = DistributionNode.PhaseRestriction.NoRestriction
				Return True
			End If
		End Function

#End Region
#End Region

#Region "Display Properties"

		Public Property Type As String
			Get
				Return _Type.Value
			End Get
			Set(value As String)
				_Type.Value = value
			End Set
		End Property

		Public Property IP As String
			Get
				Return _IP.Value
			End Get
			Set(value As String)
				_IP.Value = value
			End Set
		End Property

		Public Property Drawing_No As String
			Get
				Return _Drawing_No.Value
			End Get
			Set(value As String)
				_Drawing_No.Value = value
			End Set
		End Property

		''' <summary>
		''' Used in place of the circuit totals when the board has no circuits, by
		''' CalculatekWAndIncomerCable and kVAFinalAbsorbed.
		''' </summary>
		Public Property kWFinalAbsorbed_User As Double
			Get
				Return _kWFinalAbsorbed_User.Value
			End Get
			Set(ByVal Value As Double)
				_kWFinalAbsorbed_User.Value = Value
			End Set
		End Property

		''' <summary>
		''' Power factor paired with kWFinalAbsorbed_User for boards with no circuits.
		''' </summary>
		Public Property cosf_User As Double
			Get
				Return _cosf_User.Value
			End Get
			Set(ByVal Value As Double)
				_cosf_User.Value = Value
			End Set
		End Property

		Public Property Ze As Double
			Get
				Return _Ze.Value
			End Get
			Set(ByVal value As Double)
				_Ze.Value = value
			End Set
		End Property

		Public Property IkManuallyFlag As Boolean
			Get
				Return _IkManuallyFlag.Value
			End Get
			Set(value As Boolean)
				_IkManuallyFlag.Value = value
			End Set
		End Property

		Public Property IkWriteToBusbarFlag As Boolean
			Get
				Return _IkWriteToBusbarFlag.Value
			End Get
			Set(value As Boolean)
				_IkWriteToBusbarFlag.Value = value
			End Set
		End Property

		Public Property InIncomerManually As Boolean
			Get
				Return _InIncomerManually.Value
			End Get
			Set(value As Boolean)
				_InIncomerManually.Value = value
			End Set
		End Property

		Public Property IkUser As Double
			Get
				Return _IkUser.Value
			End Get
			Set(ByVal value As Double)
				_IkUser.Value = value
			End Set
		End Property

		Public Property InIncomerUser As Double
			Get
				Return _InIncomerUser.Value
			End Get
			Set(ByVal value As Double)
				_InIncomerUser.Value = value
			End Set
		End Property

		''' <summary>
		''' Returns the calculated value only; IkUser and IkManuallyFlag are not consulted here.
		''' </summary>
		Public ReadOnly Property Ik As Double
			Get
				Return Me.Ik_calculated
			End Get
		End Property

		Public ReadOnly Property InIncomer As Double
			Get
				' No overcurrent device on the incomer cable's feeder gives 0; the manual value,
				' when enabled, wins over any sizing below.
				If Me.IncomerCable.FeederCircuit.OvercurrentMaterial Is Nothing Then Return 0
				If InIncomerManually Then Return InIncomerUser

				' The rating starts at Imax and is raised to the next available device. For fuses,
				' MCCBs and ACBs it is the first device in the characteristics group at or above
				' Imax and at least 16 A, so it depends on that group's order. For MCBs it is the
				' first standard size at or above Imax: 12 A picks 13 when 13 A is permitted, else
				' 16. Above every size the rating stays at Imax.
				Dim tempInIncomer As Double = Imax
				Dim incomerIn As Double = tempInIncomer
				If Me.IncomerCircuit.OvercurrentMaterial Is Nothing Then Return tempInIncomer
				Select Case Me.IncomerCircuit.OvercurrentMaterial.ProtectiveDevice
					Case Material.ProtectiveDeviceTypes.Fuse, Material.ProtectiveDeviceTypes.MCCB, Material.ProtectiveDeviceTypes.ACB
						Dim breakers As System.Collections.ObjectModel.Collection(Of CharacteristicDevice) = Me.IncomerCircuit.OvercurrentMaterial.CharacteristicsGroup.Devices
						For Each breaker As CharacteristicDevice In breakers
							If breaker.In >= tempInIncomer AndAlso breaker.In >= 16 Then
								incomerIn = breaker.In
								Exit For
							End If
						Next
					Case Material.ProtectiveDeviceTypes.MCB
						Dim availableBreakers As Integer()
						If _ES.Permitted13AMCBCheck Then
							availableBreakers = New Integer() {10, 13, 16, 20, 25, 32, 40, 50, 63, 80, 100, 125}
						Else
							availableBreakers = New Integer() {10, 16, 20, 25, 32, 40, 50, 63, 80, 100, 125}
						End If
						For Each breaker As Integer In availableBreakers
							If breaker >= tempInIncomer Then
								incomerIn = breaker
								Exit For
							End If
						Next
				End Select
				If incomerIn = 0 Then incomerIn = tempInIncomer
				Return incomerIn
			End Get
		End Property

		Public Property LowTarifConductorFlag As Boolean
			Get
				Return _LowTarifConductorFlag.Value
			End Get
			Set(value As Boolean)
				_LowTarifConductorFlag.Value = value
			End Set
		End Property

		Public Property KwhMeterBlockFlag As Boolean
			Get
				Return _KwhMeterBlockFlag.Value
			End Get
			Set(ByVal value As Boolean)
				_KwhMeterBlockFlag.Value = value
			End Set
		End Property

		Public Property PhaseShareManuallyFlag As Boolean
			Get
				Return _PhaseShareManuallyFlag.Value
			End Get
			Set(ByVal value As Boolean)
				_PhaseShareManuallyFlag.Value = value
			End Set
		End Property

		''' <summary>
		''' Apparent power from real power and power factor, using the user values when the board
		''' has no circuits: 40 kW at 0.8 gives 50 kVA, and a power factor of 0 gives 0.
		''' </summary>
		Public ReadOnly Property kVAFinalAbsorbed As Double
			Get
				Dim KVA As Double = 0
				If Me.AllCircuits.Count = 0 Then
					If cosf_User > 0 Then KVA = kWFinalAbsorbed_User / cosf_User
				Else
					If cosf > 0 Then KVA = kWFinalAbsorbed / cosf
				End If
				Return KVA
			End Get
		End Property

		Public Property HasDimensions As Boolean
			Get
				Return _HasDimensions.Value
			End Get
			Set(ByVal Value As Boolean)
				_HasDimensions.Value = Value
			End Set
		End Property

		Public Property Dimensions As PinakasDimensions
			Get
				Return _Dimensions
			End Get
			Set(ByVal Value As PinakasDimensions)
				_Dimensions = Value
			End Set
		End Property

		Public ReadOnly Property ModificationHistory As Drawings.ModificationHistory
			Get
				Return _ModificationHistory
			End Get
		End Property

#End Region

#Region "Database Properties"

		''' <summary>
		''' Values above 1 are capped on write; there is no lower bound.
		''' </summary>
		Public Property cosf As Double
			Get
				Return _cosf.Value
			End Get
			Set(ByVal Value As Double)
				_cosf.Value = Math.Min(Value, 1)
			End Set
		End Property

		''' <summary>
		''' When set and the parent is a transformer, Ib and Imax follow the transformer's rating
		''' instead of the connected load.
		''' </summary>
		Public Property IbFromTrafoPowerFlag As Boolean
			Get
				Return _IbFromTrafoPowerFlag.Value
			End Get
			Set(ByVal Value As Boolean)
				_IbFromTrafoPowerFlag.Value = Value
			End Set
		End Property

		''' <summary>
		''' Design current in amperes, written by CalculatekWAndIncomerCable and read by Imax and
		''' the incomer cable sizing.
		''' </summary>
		Public Property Ib As Double
			Get
				Return _Ib.Value
			End Get
			Set(value As Double)
				_Ib.Value = value
			End Set
		End Property

		''' <summary>
		''' Phase currents from the last calculation; Imax takes the largest of the three on boards
		''' that are not single-phase.
		''' </summary>
		Public Property I_L1 As Double
			Get
				Return _I_L1.Value
			End Get
			Set(value As Double)
				_I_L1.Value = value
			End Set
		End Property

		Public Property I_L2 As Double
			Get
				Return _I_L2.Value
			End Get
			Set(value As Double)
				_I_L2.Value = value
			End Set
		End Property

		Public Property I_L3 As Double
			Get
				Return _I_L3.Value
			End Get
			Set(value As Double)
				_I_L3.Value = value
			End Set
		End Property

		Public Property NoOfCapacitors As Integer
			Get
				Return _NoOfCapacitors.Value
			End Get
			Set(ByVal value As Integer)
				_NoOfCapacitors.Value = value
			End Set
		End Property

		Public Property kVAROfCapacitors As Double
			Get
				Return _kVAROfCapacitors.Value
			End Get
			Set(ByVal Value As Double)
				_kVAROfCapacitors.Value = Value
			End Set
		End Property

		''' <summary>
		''' Simultaneity for loads inherited from sub-boards; unlike Simultaneity1 to 4 these are
		''' not reset when out of range.
		''' </summary>
		Public Property Simultaneity1s As Double
			Get
				Return _Simultaneity1s.Value
			End Get
			Set(ByVal Value As Double)
				_Simultaneity1s.Value = Value
			End Set
		End Property

		Public Property Simultaneity2s As Double
			Get
				Return _Simultaneity2s.Value
			End Get
			Set(ByVal Value As Double)
				_Simultaneity2s.Value = Value
			End Set
		End Property

		Public Property Simultaneity3s As Double
			Get
				Return _Simultaneity3s.Value
			End Get
			Set(ByVal Value As Double)
				_Simultaneity3s.Value = Value
			End Set
		End Property

		Public Property InstalledkWOfLightingAndDevices As Double
			Get
				Return _InstalledkWOfLightingAndDevices.Value
			End Get
			Set(ByVal Value As Double)
				_InstalledkWOfLightingAndDevices.Value = Value
			End Set
		End Property

		Public Property InstalledkWOfMachineries As Double
			Get
				Return _InstalledkWOfMachineries.Value
			End Get
			Set(ByVal Value As Double)
				_InstalledkWOfMachineries.Value = Value
			End Set
		End Property

		Public Property kWInstalled As Double
			Get
				Return _kWInstalled.Value
			End Get
			Set(ByVal Value As Double)
				_kWInstalled.Value = Value
			End Set
		End Property

		Public Property kWAbsorbed As Double
			Get
				Return _kWAbsorbed.Value
			End Get
			Set(ByVal Value As Double)
				_kWAbsorbed.Value = Value
			End Set
		End Property

		Public Property kWFinalAbsorbed As Double
			Get
				Return _kWFinalAbsorbed.Value
			End Get
			Set(ByVal Value As Double)
				_kWFinalAbsorbed.Value = Value
			End Set
		End Property

		Public Property kWOfLights As Double
			Get
				Return _kWOfLights.Value
			End Get
			Set(ByVal Value As Double)
				_kWOfLights.Value = Value
			End Set
		End Property

		Public Property PhaseRPercent As Double
			Get
				Return _PhaseRPercent.Value
			End Get
			Set(ByVal Value As Double)
				_PhaseRPercent.Value = Value
			End Set
		End Property

		Public Property PhaseSPercent As Double
			Get
				Return _PhaseSPercent.Value
			End Get
			Set(ByVal Value As Double)
				_PhaseSPercent.Value = Value
			End Set
		End Property

		Public Property PhaseTPercent As Double
			Get
				Return _PhaseTPercent.Value
			End Get
			Set(ByVal Value As Double)
				_PhaseTPercent.Value = Value
			End Set
		End Property

		Public Property kWOfLightsFromSubpanel As Double
			Get
				Return _kWOfLightsFromSubpanel.Value
			End Get
			Set(ByVal Value As Double)
				_kWOfLightsFromSubpanel.Value = Value
			End Set
		End Property

		Public Property kWOfLightsFromSubpanelAbsorbed As Double
			Get
				Return _kWOfLightsFromSubpanelAbsorbed.Value
			End Get
			Set(ByVal Value As Double)
				_kWOfLightsFromSubpanelAbsorbed.Value = Value
			End Set
		End Property

		Public Property kWOfSocketsFromSubpanelAbsorbed As Double
			Get
				Return _kWOfSocketsFromSubpanelAbsorbed.Value
			End Get
			Set(ByVal Value As Double)
				_kWOfSocketsFromSubpanelAbsorbed.Value = Value
			End Set
		End Property

		Public Property kWOfMotorsFromSubpanelAbsorbed As Double
			Get
				Return _kWOfMotorsFromSubpanelAbsorbed.Value
			End Get
			Set(ByVal Value As Double)
				_kWOfMotorsFromSubpanelAbsorbed.Value = Value
			End Set
		End Property

		Public Property kWOfSocketsFromSubpanel As Double
			Get
				Return _kWOfSocketsFromSubpanel.Value
			End Get
			Set(ByVal Value As Double)
				_kWOfSocketsFromSubpanel.Value = Value
			End Set
		End Property

		Public Property kWOfMotorsFromSubpanel As Double
			Get
				Return _kWOfMotorsFromSubpanel.Value
			End Get
			Set(ByVal Value As Double)
				_kWOfMotorsFromSubpanel.Value = Value
			End Set
		End Property

		Public Property kWOfLightsAbsorbed As Double
			Get
				Return _kWOfLightsAbsorbed.Value
			End Get
			Set(ByVal Value As Double)
				_kWOfLightsAbsorbed.Value = Value
			End Set
		End Property

		Public Property kWOfSocketsAbsorbed As Double
			Get
				Return _kWOfSocketsAbsorbed.Value
			End Get
			Set(ByVal Value As Double)
				_kWOfSocketsAbsorbed.Value = Value
			End Set
		End Property

		Public Property kWOfMotorsAbsorbed As Double
			Get
				Return _kWOfMotorsAbsorbed.Value
			End Get
			Set(ByVal Value As Double)
				_kWOfMotorsAbsorbed.Value = Value
			End Set
		End Property

		Public Property kWOfSubpanelsAbsorbed As Double
			Get
				Return _kWOfSubpanelsAbsorbed.Value
			End Get
			Set(ByVal Value As Double)
				_kWOfSubpanelsAbsorbed.Value = Value
			End Set
		End Property

		Public Property NoOfLights As Integer
			Get
				Return _NoOfLights.Value
			End Get
			Set(ByVal value As Integer)
				_NoOfLights.Value = value
			End Set
		End Property

		Public Property NoOfLightsFromSubpanel As Integer
			Get
				Return _NoOfLightsFromSubpanel.Value
			End Get
			Set(ByVal value As Integer)
				_NoOfLightsFromSubpanel.Value = value
			End Set
		End Property

		Public Property NoOfSocketsFromSubpanel As Integer
			Get
				Return _NoOfSocketsFromSubpanel.Value
			End Get
			Set(ByVal value As Integer)
				_NoOfSocketsFromSubpanel.Value = value
			End Set
		End Property

		Public Property NoOfMotorsFromSubpanel As Integer
			Get
				Return _NoOfMotorsFromSubpanel.Value
			End Get
			Set(ByVal value As Integer)
				_NoOfMotorsFromSubpanel.Value = value
			End Set
		End Property

		Public Property NoOfSockets As Integer
			Get
				Return _NoOfSockets.Value
			End Get
			Set(ByVal value As Integer)
				_NoOfSockets.Value = value
			End Set
		End Property

		Public Property NoOfMotors As Integer
			Get
				Return _NoOfMotors.Value
			End Get
			Set(ByVal value As Integer)
				_NoOfMotors.Value = value
			End Set
		End Property

		Public Property NoOfSubpanels As Integer
			Get
				Return _NoOfSubpanels.Value
			End Get
			Set(ByVal value As Integer)
				_NoOfSubpanels.Value = value
			End Set
		End Property

		Public Property kWOfSockets As Double
			Get
				Return _kWOfSockets.Value
			End Get
			Set(ByVal Value As Double)
				_kWOfSockets.Value = Value
			End Set
		End Property

		Public Property kWOfMotors As Double
			Get
				Return _kWOfMotors.Value
			End Get
			Set(ByVal Value As Double)
				_kWOfMotors.Value = Value
			End Set
		End Property

		Public Property kWOfSubpanels As Double
			Get
				Return _kWOfSubpanels.Value
			End Get
			Set(ByVal Value As Double)
				_kWOfSubpanels.Value = Value
			End Set
		End Property


#Region "Distribution Components"
		''' <summary>
		''' Applied to this board's own lighting kW; CalculatekWAndIncomerCable resets it to 1 when
		''' outside 0 to 1.
		''' </summary>
		Public Property Simultaneity1 As Double
			Get
				Return _Simultaneity1.Value
			End Get
			Set(ByVal Value As Double)
				_Simultaneity1.Value = Value
			End Set
		End Property

		Public Property Simultaneity2 As Double
			Get
				Return _Simultaneity2.Value
			End Get
			Set(ByVal Value As Double)
				_Simultaneity2.Value = Value
			End Set
		End Property

		Public Property Simultaneity3 As Double
			Get
				Return _Simultaneity3.Value
			End Get
			Set(ByVal Value As Double)
				_Simultaneity3.Value = Value
			End Set
		End Property

		Public Property Simultaneity4 As Double
			Get
				Return _Simultaneity4.Value
			End Get
			Set(ByVal Value As Double)
				_Simultaneity4.Value = Value
			End Set
		End Property

		''' <summary>
		''' Margin added on top of absorbed power: final kW = absorbed kW × (1 + SpareFactor).
		''' </summary>
		Public Property SpareFactor As Double
			Get
				Return _SpareFactor.Value
			End Get
			Set(ByVal Value As Double)
				_SpareFactor.Value = Value
			End Set
		End Property

#End Region


#End Region

#End Region

#Region "Shared Variables"
		Public Const MATERIAL_WIDTH As Double = 17.5

#End Region

#Region "Public Functions"

		''' <summary>
		''' Binds the field's default incomer to this board and listens for removed sub-nodes.
		''' </summary>
		Public Sub New()
			MyBase.New()
			_IncomerCircuit.SetPinakas(Me)
			AddHandler _SubNodes.RemovedItem, AddressOf SubNodeRemoved
		End Sub

		''' <summary>
		''' NodeVoltageType is set before Initialize, which runs on the field-default incomer and
		''' busbar. A new incomer then replaces the default through the property setter, which binds
		''' it, its cable is sized at once, and a new main busbar replaces the default one.
		''' </summary>
		Public Sub New(ByVal settings As Settings, ByVal incomerLoadName As String, Optional floor As Floor = Nothing, Optional panelName As String = "", Optional voltageType As NodeTypeID = NodeTypeID.LowVoltage)
			MyBase.New(settings, floor, panelName)

			NodeVoltageType = voltageType

			Me.Initialize(settings)
			IncomerCircuit = Circuit.NewIncomer(Me, settings, incomerLoadName, False)
			IncomerCircuit.Cable.CalculateCable(True, False)

			MainBusbar = New BusBar(Me, settings)
		End Sub

		''' <summary>
		''' Rebinds owned parts after the base initialization: the incomer and main busbar belong to
		''' this board with no parent busbar, and each extra incomer is bound before its own
		''' initialization. cosf is capped at 1 again at the end.
		''' </summary>
		Public Overrides Sub Initialize(ByVal settings As Settings)
			MyBase.Initialize(settings)
			Me.Dimensions.Pinakas = Me
			IncomerCircuit.SetPinakas(Me)
			IncomerCircuit.SetParentBusBarReference(Nothing)
			IncomerCircuit.Initialize(settings)

			Me.MainBusbar.SetPinakas(Me)
			Me.MainBusbar.SetParentBusBarReference(Nothing)
			Me.MainBusbar.Initialize(settings)

			For Each extraICirc As Circuit In ExtraIncomerCircuits
				extraICirc.SetPinakas(Me)
				extraICirc.Initialize(settings)
			Next
			cosf = Math.Min(cosf, 1)
		End Sub

		Private Sub SubNodeRemoved(ByVal sender As IList(Of DistributionNode), ByVal Item As DistributionNode)
			If Item.GetType Is GetType(Pinakas) Then
				Dim child As Pinakas = CType(Item, Pinakas)
			End If
		End Sub

		''' <summary>
		''' True when the direct parent's exact type is Transformer and an extra source is also
		''' exactly a Transformer; the first such source is returned in trafo2. trafo1 is set
		''' whenever the parent is a transformer, even if the result is False.
		''' </summary>
		Public Function HasTwoTrafosConnected(Optional ByRef trafo1 As Transformer = Nothing, Optional ByRef trafo2 As Transformer = Nothing) As Boolean
			If Me.ParentNode IsNot Nothing AndAlso Me.ParentNode.GetType Is GetType(Transformer) Then
				trafo1 = CType(Me.ParentNode, Transformer)
				If Me.ExtraSources.Any Then
					For Each extraSource As Source In ExtraSources
						If extraSource.GetType Is GetType(Transformer) Then
							trafo2 = CType(extraSource, Transformer)
							Exit For
						End If
					Next
					If trafo2 IsNot Nothing Then Return True
				End If
			End If
			Return False
		End Function

#End Region

#Region "Checks"

		''' <summary>
		''' Shadows hides the base member, so this check runs only when the board is referenced as
		''' Pinakas. AC and DC boxes report no errors; other boards fail on a missing parent
		''' connection, an unfed sub-node, or a three-phase busbar element on a single-phase board.
		''' </summary>
		Public Shadows ReadOnly Property HasErrors As Boolean
			Get
				Select Case NodeVoltageType
					Case NodeTypeID.ACBox, NodeTypeID.DCBox
						Return False
					Case Else
						If Not Me.IsConnectedToParent Then Return True
						If Not Me.AreSubNodesConnected Then Return True
						If Phases = 1 Then
							For Each bae As BusbarElement In MainBusbar.GetBusBarElementsRecursive
								If bae.Phases = 3 Then Return True
							Next
						End If
				End Select
				Return False
			End Get
		End Property

		''' <summary>
		''' The only warning is a sub-panel circuit whose target is not among this board's
		''' sub-nodes; boxes report none.
		''' </summary>
		Public ReadOnly Property HasWarings As Boolean
			Get
				Select Case NodeVoltageType
					Case NodeTypeID.ACBox, NodeTypeID.DCBox
						Return False
					Case Else
						Return HasSubnodeCircuitsWithoutSubnodes
				End Select
			End Get
		End Property

		''' <summary>
		''' The circuit-side counterpart of AreSubNodesConnected: a SubPanel circuit whose SubNode
		''' is Nothing or not in SubNodes makes this True.
		''' </summary>
		Public ReadOnly Property HasSubnodeCircuitsWithoutSubnodes As Boolean
			Get
				For Each circ As Circuit In AllCircuits
					If circ.Load.LoadType = LoadTypes.SubPanel AndAlso Not Me.SubNodes.Contains(circ.Load.SubNode) Then
						Return True
					End If
				Next
				Return False
			End Get
		End Property

		''' <summary>
		''' Any three-phase circuit anywhere in the busbar tree makes this True.
		''' </summary>
		Public ReadOnly Property Has3PhasedCircuits As Boolean
			Get
				For Each bae As BusbarElement In Me.MainBusbar.GetCircuitsRecursive
					If bae.Phases = 3 Then Return True
				Next
				Return False
			End Get
		End Property

		''' <summary>
		''' Checks the main busbar unless told to ignore it, then only its direct sub-busbars;
		''' BusBarsRecursive is what reaches deeper levels.
		''' </summary>
		Public ReadOnly Property Has3PhasedBusBars(Optional ByVal IgnoreMainBusBar As Boolean = False) As Boolean
			Get
				If IgnoreMainBusBar = False AndAlso Me.MainBusbar.Phases = 3 Then Return True
				For Each bae As BusbarElement In Me.MainBusbar.GetSubBusBars
					If bae.Phases = 3 Then Return True
				Next
				Return False
			End Get
		End Property

		''' <summary>
		''' Searches the incomer's materials; those without a library entry are skipped.
		''' </summary>
		Public ReadOnly Property HasElectronicElectronicResidualCurrentProtection As Boolean
			Get
				For Each swmat As SwitchgearMaterial In IncomerCircuit.Materials
					If swmat.LibMaterial Is Nothing Then Continue For
					If swmat.LibMaterial.ApplicationField = Material.ApplicationsField.ElectronicResidualCurrentProtection Then Return True
				Next
				Return False
			End Get
		End Property

		Public ReadOnly Property HasCurrentTransformersForAntiTrippingPeakController As Boolean
			Get
				For Each swmat As SwitchgearMaterial In IncomerCircuit.Materials
					If swmat.LibMaterial Is Nothing Then Continue For
					If swmat.LibMaterial.ApplicationField = Material.ApplicationsField.CurrentTrafoForControllerAntiTrippingEVCharge Then Return True
				Next
				Return False
			End Get
		End Property

		''' <summary>
		''' Searches the outgoing circuits' materials, not the incomer's, for the controller.
		''' </summary>
		Public ReadOnly Property HasAntiTrippingPeakController As Boolean
			Get
				For Each circ As Circuit In AllCircuits
					For Each swmat As SwitchgearMaterial In circ.Materials
						If swmat.LibMaterial Is Nothing Then Continue For
						If swmat.LibMaterial.ApplicationField = Material.ApplicationsField.ControllerAntiTrippingEVCharge Then Return True
					Next
				Next
				Return False
			End Get
		End Property

		''' <summary>
		''' True when an overcurrent device on the incomer carries a shunt trip or undervoltage
		''' release accessory.
		''' </summary>
		Public ReadOnly Property HasMCB_or_MCCB_WithShuntTrip As Boolean
			Get
				For Each swmat As SwitchgearMaterial In IncomerCircuit.Materials
					If swmat.LibMaterial Is Nothing Then Continue For
					If swmat.LibMaterial.ApplicationField = Material.ApplicationsField.OverCurrentProtection Then
						For Each swacc As SwitchgearAccessory In swmat.Accessories
							If swacc.libMaterial.AccessoryType = Material.AccessoriesType.ShuntTripRelease Or swacc.libMaterial.AccessoryType = Material.AccessoriesType.UnderVoltageRelease Then Return True
						Next
					End If
				Next
				Return False
			End Get
		End Property


		Public ReadOnly Property HasSPD As Boolean
			Get
				Return Me.IncomerCircuit.ContainsSPD
			End Get
		End Property

		''' <summary>
		''' First surge protection material on the incomer; SPDType and SPDConnectionSide run the
		''' same search, so all three describe the same material.
		''' </summary>
		Public ReadOnly Property SPDObject As SwitchgearMaterial
			Get
				For Each swMat As SwitchgearMaterial In Me.IncomerCircuit.Materials
					If swMat.LibMaterial IsNot Nothing AndAlso swMat.LibMaterial.ApplicationField = Material.ApplicationsField.LowVoltageSurgeProtectionDevice Then
						Return swMat
					End If
				Next
				Return Nothing
			End Get
		End Property

		Public ReadOnly Property SPDConnectionSide As Material.VoltmeterConnections
			Get
				For Each swMat As SwitchgearMaterial In Me.IncomerCircuit.Materials
					If swMat.LibMaterial IsNot Nothing AndAlso swMat.LibMaterial.ApplicationField = Material.ApplicationsField.LowVoltageSurgeProtectionDevice Then
						Return swMat.LibMaterial.VoltmeterConnection
					End If
				Next
				' With no surge protection material on the incomer the side defaults to the busbar
				' side.
				Return Material.VoltmeterConnections.BusbarSide
			End Get
		End Property

		Public ReadOnly Property HasSPDConnectedAfterMainSwitchAndFuses As Boolean
			Get
				If Not Me.HasSPD Then Return False

				' Materials without a library entry are dropped, as are measuring and surge
				' protection materials marked invisible; every other material is kept.
				Dim materialList As New TSystem.ComponentModel.ExtendedList(Of SwitchgearMaterial)
				For Each swMat As SwitchgearMaterial In Me.IncomerCircuit.Materials
					If swMat.LibMaterial IsNot Nothing Then
						Select Case swMat.ApplicationField
							Case Material.ApplicationsField.LowVoltageMeasuringVoltage, Material.ApplicationsField.LowVoltageMeasuringCurrent, Material.ApplicationsField.LowVoltageMeasuringCosfCurrent, Material.ApplicationsField.LowVoltageSurgeProtectionDevice
								If swMat.VoltmeterConnection <> Material.VoltmeterConnections.InvisibleMaterial Then
									materialList.Add(swMat)
								End If
							Case Else
								materialList.Add(swMat)
						End Select
					End If
				Next

				' The checks below run over the incomer materials in reverse order.
				materialList.Reverse()

				' With the surge protector on the busbar side, the first relevant material in
				' reversed order decides: a switching or overcurrent device gives True, a surge
				' protector or its monitor gives False, and none of them gives True.
				If Me.IncomerCircuit.ContainsSPDOnBusbar Then
					For Each swMat As SwitchgearMaterial In materialList
						Select Case swMat.ApplicationField
							Case Material.ApplicationsField.Switching, Material.ApplicationsField.OverCurrentProtection
								Return True
							Case Material.ApplicationsField.LowVoltageSurgeProtectionDevice, Material.ApplicationsField.SPDMonitoring
								Return False
						End Select
					Next
					Return True
				End If

				' Otherwise positions are compared with the surge protector's index: a switching
				' or overcurrent device after it, or another surge protector or monitor before it,
				' gives False. Example: reversed order [surge protector, MCCB] gives False, [MCCB,
				' surge protector] gives True.
				Dim spdIndex As Integer = materialList.IndexOf(Me.SPDObject)
				For Each swMat As SwitchgearMaterial In materialList
					Dim index As Integer = materialList.IndexOf(swMat)
					If index = spdIndex Then Continue For
					Select Case swMat.ApplicationField
						Case Material.ApplicationsField.Switching, Material.ApplicationsField.OverCurrentProtection
							If index > spdIndex Then Return False
						Case Material.ApplicationsField.LowVoltageSurgeProtectionDevice, Material.ApplicationsField.SPDMonitoring
							If index < spdIndex Then Return False
					End Select
				Next
				Return True
			End Get
		End Property


		''' <summary>
		''' True when any extra source is wired through a single change-over switch.
		''' </summary>
		Public ReadOnly Property HasExtraSourceConnectedByChangeOverSwitch As Boolean
			Get
				Return Me.ExtraSources.Any(Function(s As Source) s.ConnectionMode = Source.SouceConnectionModes.OneChangeOverSwitch)
			End Get
		End Property

		Public ReadOnly Property HasExtraSourceConnectedByDisconnectorSwitch As Boolean
			Get
				For Each s As Source In Me.ExtraSources
					If s.ConnectionMode = Source.SouceConnectionModes.OneDisconnectorSwitch Then Return True
				Next
				Return False
			End Get
		End Property

		''' <summary>
		''' Looks for change-over switching material on the incomer itself, which is separate from
		''' how extra sources are wired.
		''' </summary>
		Public ReadOnly Property HasChangeOverSwitch As Boolean
			Get
				For Each swmat As SwitchgearMaterial In IncomerCircuit.Materials
					If swmat.LibMaterial Is Nothing Then Continue For
					If swmat.LibMaterial.ApplicationField = Material.ApplicationsField.ChangeOverSwitching Then Return True
				Next
				Return False
			End Get
		End Property

		''' <summary>
		''' Requires the parent's exact type to be Transformer and then returns its kVA through
		''' trafokVA; when False, trafokVA keeps the caller's value.
		''' </summary>
		Public Function IsParentNodeTransformer(Optional ByRef trafokVA As Double = 0) As Boolean
			If ParentNode IsNot Nothing AndAlso ParentNode.GetType Is GetType(Transformer) Then
				trafokVA = CType(ParentNode, Transformer).kVA
				Return True
			Else
				Return False
			End If
		End Function

		#End Region

#Region "ToString"

		Public Overrides Function ToString() As String
			Return ShortName
		End Function

#End Region

#Region "HasResources"

		Public ReadOnly Property ResourceFile As String = "Electrical.LibraryObjects.Feeder" Implements IHasResources.ResourceFile

#End Region

#Region "SharedVariables"
		''' <summary>
		''' Default incomer replaced by the settings constructor; the parameterless constructor
		''' binds this one to the board.
		''' </summary>
		Private _IncomerCircuit As New Circuit
		Private _ExtraIncomerCircuits As New TList(Of Circuit)
		Private _MainBusbar As New BusBar
		''' <summary>
		''' Backing store for NodeVoltageType, read through a conversion to the enum.
		''' </summary>
		Private _NodeVoltageType As TInteger = New TInteger(0)
		Private _DCVoltage As TDoubleU = New TDoubleU(600, 4001, , "N0", 0, , 10)

		'Display Properties
		Private _Type As TString = New TString("", True)
		Private _IP As TString = New TString("IP23", True)
		Private _Drawing_No As TString = New TString("", True)

		Private _kWFinalAbsorbed_User As TDoubleU = New TDoubleU(10, 4301, "P", "N1", 0, 10000, 1, "NEW_POWER", "Ισχύς που εισάγει ο χρήστης")
		Private _cosf_User As TDoubleU = New TDoubleU(0.8, , , "N2", 0.1, 1, 0.01)

		'Impedance Protective devices (IPD)
		Private _Ze As TDoubleU = New TDoubleU(0.35, 4501, , "N2", 0, , 0.01)

		'Incomer overwrite
		Private _InIncomerManually As TBoolean = New TBoolean(False, True)
		Private _InIncomerUser As TDoubleU = New TDoubleU(35)
		Private _IkManuallyFlag As TBoolean = New TBoolean(False, True)
		Private _IkWriteToBusbarFlag As TBoolean = New TBoolean(False, True)
		Private _IkUser As TDoubleU = New TDoubleU(0, 4801, "Ik", "N1", 0, , 0.1)

		Private _PhaseShareManuallyFlag As TBoolean = New TBoolean(False, True)

		Private _LowTarifConductorFlag As TBoolean = New TBoolean(False, True)
		Private _KwhMeterBlockFlag As TBoolean = New TBoolean(False, True)

		Private _Simultaneity1 As TDoubleU = New TDoubleU(1, , , "N2", 0, 1, 0.05)
		Private _Simultaneity2 As TDoubleU = New TDoubleU(1, , , "N2", 0, 1, 0.05)
		Private _Simultaneity3 As TDoubleU = New TDoubleU(1, , , "N2", 0, 1, 0.05)
		Private _Simultaneity4 As TDoubleU = New TDoubleU(1, , , "N2", 0, 1, 0.05)

		Private _Simultaneity1s As TDoubleU = New TDoubleU(1, , , "N2", 0, 1, 0.05)
		Private _Simultaneity2s As TDoubleU = New TDoubleU(1, , , "N2", 0, 1, 0.05)
		Private _Simultaneity3s As TDoubleU = New TDoubleU(1, , , "N2", 0, 1, 0.05)

		Private _SpareFactor As TDoubleU = New TDoubleU(0.2, , , "N2", 0, 1, 0.05)

		Private _HasDimensions As TBoolean = New TBoolean(False, True)
		Private _Dimensions As PinakasDimensions = New PinakasDimensions
		Private _PrintSettings As Drawings.Printing.Settings = New Drawings.Printing.Settings

		Private _ModificationHistory As Drawings.ModificationHistory = New Drawings.ModificationHistory

		Private _NoOfLights As TInteger = New TInteger(0)
		Private _NoOfSockets As TInteger = New TInteger(0)
		Private _NoOfMotors As TInteger = New TInteger(0)
		Private _NoOfSubpanels As TInteger = New TInteger(0)
		Private _NoOfCapacitors As TInteger = New TInteger(0)

		Private _kVAROfCapacitors As TDoubleU = New TDoubleU(0, 5201, , "N1")

		Private _kWOfLights As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWOfSockets As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWOfMotors As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWOfSubpanels As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWOfLightsAbsorbed As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWOfSocketsAbsorbed As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWOfMotorsAbsorbed As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWOfSubpanelsAbsorbed As TDoubleU = New TDoubleU(0, 4301, , "N1")

		Private _NoOfLightsFromSubpanel As TInteger = New TInteger(0)
		Private _NoOfSocketsFromSubpanel As TInteger = New TInteger(0)
		Private _NoOfMotorsFromSubpanel As TInteger = New TInteger(0)

		Private _kWOfLightsFromSubpanel As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWOfSocketsFromSubpanel As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWOfMotorsFromSubpanel As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWOfSubpanelsFromSubpanel As TDoubleU = New TDoubleU(0, 4301, , "N1")

		Private _kWOfLightsFromSubpanelAbsorbed As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWOfSocketsFromSubpanelAbsorbed As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWOfMotorsFromSubpanelAbsorbed As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWOfSubpanelsFromSubpanelAbsorbed As TDoubleU = New TDoubleU(0, 4301, , "N1")

		Private _InstalledkWOfLightingAndDevices As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _InstalledkWOfMachineries As TDoubleU = New TDoubleU(0, 4301, , "N1")

		Private _kWInstalled As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWAbsorbed As TDoubleU = New TDoubleU(0, 4301, , "N1")
		Private _kWFinalAbsorbed As TDoubleU = New TDoubleU(0, 4301, , "N1")           'ΤΟ ΗΛΕΚΤΡΙΚΟ ΦΟΡΤΙΟ
		''' <summary>
		''' Starts at 1, which is also the value CalculatekWAndIncomerCable resets it to before each
		''' calculation.
		''' </summary>
		Private _cosf As TDouble = New TDouble(1, "cosf", "N3")

		Private _PhaseRPercent As TDoubleU = New TDoubleU(0, 5001, , "N1")
		Private _PhaseSPercent As TDoubleU = New TDoubleU(0, 5001, , "N1")
		Private _PhaseTPercent As TDoubleU = New TDoubleU(0, 5001, , "N1")

		Private _Ib As TDoubleU = New TDoubleU(0, 4101, , "N1")
		Private _IbFromTrafoPowerFlag As New TBoolean(False, True)

		Private _DUtotal As TDoubleU = New TDoubleU(0, 5001, , "N2")

		Private _I_L1 As TDoubleU = New TDoubleU(0, 4101, , "N1")
		Private _I_L2 As TDoubleU = New TDoubleU(0, 4101, , "N1")
		Private _I_L3 As TDoubleU = New TDoubleU(0, 4101, , "N1")

		Private _IkSchema As SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0.0, "Ik", "N2", , , , , , False, , DataTypes.SchemaInfo.PropType.Read_Only)
		Private _Ik_calculatedSchema As SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0.0, , "N1", , , , , , False, , DataTypes.SchemaInfo.PropType.Read_Only)
		Private _InIncomerSchema As SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, "In", "N1", , , , , , False, , DataTypes.SchemaInfo.PropType.Read_Only)
		Private _InIncomerUnit As Integer = 4101

		Private _kVAFinalAbsorbedSchema As SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, , "N2", , , , , , False, , DataTypes.SchemaInfo.PropType.Read_Only)
		Private _VoltageSchema As SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(400.0, "U", "N0", 6, 10000, , , , False, , DataTypes.SchemaInfo.PropType.Read_Only)
		Private _ImaxSchema As SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, , "N1", , , , , , False, , DataTypes.SchemaInfo.PropType.Read_Only)

#End Region

	End Class
End Namespace
