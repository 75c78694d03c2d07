' Models a connection point on a piping element: a location that also carries a fluid, a flow
' direction, a connection type and an optional connection vector. A point either stands alone or
' is a double-pipe point, built from a supply/return pair or a hot/cold pair of reference points,
' and most geometric members branch on which pair is set. The fluid and the connection type can
' come from the top-most element: a ConnectionPipe's fluid overrides the stored one, and an
' undefined type is inferred from the element's type name. A shared table of allowed type pairs,
' built once and matched in either order, drives CanConnectTo. The snapping and transform members
' move the point, and TransformBy keeps its location equal to the start of the connection vector.
Imports VelmeMex.Piping.Products
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem

Namespace Elements
    ''' <summary>
    ''' Inherits location, unit and top-most element handling from aPoint and adds the piping data
    ''' and the pairing references.
    ''' </summary>
    Public Class ConnectionPoint
        Inherits Architectural.Elements.aPoint

#Region "Subs"

        ''' <summary>
        ''' Wraps a plain architectural point and marks the type, flow and stored fluid as
        ''' undefined, so ElementType and PipeFluid then rely on their inference from
        ''' TopMostElement.
        ''' </summary>
        Public Sub New(ap As Architectural.Elements.aPoint)
            MyBase.New(ap)
            ElementType = ConnectionPort.ConnectionTypes.Undefined
            FlowDirection = ModelConnection.Directions.undefined
            PipeFluid = PipeRunningFluid.Undefined
        End Sub

        ''' <summary>
        ''' The connection vector is deep-copied, but the supply and return references are shared
        ''' with cp, not duplicated. Fields of this class not assigned here keep their initial
        ''' values, and GetVectorConnectionPoint relies on overwriting the references on such a
        ''' copy. PipeFluid is read through cp's getter, so the copy stores cp's effective fluid
        ''' even when that came from a pipe.
        ''' </summary>
        Public Sub New(cp As ConnectionPoint)
            MyBase.New(cp)
            If cp.ConnectionVector IsNot Nothing Then ConnectionVector = New Line(cp.ConnectionVector)
            PipeFluid = cp.PipeFluid
            FlowDirection = cp.FlowDirection
            RefSupplyPoint = cp.RefSupplyPoint
            RefReturnPoint = cp.RefReturnPoint
        End Sub

        ''' <summary>
        ''' The -1 and Nothing passed to the base are kept as given. All piping data comes from the
        ''' optional arguments, and the connection vector is stored by reference.
        ''' </summary>
        Public Sub New(p As Geometry.Point,
                        Optional element As Architectural.Elements.Element = Nothing,
                        Optional pipefluid As PipeRunningFluid = PipeRunningFluid.Undefined,
                        Optional flowDirection As ModelConnection.Directions = ModelConnection.Directions.undefined,
                        Optional connectionVector As Line = Nothing,
                        Optional elementType As ConnectionPort.ConnectionTypes = ConnectionPort.ConnectionTypes.Undefined)
            MyBase.New(p, element, PointType.ConnectionPoint, -1, Nothing)
            Me.ElementType = elementType
            Me.ConnectionVector = connectionVector
            Me.FlowDirection = flowDirection
            Me.PipeFluid = pipefluid
        End Sub

        ''' <summary>
        ''' The location and the vector both take the same zOffset, so the vector's FromPoint stays
        ''' on the point. Keeping the port is what lets Name and Port report it.
        ''' </summary>
        Public Sub New(port As ConnectionPort,
                       Optional element As Architectural.Elements.Element = Nothing,
                       Optional zOffset As Double = 0)
            MyBase.New(port.Point, element, PointType.ConnectionPoint, -1, Nothing)
            Me.Z += zOffset
            Me._port = port
            ConnectionVector = port.GetConnectionVector(0)
            ConnectionVector.AddZ(zOffset)
            FlowDirection = port.FlowDirection
            PipeFluid = port.PipeFluid
            ElementType = port.ConnectionType
        End Sub

        ''' <summary>
        ''' Builds the geometry point from raw coordinates and a unit, then delegates to the
        ''' Point-based constructor.
        ''' </summary>
        Public Sub New(nX As Double, nY As Double, nZ As Double, nUnit As Integer,
                       Optional element As Architectural.Elements.Element = Nothing,
                       Optional pipeFluid As PipeRunningFluid = PipeRunningFluid.Undefined,
                       Optional flowDirection As ModelConnection.Directions = ModelConnection.Directions.undefined,
                       Optional connectionVector As Line = Nothing,
                       Optional elementType As ConnectionPort.ConnectionTypes = ConnectionPort.ConnectionTypes.Undefined)
            Me.New(New Geometry.Point(nX, nY, nZ, nUnit, -1), element, pipeFluid,
                   flowDirection, connectionVector, elementType)
        End Sub

        ''' <summary>
        ''' Builds a double-pipe point. The caller supplies location p, which is not derived from
        ''' the references here. Two cold points, or two hot points, make Single throw. A
        ''' supply/return pair leaves FlowDirection undefined. A pair made only of waste or
        ''' undefined fluids passes validation but sets no references, so the result is not paired.
        ''' </summary>
        Public Sub New(p As Geometry.Point, element As Architectural.Elements.Element,
                        refPointA As ConnectionPoint, refPointB As ConnectionPoint,
                        Optional elementType As ConnectionPort.ConnectionTypes = ConnectionPort.ConnectionTypes.Undefined)
            Me.New(p, element, flowDirection:=ModelConnection.Directions.undefined, elementType:=elementType)

            ' Collected into an array so the helpers that take ParamArray arguments can test both
            ' points at once.
            Dim refPoints As ConnectionPoint() = {refPointA, refPointB}

            'validate refPoints are valid and that they form a double pipe point
            ValidateRefPointsAreNotMixed(refPoints)

            ' set ref points
            If BothDomestic(refPoints) Then

                ' Single requires exactly one cold and one hot point. Which argument holds which
                ' fluid does not matter.
                RefColdPoint = refPoints.Single(Function(pt) pt.PipeFluid = PipeRunningFluid.DomesticColdWater)
                RefHotPoint = refPoints.Single(Function(pt) pt.PipeFluid = PipeRunningFluid.DomesticHotWater)
                ' The double point takes the shared flow direction of its two members, so the
                ' members must agree.
                If RefColdPoint.FlowDirection <> RefHotPoint.FlowDirection Then Throw New Exception("Hot and cold ports flow mismatch")
                FlowDirection = RefColdPoint.FlowDirection
            End If
            If BothSupplyReturn(refPoints) Then
                ' When refPointA is not the supply point, the two are passed to Util.Swap before
                ' RefSupplyPoint takes refPointA. The argument order therefore does not decide
                ' which member is supply and which is return.
                If refPointA.PipeFluid <> PipeRunningFluid.HeatingWaterSupply Then Util.Swap(refPointA, refPointB)
                RefSupplyPoint = refPointA
                RefReturnPoint = refPointB
            End If
        End Sub

        ''' <summary>
        ''' Rejects a pair that mixes domains. Cold with supply throws. Cold with waste does not
        ''' throw, because waste is in neither group.
        ''' </summary>
        Private Sub ValidateRefPointsAreNotMixed(points As ConnectionPoint())
            If points.Any(Function(p) p.IsDomesticWater) AndAlso points.Any(Function(p) p.IsSupplyReturn) _
                Then Throw New Exception("Supply/return and hot/cold points cannot be paired")
        End Sub

        ''' <summary>
        ''' Measures the plan distance between the two members. Supply/return is checked first. A
        ''' point with no complete pair throws.
        ''' </summary>
        Public Function GetRefPointsDistance() As Double
            If IsSupplyReturnDoublePipePoint Then
                Return RefSupplyPoint.Distance2D(RefReturnPoint)
            ElseIf IsHotColdDoublePipePoint Then
                Return RefColdPoint.Distance2D(RefHotPoint)
            Else
                Throw New Exception("Point is not paired")
            End If
        End Function

