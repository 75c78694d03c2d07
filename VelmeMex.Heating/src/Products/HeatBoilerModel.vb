' Holds the catalogue data for a heating boiler model and turns it into connection ports and 2D
' and 3D drawing figures. Heat outputs, energy labels, dimensions, weight, water content, pressure
' drop and flue gas data sit in typed value wrappers (TDoubleU, TInteger), and plain Double or
' enum properties read and write their Value. The Length, Depth and Height properties are divided
' by 1000 and used as metres, together with Center, to place the four ports and the footprint
' polyline. GetFilletedPolyline builds the footprint that both GetModel2DFigures and
' GetModel3DFigures draw. The 3D method also draws every port.
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Drawings
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VectorDraw.Professional

Namespace Products
''' <summary>
''' Catalogue model for one boiler type. Its dimensions and Center drive all the geometry below, so
''' changing a dimension moves the ports and resizes the sketches together.
''' </summary>
Public Class HeatBoilerModel : Inherits VelmeMex.Products.Model

#Region " Data Members "

#Region " Cat_EnergyLabel Data Fields "

    ''' <summary>
    ''' Energy labels are stored as integers, and the EnergyLabel_Heating and EnergyLabel_DHW
    ''' properties cast them to and from EnergyLabelLetters.
    ''' </summary>
    Private ReadOnly _EnergyLabel_Heating As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_EnergyLabel")
    Private ReadOnly _EnergyLabel_DHW As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_EnergyLabel")

#End Region

#Region " Cat_Heating Data Fields "

    ''' <summary>
    ''' The six heating output fields share the same constructor arguments and category and differ
    ''' only by field. The max and min pair for each temperature set uses the same symbols "Pn,max"
    ''' and "Pn,min".
    ''' </summary>
    Private ReadOnly _Q_80_60_max As New TDoubleU(0, 1901, "Pn,max", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_HeatingOutput")
    Private ReadOnly _Q_80_60_min As New TDoubleU(0, 1901, "Pn,min", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_HeatingOutput")

    Private ReadOnly _Q_50_30_max As New TDoubleU(0, 1901, "Pn,max", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_HeatingOutput")
    Private ReadOnly _Q_50_30_min As New TDoubleU(0, 1901, "Pn,min", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_HeatingOutput")

    Private ReadOnly _Q_40_30_max As New TDoubleU(0, 1901, "Pn,max", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_HeatingOutput")
    Private ReadOnly _Q_40_30_min As New TDoubleU(0, 1901, "Pn,min", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_HeatingOutput")

    Private ReadOnly _Efficiency As New TDoubleU(0, 5001, "η", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_HeatingOutput")

#End Region

#Region " Cat_DHW Data Fields "

    Private ReadOnly _Q_DHWmax As New TDoubleU(0, 1901, "Pn,dhw,max", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_DHWOutput")
    Private ReadOnly _Q_DHWmin As New TDoubleU(0, 1901, "Pn,dhw,min", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_DHWOutput")

#End Region

    ''' <summary>
    ''' Built without a category argument, unlike the categorised heating and hot water output
    ''' fields above, so these stand apart from the Cat_HeatingOutput group.
    ''' </summary>
    Private ReadOnly _Qmax As New TDoubleU(0, 1901, "Pn,max", "N1")
    Private ReadOnly _Qmin As New TDoubleU(0, 1901, "Pn,min", "N1")

    ''' <summary>
    ''' The defaults 600, 900 and 800 match the sizes noted in GetFilletedPolyline. Every geometry
    ''' method divides these values by 1000 before using them as metres.
    ''' </summary>
    Private ReadOnly _Length As New TDoubleU(600, 2001, "L", "N1")
    Private ReadOnly _Height As New TDoubleU(900, 2001, "H", "N1")
    Private ReadOnly _Depth As New TDoubleU(800, 2001, "D", "N1")


    Private ReadOnly _WATER_LT As New TDoubleU(0, 3401, "", "N2")
    Private ReadOnly _KG As New TDoubleU(0, 1101, "Wt", "N2")
    Private ReadOnly _Dp As New TDoubleU(0, 706, "Δp", "N2")
    ''' <summary>
    ''' The flue gas fields start at 210, 0 and 30, and all three belong to the Cat_Flue_Gas_Outlet
    ''' category.
    ''' </summary>
    Private ReadOnly _FLUE_GAS_TEMPERATURE As New TDoubleU(210, 201, "θf", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Flue_Gas_Outlet")
    Private ReadOnly _FLUE_GAS_FLOW_RATE As New TDoubleU(0, 3501, "Gf", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Flue_Gas_Outlet")
    Private ReadOnly _FLUE_GAS_PRESSURE As New TDoubleU(30, 2801, "pf", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Flue_Gas_Outlet")

#Region " Piping Connections "

    ''' <summary>
    ''' The inlet and outlet use the same x, y and z but opposite sides, Right and Left.
    ''' GetVectorOnSurface turns each of them into a line on the matching face of the box around
    ''' Center.
    ''' </summary>
    Private _WaterInlet As New ModelConnection(Side:=ModelConnection.Sides.Right, x:=300, y:=400, z:=50, DNEnumaration:=10, dnUnits:=ModelConnection.PipeDNViewUnits.ISO_228, threadtype:=ModelConnection.TypeOfThread.Male)
    Private _WaterOutlet As New ModelConnection(Side:=ModelConnection.Sides.Left, x:=300, y:=400, z:=50, DNEnumaration:=10, dnUnits:=ModelConnection.PipeDNViewUnits.ISO_228, threadtype:=ModelConnection.TypeOfThread.Male)
    Private _FlueGasOutlet As New ModelConnection(Side:=ModelConnection.Sides.Right, x:=500, y:=800, z:=34, DNEnumaration:=160, dnUnits:=ModelConnection.PipeDNViewUnits.Millimeters, threadtype:=ModelConnection.TypeOfThread.None)
    Private _DrainInOut As New ModelConnection(Side:=ModelConnection.Sides.Right, x:=150, y:=250, z:=34, DNEnumaration:=5, dnUnits:=ModelConnection.PipeDNViewUnits.ISO_228, threadtype:=ModelConnection.TypeOfThread.Male)

