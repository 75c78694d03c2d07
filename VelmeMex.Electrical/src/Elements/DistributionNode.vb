' Models one node of an electrical distribution tree, holding a parent link and a list of child
' nodes whose add and remove events keep each child's parent link in step. Values such as
' OutputVoltage, Frequency and Ik_calculated are found by walking up the parent chain, with the
' shared settings object _ES supplying the values at the root. The query methods walk down the
' tree, filtering descendants by floor, exact type or voltage level. The feeder helpers create,
' find or remove the Circuit in a parent Pinakas whose load points at this node, and that circuit
' is kept separate from SubNodes membership. Initialize must run after a tree is loaded so that
' every descendant gets its parent link.
Option Strict Off
Option Explicit On

Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.TSystem.Collections.Generic
Imports VelmeMex.DataTypes
Imports VelmeMex.Architectural.Elements

Namespace Elements
    Public Class DistributionNode
        Inherits Base

#Region "Constructors"
        Public Sub New()
            MyBase.New()

            ' Both constructors wire these handlers, so any insertion into _SubNodes re-parents
            ' the item and any removal clears its parent link.
            AddHandler _SubNodes.AddedItem, AddressOf SubNodes_AddedItem
            AddHandler _SubNodes.RemovedItem, AddressOf SubNodes_RemovedItem
        End Sub

        Public Sub New(Settings As Settings, Optional Floor As Floor = Nothing, Optional NodeName As String = "")
            MyBase.New(Settings, Floor, NodeName)

            AddHandler _SubNodes.AddedItem, AddressOf SubNodes_AddedItem
            AddHandler _SubNodes.RemovedItem, AddressOf SubNodes_RemovedItem
        End Sub

        Public Overrides Sub Initialize(Settings As Settings)
            MyBase.Initialize(Settings)

            ' Parent links are set directly on the field and then each child initializes its own
            ' children, so a tree loaded only through its SubNodes lists ends up with consistent
            ' parent references top-down.
            For Each SubNode As DistributionNode In Me.SubNodes
                SubNode._ParentNode = Me
                SubNode.Initialize(Settings)
            Next
        End Sub
#End Region