#End Region

#Region "Properties"
        Public Property Bulge As Double
        Public Property FlowDirection As ModelConnection.Directions

        ''' <summary>
        ''' A stored value other than Undefined always wins. Otherwise the type is inferred on every
        ''' read and never written back, so a later change of TopMostElement changes the result.
        ''' </summary>
        Public Property ElementType As ConnectionPort.ConnectionTypes
            Get
                If _elementType = ConnectionPort.ConnectionTypes.Undefined AndAlso _
                    TopMostElement IsNot Nothing Then
                    ' This is the Select Case True idiom: the cases are Boolean tests evaluated in
                    ' order, and the first true one returns. Because the tests match substrings of
                    ' the type name, a name containing both "BufferTank" and "HeatGenerator" maps
                    ' to BufferTankSourceSide. Any name containing "Manifold" maps to
                    ' FlatManifold_PrimaryPorts.
                    Dim tno = True
                    Select Case tno
                        Case TopMostElement.GetType().Name.Contains("BufferTank")
                            Return ConnectionPort.ConnectionTypes.BufferTankSourceSide
                        Case TopMostElement.GetType().Name.Contains("HeatGenerator")
                            Return ConnectionPort.ConnectionTypes.HeatGenerator
                        Case TopMostElement.GetType().Name.Contains("HeatEmitter")
                            Return ConnectionPort.ConnectionTypes.HeatEmitter
                        Case TopMostElement.GetType().Name.Contains("AirDiffuser")
                            Return ConnectionPort.ConnectionTypes.AirDiffuserPlenumBox
                        Case TopMostElement.GetType().Name.Contains("Manifold")
                            Return ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts
                        ' The ConnectionPipe test is by type, not by name, and comes last. With no
                        ' match, the stored Undefined is returned.
                        Case TypeOf TopMostElement Is ConnectionPipe
                            Return ConnectionPort.ConnectionTypes.OnConnectionPipe
                    End Select
                End If
                Return _elementType
            End Get
            Set(value As ConnectionPort.ConnectionTypes)
                _elementType = value
            End Set
        End Property

        Private _elementType As ConnectionPort.ConnectionTypes = ConnectionPort.ConnectionTypes.Undefined

        ''' <summary>
        ''' Does not use Me. With no arguments All returns True, so an empty call counts as
        ''' domestic.
        ''' </summary>
        Public Function BothDomestic(ParamArray points() As ConnectionPoint) As Boolean
            Return points.All(Function(p) p.IsDomesticWater)
        End Function

        ''' <summary>
        ''' Same shape as BothDomestic. An empty argument list also returns True.
        ''' </summary>
        Public Function BothSupplyReturn(ParamArray points() As ConnectionPoint) As Boolean
            Return points.All(Function(p) p.IsSupplyReturn)
        End Function

        ''' <summary>
        ''' Single is 0 and Paired is 1. Each alias shares its target's value, so comparisons and
        ''' Select Case treat the alias and its target as the same member.
        ''' </summary>
        Enum Pairing
            [Single]
            Paired
            ''' <summary>Other names: a double point is a paired one; a flow pipe's point stands alone.</summary>
            [Double] = Paired
            FlowPipe = [Single]
        End Enum

        ''' <summary>
        ''' Free and Assigned share the values 0 and 1 with Unconnected and Connected. Indifferent
        ''' is 2 and has no alias.
        ''' </summary>
        Enum Status
            Unconnected
            Connected
            Indifferent
            ''' <summary>Other names: a free point is unconnected, an assigned one connected.</summary>
            Free = Unconnected
            Assigned = Connected
        End Enum

        ''' <summary>
        ''' Reads the effective PipeFluid, so on a ConnectionPipe this reflects the pipe's fluid.
        ''' </summary>
        Public ReadOnly Property IsSupplyReturn As Boolean
            Get
                Return PipeFluid = PipeRunningFluid.HeatingWaterSupply OrElse
                       PipeFluid = PipeRunningFluid.HeatingWaterReturn
            End Get
        End Property

        Public ReadOnly Property IsDomesticWater As Boolean
            Get
                Return PipeFluid = PipeRunningFluid.DomesticColdWater OrElse
                       PipeFluid = PipeRunningFluid.DomesticHotWater
            End Get
        End Property

        ''' <summary>
        ''' FromPoint is the point's own location, as the port constructor and TransformBy show.
        ''' ToPoint is the end that GetVectorConnectionPoint moves to and that
        ''' SetConnectionVectorLength repositions.
        ''' </summary>
        Public Property ConnectionVector As Line
            Get
                Return _cvector
            End Get
            Set(value As Line)
                _cvector = value
            End Set
        End Property

        Private _cvector As Line
        ''' <summary>
        ''' On a ConnectionPipe the pipe's fluid is returned and the stored value is ignored. The
        ''' six recognised fluids pass through and any other value becomes Undefined. The setter
        ''' still writes _PipeFluid, but that value only shows when the top-most element is not a
        ''' pipe.
        ''' </summary>
        Public Property PipeFluid As PipeRunningFluid
            Get
                Dim c = TryCast(Me.TopMostElement, ConnectionPipe)
                If c IsNot Nothing Then
                    Select Case c.PipeFluid
                        Case PipeRunningFluid.HeatingWaterSupply
                            Return PipeRunningFluid.HeatingWaterSupply
                        Case PipeRunningFluid.HeatingWaterReturn
                            Return PipeRunningFluid.HeatingWaterReturn
                        Case PipeRunningFluid.DomesticColdWater
                            Return PipeRunningFluid.DomesticColdWater
                        Case PipeRunningFluid.DomesticHotWater
                            Return PipeRunningFluid.DomesticHotWater
                        Case PipeRunningFluid.WasteWater
                            Return PipeRunningFluid.WasteWater
                        Case PipeRunningFluid.RainWater
                            Return PipeRunningFluid.RainWater
                        Case Else
                            Return PipeRunningFluid.Undefined
                    End Select
                Else
                    Return _PipeFluid
                End If
            End Get
            Set(value As PipeRunningFluid)
                _PipeFluid = value
            End Set
        End Property

        Private _PipeFluid As PipeRunningFluid
        ''' <summary>
        ''' Set only by the port constructor. Name and Port read it, and it stays Nothing for every
        ''' other constructor.
        ''' </summary>
        Private _port As ConnectionPort
        ''' <summary>
        ''' Returns False when either direction is unset: its own when its numeric value is 0, the
        ''' other's when it is undefined. Otherwise two equal directions give False and two
        ''' different ones give True.
        ''' </summary>
        Public Function FlowOppositeTo(other As ConnectionPoint) As Boolean
            If CInt(FlowDirection) = 0 OrElse other.FlowDirection = ModelConnection.Directions.undefined Then Return False
            Return FlowDirection <> other.FlowDirection
        End Function

        ''' <summary>
        ''' A supply point returns its return partner and a return point its supply partner. Cold
        ''' and hot points return the virtual references, not RefColdPoint or RefHotPoint.
        ''' </summary>
        Public Property RefPoint As ConnectionPoint
            Get
                Select Case PipeFluid
                    Case PipeRunningFluid.HeatingWaterSupply
                        Return RefReturnPoint
                    Case PipeRunningFluid.HeatingWaterReturn
                        Return RefSupplyPoint
                    Case PipeRunningFluid.DomesticColdWater
                        Return RefColdVirtualPoint
                    Case PipeRunningFluid.DomesticHotWater
                        Return RefHotVirtualPoint
                    Case Else
                        Return Nothing
                End Select
            End Get
            Set(value As ConnectionPoint)
                ' The effective fluid is read once. On a pipe it is the pipe's fluid, so the
                ' reference slot written depends on the pipe.
                Dim currentFluid = PipeFluid

                Select Case currentFluid
                    Case PipeRunningFluid.HeatingWaterSupply
                        RefReturnPoint = value
                    Case PipeRunningFluid.HeatingWaterReturn
                        RefSupplyPoint = value
                    Case PipeRunningFluid.DomesticColdWater
                        RefColdVirtualPoint = value
                    Case PipeRunningFluid.DomesticHotWater
                        RefHotVirtualPoint = value
                    ' The empty WasteWater case makes the assignment a silent no-op. RainWater has
                    ' no case and is ignored the same way, and only Undefined throws.
                    Case PipeRunningFluid.WasteWater
                    Case PipeRunningFluid.Undefined
                        Throw New Exception("Undefined FlowType. Can't set reference point")
                End Select
            End Set
        End Property

        Enum DoublePipePointType
            Undefined

            Heating_SupplyReturn
            Plumbing_HotCold
        End Enum

        ''' <summary>
        ''' When both pairs are set, supply/return takes precedence, matching GetRefPointsDistance,
        ''' RefPointA and RefPointB.
        ''' </summary>
        Public Function GetDoublePipePointType() As ConnectionPoint.DoublePipePointType
            If IsSupplyReturnDoublePipePoint Then
                Return ConnectionPoint.DoublePipePointType.Heating_SupplyReturn
            ElseIf IsHotColdDoublePipePoint Then
                Return ConnectionPoint.DoublePipePointType.Plumbing_HotCold
            Else
                Return ConnectionPoint.DoublePipePointType.Undefined
            End If
        End Function

        ''' <summary>
        ''' Both references must be present. A single supply or return reference does not make a
        ''' double point.
        ''' </summary>
        Public ReadOnly Property IsSupplyReturnDoublePipePoint As Boolean
            Get
                Return RefSupplyPoint IsNot Nothing AndAlso RefReturnPoint IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property IsHotColdDoublePipePoint As Boolean
            Get
                Return RefColdPoint IsNot Nothing AndAlso RefHotPoint IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property IsDoublePipePoint As Boolean
            Get
                Return IsSupplyReturnDoublePipePoint OrElse IsHotColdDoublePipePoint
            End Get
        End Property

        ''' <summary>
        ''' The DirectCast relies on the top-most element being a ConnectionPipe whenever the
        ''' effective type is OnConnectionPipe.
        ''' </summary>
        Public ReadOnly Property IsOnVerticalPipe As Boolean
            Get
                Return ElementType = ConnectionPort.ConnectionTypes.OnConnectionPipe AndAlso
                    DirectCast(TopMostElement, ConnectionPipe).HasVerticalSegment()
            End Get
        End Property

        ''' <summary>
        ''' Returns a new point and leaves this one unchanged. A pair rebuilds both members
        ''' recursively, giving the copy new member points, and then places the copy at Middle of
        ''' the two results. A single point moves to its vector's ToPoint, or keeps its location
        ''' when it has no vector.
        ''' </summary>
        Public Function GetVectorConnectionPoint() As ConnectionPoint

            Dim result = New ConnectionPoint(Me)

            If IsSupplyReturnDoublePipePoint Then
                ' These replace the supply and return references that the copy constructor shared
                ' with Me.
                result.RefSupplyPoint = Me.RefSupplyPoint.GetVectorConnectionPoint
                result.RefReturnPoint = Me.RefReturnPoint.GetVectorConnectionPoint
                result.SetPoint(result.RefSupplyPoint.Middle(result.RefReturnPoint))
            ElseIf IsHotColdDoublePipePoint Then
                ' The copy constructor does not set the hot and cold references, so they are
                ' assigned here.
                result.RefHotPoint = Me.RefHotPoint.GetVectorConnectionPoint
                result.RefColdPoint = Me.RefColdPoint.GetVectorConnectionPoint
                result.SetPoint(result.RefHotPoint.Middle(result.RefColdPoint))
            Else 'not a pair
                If ConnectionVector IsNot Nothing Then result.SetPoint(ConnectionVector.ToPoint)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Asks ToPoint to SetOffsetFrom FromPoint along the vector with len, so the ToPoint object
        ''' is changed in place. A pair then recurses into both members, so their vectors get the
        ''' same length as this point's own vector.
        ''' </summary>
        Public Sub SetConnectionVectorLength(len As Double)

            If ConnectionVector IsNot Nothing Then
                ConnectionVector.ToPoint.SetOffsetFrom(ConnectionVector.FromPoint, ConnectionVector, len)
            End If

            If IsSupplyReturnDoublePipePoint Then
                RefSupplyPoint.SetConnectionVectorLength(len)
                RefReturnPoint.SetConnectionVectorLength(len)
            ElseIf IsHotColdDoublePipePoint Then
                RefHotPoint.SetConnectionVectorLength(len)
                RefColdPoint.SetConnectionVectorLength(len)
            End If

        End Sub

        ''' <summary>
        ''' The table is built on the first read and the same list is returned afterwards.
        ''' </summary>
        Public Shared ReadOnly Property AllowedConnections As List(Of System.Tuple(Of ConnectionPort.ConnectionTypes, ConnectionPort.ConnectionTypes))
            Get
                If _allowedConnections Is Nothing Then
                    _allowedConnections = GetAllowedConnections()
                End If
                Return _allowedConnections
            End Get
        End Property
        Private Shared _allowedConnections As List(Of System.Tuple(Of ConnectionPort.ConnectionTypes, ConnectionPort.ConnectionTypes))

        ''' <summary>
        ''' The add helper rejects a pair already present in either order, so the list must keep
        ''' each unordered pair once. A duplicate makes the first read of AllowedConnections throw.
        ''' </summary>
        Private Shared Function GetAllowedConnections() As List(Of System.Tuple(Of ConnectionPort.ConnectionTypes, ConnectionPort.ConnectionTypes))
            Dim result = New List(Of System.Tuple(Of ConnectionPort.ConnectionTypes, ConnectionPort.ConnectionTypes))

            Dim add As Action(Of ConnectionPort.ConnectionTypes, ConnectionPort.ConnectionTypes) =
                Sub(a, b)
                    If ListContains(result, a, b) Then Throw New Exception("Connection already exists")
                    result.Add(Tuple.Create(a, b))
                End Sub

            ' Each add names one allowed unordered pair. The order of the calls does not affect
            ' CanConnectTo.
            add(ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                ConnectionPort.ConnectionTypes.HeatGenerator)
            add(ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                ConnectionPort.ConnectionTypes.WaterHeater)
            add(ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                ConnectionPort.ConnectionTypes.OnConnectionPipe)
            add(ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                ConnectionPort.ConnectionTypes.Fitting)
            add(ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts)
            add(ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                ConnectionPort.ConnectionTypes.MainManifold_SecondaryPorts)

            ' Pairing FlatManifold_SecondaryPorts with FlatManifold_PrimaryPorts does not collide
            ' with the primary group above, because that group has no secondary-port pair.
            add(ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts,
                ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts)
            add(ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts,
                ConnectionPort.ConnectionTypes.FloorHeating)
            add(ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts,
                ConnectionPort.ConnectionTypes.HeatEmitter)
            add(ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts,
                ConnectionPort.ConnectionTypes.WaterHeater)
            add(ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts,
                ConnectionPort.ConnectionTypes.OnConnectionPipe)

            add(ConnectionPort.ConnectionTypes.MainManifold_PrimaryPorts,
                ConnectionPort.ConnectionTypes.HeatGenerator)
            add(ConnectionPort.ConnectionTypes.MainManifold_PrimaryPorts,
                ConnectionPort.ConnectionTypes.OnConnectionPipe)
            add(ConnectionPort.ConnectionTypes.MainManifold_PrimaryPorts,
                ConnectionPort.ConnectionTypes.MainManifold_PrimaryPorts)

            add(ConnectionPort.ConnectionTypes.MainManifold_SecondaryPorts,
                ConnectionPort.ConnectionTypes.OnConnectionPipe)

            ' HeatEmitter with FlatManifold_SecondaryPorts already exists from the secondary-port
            ' group. Adding it again here, in either order, would throw.
            add(ConnectionPort.ConnectionTypes.HeatEmitter,
                ConnectionPort.ConnectionTypes.HeatEmitter)
            add(ConnectionPort.ConnectionTypes.HeatEmitter,
                ConnectionPort.ConnectionTypes.OnConnectionPipe)
            add(ConnectionPort.ConnectionTypes.HeatEmitter,
                ConnectionPort.ConnectionTypes.Fitting)

            add(ConnectionPort.ConnectionTypes.HeatGenerator,
                ConnectionPort.ConnectionTypes.OnConnectionPipe)
            add(ConnectionPort.ConnectionTypes.HeatGenerator,
                ConnectionPort.ConnectionTypes.Fitting)

            add(ConnectionPort.ConnectionTypes.BufferTankSourceSide,
                ConnectionPort.ConnectionTypes.HeatGenerator)

            add(ConnectionPort.ConnectionTypes.BufferTankZoneSide,
                ConnectionPort.ConnectionTypes.MainManifold_PrimaryPorts)
            add(ConnectionPort.ConnectionTypes.BufferTankZoneSide,
                ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts)

            add(ConnectionPort.ConnectionTypes.AirDiffuserPlenumBox,
                ConnectionPort.ConnectionTypes.FanCoilUnitPlenumBox)

            ' A pipe-to-pipe pair is a self pair; ListContains matches it with a=b.
            add(ConnectionPort.ConnectionTypes.OnConnectionPipe,
                ConnectionPort.ConnectionTypes.OnConnectionPipe)
            add(ConnectionPort.ConnectionTypes.OnConnectionPipe,
                ConnectionPort.ConnectionTypes.Fitting)

            add(ConnectionPort.ConnectionTypes.Fitting,
                ConnectionPort.ConnectionTypes.Fitting)
            add(ConnectionPort.ConnectionTypes.Fitting,
                ConnectionPort.ConnectionTypes.MainManifold_PrimaryPorts)
            add(ConnectionPort.ConnectionTypes.Fitting,
                ConnectionPort.ConnectionTypes.MainManifold_SecondaryPorts)

            add(ConnectionPort.ConnectionTypes.PlumbingFixture,
                ConnectionPort.ConnectionTypes.OnConnectionPipe)
            add(ConnectionPort.ConnectionTypes.PlumbingFixture,
                ConnectionPort.ConnectionTypes.Fitting)
            add(ConnectionPort.ConnectionTypes.PlumbingFixture,
                ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts)
            add(ConnectionPort.ConnectionTypes.PlumbingFixture,
                ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts)
            add(ConnectionPort.ConnectionTypes.PlumbingFixture,
                ConnectionPort.ConnectionTypes.Gully)
            add(ConnectionPort.ConnectionTypes.PlumbingFixture,
                ConnectionPort.ConnectionTypes.PlumbingFixture)

            add(ConnectionPort.ConnectionTypes.WaterMeter,
                ConnectionPort.ConnectionTypes.MainManifold_PrimaryPorts)
            add(ConnectionPort.ConnectionTypes.WaterMeter,
                ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts)
            add(ConnectionPort.ConnectionTypes.WaterMeter,
                ConnectionPort.ConnectionTypes.OnConnectionPipe)
            add(ConnectionPort.ConnectionTypes.WaterMeter,
                ConnectionPort.ConnectionTypes.PlumbingFixture)

            add(ConnectionPort.ConnectionTypes.WaterHeater,
                ConnectionPort.ConnectionTypes.OnConnectionPipe)
            add(ConnectionPort.ConnectionTypes.WaterHeater,
                ConnectionPort.ConnectionTypes.MainManifold_PrimaryPorts)
            add(ConnectionPort.ConnectionTypes.WaterHeater,
                ConnectionPort.ConnectionTypes.MainManifold_SecondaryPorts)
            Return result
        End Function

        ''' <summary>
        ''' AndAlso binds tighter than OrElse, so this tests (a, b) or (b, a). Every pair is
        ''' therefore matched in both directions.
        ''' </summary>
        Private Shared Function ListContains(list As List(Of System.Tuple(Of ConnectionPort.ConnectionTypes, ConnectionPort.ConnectionTypes)),
                                             a As ConnectionPort.ConnectionTypes,
                                             b As ConnectionPort.ConnectionTypes) As Boolean
            Return list.Any(Function(i) i.Item1 = a AndAlso i.Item2 = b OrElse
                                        i.Item1 = b AndAlso i.Item2 = a
            )
        End Function

        ''' <summary>
        ''' Uses the effective ElementType, including the name-based inference. No pair contains
        ''' Undefined, so an undefined type always returns False.
        ''' </summary>
        Public Function CanConnectTo(otherElementType As ConnectionPort.ConnectionTypes) As Boolean
            Return ListContains(AllowedConnections, Me.ElementType, otherElementType)
        End Function

        ''' <summary>
        ''' Two points on the same top-most element never connect. Is compares references, so two
        ''' points both without a top-most element also return False.
        ''' </summary>
        Public Function CanConnectTo(otherP As ConnectionPoint) As Boolean
            If TopMostElement Is otherP.TopMostElement Then Return False
            Return CanConnectTo(otherP.ElementType)
        End Function