#End Region

    ''' <summary>
    ''' Origin for every port vector and sketch. The footprint is centred on it, and the 3D figures
    ''' start at its Z.
    ''' </summary>
    Property Center As New Point

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Parameterless constructor. It does not insert the model into any table.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' SortNo is 1-based: the model is inserted at index SortNo - 1, so SortNo 1 puts it first in
    ''' table.Models. With no table, only the name is set through the base constructor.
    ''' </summary>
    Sub New(SortNo As Integer, Name As String, Optional table As Piping.Products.PipeTable = Nothing)
        MyBase.New(Name)
        If table IsNot Nothing Then table.Models.Insert(SortNo - 1, Me)
    End Sub

#End Region

    ''' <summary>
    ''' Typed view of the base Table. DirectCast raises InvalidCastException if Table holds a type
    ''' other than HeatBoilerTable, and returns Nothing when Table is Nothing.
    ''' </summary>
    Property HeatBoilerTable As HeatBoilerTable
        Get
            Return DirectCast(Table, HeatBoilerTable)
        End Get
        Set(value As HeatBoilerTable)
            Table = value
        End Set
    End Property

#Region " From MasterCatalogue "

#Region " Water Related Data "
    Property WATER_LT As Double
        Get
            Return _WATER_LT.Value
        End Get
        Set(value As Double)
            _WATER_LT.Value = value
        End Set
    End Property
    Property KG As Double
        Get
            Return _KG.Value
        End Get
        Set(value As Double)
            _KG.Value = value
        End Set
    End Property
    Property Qmax As Double
        Get
            Return _Qmax.Value
        End Get
        Set(value As Double)
            _Qmax.Value = value
        End Set
    End Property
    Property Qmin As Double
        Get
            Return _Qmin.Value
        End Get
        Set(value As Double)
            _Qmin.Value = value
        End Set
    End Property
    Property Dp As Double
        Get
            Return _Dp.Value
        End Get
        Set(value As Double)
            _Dp.Value = value
        End Set
    End Property
#End Region

