Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VectorDraw.Geometry
Imports VelmeMex.Piping.Products.Sketches.Accessories

Namespace Products

    ''' <summary>
    ''' A connection port of a product model or element: a direction vector whose start is the
    ''' connection point and whose direction points out of the element towards the pipe, the
    ''' model's connection (size, thread), the flow direction, the running fluid, the kind of
    ''' element the port belongs to, and an optional partner port (supply/return, hot/cold).
    ''' </summary>
    Public Class ConnectionPort
        Implements ISerializable

#Region "Declarations"
        ''' <summary>
        ''' What the port belongs to. Stored as an integer, so existing values must not change; the
        ''' later members keep the names their callers use.
        ''' </summary>
        Public Enum ConnectionTypes
            Undefined = 0
            PipeAccessory
            OnConnectionPipe
            FlatManifold_PrimaryPorts
            FlatManifold_SecondaryPorts
            MainManifold_PrimaryPorts
            MainManifold_SecondaryPorts
            Fitting
            HeatEmitter
            HeatGenerator
            ' A radiator's socket and a fan coil's terminal are heat emitter ports.
            SocketFree = HeatEmitter
            PlumbingFixture = 11
            FanCoilUnitPlenumBox
            AirDiffuserPlenumBox
            WaterHeater
            FlowMeter
            WaterMeter
            single_port
            XPositive
            XNegative
            Spigot
            SecondaryPortsSupply = 22
            Inlet
            Outlet
            ' The manifold outlets a double pipe starts from.
            DoublePipe = FlatManifold_SecondaryPorts
            Terminal = HeatEmitter
            ' A fan coil unit's plenum spigots, which flexible ducts join to a diffuser's.
            InSpigot = FanCoilUnitPlenumBox
            Primary = 27
            Secondary
            ' An underfloor circuit's ports, which the pipe tools and the connection table call
            ' floor heating ports, are flow meter ports.
            FloorHeating = FlowMeter
            normal = 30
            cHeatingOut
            cHeatingIn
            Unknown
            RefrigerantPipe
            NotSpecified
            None
            Manifold
            MainPipe
            MAS
            Hydraulic
            GetFemale
            GetDHWInternalPort
            GetParallel
            Feeder1Pipe
            Feeder2Pipe
            Tank1Pipe
            Tank2Pipe
            DHW
            CirculatorPump
            BufferTankZoneSide
            BufferTankSourceSide
            Accessories
            Male
            Heatpump
            Gully
            G
            ChilledWater
            CTEnd
        End Enum
#End Region

#Region "Fields"
        Private _guid As Guid = Guid.NewGuid
        Private _DirectionVector As Line
        Private _ModelConnection As ModelConnection
        Private _FlowDirection As ModelConnection.Directions
        Private _ConnectionType As ConnectionTypes
        Private _PipeFluid As PipeRunningFluid
        Private _VectorColor As Drawing.Color
        Private _Name As String = ""
        Private _Pair As ConnectionPort
        Private _RoutingBaseline As Line
        Private _AngledConnectionOffset As Double = 0.08
#End Region

#Region "Constructors"
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Port is the direction vector: its start is the connection point. BaselinePrecision is
        ''' the offset kept for angled connections (AngledConnectionOffset).
        ''' </summary>
        Public Sub New(Port As Line, ModelConnection As ModelConnection, d As ModelConnection.Directions, Optional ConnectionType As ConnectionTypes = ConnectionTypes.Undefined,
                       Optional RunningFluids As PipeRunningFluid = PipeRunningFluid.Undefined,
                       Optional color As Drawing.Color = Nothing,
                       Optional Name As String = "",
                       Optional Pair As ConnectionPort = Nothing,
                       Optional RoutingBaseline As Line = Nothing,
                       Optional BaselinePrecision As Double = 0.08)
            _DirectionVector = Port
            _ModelConnection = ModelConnection
            _FlowDirection = d
            _ConnectionType = ConnectionType
            _PipeFluid = RunningFluids
            _VectorColor = color
            _Name = If(Name, "")
            _Pair = Pair
            _RoutingBaseline = RoutingBaseline
            _AngledConnectionOffset = BaselinePrecision
        End Sub

        ''' <summary>
        ''' Copies the port. The direction vector and routing baseline are new lines; the model
        ''' connection and the partner are shared with the source.
        ''' </summary>
        Public Sub New(toCopy As ConnectionPort)
            If toCopy Is Nothing Then Return
            If toCopy._DirectionVector IsNot Nothing Then _DirectionVector = New Line(toCopy._DirectionVector)
            If toCopy._RoutingBaseline IsNot Nothing Then _RoutingBaseline = New Line(toCopy._RoutingBaseline)
            _ModelConnection = toCopy._ModelConnection
            _FlowDirection = toCopy._FlowDirection
            _ConnectionType = toCopy._ConnectionType
            _PipeFluid = toCopy._PipeFluid
            _VectorColor = toCopy._VectorColor
            _Name = toCopy._Name
            _Pair = toCopy._Pair
            _AngledConnectionOffset = toCopy._AngledConnectionOffset
        End Sub