#End Region

        ''' <summary>
        ''' Only the point and its supply/return references are raised. The connection vector and
        ''' the hot/cold references keep their Z.
        ''' </summary>
        Public Sub AddElevation(elevation As Double, Optional setRefPoints As Boolean = True)
            Me.Z += elevation

            If setRefPoints AndAlso RefSupplyPoint IsNot Nothing Then
                RefSupplyPoint.Z += elevation
            End If
            If setRefPoints AndAlso RefReturnPoint IsNot Nothing Then
                RefReturnPoint.Z += elevation
            End If
        End Sub

        ''' <summary>
        ''' Keeps the candidate with the smallest plan distance that is strictly below offset, and
        ''' the first one on ties. With offset 50 and distances 30, 20 and 60, the 20 point wins.
        ''' Nothing is returned for an empty input or when none is close enough.
        ''' </summary>
        Public Overloads Function GetClosest(points As IEnumerable(Of ConnectionPoint), offset As Double) As ConnectionPoint
            Dim dmin As Double = 99999999
            Dim result As ConnectionPoint = Nothing

            For Each p In points
                Dim dist = Distance2D(p)
                If dist < dmin AndAlso dist < offset Then
                    result = p
                    dmin = dist
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' Tries each angle from Angle.NormalizedAngles8 in order. Each axis is a 1000-unit line
        ''' from refPoint, and this point is projected onto it. The first projection within
        ''' ProximityThreshold moves X and Y, leaves Z, flags the snap and appends the axis to
        ''' SnappedGuidelines.
        ''' </summary>
        Public Function TestSnapToConnectionAxis(refPoint As Geometry.Point,
                                                        ProximityThreshold As Double) As Boolean
            For Each angleValue In Angle.NormalizedAngles8()
                Dim axisLine = New Line(refPoint, refPoint.Polar(angleValue, 1000), "")
                Dim projection = GetProjection(axisLine, False)
                If projection IsNot Nothing AndAlso
                    projection.Distance2D(Me) < ProximityThreshold Then
                    X = projection.X
                    Y = projection.Y
                    SnappedToGuideline = True
                    SnappedGuidelines.Add(axisLine)
                    Return True
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' Builds the same fan of 1000-unit axes as TestSnapToConnectionAxis, but from this point's
        ''' vector connection point rather than from an external reference.
        ''' </summary>
        Public Function GetSnapAxis() As List(Of Line)

            Dim p = GetVectorConnectionPoint()
            Dim lines = New List(Of Line)
            For Each a In Angle.NormalizedAngles8()
                lines.Add(New Line(p, p.Polar(a, 1000), ""))
            Next

            Return lines
        End Function

        ''' <summary>
        ''' Requires a ConnectionVector. Its two ends are pushed through a VectorDraw vdLine so the
        ''' matrix is applied by the library, and then rebuilt with their original units. The point
        ''' is then moved to the transformed FromPoint. The reference points are not transformed
        ''' here.
        ''' </summary>
        Public Overrides Sub TransformBy(m As VectorDraw.Geometry.Matrix)
            Dim vdline = New VectorDraw.Professional.vdFigures.vdLine
            vdline.StartPoint = Me.ConnectionVector.FromPoint.TogPoint()
            vdline.EndPoint = Me.ConnectionVector.ToPoint.TogPoint()
            vdline.Transformby(m)

            Me.ConnectionVector.FromPoint = New Geometry.Point(vdline.StartPoint, Me.ConnectionVector.FromPoint.Unit, -1)
            Me.ConnectionVector.ToPoint = New Geometry.Point(vdline.EndPoint, Me.ConnectionVector.ToPoint.Unit, -1)
            Me.X = Me.ConnectionVector.FromPoint.X
            Me.Y = Me.ConnectionVector.FromPoint.Y
            Me.Z = Me.ConnectionVector.FromPoint.Z
        End Sub

        ''' <summary>
        ''' Reads the auto-property's backing field, so it returns the same value as FlowDirection.
        ''' </summary>
        Public ReadOnly Property FlowDescription As String
            Get
                Return ConnectionPort.GetFlowDirectionDescription(Me._FlowDirection)
            End Get
        End Property

        ''' <summary>
        ''' Uses the stored _PipeFluid, not the PipeFluid getter, so on a ConnectionPipe the text
        ''' can differ from the effective fluid.
        ''' </summary>
        Public ReadOnly Property FlowTypeDescription As String
            Get
                Return ConnectionPort.GetPipeFluidDescription(Me._PipeFluid)
            End Get
        End Property