#Region " Flue Gas Related Data "
    Property FLUE_GAS_TEMPERATURE As Double
        Get
            Return _FLUE_GAS_TEMPERATURE.Value
        End Get
        Set(value As Double)
            _FLUE_GAS_TEMPERATURE.Value = value
        End Set
    End Property
    Property FLUE_GAS_FLOW_RATE As Double
        Get
            Return _FLUE_GAS_FLOW_RATE.Value
        End Get
        Set(value As Double)
            _FLUE_GAS_FLOW_RATE.Value = value
        End Set
    End Property
    Property FLUE_GAS_PRESSURE As Double
        Get
            Return _FLUE_GAS_PRESSURE.Value
        End Get
        Set(value As Double)
            _FLUE_GAS_PRESSURE.Value = value
        End Set
    End Property
#End Region

#End Region

#Region " EnergyLabel "
    ''' <summary>
    ''' CType from the stored integer does not check the value, so an integer outside the enum's
    ''' members comes back as an unnamed enum value.
    ''' </summary>
    Public Property EnergyLabel_Heating As VelmeMex.Products.EnergyLabelLetters
        Get
            Return CType(_EnergyLabel_Heating.Value, VelmeMex.Products.EnergyLabelLetters)
        End Get
        Set
            _EnergyLabel_Heating.Value = CInt(Value)
        End Set
    End Property
    Public Property EnergyLabel_DHW As VelmeMex.Products.EnergyLabelLetters
        Get
            Return CType(_EnergyLabel_DHW.Value, VelmeMex.Products.EnergyLabelLetters)
        End Get
        Set
            _EnergyLabel_DHW.Value = CInt(Value)
        End Set
    End Property
#End Region

#Region " Heating Output "
    Property Q_80_60_max As Double
        Get
            Return _Q_80_60_max.Value
        End Get
        Set(value As Double)
            _Q_80_60_max.Value = value
        End Set
    End Property
    Property Q_80_60_min As Double
        Get
            Return _Q_80_60_min.Value
        End Get
        Set(value As Double)
            _Q_80_60_min.Value = value
        End Set
    End Property
    Property Efficiency As Double
        Get
            Return _Efficiency.Value
        End Get
        Set(value As Double)
            _Efficiency.Value = value
        End Set
    End Property
    Property Q_50_30_max As Double
        Get
            Return _Q_50_30_max.Value
        End Get
        Set(value As Double)
            _Q_50_30_max.Value = value
        End Set
    End Property
    Property Q_50_30_min As Double
        Get
            Return _Q_50_30_min.Value
        End Get
        Set(value As Double)
            _Q_50_30_min.Value = value
        End Set
    End Property
    Property Q_40_30_max As Double
        Get
            Return _Q_40_30_max.Value
        End Get
        Set(value As Double)
            _Q_40_30_max.Value = value
        End Set
    End Property

    Property Q_40_30_min As Double
        Get
            Return _Q_40_30_min.Value
        End Get
        Set(value As Double)
            _Q_40_30_min.Value = value
        End Set
    End Property


#End Region

#Region " Hot Water "
    Property Q_DHWmax As Double
        Get
            Return _Q_DHWmax.Value
        End Get
        Set(value As Double)
            _Q_DHWmax.Value = value
        End Set
    End Property
    Property Q_DHWmin As Double
        Get
            Return _Q_DHWmin.Value
        End Get
        Set(value As Double)
            _Q_DHWmin.Value = value
        End Set
    End Property
#End Region

