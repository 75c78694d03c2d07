' Models a cylindrical buffer tank as a product: its size lives in `TDoubleU` fields, up to three
' heat exchangers are read by index, and eight pipe ports form four inlet/outlet pairs, a1/a2 and
' a3/a4 on the source side and b1/b2 and b3/b4 on the zone side. Each `ConnectionPort` property
' builds a new port on every read. It places the port on the cylinder surface from `Center`,
' `Diameter` and `Height`, each divided by 1000, and links it to its partner port.
' `GetModel2DFigures` draws the plan as one filled circle. `GetModel3DFigures` stacks three
' extruded 16-sided sections and adds the port sketches, drawing the second pair on each side only
' when the table flags it. `Table` must hold a `BufferTankTable` before `GetHeatExchangers` or
' `GetModel3DFigures` run, because both read it through the `BufferTankTable` cast.
Option Explicit On
Imports VelmeMex.DataTypes
Imports VelmeMex.Documents
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Products
Imports VelmeMex.Geometry
Imports System.Math
Imports VelmeMex.Drawings
Imports VelmeMex.Units
Imports VelmeMex.Piping
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Geometry
Imports VectorDraw.Render
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.PrdDbApp
Imports VectorDraw.Professional.dbCollections
Imports VelmeMex.Localization
Imports VelmeMex.Messages
Imports VelmeMex.WindowsForms
Imports VelmeMex.Drawings.CommonSketches
Imports VelmeMex.Architectural.Sketches
Imports Infragistics.Win.UltraWinGrid

Public Class BufferTankModel : Inherits VelmeMex.Products.Model

    Public Sub New(
    )
        ' The base constructor runs first, then `Center` starts as a default point; every port
        ' vector and both sketches are placed relative to this point.
        MyBase.New()
        Center = New VelmeMex.Geometry.Point()
    End Sub

    ''' <summary>
    ''' Calls the base first so the angles and heights below are set last and are the values in
    ''' effect. Each pair shares one angle, 225 for a1/a2 and b1/b2 and 315 for a3/a4 and b3/b4, and
    ''' differs only in height: a1 and a3 at 1125 above a2 and a4 at 255, and b1 and b3 at 835 above
    ''' b2 and b4 at 545.
    ''' </summary>
    Public Overrides Sub InitializeDefaults()
        MyBase.InitializeDefaults()
        Port_a1.Angle = 225
        Port_a1.Height = 1125
        Port_a2.Angle = 225
        Port_a2.Height = 255
        Port_a3.Angle = 315
        Port_a3.Height = 1125
        Port_a4.Angle = 315
        Port_a4.Height = 255
        Port_b1.Angle = 225
        Port_b1.Height = 835
        Port_b2.Angle = 225
        Port_b2.Height = 545
        Port_b3.Angle = 315
        Port_b3.Height = 835
        Port_b4.Angle = 315
        Port_b4.Height = 545
    End Sub