#Region "vincular"

        ''' <summary>
        ''' Returns the supply point, or the hot point for a hot/cold pair. RefPointB returns the
        ''' matching return or cold point. Both throw when the point is unpaired.
        ''' </summary>
        Public ReadOnly Property RefPointA As ConnectionPoint
            Get
                If Not IsDoublePipePoint Then Throw New Exception("Not a paired point")
                If IsSupplyReturnDoublePipePoint Then Return RefSupplyPoint Else Return RefHotPoint
            End Get
        End Property

        Public ReadOnly Property RefPointB As ConnectionPoint
            Get
                If Not IsDoublePipePoint Then Throw New Exception("Not a paired point")
                If IsSupplyReturnDoublePipePoint Then Return RefReturnPoint Else Return RefColdPoint
            End Get
        End Property

        ''' <summary>
        ''' RefSupplyPoint and RefReturnPoint serve both the pairing tests and RefPoint.
        ''' RefColdPoint and RefHotPoint define the hot/cold pair. The two virtual references are
        ''' reached only through RefPoint.
        ''' </summary>
        Public Property RefSupplyPoint As ConnectionPoint
        Public Property RefReturnPoint As ConnectionPoint
        Public Property RefColdPoint As ConnectionPoint
        Public Property RefColdVirtualPoint As ConnectionPoint
        Public Property RefHotPoint As ConnectionPoint
        Public Property RefHotVirtualPoint As ConnectionPoint

#End Region

        Public ReadOnly Property IsRiserPoint As Boolean
            Get
                Return TypeOf Me.TopMostElement Is ConnectionPipe AndAlso DirectCast(Me.TopMostElement, ConnectionPipe).IsRiser
            End Get
        End Property

        ''' <summary>
        ''' Nothing until assigned, because it is a nullable auto-property.
        ''' </summary>
        Public Property IsConnected As Boolean?
        Public Overrides ReadOnly Property Name As String
            Get
                ' The port's name takes priority. A pair whose members are named "S1" and "R1"
                ' yields "S1 & R1", and any other point falls back to the base name.
                If _port IsNot Nothing Then Return _port.Name
                If IsDoublePipePoint AndAlso RefPointA IsNot Nothing AndAlso RefPointB IsNot Nothing Then
                    Return String.Format("{0} & {1}", RefPointA.Name, RefPointB.Name)
                Else
                    Return MyBase.Name
                End If
            End Get
        End Property

        Public ReadOnly Property Port As ConnectionPort
            Get
                Return _port
            End Get
        End Property

        ''' <summary>
        ''' Starts as True for every new point, including the copies made by the copy constructor.
        ''' </summary>
        Public Property Accepted As Boolean = True
    End Class

End Namespace
