' Builds the 3D VectorDraw figures and the connection ports for two pipe-accessory modelers that
' derive from InformationModeler. The first combines two ball-valve sketches, an extruded tank, a
' filter-tank sketch and two arrow marks. The second is an elbow adapter: its body depends on the
' pipe system of port 1, it has a threaded female port 2, and a wall plate can be added. In each
' class, GetAccessoryModel3DFigures collects figures from shared sketch helpers and places each
' one with its own Matrix. GetConnectionPorts and GetConnectionPort return the port lines in the
' same local frame, where port 1 sits at the origin facing +Y. Every dimension comes from the
' inherited L values and the Pipe1/Pipe2 properties.
Imports System.Math
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.ComponentModel
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VelmeMex.Products.Sketches.Accessories
Imports VelmeMex.Drawings
Imports VelmeMex.Math.Util
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Serialization
Imports VelmeMex.TSystem.Utils
Imports VelmeMex.TSystem.ComponentModel
Imports Vertex = VelmeMex.Geometry.Vertex
Namespace Products.Sketches.Accessories

    ''' <summary>
    ''' Modeler whose port 1 is at the origin and port 2 is L0 further along +Y. All parts lie in
    ''' that frame and are placed symmetrically about Y = L0/2.
    ''' </summary>
    Public Class FilterMagnetic
        Inherits InformationModeler

        Sub New(Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

        ''' <summary>
        ''' Builds the figure list in this order: port 1 valve, port 2 valve, tank, filter insert,
        ''' then the two arrows. Each part gets a fresh Matrix, so no transform carries over from
        ''' one part to the next.
        ''' </summary>
        Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, RenderMode As ViewTypes3D, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
            Dim SketchesList As New List(Of vdFigure)

            ' Returns an empty list, never Nothing, when L0 or L1 is zero, so callers can still
            ' iterate the result.
            If Me.L0 = 0 Or Me.L1 = 0 Then Return SketchesList
            ' A resolution of zero falls back to 6, so the tank profile below becomes a hexagon
            ' instead of a degenerate polygon. The elbow class uses zero differently, to select a
            ' line sketch.
            If curveResolution = 0 Then curveResolution = 6

            ' Both valve calls receive these same fixed values, so the two valves differ only in
            ' their port data and their placement.
            Dim mH1 As Double = 0.0860
            Dim mH2 As Double = 0.0210
            Dim mH3 As Double = 0.018
            Dim mE1 As Double = 0.05
            Dim mE2 As Double = 0.02
            Dim mE3 As Double = 0.032
            Dim mD1 As Double = 0.02
            Dim mD2 As Double = 0.0145
            Dim mD3 As Double = 0.0000
            Dim mD4 As Double = 0.032
            Dim mD5 As Double = 0.073
            Dim mD6 As Double = 0.02
            Dim mD7 As Double = 0.0000
            Dim mD8 As Double = 0.0000
            Dim mD9 As Double = 0.0000

            Dim matValve0 As New Matrix
            matValve0.RotateYMatrix(PI)
            ' The port 1 valve stays at the origin and is only turned half a revolution about Y.
            SketchesList.AddRange(PipeAccessorySketches.SpareParts_BallValve_FemaleFemale_NonSymetricalBody(doc, Me.AccessoryModel.Port1,
                                                                                                                     PipeAccessoryTable.ColorOfHandle.Black,
                                                                                                                     PipeAccessoryTable.OperationHandleShape.Aluminium_Butterfly_Handle_Type1,
                                                                                                                     mH1, mH2, mH3, mE1, mE2, mE3,
                                                                                                                     mD1, mD2, mD3, mD4, mD5, mD6, mD7, mD8, mD9, curveResolution, myColor, lAssemblyView, False, False, matValve0))

            Dim matValve As New Matrix
            matValve.RotateYMatrix(PI)
            ' The rotation is applied before the shift, so the shift is not mirrored. With L0 =
            ' 0.3, the second valve sits at Y = 0.3 − 0.086 = 0.214, which is mH1 below port 2.
            matValve.TranslateMatrix(0, Me.L0 - mH1, 0)
            SketchesList.AddRange(PipeAccessorySketches.SpareParts_BallValve_FemaleFemale_NonSymetricalBody(doc, Me.AccessoryModel.Port2,
                                                                                                                     PipeAccessoryTable.ColorOfHandle.Black,
                                                                                                                     PipeAccessoryTable.OperationHandleShape.Aluminium_Butterfly_Handle_Type1,
                                                                                                                     mH1, mH2, mH3, mE1, mE2, mE3,
                                                                                                                     mD1, mD2, mD3, mD4, mD5, mD6, mD7, mD8, mD9, curveResolution, myColor, lAssemblyView, False, False, matValve))

            'TANK
            Dim TankProfile As Polyline = Polyline.GetNGon(New Point(0, 0, 0), curveResolution, Me.L6 / 2)
            Dim matTank As New Matrix
            ' The tank is centred between the ports at Y = L0/2 and starts at Z = −L1. If the
            ' extrusion runs along +Z, a length of L1 + L2 ends it at Z = L2; for example, L1 =
            ' 0.1 and L2 = 0.05 give Z from −0.1 to 0.05.
            matTank.TranslateMatrix(0, Me.L0 / 2, -Me.L1)
            ' The N-gon has curveResolution sides and is built from L6/2. The same L6 sets the
            ' arrow offsets further down.
            SketchesList.Add(GetPolyfaceFromExtrusion(doc, TankProfile, Me.L1 + Me.L2, True, System.Drawing.Color.Gray, matTank))

            'Filter
            Dim matFilter As New Matrix
            ' The first shift by L9 happens before the rotation about X, so the rotation turns it
            ' as well. The last shift, to (L3, L0/2, L2), places the result unturned. Reordering
            ' these steps would move the insert.
            matFilter.TranslateMatrix(0, 0, -L9)
            matFilter.RotateXMatrix(-PI / 2)
            matFilter.TranslateMatrix(L3, L0 / 2, L2)

            ' Eight L values are handed to the shared filter-tank sketch, which is drawn in
            ' DarkGray regardless of myColor.
            SketchesList.AddRange(PipeAccessorySketches.SpareParts_Magnetic_Filter_Tank(doc, Me.L5, Me.L6, Me.L7, Me.L8, Me.L10, Me.L11, Me.L12, Me.L13, curveResolution, System.Drawing.Color.DarkGray, matFilter))

            'Arrows
            Dim mArrowLenght As Double = Me.L1 / 2, mArrowBodyRadius As Double = 0.005

            ' Both arrows are L1/2 long and 0.005 thick, turned a quarter about Y, and drawn black
            ' whatever colour is passed in.
            Dim matArrow1 As New Matrix
            matArrow1.RotateYMatrix(-PI / 2)
            ' The two arrows sit at X = +L6/2 and X = −L6/2, mirroring each other across the tank
            ' at mid height Y = L0/2.
            matArrow1.TranslateMatrix(Me.L6 / 2, Me.L0 / 2, 0.0)

            SketchesList.AddRange(PipeAccessorySketches.SpareParts_ArrowMark(doc, System.Drawing.Color.Black, mArrowLenght, mArrowBodyRadius, matArrow1))


            Dim matArrow2 As New Matrix
            matArrow2.RotateYMatrix(-PI / 2)
            matArrow2.TranslateMatrix(-Me.L6 / 2, Me.L0 / 2, 0.0)

            SketchesList.AddRange(PipeAccessorySketches.SpareParts_ArrowMark(doc, System.Drawing.Color.Black, mArrowLenght, mArrowBodyRadius, matArrow2))

            ' The list may be partly built from empty helper results, but it always contains the
            ' single tank figure once L0 and L1 are non-zero.
            Return SketchesList

        End Function

        ''' <summary>
        ''' Port 1 is a unit line from the origin toward +Y, marked as the inlet and drawn red. A
        ''' new ConnectionPort is built on every access.
        ''' </summary>
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                Dim Point1 As New Point(0, 0, 0)
                Dim Point2 As New Point(Point1.X, Point1.Y + 1, Point1.Z)
                Dim vctZYplane As New Line(Point1, Point2)
                Return New ConnectionPort(vctZYplane, Me.AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1")
            End Get
        End Property

        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                ' Port 2 uses the same +Y direction but starts at (0, L0, 0). This makes the
                ' accessory straight, with inlet and outlet on one axis.
                Dim Point1 As New Point(0, Me.L0, 0)
                Dim Point2 As New Point(Point1.X, Point1.Y + 1, Point1.Z)
                Dim vctZYplane As New Line(Point1, Point2)
                Return New ConnectionPort(vctZYplane, Me.AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Blue, "Port2")
            End Get
        End Property

        ''' <summary>
        ''' Returns both ports with the inlet first; extraData does not change the result.
        ''' </summary>
        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
            Dim paa As New ExtendedList(Of ConnectionPort)
            paa.Add(Me.ConnectionPort1)
            paa.Add(Me.ConnectionPort2)
            Return paa
        End Function

        ''' <summary>
        ''' Inlet maps to port 1 and Outlet to port 2. Any other direction returns Nothing, and
        ''' forElement and extraData do not affect the choice.
        ''' </summary>
        Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case ModelConnection.Directions.Inlet
                    Return Me.ConnectionPort1
                Case ModelConnection.Directions.Outlet
                    Return Me.ConnectionPort2
                Case Else
                    Return Nothing
            End Select
        End Function


    End Class

    '''<summary>
    ''' Description: AdapterElbowScrewFemale sketches class definition
    '''</summary>
    Public Class AdapterElbowScrewFemale
        Inherits InformationModeler

        ''' <summary>
        ''' Initializes a new instance of the <see cref="AdapterElbowScrewFemale" /> class.
        ''' </summary>
        ''' <param name="Model">The model.</param>
        Public Sub New(Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

        ''' <summary>
        ''' Returns the 3d figures that define the Model
        ''' </summary>
        ''' <param name="doc">The DOCUMENT (Vectordraw)</param>
        ''' <param name="renderMode">The render mode.</param>
        ''' <param name="myColor">The color of 3D sketch.</param>
        ''' <param name="lAssemblyView">if <c>true</c> sketches are defined for assembly view.</param>
        ''' <param name="resolution">The curve resolution (0 = simple sketch).</param>
        ''' <returns>List of 3d figures (VectorDraw geometries) for the model</returns>
        Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As ViewTypes3D, myColor As Color, lAssemblyView As Boolean, resolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
            Dim SketchesList As New List(Of vdFigure)

            ' With L1 zero, an empty list is returned before any figure is made.
            If Me.L1 = 0 Then Return SketchesList

            Dim PortSize = Pipe2_OD

            ' A resolution of zero selects a line sketch. It draws a polyline up L1 along Y and
            ' over to Z = L2, plus one line across Pipe1_OD at each end.
            If resolution = 0 Then
                'Simple sketch for Models
                Dim Point0 = Point.Zero
                Dim Point2 = New Point(0, Me.L1)
                Dim Point3 = New Point(0, Me.L1, Me.L2)
                Dim Point4 = New Point(-Pipe1_OD / 2, 0, 0)
                Dim Point5 = New Point(Pipe1_OD / 2, 0, 0)
                Dim Polyline1 = New Polyline(Point0, Point2, Point3)
                SketchesList.Add(Polyline1.ToVdPolyline(doc, PenColor:=myColor))
                Dim Line1 = New Line(Point4, Point5)
                SketchesList.Add(Line1.ToVdline(doc, color:=myColor))
                ' Both end points are raised by L1 and moved to Z = L2. For example, with Pipe1_OD
                ' = 0.02, L1 = 0.05 and L2 = 0.03, the second line runs from (−0.01, 0.05, 0.03)
                ' to (0.01, 0.05, 0.03).
                Point4 = Point4.PolarUp(Me.L1)
                Point4.Z = Me.L2
                Point5 = Point5.PolarUp(Me.L1)
                Point5.Z = Me.L2
                Line1 = New Line(Point4, Point5)
                SketchesList.Add(Line1.ToVdline(doc, color:=myColor))
            Else
                'BODY
                Select Case Me.AccessoryModel.Port1.DNViewUnits
                    ' The body depends on the DN view units of port 1. Units not listed here draw
                    ' no body; only the port 2 part and the body top follow.
                    Case ModelConnection.PipeDNViewUnits.PEX
                        Dim matPressRing As New Matrix
                        matPressRing.RotateXMatrix(-PI / 2)
                        SketchesList.AddRange(PipeAccessorySketches.SpareParts_PE_AL_PE_PressRing_New(doc, Me.AccessoryModel.Port1, resolution, matPressRing))

                        Dim PressRingHeigth As Double = Me.Pipe1_PressRingHeight / 1000
                        ' The press-ring height is divided by 1000 before it is combined with L1.
                        ' With L1 = 0.06, a ring height of 15 and Pipe2_FittingDiameter2 = 0.03,
                        ' Hp = 0.06 − 0.015 − 0.015 = 0.03. The cone then ends at Y = 0.045, which
                        ' is where the body-top torus starts.
                        Dim Hp = Me.L1 - PressRingHeigth - Me.Pipe2_FittingDiameter2 / 2
                        Dim matCone As New Matrix
                        matCone.RotateXMatrix(-PI / 2)
                        matCone.TranslateMatrix(0, PressRingHeigth, 0)
                        SketchesList.AddRange(GetTruncatedConeFigures(doc, Pipe1_OD, Me.Pipe2_FittingDiameter2, Hp, myColor, resolution, matCone))

                    Case ModelConnection.PipeDNViewUnits.PP_R_OD
                        SketchesList.Add(AdapterElbow_PP_R(doc, myColor, resolution))

                    Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                        ' A solder connection gives one plain revolved segment. Any other
                        ' connection gives the pressed profile with its bead.
                        If Me.AccessoryModel.PipeAccessoryTable.Connection1 = ModelConnection.Connections.Solder_Connection Then
                            SketchesList.Add(AdapterElbowCopper_Soldered(doc, myColor, resolution))
                        Else
                            SketchesList.AddRange(AdapterElbowCopper_Pressed(doc, myColor, lAssemblyView, resolution))
                        End If
                End Select

                'Port2
                Dim mat As New Matrix
                ' The half turn about X is applied before the move to (0, L1, L2). It flips the
                ' port profile at the elbow end, where port 2 lies along +Z.
                mat.RotateXMatrix(PI)
                mat.TranslateMatrix(0, Me.L1, Me.L2)

                ' The profile offsets in GetPort2Profile are measured relative to PortSize/2, the
                ' value passed in here with the profile.
                SketchesList.Add(GetPolyfaceFromRevolution(doc, GetPort2Profile(lAssemblyView), PortSize / 2, resolution, myColor, mat))

                'Body top
                Dim DB0 = Me.Pipe2_FittingDiameter2
                Dim mb As New Matrix
                mb.RotateZMatrix(PI / 2)
                mb.RotateXMatrix(PI / 2)
                ' The quarter torus (PI/2) has both radii equal to half of Pipe2_FittingDiameter2.
                ' It is lowered by that half diameter from L1, so it fills the bend between the
                ' vertical body and the port 2 part.
                mb.TranslateMatrix(0, Me.L1 - DB0 / 2, 0)

                SketchesList.Add(GetPolyfaceFromTorus(doc, PI / 2, False, DB0 / 2, DB0 / 2, resolution, 4, myColor, mb))

                'WallPlate
                If Me.AccessoryModel.PipeAccessoryTable.Modeler = PipeAccessoryTable.Modeler3D.AdapterElbowScrewFemaleWithWallPlate Then
                    ' The wall plate is added only for the modeler variant that includes it, and
                    ' only in the detailed sketch.
                    SketchesList.Add(WallPlate(doc, myColor, lAssemblyView, resolution))
                End If

            End If

            Return SketchesList

        End Function


        ''' <summary>
        ''' Returns the  figure that define the profile of the port2 model
        ''' </summary>
        ''' <returns>The profile polyline of the port2 model</returns>
        Private Function GetPort2Profile(lAssemblyView As Boolean) As Polyline

            ' Builds the closed profile for port 2 in its local frame. The profile runs from the
            ' port axis side outward to the fitting diameters.
            Dim PortSize = Pipe2_OD
            Dim PortPitch = Pipe2_Pitch
            Dim DB0 = Pipe2_FittingDiameter1
            Dim DF = Pipe2_FittingDiameter2
            Dim H = Pipe2_FittingHeight

            Dim Point0 = Point.Zero
            ' The threaded length is seven pitches; for example, a pitch of 0.0015 gives 0.0105.
            Dim PointP = Point0.PolarUp(7 * PortPitch)
            ' The port part stops DF/2 short of L2. That leaves the last DF/2 for the quarter
            ' torus of the body top.
            Dim P0 = Point0.PolarUp(Me.L2 - DF / 2)
            Dim P2 = P0.PolarLeft((DF - PortSize) / 2)
            Dim P3 = Point0.PolarLeft((DB0 - PortSize) / 2)
            Dim P4 = P3.PolarUp(H)
            ' P5 lies diagonally from P4, up and to the right by the same amount, which gives a
            ' 45° step from DB0 to DF. For example, DB0 = 0.03 and DF = 0.026 move it 0.002 in
            ' each direction.
            Dim P5 = P4.PolarUp((DB0 - DF) / 2).PolarRight((DB0 - DF) / 2)

            Dim Profile As New Polyline

            ' The assembly view omits the thread and uses a plain six-point outline, which keeps
            ' the geometry lighter.
            If lAssemblyView Then
                Profile = New Polyline(True, Point0, P0, P2, P5, P4, P3)
            Else
                ' The thread points replace the straight first edge from Point0 to PointP, and the
                ' remaining corners follow in the same order as in the assembly outline.
                Dim PortThreadPoints = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(Point0, PointP, PortPitch)
                For Each ThreadPoint In PortThreadPoints
                    Profile.Vertexes.Add(New Vertex(ThreadPoint))
                Next
                Profile.Vertexes.Add(New Vertex(P0))
                Profile.Vertexes.Add(New Vertex(P2))
                Profile.Vertexes.Add(New Vertex(P5))
                Profile.Vertexes.Add(New Vertex(P4))
                Profile.Vertexes.Add(New Vertex(P3))
                ' Closing the polyline joins P3 back to the first thread point, which closes the
                ' profile for revolution.
                Profile.IsClosed = True
            End If
            Return Profile

        End Function

        ''' <summary>
        ''' Returns the  wall plate of the port1.
        ''' </summary>
        ''' <param name="doc">The document.</param>
        ''' <param name="myColor">Color of the model</param>
        ''' <param name="lAssemblyView">if set to <c>true</c> [l assembly view].</param>
        ''' <param name="curveResolution">The curve resolution.</param>
        ''' <returns></returns>
        Private ReadOnly Property WallPlate(doc As vdDocument, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer) As vdPolyface
            Get
                'The Height
                Dim H3 = 0.003

                'Profile

                Dim point = New Point(-Me.L1 / 2, 0, 0)
                ' The rectangle is L1 wide in X, starting at −L1/2 so that it is centred on the
                ' axis, and 2·L4 high.
                Dim rectangle = New Rectangle(point, Me.L1, 2 * Me.L4)
                Dim profile = rectangle.ToPolyline

                Dim matElevation As New Matrix
                ' The plate is extruded 0.003 thick and moved to Y = L1 − L4 and Z = −L3. If the
                ' rectangle grows upward from its corner, the plate is centred on Y = L1.
                matElevation.TranslateMatrix(0, Me.L1 - Me.L4, -Me.L3)
                Return (GetPolyfaceFromExtrusion(doc, profile, H3, True, myColor, matElevation))
            End Get
        End Property

        ''' <summary>
        ''' Returns  Copper adapter elbow SOLDERED.
        ''' </summary>
        ''' <param name="doc">The document.</param>
        ''' <param name="myColor">Color of the model</param>
        ''' <param name="curveResolution">The curve resolution.</param>
        ''' <returns></returns>
        Private ReadOnly Property AdapterElbowCopper_Soldered(doc As vdDocument, myColor As System.Drawing.Color, curveResolution As Integer) As vdPolyface
            Get
                Dim PortSize = Me.Pipe1_OD
                ' The outer size is the pipe OD plus L10 on each side; for example, an OD of 0.015
                ' and L10 = 0.001 give 0.017.
                Dim PortSize2 = PortSize + 2 * Me.L10

                Dim mat As New Matrix
                mat.RotateXMatrix(-PI / 2)

                ' The segment is L1 − L11 long and is turned a quarter about X to match the body
                ' frame used by the other cases.
                Return CommonSketches.GetPipeSegmentFromRevolution(doc, Me.L1 - Me.L11, PortSize2, PortSize, curveResolution, myColor, mat)
            End Get
        End Property

        ''' <summary>
        ''' Returns Copper adapter elbow PRESSED.
        ''' </summary>
        ''' <param name="doc">The document.</param>
        ''' <param name="myColor">Color of the model</param>
        ''' <param name="lAssemblyView">if set to <c>true</c> [l assembly view].</param>
        ''' <param name="curveResolution">The curve resolution.</param>
        ''' <returns></returns>
        Private ReadOnly Property AdapterElbowCopper_Pressed(doc As vdDocument, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer) As List(Of vdFigure)
            Get
                'Port1
                Dim SketchesList As New List(Of vdFigure)
                Dim PortSize = Me.Pipe1_OD
                Dim PortSize2 = PortSize + 2 * Me.L10

                Dim Point0 = Point.Zero
                ' The profile climbs L1 − L11 from the origin, steps out by L10, comes down L8,
                ' and then forms the press bead before closing back at Point0.
                Dim P10 = Point0.PolarUp(Me.L1 - Me.L11)
                Dim P11 = P10.PolarLeft(Me.L10)
                Dim P12 = P11.PolarDown(Me.L8)
                ' The bead is three segments of L9/2 each: one at 210°, one straight down, and one
                ' at −30°. Together they drop exactly L9 (0.25 + 0.5 + 0.25 of L9) and bulge out
                ' by about 0.433·L9. P31 ends at the same X as P12.
                Dim P21 = P12.Polar(Angle.DToR(210), Me.L9 / 2)
                Dim P22 = P21.PolarDown(Me.L9 / 2)
                Dim P31 = P22.Polar(Angle.DToR(-30), Me.L9 / 2)
                Dim P32 = Point0.PolarLeft(Me.L10)

                Dim Profile = New Polyline(True, Point0, P10, P11, P12, P21, P22, P31, P32)

                Dim Mat As New Matrix
                Mat.RotateXMatrix(-PI / 2)
                ' As in the soldered case, the revolved body is turned a quarter about X, and it
                ' is returned in a one-item list.
                SketchesList.Add(GetPolyfaceFromRevolution(doc, Profile, PortSize / 2, curveResolution, myColor, Mat))

                Return SketchesList
            End Get
        End Property

        ''' <summary>
        ''' Returns PP-R adapter elbow.
        ''' </summary>
        ''' <param name="doc">The document.</param>
        ''' <param name="myColor">Color of the model</param>
        ''' <param name="curveResolution">The curve resolution.</param>
        ''' <returns></returns>
        Private ReadOnly Property AdapterElbow_PP_R(doc As vdDocument, myColor As System.Drawing.Color, curveResolution As Integer) As vdPolyface
            Get
                Dim PortSize = Me.Pipe1_OD
                Dim H As Double = Me.L3

                Dim mat As New Matrix
                mat.RotateXMatrix(-PI / 2)
                ' The PP-R segment uses L3 as its second size argument and is shortened by half of
                ' L3 from L1.
                Return CommonSketches.GetPipeSegmentFromRevolution(doc, Me.L1 - H / 2, H, PortSize, curveResolution, myColor, mat)
            End Get
        End Property

        ''' <summary>
        ''' Gets the vector1.
        ''' </summary>
        ''' <returns></returns>
        Private ReadOnly Property Vector1() As Line
            Get
                ' Vector1 is a unit line from the origin toward +Y and describes the port 1 axis.
                Dim Pt0 = Point.Zero
                Return New Line(Pt0, New Point(0, 1, 0))
            End Get
        End Property

        ''' <summary>
        ''' Gets the vector2.
        ''' </summary>
        ''' <returns></returns>
        Private ReadOnly Property Vector2() As Line
            Get
                ' Vector2 starts at the port 2 face (0, L1, L2) and points one unit along +Z, at
                ' right angles to Vector1.
                Dim Point1 = New Point(0, Me.L1, Me.L2)
                Dim Point2 = New Point(Point1.X, Point1.Y, Point1.Z + 1)
                Return New Line(Point1, Point2)
            End Get
        End Property

        ''' <summary>
        ''' Get the connection port of the model (port 1 in global coordinates)
        ''' </summary>
        ''' <value>
        ''' Connection port (ConnectionPort - VelmeMex.Piping.Products.Sketches.Accessories)
        ''' </value>
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                ' Each port also receives the other port's line as its last argument, so port 1
                ' carries Vector2 and port 2 carries Vector1.
                Return New ConnectionPort(vector1, Me.AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1", , vector2)
            End Get
        End Property

        ''' <summary>
        ''' Get the connection port of the model (port 2 in global coordinates)
        ''' </summary>
        ''' <value>
        ''' Connection port (ConnectionPort - VelmeMex.Piping.Products.Sketches.Accessories)
        ''' </value>
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                Return New ConnectionPort(Vector2, Me.AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Blue, "Port2", , vector1)
            End Get
        End Property

        ''' <summary>
        ''' Gets the connection ports of the sketch relative to its base point.
        ''' </summary>
        ''' <param name="extraData">The extra data.</param>
        ''' <returns></returns>
        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
            ' Returns the inlet port first and the outlet port second; extraData does not change
            ' the result.
            Dim paa = New ExtendedList(Of ConnectionPort)
            paa.Add(Me.ConnectionPort1)
            paa.Add(Me.ConnectionPort2)
            Return paa
        End Function

        ''' <summary>
        ''' Gets the connection port relative to its base point for specific flow direction.
        ''' </summary>
        ''' <param name="flow">The flow direction.</param>
        ''' <param name="forElement">For which element is the port information needed (Pipe: default, BB: bounding box, INS: insulation)</param>
        ''' <param name="extraData">The extra data (optional, default: nothing).</param>
        ''' <returns></returns>
        Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            ' Inlet returns port 1 and Outlet returns port 2. Any other direction returns Nothing,
            ' and forElement and extraData are not consulted.
            Select Case flow
                Case ModelConnection.Directions.Inlet
                    Return Me.ConnectionPort1
                Case ModelConnection.Directions.Outlet
                    Return Me.ConnectionPort2
                Case Else
                    Return Nothing
            End Select
        End Function

    End Class

End Namespace
