' Describes a cylindrical hot water store with two internal coils, a cold water inlet and a hot
' water outlet, and turns that description into piping ports and drawings. Numeric settings live
' in TDoubleU or TDouble backing fields, and plain Double properties read and write only their
' Value. Six ModelConnection fields get their heights in InitializeDefaults. The ConnectionPort
' properties rebuild a port on every access from Center, Diameter, Height and one of those
' connections. GetModel2DFigures draws the plan symbol. GetModel3DFigures draws the body and the
' ports, and reads DHWBoilerTable.DHWBoilerType to decide which coil ports exist.
Imports VelmeMex.Libraries
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem
Imports VelmeMex.Documents
Imports VelmeMex.Products
Imports VelmeMex.Units
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Products

Public Class DHWBoilerModel
    Inherits Model

    ''' <summary>
    ''' Shared origin for the plan circle, the 3D prism and every port vector, so moving it moves
    ''' all generated geometry together.
    ''' </summary>
    Public Property Center As New Point(0, 0, 0, -1, -1)

    ''' <summary>
    ''' The getter and setter touch only _Qrcw.Value, so the other constructor arguments of the
    ''' wrapper stay as built here; the default value is 0.17.
    ''' </summary>
    Dim _Qrcw As New TDoubleU(0.17, 2403, "Qr,ΚΝ", "N2", , , 1)
    Public Property Qrcw As Double
        Get
            Return _Qrcw.Value
        End Get
        Set(value As Double)
            _Qrcw.Value = value
        End Set
    End Property

    Dim _Pmf As New TDoubleU(1, 3701, "Pmf", "N2", , , 1)
    Public Property Pmf As Double
        Get
            Return _Pmf.Value
        End Get
        Set(value As Double)
            _Pmf.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Diameter enters two paths in different ways: the port properties always divide it by 1000,
    ''' while both figure methods pass it through Units.ConvertDimensionsToLength with the caller's
    ''' unit.
    ''' </summary>
    Dim _Diameter As New TDoubleU(600, 2001, "D", "N1", , , 1)
    Public Property Diameter As Double
        Get
            Return _Diameter.Value
        End Get
        Set(value As Double)
            _Diameter.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Height follows the same two paths as Diameter: it is divided by 1000 for port vectors and
    ''' converted by unit for the 3D extrusion.
    ''' </summary>
    Dim _Height As New TDoubleU(1200, 2001, "H", "N1", , , 1)
    Public Property Height As Double
        Get
            Return _Height.Value
        End Get
        Set(value As Double)
            _Height.Value = value
        End Set
    End Property

    Dim _KG As New TDoubleU(65, 1101, "W1", "N2", , , 1)
    Public Property KG As Double
        Get
            Return _KG.Value
        End Get
        Set(value As Double)
            _KG.Value = value
        End Set
    End Property

    Dim _WATER_LT As New TDoubleU(200, 3401, "V", "N0", , , 1)
    Public Property WATER_LT As Double
        Get
            Return _WATER_LT.Value
        End Get
        Set(value As Double)
            _WATER_LT.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Calls the base defaults first, so these Height values are set after whatever the base does.
    ''' Cold inlet at 200 is lowest and hot outlet at 993 is highest. Within each coil the inlet
    ''' sits above the outlet: lower coil 585 over 284, upper coil 866 over 671.
    ''' </summary>
    Public Overrides Sub InitializeDefaults()
        MyBase.InitializeDefaults()
        _ColdWaterInlet.Height = 200
        _HotWaterOutlet.Height = 993


        _LowerCoilWaterInlet.Height = 585
        _LowerCoilWaterOutlet.Height = 284

        _UpperCoilWaterInlet.Height = 866
        _UpperCoilWaterOutlet.Height = 671
    End Sub


    ''' <summary>
    ''' Typed view of the inherited Table. The boiler-port properties and GetModel3DFigures read
    ''' DHWBoilerType through it, so Table must be set before they run or the member access on
    ''' Nothing throws.
    ''' </summary>
    Public Property DHWBoilerTable As DHWBoilerTable
        Get
            Return Table
        End Get
        Set(value As DHWBoilerTable)
            Table = value
        End Set
    End Property

    ''' <summary>
    ''' The UPPER_ group holds figures for the upper coil, and each starts at 0.
    ''' </summary>
    Dim _UPPER_AREA As _
            New TDoubleU(0, 2101, "A", "N2", , , 1)
    Public Property UPPER_AREA As Double
        Get
            Return _UPPER_AREA.Value
        End Get
        Set(value As Double)
            _UPPER_AREA.Value = value
        End Set
    End Property
    Dim _UPPER_Q As _
            New TDoubleU(0, 1901, "Q", "N2", , , 1)
    Public Property UPPER_Q As Double
        Get
            Return _UPPER_Q.Value
        End Get
        Set(value As Double)
            _UPPER_Q.Value = value
        End Set
    End Property
    Dim _UPPER_G As _
            New TDoubleU(0, 2401, "G", "N2", , , 1)
    Public Property UPPER_G As Double
        Get
            Return _UPPER_G.Value
        End Get
        Set(value As Double)
            _UPPER_G.Value = value
        End Set
    End Property
    Dim _UPPER_Dp As _
            New TDoubleU(0, 701, "Δp", "N2", , , 1)
    Public Property UPPER_Dp As Double
        Get
            Return _UPPER_Dp.Value
        End Get
        Set(value As Double)
            _UPPER_Dp.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike its neighbours, the RR value uses TDouble, which is built without the numeric code
    ''' argument that TDoubleU takes.
    ''' </summary>
    Dim _UPPER_DHW_RR As _
            New TDouble(0, "RR", "", , , 1)
    Public Property UPPER_DHW_RR As Double
        Get
            Return _UPPER_DHW_RR.Value
        End Get
        Set(value As Double)
            _UPPER_DHW_RR.Value = value
        End Set
    End Property

    Dim _UPPER_DHW_G_CONTINUOUS As _
            New TDoubleU(0, 2401, "DHW G", "", , , 1)
    Public Property UPPER_DHW_G_CONTINUOUS As Double
        Get
            Return _UPPER_DHW_G_CONTINUOUS.Value
        End Get
        Set(value As Double)
            _UPPER_DHW_G_CONTINUOUS.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The 10-minute figure is also a plain TDouble, while the continuous figure above it uses
    ''' TDoubleU.
    ''' </summary>
    Dim _UPPER_DHW_G_10MIN As _
            New TDouble(0, "DHW G", "", , , 1)
    Public Property UPPER_DHW_G_10MIN As Double
        Get
            Return _UPPER_DHW_G_10MIN.Value
        End Get
        Set(value As Double)
            _UPPER_DHW_G_10MIN.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The LOWER_ group mirrors the UPPER_ group, but LOWER_AREA starts at 0.96 rather than 0.
    ''' </summary>
    Dim _LOWER_AREA As _
            New TDoubleU(0.96, 2101, "A", "", , , 1)
    Public Property LOWER_AREA As Double
        Get
            Return _LOWER_AREA.Value
        End Get
        Set(value As Double)
            _LOWER_AREA.Value = value
        End Set
    End Property

    Dim _LOWER_Q As _
            New TDoubleU(0, 1901, "Q", "N2", , , 1)
    Public Property LOWER_Q As Double
        Get
            Return _LOWER_Q.Value
        End Get
        Set(value As Double)
            _LOWER_Q.Value = value
        End Set
    End Property
    Dim _LOWER_G As _
            New TDoubleU(0, 2401, "G", "N2", , , 1)
    Public Property LOWER_G As Double
        Get
            Return _LOWER_G.Value
        End Get
        Set(value As Double)
            _LOWER_G.Value = value
        End Set
    End Property
    Dim _LOWER_Dp As _
            New TDoubleU(0, 701, "Δp", "N2", , , 1)
    Public Property LOWER_Dp As Double
        Get
            Return _LOWER_Dp.Value
        End Get
        Set(value As Double)
            _LOWER_Dp.Value = value
        End Set
    End Property


    Dim _LOWER_DHW_RR As _
            New TDouble(0, "RR", "", , , 1)
    Public Property LOWER_DHW_RR As Double
        Get
            Return _LOWER_DHW_RR.Value
        End Get
        Set(value As Double)
            _LOWER_DHW_RR.Value = value
        End Set
    End Property

    Dim _LOWER_DHW_G_CONTINUOUS As _
            New TDoubleU(0, 2401, "DHW G", "", , , 1)
    Public Property LOWER_DHW_G_CONTINUOUS As Double
        Get
            Return _LOWER_DHW_G_CONTINUOUS.Value
        End Get
        Set(value As Double)
            _LOWER_DHW_G_CONTINUOUS.Value = value
        End Set
    End Property

    Dim _LOWER_DHW_G_10MIN As _
            New TDouble(0, "DHW G", "", , , 1)
    Public Property LOWER_DHW_G_10MIN As Double
        Get
            Return _LOWER_DHW_G_10MIN.Value
        End Get
        Set(value As Double)
            _LOWER_DHW_G_10MIN.Value = value
        End Set
    End Property


    ''' <summary>
    ''' The four coil connections share the same constructor arguments except the second number, 150
    ''' for inlets and 250 for outlets. Their real heights come from InitializeDefaults.
    ''' </summary>
    Dim _LowerCoilWaterInlet As New ModelConnection(ModelConnection.Sides.Upper, 150, 110, 15, 8, , ModelConnection.TypeOfThread.Male)
    Dim _LowerCoilWaterOutlet As New ModelConnection(ModelConnection.Sides.Upper, 250, 110, 15, 8, , ModelConnection.TypeOfThread.Male)

    Dim _UpperCoilWaterInlet As New ModelConnection(ModelConnection.Sides.Upper, 150, 110, 15, 8, , ModelConnection.TypeOfThread.Male)
    Dim _UpperCoilWaterOutlet As New ModelConnection(ModelConnection.Sides.Upper, 250, 110, 15, 8, , ModelConnection.TypeOfThread.Male)

    ''' <summary>
    ''' Port1 to Port4 map to lower coil inlet, lower coil outlet, upper coil inlet and upper coil
    ''' outlet. A setter replaces the field, so any port built afterwards uses the new connection.
    ''' </summary>
    Public Property Port1 As ModelConnection
        Get
            Return _LowerCoilWaterInlet
        End Get
        Set(value As ModelConnection)
            _LowerCoilWaterInlet = value
        End Set
    End Property

    Public Property Port2 As ModelConnection
        Get
            Return _LowerCoilWaterOutlet
        End Get
        Set(value As ModelConnection)
            _LowerCoilWaterOutlet = value
        End Set
    End Property

    Public Property Port3 As ModelConnection
        Get
            Return _UpperCoilWaterInlet
        End Get
        Set(value As ModelConnection)
            _UpperCoilWaterInlet = value
        End Set
    End Property

    Public Property Port4 As ModelConnection
        Get
            Return _UpperCoilWaterOutlet
        End Get
        Set(value As ModelConnection)
            _UpperCoilWaterOutlet = value
        End Set
    End Property


    ''' <summary>
    ''' Cold and hot connections differ in the second number (150 and 250) and the third number (15
    ''' and 30). Port5 and Port6 expose them.
    ''' </summary>
    Dim _ColdWaterInlet As New ModelConnection(ModelConnection.Sides.Upper, 150, 110, 15, 7, , ModelConnection.TypeOfThread.Male)
    Dim _HotWaterOutlet As New ModelConnection(ModelConnection.Sides.Upper, 250, 110, 30, 7, , ModelConnection.TypeOfThread.Male)
    Public Property Port5 As ModelConnection
        Get
            Return _ColdWaterInlet
        End Get
        Set(value As ModelConnection)
            _ColdWaterInlet = value
        End Set
    End Property

    Public Property Port6 As ModelConnection
        Get
            Return _HotWaterOutlet
        End Get
        Set(value As ModelConnection)
            _HotWaterOutlet = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the plan symbol: a solid filled circle for the body, plus a closed four-point outline
    ''' and a two-point line on its angle-0 side.
    ''' </summary>
    Public Function GetModel2DFigures(document As vdDocument, lengthUnit As Integer, selected As Boolean,
                                      sketchType As Architectural.Sketches.Sketcher2D.SketchType) As _
            List(Of vdFigure)
        Dim lFigures As New List(Of vdFigure)
        ' Pen and fill colours depend on both the selection state and the sketch type, and every
        ' figure below reuses them.
        Dim pColor As Color = Architectural.Sketches.Sketcher2D.GetProperPenColor2D(selected, sketchType)
        Dim pFillColor As Color = Architectural.Sketches.Sketcher2D.GetProperFillColor2D(selected, sketchType)
        Dim lCenter As New Point(Center)
        Dim lDiameterMetersValue As Double = Units.ConvertDimensionsToLength(Diameter, lengthUnit)
        ' A zero diameter is replaced by 0.5. Without this the circle would have no radius, and
        ' the Asin below would divide by zero.
        If lDiameterMetersValue = 0 Then lDiameterMetersValue = 0.5

        Dim lCircle As New vdCircle(document, lCenter.TogPoint, lDiameterMetersValue / 2)

        lCircle.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
        lCircle.HatchProperties.FillColor.SystemColor = pFillColor

        ' The circle is added before the selection mark is applied, but it is the same object, so
        ' the mark still shows in the returned list.
        lCircle.PenColor.IsForGround = True
        lFigures.Add(lCircle)
        If selected Then
            Architectural.Sketches.Sketcher2D.MarkCircleAsSelected(lCircle)
        End If

        Dim lWidth As Double = 0.25
        ' With Polar taking an angle and a distance, Asin(0.25 / D) places lPT1 and lPT2 at ±0.125
        ' across the axis for any diameter. For D = 0.6, the angle is asin(0.4167) ≈ 0.43 rad. A
        ' diameter below 0.25 makes the ratio exceed 1, and Math.Asin then returns NaN.
        Dim lAngle As Double = Math.Asin(lWidth / lDiameterMetersValue)
        Dim lPT1 As Point = lCenter.Polar(lAngle, lDiameterMetersValue / 2)

        ' From each rim point, offsets of 0.07 and 0.1 are taken along angle 0. The 0.1 points
        ' close the outer outline, and the 0.07 points form the inner line.
        Dim lPT1m As Point = lPT1.Polar(0, 0.07)
        Dim lPT1M1 As Point = lPT1.Polar(0, 0.1)

        Dim lPT2 As Point = lCenter.Polar(-lAngle, lDiameterMetersValue / 2)
        Dim lPT2m As Point = lPT2.Polar(0, 0.07)
        Dim lPT2M1 As Point = lPT2.Polar(0, 0.1)

        Dim lVertexList As New List(Of Vertex)

        ' Vertex order runs rim, outer, outer, rim, so the closed outline goes round without
        ' crossing itself.
        lVertexList.Add(New Vertex(lPT1, 0))
        lVertexList.Add(New Vertex(lPT1M1, 0))
        lVertexList.Add(New Vertex(lPT2M1, 0))
        lVertexList.Add(New Vertex(lPT2, 0))

        Dim lPolyline As New Polyline(lVertexList, False)
        lFigures.Add(lPolyline.ToVdPolyline(document, pColor, VdConstLineWeight.LW_000,
                                            Polyline.ClosedFlagArgument.Closed, pFillColor, False))

        ' Clearing the list first makes the second polyline contain only the two 0.07 points.
        lVertexList.Clear()
        lVertexList.Add(New Vertex(lPT1m, 0))
        lVertexList.Add(New Vertex(lPT2m, 0))
        lPolyline = New Polyline(lVertexList, False)
        lFigures.Add(lPolyline.ToVdPolyline(document, pColor, VdConstLineWeight.LW_000,
                                            Polyline.ClosedFlagArgument.Closed, pFillColor, False))
        Return lFigures
    End Function

    ''' <summary>
    ''' The port through which the heating water comes into the cylinder's coil: the solar inlet.
    ''' </summary>
    Public Function HeatingPort() As ConnectionPort
        ' Each call builds a new port, already paired with a newly built solar outlet.
        Return ConnectionPortSolarInlet
    End Function

    ''' <summary>
    ''' The direction is Up, and both radius arguments are Diameter / 1000. With no pair given, the
    ''' getter builds the outlet and passes itself in. The outlet therefore sees a non-Nothing
    ''' argument and does not call back, and the two new ports end up referring to each other. A
    ''' pair passed in by a caller is used as given, and its own Pair is not touched.
    ''' </summary>
    Public ReadOnly Property ConnectionPortSolarInlet(Optional OutletSolarPairPort As ConnectionPort = Nothing) _
            As ConnectionPort
        Get
            Dim myLine As Line = _
                Port1.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000,
                                         ModelConnection.Directions.Up)

            Dim myConnectionPort As New ConnectionPort(myLine, Port1, ModelConnection.Directions.Up,
                                                       ConnectionPort.ConnectionTypes.Unknown,
                                                       Piping.Elements.PipeRunningFluid.Unknown,
                                                       Color.Yellow, Name & " Port1")
            If OutletSolarPairPort Is Nothing Then
                OutletSolarPairPort = ConnectionPortSolarOutlet(myConnectionPort)
            End If
            myConnectionPort.Pair = OutletSolarPairPort
            Return myConnectionPort
        End Get
    End Property


    ''' <summary>
    ''' Mirror of the solar inlet on Port2 with direction Down. The same single-step pairing
    ''' applies: calling the inlet with this port stops the recursion after one level.
    ''' </summary>
    Public ReadOnly Property ConnectionPortSolarOutlet(Optional InletSolarPairPort As ConnectionPort = Nothing) _
            As ConnectionPort
        Get
            Dim myLine As Line = _
                Port2.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000,
                                         ModelConnection.Directions.Down)
            Dim myConnectionPort As New ConnectionPort(myLine, Port2, ModelConnection.Directions.Down,
                                                       ConnectionPort.ConnectionTypes.Unknown,
                                                       Piping.Elements.PipeRunningFluid.Unknown, Color.YellowGreen,
                                                       Name & " Port2")
            If InletSolarPairPort Is Nothing Then
                InletSolarPairPort = ConnectionPortSolarInlet(myConnectionPort)
            End If
            myConnectionPort.Pair = InletSolarPairPort
            Return myConnectionPort
        End Get
    End Property


    ''' <summary>
    ''' With a double coil, the boiler inlet is the upper coil's Port3. Otherwise it reuses Port1,
    ''' the same connection as the solar inlet. It is then typed Inlet, carries warm solar boiler
    ''' water and is drawn in OrangeRed, where the solar port uses Unknown and Yellow.
    ''' </summary>
    Public ReadOnly Property ConnectionPortBoilerInlet(Optional OutletBoilerPairPort As ConnectionPort = Nothing) _
            As ConnectionPort
        Get
            If DHWBoilerTable.DHWBoilerType = DHWBoilerTable.DHWBoilerTypes.DoubleCoil Then
                Dim myLine As Line =
                        Port3.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000,
                                                 ModelConnection.Directions.Up)
                Dim myConnectionPort As New ConnectionPort(myLine, Port3, ModelConnection.Directions.Up,
                                                           ConnectionPort.ConnectionTypes.Inlet,
                                                           Piping.Elements.PipeRunningFluid.SolarBoilerWaterWarm,
                                                           Color.OrangeRed, Name & " Port3")
                If OutletBoilerPairPort Is Nothing Then
                    OutletBoilerPairPort = ConnectionPortBoilerOutlet(myConnectionPort)
                End If
                myConnectionPort.Pair = OutletBoilerPairPort
                Return myConnectionPort

            Else
                ' Single-coil branch: same geometry as ConnectionPortSolarInlet, but named "
                ' Port1" with boiler type, fluid and colour, and paired with the single-coil
                ' boiler outlet.
                Dim myLine As Line = _
                    Port1.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000,
                                             ModelConnection.Directions.Up)
                Dim myConnectionPort As New ConnectionPort(myLine, Port1, ModelConnection.Directions.Up,
                                                           ConnectionPort.ConnectionTypes.Inlet,
                                                           Piping.Elements.PipeRunningFluid.SolarBoilerWaterWarm,
                                                           Color.OrangeRed, Name & " Port1")
                If OutletBoilerPairPort Is Nothing Then
                    OutletBoilerPairPort = ConnectionPortBoilerOutlet(myConnectionPort)
                End If
                myConnectionPort.Pair = OutletBoilerPairPort
                Return myConnectionPort
            End If
        End Get
    End Property

    ''' <summary>
    ''' Mirror of the boiler inlet. A double coil uses Port4; otherwise it uses Port2, the solar
    ''' outlet's connection, typed Outlet with cool solar boiler water. Pairing stops after one
    ''' recursive call, as for the inlet.
    ''' </summary>
    Public ReadOnly Property ConnectionPortBoilerOutlet(Optional InletBoilerPairPort As ConnectionPort = Nothing) _
            As ConnectionPort
        Get
            If DHWBoilerTable.DHWBoilerType = DHWBoilerTable.DHWBoilerTypes.DoubleCoil Then
                Dim myLine As Line =
                        Port4.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000,
                                                 ModelConnection.Directions.Down)
                Dim myConnectionPort As New ConnectionPort(myLine, Port4, ModelConnection.Directions.Down,
                                                           ConnectionPort.ConnectionTypes.Outlet,
                                                           Piping.Elements.PipeRunningFluid.SolarBoilerWaterCool,
                                                           Color.Orange, Name & " Port4")
                If InletBoilerPairPort Is Nothing Then
                    InletBoilerPairPort = ConnectionPortBoilerInlet(myConnectionPort)
                End If
                myConnectionPort.Pair = InletBoilerPairPort
                Return myConnectionPort

            Else
                Dim myLine As Line = _
                    Port2.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000,
                                             ModelConnection.Directions.Down)
                Dim myConnectionPort As New ConnectionPort(myLine, Port2, ModelConnection.Directions.Down,
                                                           ConnectionPort.ConnectionTypes.Outlet,
                                                           Piping.Elements.PipeRunningFluid.SolarBoilerWaterCool,
                                                           Color.Orange, Name & " Port2")
                If InletBoilerPairPort Is Nothing Then
                    InletBoilerPairPort = ConnectionPortBoilerInlet(myConnectionPort)
                End If
                myConnectionPort.Pair = InletBoilerPairPort

                Return myConnectionPort
            End If
        End Get
    End Property

    ''' <summary>
    ''' Cold water port on Port5, direction Up, with MAS type and DCW fluid. It has no pair, and
    ''' each access builds a new instance.
    ''' </summary>
    Public ReadOnly Property ConnectionPortDCWInlet() _
            As ConnectionPort
        Get
            Dim myLine As Line = _
                Port5.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000, _
                ModelConnection.Directions.Up)

            Dim myConnectionPort As New ConnectionPort(myLine, Port5, ModelConnection.Directions.Up, _
                                                       ConnectionPort.ConnectionTypes.MAS,
                                                       Piping.Elements.PipeRunningFluid.DCW, Color.Blue, _
                                                       Name & " DCWInlet")
            Return myConnectionPort
        End Get
    End Property

    ''' <summary>
    ''' Hot water port on Port6, direction Down, with MAS type and DHW fluid. Like the cold port, it
    ''' is unpaired and rebuilt on every access.
    ''' </summary>
    Public ReadOnly Property ConnectionPortDHWOutlet() _
            As ConnectionPort
        Get
            Dim myLine As Line = _
                Port6.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000, _
                ModelConnection.Directions.Down)

            Dim myConnectionPort As New ConnectionPort(myLine, Port6, ModelConnection.Directions.Down, _
                                                       ConnectionPort.ConnectionTypes.MAS,  Piping.Elements.PipeRunningFluid.DHW, Color.Red, _
                                                       Name & " DHWOutlet")
            Return myConnectionPort
        End Get
    End Property

    ''' <summary>
    ''' Builds the 3D view: an extruded 16-sided prism for the body, two horizontal cylinder marks
    ''' on its angle-0 side, then the port sketches.
    ''' </summary>
    Public Function GetModel3DFigures(document As vdDocument, pColor As Color, LenUnit As Integer,
                                      RenderMode As Drawings.ViewTypes3D, CurveResolution As Integer,
                                      lAssemblyView As Boolean) As List(Of vdFigure)

        Dim lFigures As New List(Of vdFigure)

        Dim lCenter As New Point(Center)
        Dim lDiameterMetersValue As Double = Units.ConvertDimensionsToLength(Diameter, LenUnit)

        Dim lHeightMetersValue As Double = Units.ConvertDimensionsToLength(Height, LenUnit)
        ' The prism uses 16 sides whatever CurveResolution is. Setting Z to Center.Z makes the
        ' extrusion start at the model's base height.
        Dim lPt As Polyline = Polyline.GetNGon(Center, 16, lDiameterMetersValue / 2)
        lPt.Z = Center.Z
        Dim lRenderMode As Drawings.CommonSketches.KapakiaStyles
        ' Only two view types map to their own style, and every other view type, including unknown
        ' ones, falls back to SimpleRender.
        Select Case RenderMode
            Case Drawings.ViewTypes3D.RenderedWireFrameWith3DOrientation
                lRenderMode = Drawings.CommonSketches.KapakiaStyles.RenderedWireFrame
            Case Drawings.ViewTypes3D.PlainRender
                lRenderMode = Drawings.CommonSketches.KapakiaStyles.PlainRender
            Case Else
                lRenderMode = Drawings.CommonSketches.KapakiaStyles.SimpleRender
        End Select

        lFigures.AddRange(Drawings.CommonSketches.GetExtruded3DPolyline(document, lPt, lHeightMetersValue, pColor, lRenderMode, Nothing))

        ' The mark sits on the rim at angle 0, lifted to one fifth of the height. For a converted
        ' height of 1.2, the lift is 0.24.
        Dim lPortPoint As Point = lCenter.Polar(0, lDiameterMetersValue / 2)

        lPortPoint.Z += +lHeightMetersValue / 5
        lFigures.AddRange(Drawings.CommonSketches.GetHorizontalCylinderFigures(document, 0.2, 0.05, lPortPoint, Color.Black, , 10))

        ' The point is recomputed from lCenter because the previous one already carries the
        ' one-fifth lift. The second mark sits at 0.8 of the height, 0.96 for a height of 1.2.
        lPortPoint = lCenter.Polar(0, lDiameterMetersValue / 2)

        lPortPoint.Z += +lHeightMetersValue * 0.8
        lFigures.AddRange(Drawings.CommonSketches.GetHorizontalCylinderFigures(document, 0.05, 0.05, lPortPoint, Color.Gold, , 10))

        ' The solar pair is always drawn. The boiler pair is added only for a double coil, because
        ' otherwise it would redraw the Port1 and Port2 geometry a second time.
        lFigures.AddRange(ConnectionPortSolarInlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution,
                                                                            lAssemblyView))
        lFigures.AddRange(ConnectionPortSolarOutlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution,
                                                                             lAssemblyView))
        If DHWBoilerTable.DHWBoilerType = DHWBoilerTable.DHWBoilerTypes.DoubleCoil Then
            lFigures.AddRange(ConnectionPortBoilerInlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution,
                                                                                 lAssemblyView))
            lFigures.AddRange(ConnectionPortBoilerOutlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution,
                                                                                  lAssemblyView))
        End If


        ' The cold and hot ports pass an extra False that the coil port sketches leave at its
        ' default.
        lFigures.AddRange(ConnectionPortDCWInlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution,
                                                                          lAssemblyView, False))
        lFigures.AddRange(ConnectionPortDHWOutlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution,
                                                                           lAssemblyView, False))


        Return lFigures
    End Function
End Class