#Region "Properties"
    Public Property Center As VelmeMex.Geometry.Point

    ''' <summary>
    ''' `DirectCast` throws if `Table` holds another table type; a `Nothing` table passes through as
    ''' `Nothing`, so callers that read its members then fail.
    ''' </summary>
    Public Property BufferTankTable() As BufferTankTable
        Get
            Return DirectCast(Table, BufferTankTable)
        End Get
        Set(value As BufferTankTable)
            Table = value
        End Set
    End Property

    ''' <summary>
    ''' The first constructor argument is the starting value, so a new tank is 750 across. The
    ''' getter and setter read and write only `Value`, and the port geometry uses `Diameter / 1000`,
    ''' which is 0.75 for this default.
    ''' </summary>
    Private _Diameter As TDoubleU = New TDoubleU(750, 2001, "D", "N1")
    Public Property Diameter() As Double
        Get
            Return _Diameter.Value
        End Get
        Set(value As Double)
            _Diameter.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 1580; the ports use `Height / 1000` (1.58), and `GetModel3DFigures` converts it
    ''' with `ConvertDimensionsToLength` to get the full stack height.
    ''' </summary>
    Private _Height As TDoubleU = New TDoubleU(1580, 2001, "H", "N1")
    Public Property Height() As Double
        Get
            Return _Height.Value
        End Get
        Set(value As Double)
            _Height.Value = value
        End Set
    End Property

    Private _KG As TDoubleU = New TDoubleU(55, 1101, "W1", "N2")
    Public Property KG() As Double
        Get
            Return _KG.Value
        End Get
        Set(value As Double)
            _KG.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 100. `GetModel3DFigures` divides it by 1000 rather than passing it through
    ''' `ConvertDimensionsToLength`, so the default gives end sections 0.1 thick.
    ''' </summary>
    Private _InsulationThickness As TDoubleU = New TDoubleU(100, 2001, "T", "N1")
    Public Property InsulationThickness() As Double
        Get
            Return _InsulationThickness.Value
        End Get
        Set(value As Double)
            _InsulationThickness.Value = value
        End Set
    End Property

    Private _WATER_LT As TDoubleU = New TDoubleU(300, 3401, "V", "N0")
    Public Property WATER_LT() As Double
        Get
            Return _WATER_LT.Value
        End Get
        Set(value As Double)
            _WATER_LT.Value = value
        End Set
    End Property

    Private _HeatExchanger1 As HeatExchanger = New HeatExchanger()
    Public Property HeatExchanger1() As HeatExchanger
        Get
            Return _HeatExchanger1
        End Get
        Set(value As HeatExchanger)
            _HeatExchanger1 = value
        End Set
    End Property

    Private _HeatExchanger2 As HeatExchanger = New HeatExchanger()
    Public Property HeatExchanger2() As HeatExchanger
        Get
            Return _HeatExchanger2
        End Get
        Set(value As HeatExchanger)
            _HeatExchanger2 = value
        End Set
    End Property

    Private _HeatExchanger3 As HeatExchanger = New HeatExchanger()
    Public Property HeatExchanger3() As HeatExchanger
        Get
            Return _HeatExchanger3
        End Get
        Set(value As HeatExchanger)
            _HeatExchanger3 = value
        End Set
    End Property

    ''' <summary>
    ''' The count comes from the table through `CInt`, which rounds to the nearest integer with
    ''' halves going to the even one. A count of 2 returns `HeatExchanger1` and `HeatExchanger2` in
    ''' that order, and a count of 0 returns an empty list. The list holds the same objects the
    ''' properties return, so editing an item changes the model.
    ''' </summary>
    Public Function GetHeatExchangers() As List(Of HeatExchanger)
        Dim lExchangers As List(Of HeatExchanger) = New List(Of HeatExchanger)
        For i As Integer = 0 To CInt(BufferTankTable.NumberOfHeatExchangers) - 1
            ' Exchangers are read through reflection by property name, so HeatExchanger1 to
            ' HeatExchanger3 must keep these exact names; a rename fails only at run time. The
            ' loop stops one below the count and no property exists past HeatExchanger3.
            lExchangers.Add(DirectCast(Me.GetType().GetProperty(String.Format("HeatExchanger{0}", i + 1)).GetValue(Me), HeatExchanger))
        Next
        Return lExchangers
    End Function


    ''' <summary>
    ''' Backs `Port_a1`; `InitializeDefaults` sets its angle and height, and the a1 inlet port reads
    ''' it for every placement.
    ''' </summary>
    Private _Port1 As ModelConnection =
        New ModelConnection(ModelConnection.Sides.XNegative, 0, 0, 15, 8)
    Public Property Port_a1() As ModelConnection
        Get
            Return _Port1
        End Get
        Set(value As ModelConnection)
            _Port1 = value
        End Set
    End Property
    ''' <summary>
    ''' The port through which the heating water comes in: the first source's inlet.
    ''' </summary>
    Public Function HeatingPort() As ConnectionPort
        Return ConnectionPortSource1_a1_Inlet
    End Function
    ''' <summary>
    ''' Builds the port from `Port_a1` in the Forward direction as a red heating inlet. With no
    ''' `PairPort` given, it builds the a2 outlet and passes itself in, so a2 links back and does
    ''' not recurse again. One read therefore yields two ports that point at each other. A caller
    ''' that passes its own `PairPort` gets that object linked instead.
    ''' </summary>
    Overloads ReadOnly Property [ConnectionPortSource1_a1_Inlet](Optional PairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim lVector As Line =
                Port_a1.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000, ModelConnection.Directions.Forward)
            Dim lConnectionPort As ConnectionPort =
                New ConnectionPort(lVector, Port_a1, ModelConnection.Directions.Forward, ConnectionPort.ConnectionTypes.XNegative, PipeRunningFluid.Heating, Color.Red, "a1.Inlet", Nothing, Nothing, 0.08)
            If PairPort Is Nothing Then PairPort = ConnectionPortSource1_a2_Outlet(lConnectionPort)
            lConnectionPort.Pair = PairPort
            Return lConnectionPort
        End Get
    End Property


    Private _Port2 As ModelConnection =
       New ModelConnection(ModelConnection.Sides.XNegative, 0, 0, 15, 8)
    Public Property Port_a2() As ModelConnection
        Get
            Return _Port2
        End Get
        Set(value As ModelConnection)
            _Port2 = value
        End Set
    End Property
    ''' <summary>
    ''' Mirrors the a1 inlet: Backward direction, receiving fluid, blue. When built without a pair,
    ''' it creates an a1 inlet that points back to this port.
    ''' </summary>
    ReadOnly Property [ConnectionPortSource1_a2_Outlet](Optional PairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim lVector As Line = Port_a2.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000, ModelConnection.Directions.Backward)
            Dim lConnectionPort As ConnectionPort =
                New ConnectionPort(lVector, Port_a2, ModelConnection.Directions.Backward, ConnectionPort.ConnectionTypes.XNegative, PipeRunningFluid.Receiving, Color.Blue, "a2.Outlet", Nothing, Nothing, 0.08)
            If PairPort Is Nothing Then PairPort = Me.ConnectionPortSource1_a1_Inlet(lConnectionPort)
            lConnectionPort.Pair = PairPort
            Return lConnectionPort
        End Get
    End Property

    ''' <summary>
    ''' Built with the same arguments as `_Port5` and `_Port7`; `InitializeDefaults` is what gives
    ''' it its own angle of 315 and height of 1125.
    ''' </summary>
    Private _Port3 As ModelConnection =
       New ModelConnection(ModelConnection.Sides.XNegative, 150, 110, 15, 8)
    Public Property Port_a3() As ModelConnection
        Get
            Return _Port3
        End Get
        Set(value As ModelConnection)
            _Port3 = value
        End Set
    End Property
    ''' <summary>
    ''' Second source inlet. It follows the same pairing scheme as a1 with a4 as partner, and the 3D
    ''' sketch draws it only when the table sets `IsPortPair_a3_a4`.
    ''' </summary>
    ReadOnly Property [ConnectionPortSource2_a3_Inlet](Optional PairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim lVector As Line = Port_a3.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000, ModelConnection.Directions.Forward)
            Dim lConnectionPort As ConnectionPort =
                New ConnectionPort(lVector, Port_a3, ModelConnection.Directions.Forward, ConnectionPort.ConnectionTypes.XNegative, PipeRunningFluid.Heating, Color.Red, "a3.Inlet", Nothing, Nothing, 0.08)
            If PairPort Is Nothing Then PairPort = ConnectionPortSource2_a4_Outlet(lConnectionPort)
            lConnectionPort.Pair = PairPort
            Return lConnectionPort
        End Get
    End Property

    Private _Port4 As ModelConnection =
       New ModelConnection(ModelConnection.Sides.XNegative, 250, 110, 15, 8)
    Public Property Port_a4() As ModelConnection
        Get
            Return _Port4
        End Get
        Set(value As ModelConnection)
            _Port4 = value
        End Set
    End Property
    ''' <summary>
    ''' Second source outlet, paired with a3; when built without a pair it creates an a3 inlet that
    ''' points back to it.
    ''' </summary>
    ReadOnly Property [ConnectionPortSource2_a4_Outlet](Optional PairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim lVector As Line =
                Port_a4.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000, ModelConnection.Directions.Backward)
            Dim lConnectionPort As ConnectionPort =
                New ConnectionPort(lVector, Port_a4, ModelConnection.Directions.Backward, ConnectionPort.ConnectionTypes.XNegative, PipeRunningFluid.Receiving, Color.Blue, "a4.Outlet", Nothing, Nothing, 0.08)
            If PairPort Is Nothing Then PairPort = ConnectionPortSource2_a3_Inlet(lConnectionPort)
            lConnectionPort.Pair = PairPort
            Return lConnectionPort
        End Get
    End Property

    Private _Port5 As ModelConnection =
       New ModelConnection(ModelConnection.Sides.XNegative, 150, 110, 15, 8)
    Public Property Port_b1() As ModelConnection
        Get
            Return _Port5
        End Get
        Set(value As ModelConnection)
            _Port5 = value
        End Set
    End Property
    ''' <summary>
    ''' Zone-side ports use connection type `XPositive`, unlike the `XNegative` source side. Here
    ''' the outlet carries heating fluid and is drawn in `IndianRed`, and its partner is the b2
    ''' inlet.
    ''' </summary>
    ReadOnly Property [ConnectionPortZone1_b1_Outlet](Optional PairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim lVector As Line =
                Port_b1.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000, ModelConnection.Directions.Backward)
            Dim lConnectionPort As ConnectionPort =
                New ConnectionPort(lVector, Port_b1, ModelConnection.Directions.Backward, ConnectionPort.ConnectionTypes.XPositive, PipeRunningFluid.Heating, Color.IndianRed, "b1.Outlet", Nothing, Nothing, 0.08)
            If PairPort Is Nothing Then PairPort = ConnectionPortZone1_b2_Inlet(lConnectionPort)
            lConnectionPort.Pair = PairPort
            Return lConnectionPort
        End Get
    End Property

    Private _Port6 As ModelConnection =
       New ModelConnection(ModelConnection.Sides.XNegative, 250, 110, 15, 8)
    Public Property Port_b2() As ModelConnection
        Get
            Return _Port6
        End Get
        Set(value As ModelConnection)
            _Port6 = value
        End Set
    End Property
    ''' <summary>
    ''' Zone 1 return inlet in the Forward direction, receiving fluid, drawn in `BlueViolet`; it
    ''' pairs back to the b1 outlet.
    ''' </summary>
    ReadOnly Property [ConnectionPortZone1_b2_Inlet](Optional PairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim lVector As Line = Port_b2.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000, ModelConnection.Directions.Forward)
            Dim lConnectionPort As ConnectionPort =
                New ConnectionPort(lVector, Port_b2, ModelConnection.Directions.Forward, ConnectionPort.ConnectionTypes.XPositive, PipeRunningFluid.Receiving, Color.BlueViolet, "b2.Inlet", Nothing, Nothing, 0.08)
            If PairPort Is Nothing Then PairPort = ConnectionPortZone1_b1_Outlet(lConnectionPort)
            lConnectionPort.Pair = PairPort
            Return lConnectionPort
        End Get
    End Property

    Private _Port7 As ModelConnection =
       New ModelConnection(ModelConnection.Sides.XNegative, 150, 110, 15, 8)
    Public Property Port_b3() As ModelConnection
        Get
            Return _Port7
        End Get
        Set(value As ModelConnection)
            _Port7 = value
        End Set
    End Property
    ''' <summary>
    ''' Second zone outlet, paired with b4; the 3D sketch includes it only when `IsPortPair_b3_b4`
    ''' is set.
    ''' </summary>
    ReadOnly Property [ConnectionPortZone2_b3_Outlet](Optional PairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim lVector As Line = Port_b3.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000, ModelConnection.Directions.Backward)
            Dim lConnectionPort As ConnectionPort =
                New ConnectionPort(lVector, Port_b3, ModelConnection.Directions.Backward, ConnectionPort.ConnectionTypes.XPositive, PipeRunningFluid.Heating, Color.IndianRed, "b3.Outlet", Nothing, Nothing, 0.08)
            If PairPort Is Nothing Then PairPort = ConnectionPortZone2_b4_Inlet(lConnectionPort)
            lConnectionPort.Pair = PairPort
            Return lConnectionPort
        End Get
    End Property

    Private _Port8 As ModelConnection =
       New ModelConnection(ModelConnection.Sides.XNegative, 250, 110, 15, 8)
    Public Property Port_b4() As ModelConnection
        Get
            Return _Port8
        End Get
        Set(value As ModelConnection)
            _Port8 = value
        End Set
    End Property
    ''' <summary>
    ''' Second zone inlet, paired with b3. It sits at the same 315 angle as b3 and lower, at height
    ''' 545 against 835.
    ''' </summary>
    ReadOnly Property [ConnectionPortZone2_b4_Inlet](Optional PairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim lVector As Line = Port_b4.GetVectorOnSurface(Center, 0, Diameter / 1000, Diameter / 1000, Height / 1000, ModelConnection.Directions.Forward)
            Dim lConnectionPort As ConnectionPort =
                New ConnectionPort(lVector, Port_b4, ModelConnection.Directions.Forward, ConnectionPort.ConnectionTypes.XPositive, PipeRunningFluid.Receiving, Color.BlueViolet, "b4.Inlet", Nothing, Nothing, 0.08)
            If PairPort Is Nothing Then PairPort = ConnectionPortZone2_b3_Outlet(lConnectionPort)
            lConnectionPort.Pair = PairPort
            Return lConnectionPort
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Plan view: returns a list holding a single solid-filled circle at `Center`. Its radius is
    ''' half the converted diameter, and the pen and fill colors come from `Sketcher2D` for the
    ''' given selection state and sketch type.
    ''' </summary>
    Public Function GetModel2DFigures(
                       document As vdDocument, lengthUnit As Integer,
                       selected As Boolean,
                       sketchType As Sketcher2D.SketchType) As List(Of vdFigure)
        Dim lFigures As List(Of vdFigure) = New List(Of vdFigure)

        Dim PenColor2D As Color = Sketcher2D.GetProperPenColor2D(selected, sketchType)
        Dim FillColor2D As Color = Sketcher2D.GetProperFillColor2D(selected, sketchType)

        Dim C2 = New VelmeMex.Geometry.Point(Me.Center)
        Dim LenD2 = ConvertDimensionsToLength((Diameter), lengthUnit)
        ' A converted diameter of 0 would give a zero-radius circle, so it falls back to 0.5,
        ' which is a radius of 0.25 in drawing units.
        If LenD2 = 0 Then LenD2 = 0.5
        Dim Circle2D As vdCircle = New vdCircle(document, C2.TogPoint, LenD2 / 2)
        Circle2D.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
        Circle2D.HatchProperties.FillColor.SystemColor = FillColor2D
        Circle2D.PenColor.IsForGround = True
        lFigures.Add(Circle2D)
        ' The selection mark is applied after the circle is added to the list; it works on the
        ' same object already in the list.
        If selected Then Sketcher2D.MarkCircleAsSelected(Circle2D)

        Return lFigures

    End Function

    ''' <summary>
    ''' Builds the tank from one 16-sided base polygon extruded three times, followed by the port
    ''' sketches. Diameter and height are converted with `LenUnit`, while the insulation thickness
    ''' is divided by 1000.
    ''' </summary>
    Public Function GetModel3DFigures(document As vdDocument, pColor As Color, LenUnit As Integer, RenderMode As ViewTypes3D, CurveResolution As Integer, lAssemblyView As Boolean) As List(Of vdFigure)
        Dim lFigures As List(Of vdFigure) = New List(Of vdFigure)

        Dim lCenter As New VelmeMex.Geometry.Point(Center)
        Dim vLenD = ConvertDimensionsToLength((Diameter), LenUnit)
        Dim vLenH = ConvertDimensionsToLength((Height), LenUnit)

        ' The polygon has radius `vLenD / 2` around `Center`, and its Z is pinned to `Center.Z` so
        ' every extrusion starts at the tank's base level.
        Dim ptbase As VelmeMex.Geometry.Polyline = VelmeMex.Geometry.Polyline.GetNGon(Center, 16, vLenD / 2.0)
        ptbase.Z = Center.Z

        Dim InsThicknessLen = InsulationThickness / 1000
        Dim DrawType As CommonSketches.KapakiaStyles = CommonSketches.KapakiaStyles.FlatInsulation
        ' The view type affects only the two end sections. The four conceptual views get
        ' conceptual insulation, only `RealWorldFromWestSouthWest` gets insulation with cladding,
        ' and every other view falls to flat insulation.
        Select Case RenderMode
            Case Drawings.ViewTypes3D.ConceptualFromWestNorthWest, Drawings.ViewTypes3D.ConceptualFromEastNorthEast, Drawings.ViewTypes3D.ConceptualFromEastSouthEast, Drawings.ViewTypes3D.ConceptualFromWestSouthWest 'Conceptual Views
                DrawType = CommonSketches.KapakiaStyles.ConceptualInsulation
            Case Drawings.ViewTypes3D.RealWorldFromWestSouthWest 'Real World - Only From WestSouthWest
                DrawType = CommonSketches.KapakiaStyles.InsulationWithCladding
            Case Else
                DrawType = CommonSketches.KapakiaStyles.FlatInsulation
        End Select

        lFigures.AddRange(
            GetExtruded3DPolyline(
                document, ptbase, InsThicknessLen, Color.Black, DrawType, Nothing,
                Color.Empty, Color.Empty))

        ' The body starts above the bottom section and is `vLenH - 2 * InsThicknessLen` tall. For
        ' example, with `vLenH` at 1.58 and thickness 0.1, the bottom spans 0 to 0.1, the body 0.1
        ' to 1.48 (1.38 tall) and the top 1.48 to 1.58. The three pieces add up to `vLenH` as long
        ' as twice the thickness does not exceed it.
        Dim AdjustMatrix As Matrix = New Matrix
        AdjustMatrix.TranslateMatrix(0, 0, InsThicknessLen)
        lFigures.AddRange(
            GetExtruded3DPolyline(
                document, ptbase, vLenH - 2 * InsThicknessLen, pColor, CommonSketches.KapakiaStyles.NoInsulation, AdjustMatrix,
                Color.Empty, Color.Empty))

        ' The top section sits at `vLenH - InsThicknessLen`, so it ends exactly at the full
        ' height. It uses the same style as the bottom, while the body uses `pColor` with no
        ' insulation.
        Dim AdjustMatrix2 As Matrix = New Matrix
        AdjustMatrix2.TranslateMatrix(0, 0, vLenH - InsThicknessLen)
        lFigures.AddRange(
            GetExtruded3DPolyline(
                document, ptbase, InsThicknessLen, Color.Black, DrawType, AdjustMatrix2,
                Color.Empty, Color.Empty))

        'Ports
        lFigures.AddRange(ConnectionPortSource1_a1_Inlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView, True))
        ' The first source pair is drawn in every case. Each property read here builds a fresh
        ' port and its partner.
        lFigures.AddRange(ConnectionPortSource1_a2_Outlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView, True))
        ' Reading the flag needs a non-`Nothing` `BufferTankTable`; when it is false, a3 and a4
        ' are left out of the sketch.
        If BufferTankTable.IsPortPair_a3_a4 Then
            lFigures.AddRange(ConnectionPortSource2_a3_Inlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView, True))
            lFigures.AddRange(ConnectionPortSource2_a4_Outlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView, True))
        End If


        ' The first zone pair is drawn in every case, like a1 and a2.
        lFigures.AddRange(ConnectionPortZone1_b1_Outlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView, True))
        lFigures.AddRange(ConnectionPortZone1_b2_Inlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView, True))
        ' The second zone pair is added only when the table sets `IsPortPair_b3_b4`, independent
        ' of the a3/a4 flag.
        If BufferTankTable.IsPortPair_b3_b4 Then
            lFigures.AddRange(ConnectionPortZone2_b3_Outlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView, True))
            lFigures.AddRange(ConnectionPortZone2_b4_Inlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView, True))
        End If

        ' The list is ordered as the bottom section, the body, the top section, and then the port
        ' sketches in the order added above.
        Return lFigures
    End Function
End Class