#Region " Overall Dimensions - Weight "
    ''' <summary>Overall length</summary>
    Public Property Length As Double
        Get
            Return _Length.Value
        End Get
        Set(value As Double)
            _Length.Value = value
        End Set
    End Property
    ''' <summary>Overall height</summary>
    Public Property Height As Double
        Get
            Return _Height.Value
        End Get
        Set(value As Double)
            _Height.Value = value
        End Set
    End Property
    ''' <summary>Overall depth</summary>
    Public Property Depth As Double
        Get
            Return _Depth.Value
        End Get
        Set(value As Double)
            _Depth.Value = value
        End Set
    End Property
#End Region

#Region " Piping Connections "

    ''' <summary>
    ''' Overloads hides the base member of the same name by name, so code that holds the object as
    ''' the base type sees the base Port1, not the water inlet.
    ''' </summary>
    Public Overloads Property Port1 As ModelConnection
        Get
            Return _WaterInlet
        End Get
        Set(value As ModelConnection)
            _WaterInlet = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new inlet port each time it is read. With no argument, it builds the outlet and
    ''' passes itself in, so the outlet pairs with this port without calling back. The two ports end
    ''' up paired with each other, and the recursion stops after one level.
    ''' </summary>
    ReadOnly Property ConnectionPortWaterInlet(Optional OutletPairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim c1 As Line = Port1.GetVectorOnSurface(Center, 0, Length / 1000, Depth / 1000, Height / 1000, ModelConnection.Directions.Inlet)
            Dim con1 As New ConnectionPort(Port:=c1, ModelConnection:=Port1, d:=ModelConnection.Directions.Inlet, ConnectionType:=ConnectionPort.ConnectionTypes.normal, RunningFluids:=PipeRunningFluid.Water, color:=System.Drawing.Color.Blue, Name:=String.Format("{0}-Inlet", Me.Name), Pair:=Nothing, RoutingBaseline:=Nothing, BaselinePrecision:=0.08)
            ' Passing con1 here is what stops the recursion: ConnectionPortWaterOutlet sees a
            ' non-Nothing argument and skips its own call back to the inlet.
            If OutletPairPort Is Nothing Then OutletPairPort = Me.ConnectionPortWaterOutlet(con1)
            con1.Pair = OutletPairPort
            Return con1
        End Get
    End Property

    Public Overloads Property Port2 As ModelConnection
        Get
            Return _WaterOutlet
        End Get
        Set(value As ModelConnection)
            _WaterOutlet = value
        End Set
    End Property
    ''' <summary>
    ''' Mirror of ConnectionPortWaterInlet. The outlet is tagged Steam and coloured red, while the
    ''' inlet is tagged Water and coloured blue. Calling either property without an argument yields
    ''' a new, mutually paired inlet and outlet.
    ''' </summary>
    ReadOnly Property ConnectionPortWaterOutlet(Optional InletPairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim c1 As Line = Port2.GetVectorOnSurface(Center, 0, Length / 1000, Depth / 1000, Height / 1000, ModelConnection.Directions.Outlet)
            Dim con2 As New ConnectionPort(Port:=c1, ModelConnection:=Port2, d:=ModelConnection.Directions.Outlet, ConnectionType:=ConnectionPort.ConnectionTypes.normal, RunningFluids:=PipeRunningFluid.Steam, color:=System.Drawing.Color.Red, Name:=String.Format("{0}-Outlet", Me.Name), Pair:=Nothing, RoutingBaseline:=Nothing, BaselinePrecision:=0.08)
            If InletPairPort Is Nothing Then InletPairPort = Me.ConnectionPortWaterInlet(con2)
            con2.Pair = InletPairPort
            Return con2
        End Get
    End Property

    Public Overloads Property Port3 As ModelConnection
        Get
            Return _DrainInOut
        End Get
        Set(value As ModelConnection)
            _DrainInOut = value
        End Set
    End Property
    ''' <summary>
    ''' The drain port has no pair, connection type None and no running fluid, so it is built once
    ''' per read with no cross-reference.
    ''' </summary>
    ReadOnly Property ConnectionPortDrainOutlet() As ConnectionPort
        Get
            Dim c1 As Line = Port3.GetVectorOnSurface(Center, 0, Length / 1000, Depth / 1000, Height / 1000, ModelConnection.Directions.Outlet)
            Dim con = New ConnectionPort(Port:=c1, ModelConnection:=Port3, d:=ModelConnection.Directions.Outlet, ConnectionType:=ConnectionPort.ConnectionTypes.None, RunningFluids:=Nothing, color:=System.Drawing.Color.Green, Name:=Me.Name & " Port3")
            Return con
        End Get
    End Property

    Public Overloads Property Port4 As ModelConnection
        Get
            Return _FlueGasOutlet
        End Get
        Set(value As ModelConnection)
            _FlueGasOutlet = value
        End Set
    End Property
    ''' <summary>
    ''' Built like the drain port, but from Port4, the flue gas outlet connection, which is sized in
    ''' millimetres and has no thread.
    ''' </summary>
    ReadOnly Property ConnectionPortFlueGasOutlet() As ConnectionPort
        Get
            Dim c1 As Line = Port4.GetVectorOnSurface(Center, 0, Length / 1000, Depth / 1000, Height / 1000, ModelConnection.Directions.Outlet)
            Dim con = New ConnectionPort(Port:=c1, ModelConnection:=Port4, d:=ModelConnection.Directions.Outlet, ConnectionType:=ConnectionPort.ConnectionTypes.None, RunningFluids:=Nothing, color:=System.Drawing.Color.DarkGreen, Name:=Me.Name & " Port4")
            Return con
        End Get
    End Property

#End Region

#Region " Sketches "
    ''' <summary>
    ''' Builds the closed footprint around p0, rotated by angle. The two front corners are cut by a
    ''' straight 0.02 chamfer, and ControlBaseFace is returned through ByRef with the four front
    ''' vertices nudged outward. Example with the defaults, p0 = (0,0) and angle 0: v0 (-0.3, 0.4),
    ''' v1 (0.3, 0.4), v2 (0.3, -0.38), v3 (0.28, -0.4), v4 (-0.28, -0.4), v5 (-0.3, -0.38).
    ''' </summary>
    Public Function GetFilletedPolyline(p0 As Point, angle As Double, ByRef ControlBaseFace As Polyline) As Polyline
        '–	Length: 600mm, Depth: 800mm, Height: 900mm
        Dim ChamferSize As Double = 0.02 'm

        ' v0 is the back corner on the angle + Pi side: it moves half the depth toward angle +
        ' HALF_PI, then half the length back along angle + Pi.
        Dim v0 As Point = p0.Polar(angle + HALF_PI, Depth / 2000)
        v0 = v0.Polar(angle + Pi, Length / 2000)

        Dim v1 As Point = v0.Polar(angle, Length / 1000)
        ' v2 stops 0.02 short of the front edge, and v3 starts 0.02 in from it. The straight
        ' segment between them forms the chamfer.
        Dim v2 As Point = v1.Polar(angle - HALF_PI, Depth / 1000 - ChamferSize)
        Dim v3 As Point = v1.Polar(angle - HALF_PI, Depth / 1000)
        v3 = v3.Polar(angle + Pi, ChamferSize)
        Dim v4 As Point = v3.Polar(angle + Pi, Length / 1000 - 2 * ChamferSize)
        ' v5 is v2 shifted back by the full length, so the left chamfer mirrors the right one.
        Dim v5 As Point = v2.Polar(angle + Pi, Length / 1000)

        Dim FilletedPolyline As New Polyline(True, v0, v1, v2, v3, v4, v5)

        '--------------- Get Control BaseFace ---------------------------------
        ControlBaseFace = New Polyline
        ' Each front vertex, v2 to v5, is pushed 0.001 in the angle - HALF_PI direction, just
        ' outside the footprint. With the defaults, v3 becomes (0.28, -0.401).
        For Each v As Point In New List(Of Point) From {v2, v3, v4, v5}
            Dim p1 As Point = v.Polar(angle - HALF_PI, 0.001)
            Dim p2 As Point = p1
            p2.Z += (Height / 1000 - 0.2)
            ControlBaseFace.Vertexes.Add(New Vertex(p1))
        Next

        Return FilletedPolyline
    End Function

    ''' <summary>
    ''' Draws the footprint at angle 0 around Center as one closed, filled polyline. Pen and fill
    ''' colours depend on the selection state and the sketch type. The ControlBaseFace result is
    ''' discarded here.
    ''' </summary>
    Function GetModel2DFigures(document As vdObjects.vdDocument, lengthUnit As Integer, selected As Boolean, sketchType As Sketcher2D.SketchType) As List(Of vdPrimaries.vdFigure)
        Dim figures As New List(Of vdPrimaries.vdFigure)
        Dim pColor As System.Drawing.Color = Sketcher2D.GetProperPenColor2D(selected, sketchType)
        Dim _brushColor As System.Drawing.Color = Sketcher2D.GetProperFillColor2D(selected, sketchType)

        Dim ControlBaseFace_Hor As New Polyline

        Dim FilletedPolyline As Polyline = GetFilletedPolyline(New Point(Me.Center), 0, ControlBaseFace_Hor)

        Dim pl00 As vdFigures.vdPolyline = FilletedPolyline.ToVdPolyline(document, pColor, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed, _brushColor)
        ' Selection marking runs only after the polyline exists, because it acts on the VectorDraw
        ' figure, not on the geometry polyline.
        If selected Then
            Sketcher2D.MarkPolylineAsSelected(pl00)
        End If
        pl00.Label = "012"
        figures.Add(pl00)

        Return figures
    End Function
    ''' <summary>
    ''' Stacks three solids on Center: a dark red 0.05 base box, the footprint body extruded above
    ''' it, and a gray top cover. It then adds the 3D sketches of all four ports without arrows.
    ''' </summary>
    Public Function GetModel3DFigures(document As vdObjects.vdDocument, pColor As System.Drawing.Color, LenUnit As Integer, RenderMode As Drawings.ViewTypes3D, CurveResolution As Integer, lAssemblyView As Boolean) As List(Of vdPrimaries.vdFigure)
        Dim figures As New List(Of vdPrimaries.vdFigure)

        Dim p0 As New Point(Me.Center)


        ' In Meters
        Dim BC2Length As Double = Units.ConvertDimensionsToLength(Me.Length, Units.Length.meter)
        ' The 3D dimensions come from Units.ConvertDimensionsToLength to metres, while
        ' GetFilletedPolyline divides by 1000. Both must agree on the unit of Length, Depth and
        ' Height.
        Dim BC2Depth As Double = Units.ConvertDimensionsToLength(Me.Depth, Units.Length.meter)
        Dim BC2Height As Double = Units.ConvertDimensionsToLength(Me.Height, Units.Length.meter)


        Dim ControlBaseFace_Hor As New Polyline
        Dim FilletedPolyline As Polyline = GetFilletedPolyline(p0, 0, ControlBaseFace_Hor)
        ' The footprint is lifted 0.05 to sit on the base box. It is extruded by BC2Height - 0.05,
        ' so the base and the body together add up to the full height.
        FilletedPolyline.Z = p0.Z + 0.05

        Dim ExtrKind As CommonSketches.KapakiaStyles
        ' Surfaces and Wireframe get their own extrusion styles, and any other render mode falls
        ' back to OzKanat.
        Select Case RenderMode
            Case Drawings.ViewTypes3D.Surfaces
                ExtrKind = CommonSketches.KapakiaStyles.Kapakizm
            Case Drawings.ViewTypes3D.Wireframe
                ExtrKind = CommonSketches.KapakiaStyles.EksenKofteAsma
            Case Else
                ExtrKind = CommonSketches.KapakiaStyles.OzKanat
        End Select

        figures.AddRange(CommonSketches.GetExtruded3DPolyline(document, FilletedPolyline, BC2Height - 0.05, pColor, ExtrKind))


        ' Draw the Isencap Box
        Dim Ortho1 As Polyline = Geometry.Polyline.GetOrthogon(p0, BC2Length - 0.05, BC2Depth - 0.05)
        ' The base box is 0.05 smaller in length and depth than the body, so it stays just inside
        ' the footprint outline.
        figures.AddRange(CommonSketches.GetExtruded3DPolyline(document, Ortho1, 0.05, System.Drawing.Color.DarkRed, ExtrKind))

        ' Draw the top-base cover top
        figures.Add(CommonSketches.GetPolyfaceFromExtrusion(document, FilletedPolyline, 0.2, False, System.Drawing.Color.Gray))

        ' Each port property is rebuilt here. Reading the inlet and the outlet without arguments
        ' also builds their pairs, so four water port objects are created for two sketches.
        figures.AddRange(ConnectionPortWaterInlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView, False))
        figures.AddRange(ConnectionPortWaterOutlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView, False))
        figures.AddRange(ConnectionPortDrainOutlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView, False))
        figures.AddRange(ConnectionPortFlueGasOutlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView, False))


        Return figures
    End Function

#End Region

End Class
End Namespace