#Region "Declarations"


        ''' <summary>
        ''' Stored as Object and converted implicitly by ParentNode under Option Strict Off, so
        ''' whatever SetParent stores must be a DistributionNode or Nothing for ParentNode to be
        ''' readable.
        ''' </summary>
        Protected _ParentNode As Object

        Protected _Phases As New TInteger(Value:=3, Comments:="", Min:=Decimal.MinValue, Max:=Decimal.MaxValue, Increment:=1, Category:="", CanBeNull:=True, symbol:="", PropertyType:=SchemaInfo.PropType.Variable)
        Protected _HasInverter As New TBoolean(Value:=False, AllowDBNull:=True, Comments:="", PropertyType:=SchemaInfo.PropType.Fixed, Format:="YesNo")
        ''' <summary>
        ''' Defaults to 60 with a range of 1 to 1000, and is read only by Frequency when HasInverter
        ''' is True.
        ''' </summary>
        Protected _InverterFrequency As New TDouble(Value:=60, Comments:="", Min:=1, Max:=1000, Increment:=1, Category:="", CanBeNull:=True, symbol:="", PropertyType:=SchemaInfo.PropType.Variable, Format:="")
        Protected _SubNodes As New TList(Of DistributionNode)

        Private _Ik_calculatedSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0.0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")

#End Region

#Region "Properites"
        Public ReadOnly Property ParentNode As DistributionNode
            Get
                Return _ParentNode
            End Get
        End Property


        ''' <summary>
        ''' Sets the link without touching either node's SubNodes list, so the caller is responsible
        ''' for keeping the list and the link consistent.
        ''' </summary>
        Public Sub SetParent(parentNode As Object)
            _ParentNode = parentNode
        End Sub


        Public Property HasInverter As Boolean
            Get
                Return _HasInverter.Value
            End Get
            Set(value As Boolean)
                _HasInverter.Value = value
            End Set
        End Property


        Public Property InverterOutputFrequency As Double
            Get
                Return _InverterFrequency.Value
            End Get
            Set(value As Double)
                _InverterFrequency.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Ο Πολυφασικός Αριθμός του Ηλεκτρικού Κυκλώματος.
        ''' </summary>    
        Public Overridable Property Phases As Integer
            Get
                Return _Phases.Value
            End Get
            Set(value As Integer)
                _Phases.Value = value
            End Set
        End Property


        ''' <summary>
        ''' This Property is Only Valid From Load Nodes like Pinakas, SubPinakas and Circuits.
        ''' </summary>        
        Public ReadOnly Property SubNodes As ExtendedList(Of DistributionNode)
            Get
                Return _SubNodes
            End Get
        End Property


        Public ReadOnly Property Ik_calculated As Double
            Get
                ' Squared voltage ratio that refers medium-voltage impedances to the low-voltage
                ' side, with MediumVoltageULL in kV; e.g. 400 V over 20 kV gives (400 / 20000)^2 =
                ' 0.0004.
                Dim ratio As Double = Math.Pow(_ES.LowVoltageULL / (_ES.MediumVoltageULL * 1000), 2)
                Dim totalR As Double = _ES.GridResistanceMax
                Dim totalX As Double = _ES.GridReactanceMax
                ' The chain runs from this node upward and excludes the root, so for a root node
                ' only the grid impedance from settings is used.
                Dim parentNodes As ExtendedList(Of DistributionNode) = GetParentNodes(True)
                Dim impedance As Double

                ' When the topmost node in the chain (the one directly under the root) is a
                ' low-voltage Pinakas, the transformer impedance from settings is added once.
                If parentNodes.Count > 0 Then
                    Dim topNode As DistributionNode = parentNodes(parentNodes.Count - 1)
                    ' GetType Is matches the exact type only, so subclasses of Pinakas do not take
                    ' this branch or the Pinakas case below.
                    If topNode.GetType Is GetType(Pinakas) Then
                        Dim topPinakas As Pinakas = topNode
                        If topPinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
                            totalR += _ES.TrafoResistance
                            totalX += _ES.TrafoReactance
                        End If
                    End If
                End If

                For Each node As DistributionNode In parentNodes
                    Select Case True
                        Case node.GetType Is GetType(Pinakas)
                            Dim panel As Pinakas = node
                            ' A panel fed by a Transformer skips its incomer here because the
                            ' Transformer case adds that same incomer through trafo.SubNodes(0),
                            ' which prevents counting it twice.
                            If Not TypeOf panel.ParentNode Is Transformer Then
                                If panel.NodeVoltageType = NodeTypeID.MediumVoltage Then
                                    totalR += panel.IncomerCable.ResistanceThita * ratio
                                    totalX += panel.IncomerCable.Reactance * ratio
                                Else
                                    totalR += panel.IncomerCable.ResistanceThita
                                    totalX += panel.IncomerCable.Reactance
                                End If
                            End If

                        Case node.GetType Is GetType(Transformer)
                            Dim trafo As Transformer = node
                            Dim mvCable As Cable = trafo.MediumVoltageCable
                            ' Requires the transformer to have at least one sub-node, and the
                            ' first one must convert to Pinakas.
                            Dim lvPinakas As Pinakas = trafo.SubNodes(0)

                            ' With parallel operation enabled and two transformers on the
                            ' low-voltage panel, the incomer, the transformer and the MV cable
                            ' impedances are each halved as two equal paths in parallel; e.g. a
                            ' transformer R of 0.01 adds 0.005.
                            If _ES.TrafoParallelOperation_Check AndAlso lvPinakas.HasTwoTrafosConnected(Nothing, Nothing) Then
                                Dim incomer As Cable = lvPinakas.IncomerCable
                                If incomer IsNot Nothing Then
                                    totalR += incomer.ResistanceThita / 2
                                    totalX += incomer.Reactance / 2
                                End If
                                totalR += trafo.Resistance / 2
                                totalX += trafo.Reactance / 2
                                If mvCable IsNot Nothing Then
                                    totalR += mvCable.ResistanceThita * ratio / 2
                                    totalX += mvCable.Reactance * ratio / 2
                                End If
                            Else
                                Dim incomer As Cable = lvPinakas.IncomerCable
                                If incomer IsNot Nothing Then
                                    totalR += incomer.ResistanceThita
                                    totalX += incomer.Reactance
                                End If
                                totalR += trafo.Resistance
                                totalX += trafo.Reactance
                                If mvCable IsNot Nothing Then
                                    totalR += mvCable.ResistanceThita * ratio
                                    totalX += mvCable.Reactance * ratio
                                End If
                            End If
                    End Select
                Next

                ' Magnitude of the complex impedance; a zero total makes the division below yield
                ' positive infinity, as Double division does, rather than throwing.
                impedance = Math.Sqrt(totalR ^ 2 + totalX ^ 2)
                ' Phase-to-neutral voltage over impedance, divided by 1000; e.g. 230 V over 0.05
                ' gives 230 / 0.05 / 1000 = 4.6.
                Return _ES.LowVoltageULN / impedance / 1000
            End Get
        End Property


        ''' <summary>
        ''' A node belongs to at most one SubNodes list: it is removed from its old parent first,
        ''' which fires that parent's RemovedItem and clears the link. Only after that is the link
        ''' set to Me, because reversing the order would leave the link cleared.
        ''' </summary>
        Private Sub SubNodes_AddedItem(Sender As IList(Of DistributionNode), Item As DistributionNode)
            If Item.ParentNode IsNot Nothing AndAlso Item.ParentNode.SubNodes.Contains(Item) Then Item.ParentNode.SubNodes.Remove(Item)
            Item._ParentNode = Me
        End Sub


        Private Sub SubNodes_RemovedItem(Sender As IList(Of DistributionNode), Item As DistributionNode)
            Item._ParentNode = Nothing
        End Sub


        Public ReadOnly Property IsRoot As Boolean
            Get
                Return ParentNode Is Nothing
            End Get
        End Property


        ''' <summary>
        ''' At the root the supply type from settings decides the voltage: low voltage gives ULL for
        ''' three phases or ULN otherwise, and medium voltage gives the kV setting times 1000. A
        ''' single-phase child of a three-phase parent gets ULN when the parent is at 400, or
        ''' otherwise the parent voltage over the square root of 3, rounded (690 gives 398). Every
        ''' other combination inherits the parent voltage.
        ''' </summary>
        Public Overridable ReadOnly Property OutputVoltage As Double
            Get
                If ParentNode Is Nothing Then
                    If _ES.PPCSupply.Voltage = NodeTypeID.LowVoltage Then
                        Return If(Phases = 3, _ES.LowVoltageULL, _ES.LowVoltageULN)
                    Else
                        Return _ES.MediumVoltageULL * 1000
                    End If
                ElseIf ParentNode.Phases = 3 AndAlso Phases = 1 Then
                    If ParentNode.OutputVoltage = 400 Then
                        Return _ES.LowVoltageULN
                    Else
                        Return Math.Round(ParentNode.OutputVoltage / Math.Sqrt(3))
                    End If
                Else
                    Return ParentNode.OutputVoltage
                End If
            End Get
        End Property


        ''' <summary>
        ''' An inverter sets the frequency for its whole subtree, because descendants without their
        ''' own inverter inherit it up the chain before falling back to the root setting.
        ''' </summary>
        Public Overridable ReadOnly Property Frequency As Double
            Get
                If HasInverter Then
                    Return InverterOutputFrequency
                ElseIf ParentNode Is Nothing Then
                    Return _ES.Hz
                Else
                    Return ParentNode.Frequency
                End If
            End Get
        End Property


        ''' <summary>
        ''' The base class reports no errors or warnings, and derived node types override these
        ''' properties.
        ''' </summary>
        Public Overridable ReadOnly Property HasErrors As Boolean
            Get
                Return False
            End Get
        End Property


        Public Overridable ReadOnly Property HasWarnings As Boolean
            Get
                Return False
            End Get
        End Property


        ''' <summary>
        ''' Follows ParentNode until it reaches a node without a parent, and returns Me when this
        ''' node is itself the root.
        ''' </summary>
        Public ReadOnly Property RootNode As DistributionNode
            Get
                Dim node As DistributionNode = Me
                While node.ParentNode IsNot Nothing
                    node = node.ParentNode
                End While
                Return node
            End Get
        End Property


        ''' <summary>
        ''' The checks run in order. Sources other than Transformer, and PVString and MPPT, may
        ''' always be deleted. The root may not. A node directly under the root that is its only
        ''' child may not be deleted either (LastPinakas). Reason is written only when False is
        ''' returned.
        ''' </summary>
        Public Overridable Function IsDeletable(Optional ByRef Reason As DeleteRestrictionReason = DeleteRestrictionReason.NoRestriction) As Boolean
            If TypeOf Me Is Source AndAlso Me.GetType IsNot GetType(Transformer) Then
                Return True
            ElseIf Me.GetType Is GetType(PVString) Or Me.GetType Is GetType(MPPT) Then
                Return True
            ElseIf ParentNode Is Nothing Then
                Reason = DeleteRestrictionReason.RootNode
                Return False
            ElseIf ParentNode.ParentNode Is Nothing AndAlso ParentNode.SubNodes.Count = 1 Then
                Reason = DeleteRestrictionReason.LastPinakas
                Return False
            Else
                Return True
            End If
        End Function


        ''' <summary>
        ''' Returns Nothing unless the parent is exactly a Pinakas; otherwise it returns the first
        ''' circuit of that panel whose load's SubNode equals this node.
        ''' </summary>
        Public Function ParentPanelFeedingCircuit() As Circuit
            If ParentNode Is Nothing OrElse ParentNode.GetType IsNot GetType(Pinakas) Then
                Return Nothing
            Else
                Dim parentPinakas As Pinakas = ParentNode
                For Each feeder As Circuit In parentPinakas.AllCircuits
                    If Me.Equals(feeder.Load.SubNode) Then Return feeder
                Next
                Return Nothing
            End If
        End Function


        ''' <summary>
        ''' A sub-node counts as connected only if it is in the list and its parent panel also has a
        ''' feeder circuit pointing at it.
        ''' </summary>
        Public Overridable Function IsSubNodeConnected(SubNode As DistributionNode) As Boolean
            Return SubNodes.Contains(SubNode) AndAlso SubNode.ParentPanelFeedingCircuit IsNot Nothing
        End Function


        ''' <summary>
        ''' Adds nothing and returns Nothing when the parent is not exactly a Pinakas or a feeder
        ''' already exists. The new feeder goes on the given busbar, or on the main busbar by
        ''' default.
        ''' </summary>
        Public Function AddParentPanelConnectionCircuit(Optional BusBar As BusBar = Nothing) As Circuit
            If ParentNode Is Nothing OrElse ParentNode.GetType IsNot GetType(Pinakas) Then
                Return Nothing
            Else
                Dim parentPinakas As Pinakas = ParentNode
                If parentPinakas.IsSubNodeConnected(Me) Then
                    Return Nothing
                Else
                    Dim feeder As Circuit = Circuit.NewFeeder(parentPinakas, _ES, False, False)
                    feeder.Load.LoadType = LoadTypes.SubPanel
                    feeder.Load.SubNode = Me
                    If BusBar Is Nothing Then BusBar = parentPinakas.MainBusbar

                    ' Walks back past any trailing coupler busbars so the feeder is inserted
                    ' before them; e.g. [C1, C2, Coupler] gives index 2 and the feeder lands ahead
                    ' of the coupler.
                    Dim index As Integer = BusBar.BusBarElements.Count
                    While index > 0
                        Dim coupler As BusBar = TryCast(BusBar.BusBarElements(index - 1), BusBar)
                        If coupler Is Nothing OrElse Not coupler.IsCoupler Then
                            Exit While
                        End If
                        index -= 1
                    End While

                    BusBar.BusBarElements.Insert(index, feeder)
                    Return feeder
                End If
            End If
        End Function


        ''' <summary>
        ''' Only the feeder circuit is removed, and the node stays in its parent's SubNodes. Nothing
        ''' is returned when there is no feeder or the busbar did not remove it.
        ''' </summary>
        Public Function RemoveParentPanelConnectionCircuit() As Circuit
            Dim feeder As Circuit = ParentPanelFeedingCircuit()
            If feeder Is Nothing Then
                Return Nothing
            ElseIf feeder.ParentBusBar.BusBarElements.Remove(feeder) Then
                Return feeder
            Else
                Return Nothing
            End If
        End Function


        ''' <summary>
        ''' Searches descendants at every depth, descending through nodes on other floors too, and
        ''' compares each node's Floor with the argument.
        ''' </summary>
        Public Function GetSubNodesRecursive(floor As Floor) As IList(Of DistributionNode)
            Dim list As New List(Of DistributionNode)

            For Each Node As DistributionNode In Me.SubNodes

                If Node.Floor.Equals(floor) Then
                    list.Add(Node)
                End If

                list.AddRange(Node.GetSubNodesRecursive(floor))
            Next

            Return list
        End Function


        ''' <summary>Recursive Subnodes</summary>
        Public Function GetSubNodesRecursive(NodeTypeFilter As Type) As DistributionNode()
            Dim list As New List(Of DistributionNode)

            For Each Node As DistributionNode In SubNodes

                If Node.GetType IsNot NodeTypeFilter Then
                    Continue For
                End If

                list.Add(Node)
                list.AddRange(Node.GetSubNodesRecursive(NodeTypeFilter))
            Next

            Return list.ToArray
        End Function


        ''' <summary>
        ''' Direct children only, matched by exact type.
        ''' </summary>
        Public Function GetSubNodes(NodeTypeFilter As Type) As IList(Of DistributionNode)
            Dim list As New List(Of DistributionNode)

            For Each Node As DistributionNode In Me.SubNodes

                If Node.GetType IsNot NodeTypeFilter Then
                    Continue For
                End If

                list.Add(Node)
            Next

            Return list
        End Function


        ''' <summary>Recursive Subnodes without any filter</summary>
        Public Function GetSubNodesRecursive() As IList(Of DistributionNode)
            Dim list As New List(Of DistributionNode)

            For Each Node As DistributionNode In SubNodes
                list.Add(Node)
                list.AddRange(Node.GetSubNodesRecursive)
            Next

            Return list
        End Function


        ''' <summary>
        ''' Ordered from nearest to farthest, and the root is never included because the loop stops
        ''' at the first node without a parent. Me is added only when IncludeMyself is set and Me
        ''' has a parent, so a root yields an empty list.
        ''' </summary>
        Public Function GetParentNodes(Optional IncludeMyself As Boolean = False) As ExtendedList(Of DistributionNode)
            Dim parentNodesList As New ExtendedList(Of DistributionNode)
            Dim node As DistributionNode = Me

            While True

                If node.ParentNode Is Nothing Then
                    Exit While
                End If

                If node IsNot Me OrElse IncludeMyself Then
                    parentNodesList.Add(node)
                End If

                node = node.ParentNode
            End While

            Return parentNodesList
        End Function


        Public Function GetSubNodesAlphabeticallySorted() As IList(Of DistributionNode)
            ' Sorts a copy by the Name property, leaving the order of SubNodes unchanged.
            Dim list As New TList(Of DistributionNode)
            list.AddRange(SubNodes)
            list.Sort(NameOf(Pinakas.Name), ComponentModel.ListSortDirection.Ascending)
            Return list
        End Function


        Public Function GetSubNodesRecursiveAlphabeticallySorted() As ExtendedList(Of DistributionNode)
            Dim list As New ExtendedList(Of DistributionNode)
            list.AddRange(GetSubNodesRecursive)
            list.Sort(NameOf(Pinakas.Name), ComponentModel.ListSortDirection.Ascending)
            Return list
        End Function


        Public Function GetSubPinakesRecursive() As ExtendedList(Of Pinakas)
            Dim nodes As IList(Of DistributionNode) = Me.GetSubNodesRecursive
            ' OfType also keeps subclasses of Pinakas, unlike the exact-type checks used elsewhere
            ' in this class.
            Dim pinakes = nodes.OfType(Of Pinakas).ToList
            Return New ExtendedList(Of Pinakas)(pinakes)
        End Function


        Public Function GetSubPinakesRecursive(Floor As Floor) As ExtendedList(Of Pinakas)
            Dim pinakes = New ExtendedList(Of Pinakas)

            For Each subPinakas As Pinakas In Me.GetSubPinakesRecursive
                ' Equals is called on the argument, so Floor must not be Nothing.
                If Floor.Equals(subPinakas.Floor) Then pinakes.Add(subPinakas)
            Next
            Return pinakes
        End Function


        Public Function GetLowVoltagePinakesWithFinalLoadsRecursive() As ExtendedList(Of Pinakas)
            Dim pinakes = New ExtendedList(Of Pinakas)

            For Each subPinakas As Pinakas In Me.GetSubPinakesRecursive
                ' Keeps low-voltage panels that have at least one final circuit, with or without
                ' RCD.
                If subPinakas.NodeVoltageType = NodeTypeID.LowVoltage AndAlso subPinakas.AllFinalCircuitsWithOptionalRCD.Count > 0 Then pinakes.Add(subPinakas)
            Next
            Return pinakes
        End Function


        Public Function GetLowVoltagePinakesRecursive() As ExtendedList(Of Pinakas)
            Dim pinakes = New ExtendedList(Of Pinakas)

            For Each subPinakas As Pinakas In Me.GetSubPinakesRecursive
                If subPinakas.NodeVoltageType = NodeTypeID.LowVoltage Then pinakes.Add(subPinakas)
            Next
            Return pinakes
        End Function


        Public Function GetMediumVoltagePinakesRecursive() As ExtendedList(Of Pinakas)
            Dim pinakes = New ExtendedList(Of Pinakas)

            For Each subPinakas As Pinakas In Me.GetSubPinakesRecursive
                If subPinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then pinakes.Add(subPinakas)
            Next
            Return pinakes
        End Function


        Public Function GetTransformersRecursive() As ExtendedList(Of Transformer)
            Dim transformers = New ExtendedList(Of Transformer)

            For Each subnode As DistributionNode In Me.GetSubNodesRecursive

                ' Exact-type match over all descendants at any depth.
                If subnode.GetType IsNot GetType(Transformer) Then
                    Continue For
                End If

                transformers.Add(subnode)
            Next

            Return transformers
        End Function


        Public ReadOnly Property Has3PhasedSubNodes As Boolean
            Get
                ' Checks descendants at any depth but not this node itself, and stops at the first
                ' three-phase one.
                For Each subnode As DistributionNode In Me.GetSubNodesRecursive
                    If subnode.Phases = 3 Then
                        Return True
                    End If
                Next
                Return False
            End Get
        End Property


        ''' <summary>
        ''' A root may always change. A single-phase node under a single-phase parent cannot become
        ''' three-phase. A three-phase node with any three-phase descendant cannot become
        ''' single-phase. Reason is left untouched in the root case.
        ''' </summary>
        Public Overridable Function CanChangePhases(Optional ByRef Reason As PhaseRestriction = PhaseRestriction.NoRestriction) As Boolean
            If Me.ParentNode Is Nothing Then
                Return True
            ElseIf Phases = 1 AndAlso Me.ParentNode.Phases = 1 Then
                Reason = PhaseRestriction.ParentIs1Phased
                Return False
            ElseIf Phases = 3 AndAlso Has3PhasedSubNodes Then
                Reason = PhaseRestriction.Has3PhasedSubNodes
                Return False
            Else
                Reason = PhaseRestriction.NoRestriction
                Return True
            End If

        End Function


        ''' <summary>
        ''' Built with an explicit stack instead of recursion. Each node's children are added in
        ''' SubNodes order, so the stack affects only processing order and not the shape of the
        ''' tree.
        ''' </summary>
        Public Function ToTree() As TreeNode(Of DistributionNode)
            Dim root As New TreeNode(Of DistributionNode)(Me)
            Dim stack As New Stack(Of TreeNode(Of DistributionNode))
            stack.Push(root)

            While stack.Count > 0
                Dim current As TreeNode(Of DistributionNode) = stack.Pop
                current.AddChildren(current.Value.SubNodes.Select(Function(node As DistributionNode) New TreeNode(Of DistributionNode)(node)).ToArray)
                current.Children.ForEach(Sub(child As TreeNode(Of DistributionNode)) stack.Push(child))
            End While

            Return root
        End Function

#End Region


        ''' <summary>
        ''' Reason codes reported through the ByRef argument of CanChangePhases.
        ''' </summary>
        Public Enum PhaseRestriction As Integer
            NoRestriction = 0
            ParentIs1Phased = 1
            Has3PhasedSubNodes = 2
            Has3PhasedCircuits = 3
            Has3PhasedBusBars = 4
        End Enum

    End Class
End Namespace