#End Region

#Region "Properties"
        Public Property guid As Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property

        ''' <summary>
        ''' From the connection point outwards, in the direction a pipe leaves the port.
        ''' </summary>
        Public Property DirectionVector As Line
            Get
                Return _DirectionVector
            End Get
            Set(value As Line)
                _DirectionVector = value
            End Set
        End Property

        ''' <summary>
        ''' The connection point: the start of the direction vector.
        ''' </summary>
        Public ReadOnly Property Point As Geometry.Point
            Get
                If _DirectionVector Is Nothing Then Return Nothing
                Return _DirectionVector.FromPoint
            End Get
        End Property

        Public Property ModelConnection As ModelConnection
            Get
                Return _ModelConnection
            End Get
            Set(value As ModelConnection)
                _ModelConnection = value
            End Set
        End Property

        Public Property FlowDirection As ModelConnection.Directions
            Get
                Return _FlowDirection
            End Get
            Set(value As ModelConnection.Directions)
                _FlowDirection = value
            End Set
        End Property

        Public Property ConnectionType As ConnectionTypes
            Get
                Return _ConnectionType
            End Get
            Set(value As ConnectionTypes)
                _ConnectionType = value
            End Set
        End Property

        Public Property PipeFluid As PipeRunningFluid
            Get
                Return _PipeFluid
            End Get
            Set(value As PipeRunningFluid)
                _PipeFluid = value
            End Set
        End Property

        Public Property VectorColor As Drawing.Color
            Get
                Return _VectorColor
            End Get
            Set(value As Drawing.Color)
                _VectorColor = value
            End Set
        End Property

        Public Property Name As String
            Get
                Return _Name
            End Get
            Set(value As String)
                _Name = value
            End Set
        End Property

        ''' <summary>
        ''' The partner port of a supply/return or hot/cold pair, or Nothing.
        ''' </summary>
        Public Property Pair As ConnectionPort
            Get
                Return _Pair
            End Get
            Set(value As ConnectionPort)
                _Pair = value
            End Set
        End Property

        Public ReadOnly Property IsPaired As Boolean
            Get
                Return _Pair IsNot Nothing
            End Get
        End Property

        Public Property RoutingBaseline As Line
            Get
                Return _RoutingBaseline
            End Get
            Set(value As Line)
                _RoutingBaseline = value
            End Set
        End Property

        Public Property AngledConnectionOffset As Double
            Get
                Return _AngledConnectionOffset
            End Get
            Set(value As Double)
                _AngledConnectionOffset = value
            End Set
        End Property

        Public ReadOnly Property FlowDescription As String
            Get
                Return GetFlowDirectionDescription(_FlowDirection)
            End Get
        End Property

        Public ReadOnly Property FluidDescription As String
            Get
                Return GetPipeFluidDescription(_PipeFluid)
            End Get
        End Property
#End Region

#Region "Methods"
        ''' <summary>
        ''' A new line along the direction vector, its start moved offset along the vector (0
        ''' keeps the connection point). The port's own vector is not changed.
        ''' </summary>
        Public Function GetConnectionVector(Optional offset As Double = 0) As Line
            If _DirectionVector Is Nothing Then Return Nothing
            Dim result As New Line(_DirectionVector)
            If offset <> 0 Then
                Dim u = UnitVector()
                Dim fromP = New Geometry.Point(result.FromPoint)
                Dim toP = New Geometry.Point(result.ToPoint)
                fromP.X += u.x * offset : fromP.Y += u.y * offset : fromP.Z += u.z * offset
                toP.X += u.x * offset : toP.Y += u.y * offset : toP.Z += u.z * offset
                result = New Line(fromP, toP, result.Tag)
            End If
            Return result
        End Function

        ''' <summary>
        ''' A copy of the port with its direction vector (and routing baseline) transformed by m.
        ''' </summary>
        Public Function GetNewTransformed(m As Matrix) As ConnectionPort
            Dim result As New ConnectionPort(Me)
            If m Is Nothing Then Return result
            If result._DirectionVector IsNot Nothing Then result._DirectionVector.TransformBy(m)
            If result._RoutingBaseline IsNot Nothing Then result._RoutingBaseline.TransformBy(m)
            Return result
        End Function

        ''' <summary>
        ''' The matrix that moves this port onto the target port: its direction turned to the
        ''' target's direction and its point placed on the target's point, moved clearance along
        ''' the target's direction.
        ''' </summary>
        Public Function MatrixToConnectOn(target As ConnectionPort, clearance As Double) As Matrix
            Dim m As New Matrix
            Dim src = UnitVector()
            Dim dst = target.UnitVector()
            ' Move the own point to the origin, turn, then move to the target point.
            m.TranslateMatrix(-Me.Point.X, -Me.Point.Y, -Me.Point.Z)
            m.Multiply(RotationBetween(src, dst))
            Dim tp = target.Point
            m.Multiply(TranslationMatrix(tp.X + dst.x * clearance, tp.Y + dst.y * clearance, tp.Z + dst.z * clearance))
            Return m
        End Function

        ''' <summary>
        ''' As MatrixToConnectOn(target, clearance), then turned about the target's direction so
        ''' that the second target lies on the same side as this port's partner (or its local X
        ''' axis when it has none): used for elbows and tees placed between two ports.
        ''' </summary>
        Public Function MatrixToConnectOn(target As ConnectionPort, secondTarget As ConnectionPort, clearance As Double) As Matrix
            Dim m = MatrixToConnectOn(target, clearance)
            If secondTarget Is Nothing OrElse secondTarget.Point Is Nothing Then Return m
            Dim axis = target.UnitVector()
            ' The reference direction of the model side, moved with the matrix.
            Dim refDir As Vector
            If _Pair IsNot Nothing AndAlso _Pair.Point IsNot Nothing Then
                refDir = New Vector(_Pair.Point.X - Point.X, _Pair.Point.Y - Point.Y, _Pair.Point.Z - Point.Z)
            ElseIf _Pair IsNot Nothing AndAlso _Pair.DirectionVector IsNot Nothing Then
                refDir = _Pair.UnitVector()
            Else
                refDir = New Vector(1, 0, 0)
            End If
            m.TransformVector(refDir)
            Dim tp = target.Point
            Dim wanted As New Vector(secondTarget.Point.X - tp.X, secondTarget.Point.Y - tp.Y, secondTarget.Point.Z - tp.Z)
            Dim a = ProjectOnPlane(refDir, axis)
            Dim b = ProjectOnPlane(wanted, axis)
            If a.Length < 0.000000001 OrElse b.Length < 0.000000001 Then Return m
            a.Normalize() : b.Normalize()
            Dim angle = System.Math.Atan2(axis.Dot(a.Cross(b)), a.Dot(b))
            Dim r As New Matrix
            r.TranslateMatrix(-tp.X, -tp.Y, -tp.Z)
            r.RotateAboutAxis(axis, angle)
            r.TranslateMatrix(tp.X, tp.Y, tp.Z)
            m.Multiply(r)
            Return m
        End Function

        ''' <summary>
        ''' The port's 3D arrow: a shaft and a cone head, 5 cm long in all (converted to
        ''' lengthUnit), at the port's point along its direction: out of the element for an outlet,
        ''' into it for an inlet. The port's vector colour is used (red for an outlet, blue for an
        ''' inlet when it has none); m, when given, is applied after the arrow is placed.
        ''' </summary>
        Public Function GetArrow3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, lengthUnit As Integer, curveResolution As Integer,
                                          Optional m As Matrix = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim result As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            If Me.Point Is Nothing Then Return result
            Dim s As Double = 1
            If lengthUnit > 0 AndAlso lengthUnit <> Units.Length.meter Then s = Units.UnitConverter.Convert(1.0, Units.Length.meter, lengthUnit)
            Dim resolution = System.Math.Max(3, curveResolution)
            Dim dir = UnitVector()
            If FlowDirection = ModelConnection.Directions.Inlet Then dir = New Vector(-dir.x, -dir.y, -dir.z)
            Dim color = If(VectorColor.IsEmpty OrElse VectorColor.A = 0, If(FlowDirection = ModelConnection.Directions.Inlet, Drawing.Color.Blue, Drawing.Color.Red), VectorColor)

            Dim arrowLength = 0.05 * s, headLength = 0.015 * s
            Dim shaftDiameter = 0.006 * s, headDiameter = 0.014 * s
            ' An inlet arrow ends on the port's point, an outlet arrow starts there.
            Dim start = Me.Point
            Dim startX = start.X * s, startY = start.Y * s, startZ = start.Z * s
            If FlowDirection = ModelConnection.Directions.Inlet Then
                startX -= dir.x * arrowLength : startY -= dir.y * arrowLength : startZ -= dir.z * arrowLength
            End If

            Dim place As Matrix = RotationBetween(New Vector(0, 0, 1), dir)
            place.Multiply(TranslationMatrix(startX, startY, startZ))
            If m IsNot Nothing Then place.Multiply(m)
            result.AddRange(Drawings.CommonSketches.GetTruncatedConeFigures(doc, shaftDiameter, shaftDiameter, arrowLength - headLength, color, resolution, place))

            Dim head As Matrix = TranslationMatrix(0, 0, arrowLength - headLength)
            head.Multiply(place)
            result.AddRange(Drawings.CommonSketches.GetTruncatedConeFigures(doc, headDiameter, 0, headLength, color, resolution, head))
            Return result
        End Function

        ''' <summary>
        ''' The port's plan symbol at its point: a circle of the given radius (filled white when
        ''' fillMainCircle), a triangle of triangleSize pointing the way the fluid flows (out of
        ''' the element for an outlet, into it for an inlet; none for a vertical port) and an inner
        ''' circle marking the connection. Pale and past sketches are drawn light grey;
        ''' bringToFront gives the figures the top draw order.
        ''' </summary>
        Public Function GetSketch2D(doc As VectorDraw.Professional.vdObjects.vdDocument, radius As Double, triangleSize As Double,
                                    drawMainCircle As Boolean, fillMainCircle As Boolean, bringToFront As Boolean, drawConnectionCircle As Boolean,
                                    Optional sketchType As Architectural.Sketches.Sketcher2D.SketchType = Architectural.Sketches.Sketcher2D.SketchType.Normal) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim result As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            If Me.Point Is Nothing Then Return result
            Dim color = If(VectorColor.IsEmpty OrElse VectorColor.A = 0, If(FlowDirection = ModelConnection.Directions.Inlet, Drawing.Color.Blue, Drawing.Color.Red), VectorColor)
            If sketchType = Architectural.Sketches.Sketcher2D.SketchType.Pale OrElse sketchType = Architectural.Sketches.Sketcher2D.SketchType.Past Then color = Drawing.Color.LightGray
            Dim center As New gPoint(Me.Point.X, Me.Point.Y, 0)

            If drawMainCircle Then
                Dim circle As New VectorDraw.Professional.vdFigures.vdCircle(doc, center, radius)
                circle.PenColor.SystemColor = color
                If fillMainCircle Then
                    circle.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)
                    circle.HatchProperties.FillColor.SystemColor = Drawing.Color.White
                End If
                result.Add(circle)
            End If

            Dim dir = UnitVector()
            Dim planLength = System.Math.Sqrt(dir.x * dir.x + dir.y * dir.y)
            If planLength > 0.000001 AndAlso triangleSize > 0 Then
                Dim ux = dir.x / planLength, uy = dir.y / planLength
                If FlowDirection = ModelConnection.Directions.Inlet Then ux = -ux : uy = -uy
                Dim tip As New gPoint(center.x + ux * triangleSize, center.y + uy * triangleSize, 0)
                Dim baseLeft As New gPoint(center.x - uy * triangleSize / 2, center.y + ux * triangleSize / 2, 0)
                Dim baseRight As New gPoint(center.x + uy * triangleSize / 2, center.y - ux * triangleSize / 2, 0)
                Dim triangle As New VectorDraw.Professional.vdFigures.vdPolyline(doc, New gPoints From {baseLeft, tip, baseRight, baseLeft})
                triangle.PenColor.SystemColor = color
                triangle.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)
                triangle.HatchProperties.FillColor.SystemColor = color
                result.Add(triangle)
            End If

            If drawConnectionCircle Then
                Dim inner As New VectorDraw.Professional.vdFigures.vdCircle(doc, center, radius / 2)
                inner.PenColor.SystemColor = color
                result.Add(inner)
            End If

            If bringToFront Then Architectural.Sketches.Sketcher2D.SetDrawOrder(result, "999")
            Return result
        End Function

        ''' <summary>
        ''' The port's 3D stub without the flow arrow: a short cylinder (2 cm, converted to
        ''' lengthUnit) at the port's point, out along its direction, as thick as the port's size
        ''' (the outer diameter of its threaded fitting when threaded, else the thread's pitch
        ''' diameter; 2 cm when the size gives none). In the assembly view the stub is twice as
        ''' long, so the part it takes shows. Drawn in the port's vector colour, grey when it has none.
        ''' </summary>
        Public Function GetSketch3D_WithoutArrow(doc As VectorDraw.Professional.vdObjects.vdDocument, lengthUnit As Integer, curveResolution As Integer,
                                                 assemblyView As Boolean, Optional threaded As Boolean = False) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim result As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            If Me.Point Is Nothing Then Return result
            Dim s As Double = 1
            If lengthUnit > 0 AndAlso lengthUnit <> Units.Length.meter Then s = Units.UnitConverter.Convert(1.0, Units.Length.meter, lengthUnit)
            Dim fittingDiameter As Double = 0
            Dim diameter As Double = 0
            If ModelConnection IsNot Nothing Then diameter = Sketches.CommonSketches.Thread_Pitch_Diameter_AND_More(ModelConnection, , , fittingDiameter)
            If threaded AndAlso fittingDiameter > 0 Then diameter = fittingDiameter
            If diameter <= 0 Then diameter = 0.02
            Dim length = If(assemblyView, 0.04, 0.02)
            Dim dir = UnitVector()
            Dim color = If(VectorColor.IsEmpty OrElse VectorColor.A = 0, Drawing.Color.Gray, VectorColor)
            Dim place As Matrix = RotationBetween(New Vector(0, 0, 1), dir)
            place.Multiply(TranslationMatrix(Me.Point.X * s, Me.Point.Y * s, Me.Point.Z * s))
            result.AddRange(Drawings.CommonSketches.GetTruncatedConeFigures(doc, diameter * s, diameter * s, length * s, color, System.Math.Max(3, curveResolution), place))
            Return result
        End Function

        Friend Function UnitVector() As Vector
            If _DirectionVector Is Nothing Then Return New Vector(0, 0, 1)
            Dim v As New Vector(_DirectionVector.ToPoint.X - _DirectionVector.FromPoint.X,
                                _DirectionVector.ToPoint.Y - _DirectionVector.FromPoint.Y,
                                _DirectionVector.ToPoint.Z - _DirectionVector.FromPoint.Z)
            If v.Length < 0.000000001 Then Return New Vector(0, 0, 1)
            v.Normalize()
            Return v
        End Function

        Private Shared Function ProjectOnPlane(v As Vector, normal As Vector) As Vector
            Dim d = v.Dot(normal)
            Return New Vector(v.x - d * normal.x, v.y - d * normal.y, v.z - d * normal.z)
        End Function

        Private Shared Function TranslationMatrix(dx As Double, dy As Double, dz As Double) As Matrix
            Dim t As New Matrix
            t.TranslateMatrix(dx, dy, dz)
            Return t
        End Function

        ''' <summary>
        ''' The rotation that turns unit vector a onto unit vector b. Opposite vectors turn half a
        ''' turn about any axis normal to a.
        ''' </summary>
        Private Shared Function RotationBetween(a As Vector, b As Vector) As Matrix
            Dim r As New Matrix
            Dim cross = a.Cross(b)
            Dim dot = System.Math.Max(-1.0, System.Math.Min(1.0, a.Dot(b)))
            If cross.Length < 0.000000001 Then
                If dot > 0 Then Return r
                Dim perp = a.Cross(New Vector(1, 0, 0))
                If perp.Length < 0.000001 Then perp = a.Cross(New Vector(0, 1, 0))
                perp.Normalize()
                r.RotateAboutAxis(perp, System.Math.PI)
                Return r
            End If
            cross.Normalize()
            r.RotateAboutAxis(cross, System.Math.Acos(dot))
            Return r
        End Function

        Public Shared Function GetFlowDirectionDescription(direction As ModelConnection.Directions) As String
            Return [Enum].GetName(GetType(ModelConnection.Directions), direction)
        End Function

        Public Shared Function GetPipeFluidDescription(fluid As PipeRunningFluid) As String
            Dim n = [Enum].GetName(GetType(PipeRunningFluid), fluid)
            If n Is Nothing Then Return fluid.ToString
            Return n.Replace("_", " ")
        End Function

        Public Overrides Function ToString() As String
            Return $"{Name} ({FlowDirection}, {PipeFluid})"
        End Function
#End Region

    End Class

End Namespace
