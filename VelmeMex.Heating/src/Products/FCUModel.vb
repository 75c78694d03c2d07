' Describes a fan coil unit's catalogue model: body dimensions in millimetres, two water ports,
' optional plenum spigot rows, and rated capacities, water flows and pressure drops at several
' water temperature pairs and three fan speeds. It also draws the unit in 2D and 3D. Each value
' lives in a TDoubleU or TInteger field and is exposed as a plain numeric property. Geometry
' methods divide millimetre values by 1000 and build ports, spigots and outlines around Center.
' Rating methods pick a value per fan speed and fall back when the fan lacks three speeds. They
' then interpolate linearly between two rated water temperatures passed through FCUTable, which is
' the base Table and must be set first.
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Sketches.Sketcher2D
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Products
''' <summary>
''' Inherits Model and keeps its catalogue row in the base Table; FCUTable, which most drawing and
''' rating members read, is that same object cast to FCUTable.
''' </summary>
Public Class FCUModel
    Inherits VelmeMex.Products.Model

    ''' <summary>
    ''' Starts Center at the origin, so a freshly built model has a point for the geometry methods
    ''' to read before a caller places the unit.
    ''' </summary>
    Public Sub New()
        Me.Center = New Geometry.Point(0, 0, 0)
    End Sub

    ''' <summary>
    ''' Reference point for the ports, the spigots, the plan outline and the extruded bodies; these
    ''' are computed from it on each call, so changing it moves them without any other update.
    ''' </summary>
    Public Property Center As Geometry.Point

#Region "Fan Coil Unit Dimensions"

    ''' <summary>
    ''' Backing store for Length with a 1000 mm default; the TDoubleU also carries the Length unit
    ''' type, the label "W" and an N1 display format, while the property exposes only its Value.
    ''' </summary>
    ReadOnly _Length As New TDoubleU(1000, PropertyUnitType.Length, "W", "N1")

    ''' <summary>
    ''' Millimetres along the drawing angle (the x direction at angle 0); geometry code divides it
    ''' by 1000, so the default 1000 becomes 1.0 drawing unit.
    ''' </summary>
    Public Property Length As Double ' mm
        Get
            Return Me._Length.Value
        End Get
        Set(ByVal value As Double)
            Me._Length.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Height defaults to 600 mm; the 3D builders extrude the body to this height after converting
    ''' it with Units.ConvertDimensionsToLength.
    ''' </summary>
    ReadOnly _Height As New TDoubleU(600, PropertyUnitType.Length, "H", "N1")

    Public Property Height As Double ' mm
        Get
            Return Me._Height.Value
        End Get
        Set(ByVal value As Double)
            Me._Height.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Depth defaults to 300 mm; plan outlines, spigot rows and grille pitches are all measured
    ''' across it.
    ''' </summary>
    ReadOnly _Depth As New TDoubleU(300, PropertyUnitType.Length, "D", "N1")

    Public Property Depth As Double ' mm
        Get
            Return Me._Depth.Value
        End Get
        Set(ByVal value As Double)
            Me._Depth.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Mass field with a default of 0, N1 format; a model with no catalogue weight reads as 0.
    ''' </summary>
    ReadOnly _KG As New TDoubleU(0, PropertyUnitType.Mass, "W", "N1")

    Public Property KG As Double ' kg
        Get
            Return Me._KG.Value
        End Get
        Set(ByVal value As Double)
            Me._KG.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Volume field with a default of 0 and N1 format, exposed through WATER_LT.
    ''' </summary>
    ReadOnly _WATER_LT As New TDoubleU(0, PropertyUnitType.Volume, "V", "N1")

    Public Property WATER_LT As Double
        Get
            Return Me._WATER_LT.Value
        End Get
        Set(ByVal value As Double)
            Me._WATER_LT.Value = value
        End Set
    End Property

#End Region

#Region "Water Connections"

    ''' <summary>
    ''' Inlet water connection; ConnectionPortInlet reads it on each access, so assigning a new
    ''' ModelConnection here moves the inlet port and also the anchor of the horizontal 2D view.
    ''' </summary>
    Public Property Port1 As ModelConnection
        Get
            Return Me._LeftWaterInlet
        End Get
        Set(ByVal value As ModelConnection)
            Me._LeftWaterInlet = value
        End Set
    End Property

    ''' <summary>
    ''' Default inlet on the Left side, with fixed constructor values that are replaced only through
    ''' Port1.
    ''' </summary>
    Dim _LeftWaterInlet As New ModelConnection(ModelConnection.Sides.Left, 50, 460d, 0, 15)

    ''' <summary>
    ''' Outlet water connection; ConnectionPortOutlet reads it on each access.
    ''' </summary>
    Public Property Port2 As ModelConnection
        Get
            Return Me._LeftWaterOutlet
        End Get
        Set(ByVal value As ModelConnection)
            Me._LeftWaterOutlet = value
        End Set
    End Property

    ''' <summary>
    ''' Default outlet, also on the Left side, with its own fixed constructor values distinct from
    ''' the inlet's.
    ''' </summary>
    Dim _LeftWaterOutlet As New ModelConnection(ModelConnection.Sides.Left, 160, 260, 0, 15)

#End Region

#Region "Components Table Data"
    ''' <summary>
    ''' Typed view of the base Table. CType throws if Table holds another type, and a Nothing Table
    ''' yields Nothing, which then fails at the first member access in the drawing and rating
    ''' methods.
    ''' </summary>
    Public Property FCUTable As FCUTable
        Get
            Return CType(Me.Table, FCUTable)
        End Get
        Set(value As FCUTable)
            Me.Table = value
        End Set
    End Property

    ''' <summary>
    ''' True only when all three air flow rates are positive. With the default zeros it is False,
    ''' and every method that takes a fan speed then ignores that argument and uses its single-speed
    ''' fallback.
    ''' </summary>
    Public ReadOnly Property HasFanWithThreeSpeeds As Boolean
        Get
            Return Me.Air_Flow1 > 0 AndAlso Me.Air_Flow2 > 0 AndAlso Me.Air_Flow3 > 0
        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh inlet ConnectionPort on each read. Port1 is projected onto the unit's surface
    ''' around Center, using the dimensions in drawing units (mm / 1000). The port is tagged as a
    ''' red terminal carrying H_IN and named after the model with "-Inlet".
    ''' </summary>
    Public ReadOnly Property ConnectionPortInlet(Optional OutletPairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim l1 As Geometry.Line = Me.Port1.GetVectorOnSurface(Me.Center, 0, Me.Length / 1000, Me.Depth / 1000, Me.Height / 1000, ModelConnection.Directions.Inlet)
            Dim Cp1 = New ConnectionPort(l1, Me.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.Terminal, PipeRunningFluid.H_IN, System.Drawing.Color.Red, Name &
      "-Inlet")
            ' Without a given partner, the outlet is built with this port as its partner, so the
            ' two getters call each other only once. For example, reading this property creates
            ' inlet A, then outlet B with B.Pair = A, then sets A.Pair = B.
            If OutletPairPort Is Nothing Then
                OutletPairPort = Me.ConnectionPortOutlet(Cp1)
            End If
            Cp1.Pair = OutletPairPort
            Return Cp1
        End Get
    End Property

    ''' <summary>
    ''' Mirror of ConnectionPortInlet for Port2: a blue terminal carrying H_OUT, named with the
    ''' "-Outlet" suffix and built anew on each read.
    ''' </summary>
    Public ReadOnly Property ConnectionPortOutlet(Optional InletPairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim l1 As Geometry.Line = Me.Port2.GetVectorOnSurface(Me.Center, 0, Me.Length / 1000, Me.Depth / 1000, Me.Height / 1000, ModelConnection.Directions.Outlet)
            Dim Cp1 = New ConnectionPort(l1, Me.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.Terminal, PipeRunningFluid.H_OUT, System.Drawing.Color.Blue, Name & "-Outlet")
            ' Same one-level recursion as the inlet: the inlet built here already receives this
            ' port as its partner, so it does not call back.
            If InletPairPort Is Nothing Then
                InletPairPort = Me.ConnectionPortInlet(Cp1)
            End If
            Cp1.Pair = InletPairPort
            Return Cp1
        End Get
    End Property

    ''' <summary>
    ''' Lists the return-air spigots under the unit: N ports in a row along the length at mid-depth.
    ''' Each port line is pushed down by the plenum inlet height and tagged AirReturn in the
    ''' caller's colour.
    ''' </summary>
    Public ReadOnly Property ConnectionInletSpigots(SpigotColor As System.Drawing.Color, Optional fcu As VelmeMex.Heating.Elements.FanCoilUnit = Nothing) As List(Of ConnectionPort)
        Get
            Dim lstTT = New List(Of ConnectionPort)

            ' Catalogue defaults: diameter and plenum height come from FCUTable, while count and
            ' spacing come from this model.
            Dim DN As ModelConnection.Alum_Spiral_OD = Me.FCUTable.PlenumSpigotDiameter
            Dim N = Me.NoOfSpigotsInlet
            Dim D1 = Me.SpigotInletDistance
            Dim H = Me.FCUTable.PlenumInletHeight

            ' A unit whose plenum inlet data source is ByUser overrides all four values with its
            ' own. Any other source keeps the catalogue defaults, and so does a missing fcu.
            If Not fcu Is Nothing AndAlso
            fcu.PlenumInletDataSource = VelmeMex.Heating.Elements.FanCoilUnit.FCU_PlenumDataSource.ByUser Then
                DN = fcu.SpigotInletDiameter
                N = fcu.NoOfSpigotsInlet
                D1 = fcu.SpigotInletDistance
                H = fcu.PlenumInletHeight
            End If

            Dim L = Me.Length
            Dim Y = Me.Depth / 2
            ' X0 centres the row: with L = 1000, N = 2 and D1 = 230, X0 = (1000 - 230) / 2 = 385,
            ' so the spigots land at 385 and 615 mm, symmetric about 500. N = 1 gives X0 = L / 2,
            ' and N = 0 skips the loop and returns an empty list.
            Dim X0 = (L - (N - 1) * D1) / 2
            For i = 1 To N
                ' Offsets stay in millimetres on the Bottom side, while GetVectorOnSurface
                ' receives the body dimensions in drawing units.
                Dim mc As New ModelConnection(ModelConnection.Sides.Bottom, X0 + (i - 1) * D1, Y, 50, DN, ModelConnection.PipeDNViewUnits.Alum_Spiral, ModelConnection.TypeOfThread.None)
                Dim crInlet = mc.GetVectorOnSurface(Me.Center, 0, Me.Length / 1000, Me.Depth / 1000, Me.Height / 1000, ModelConnection.Directions.Inlet)
                ' H is in millimetres, so a 200 mm plenum lowers the port line by 0.2 drawing
                ' units.
                crInlet.AddZ(-H / 1000)
                ' Names run from InSpigots.1 to InSpigots.N in row order, matching the loop index.
                lstTT.Add(New ConnectionPort(crInlet, mc, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.InSpigot, PipeRunningFluid.AirReturn, SpigotColor, "InSpigots." & i))
            Next

            Return lstTT
        End Get
    End Property

    ''' <summary>
    ''' Supply-air counterpart of ConnectionInletSpigots: same centred row and same data-source
    ''' override, but on the Top side, raised by the plenum outlet height and tagged AirSupply.
    ''' </summary>
    Public ReadOnly Property ConnectionOutletSpigots(SpigotColor As System.Drawing.Color, Optional fcu As VelmeMex.Heating.Elements.FanCoilUnit = Nothing) As List(Of ConnectionPort)
        Get
            Dim lstTT = New List(Of ConnectionPort)

            ' By default the outlet row uses the same PlenumSpigotDiameter as the inlet row; only
            ' the ByUser path gives the outlet its own diameter.
            Dim DN As ModelConnection.Alum_Spiral_OD = Me.FCUTable.PlenumSpigotDiameter
            Dim N = Me.NoOfSpigotsOutlet
            Dim D1 = Me.SpigotOutletDistance
            Dim H = Me.FCUTable.PlenumOutletHeight

            If Not fcu Is Nothing AndAlso
            fcu.PlenumOutletDataSource = VelmeMex.Heating.Elements.FanCoilUnit.FCU_PlenumDataSource.ByUser Then
                DN = fcu.SpigotOutletDiameter
                N = fcu.NoOfSpigotsOutlet
                D1 = fcu.SpigotOutletDistance
                H = fcu.PlenumOutletHeight
            End If

            Dim L = Me.Length
            ' Same centring formula: with the defaults of 2 spigots 230 mm apart on a 1000 mm
            ' unit, the outlets also sit at 385 and 615 mm.
            Dim X0 = (L - (N - 1) * D1) / 2
            Dim Y = Me.Depth / 2
            For i = 1 To N
                Dim mc As New ModelConnection(ModelConnection.Sides.Top, X0 + (i - 1) * D1, Y, 50, DN, ModelConnection.PipeDNViewUnits.Alum_Spiral, ModelConnection.TypeOfThread.None)
                Dim crOutlet = mc.GetVectorOnSurface(Me.Center, 0, Me.Length / 1000, Me.Depth / 1000, Me.Height / 1000, ModelConnection.Directions.Outlet)
                ' Positive shift: the port line is lifted above the top by PlenumOutletHeight /
                ' 1000.
                crOutlet.AddZ(H / 1000)
                ' Outlet ports also use ConnectionTypes.InSpigot; only direction, fluid and the
                ' OutSpigots.i name tell them apart from the inlet row.
                lstTT.Add(New ConnectionPort(crOutlet, mc, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.InSpigot, PipeRunningFluid.AirSupply, SpigotColor, "OutSpigots." & i))
            Next

            Return lstTT
        End Get
    End Property

    ''' <summary>
    ''' Rating values for the 7_12 cooling set, one per fan speed, each starting at 0. The selectors
    ''' map min, med and max to Low, Medium and any other speed, and GetPc_CS uses these Qs values
    ''' as the point at T1 = 7.
    ''' </summary>
    ReadOnly _Qs_C_min_7_12 As New TDoubleU(0, PropertyUnitType.Power, "PnCS", "N0")

    Public Property Qs_C_min_7_12 As Double
        Get
            Return Me._Qs_C_min_7_12.Value
        End Get
        Set(ByVal value As Double)
            Me._Qs_C_min_7_12.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Qt values feed getPn_CT_7_12 and GetPc_CT; the PnCT label separates them from the Qs values
    ''' labelled PnCS.
    ''' </summary>
    ReadOnly _Qt_C_min_7_12 As New TDoubleU(0, PropertyUnitType.Power, "PnCT", "N0")

    Public Property Qt_C_min_7_12 As Double
        Get
            Return Me._Qt_C_min_7_12.Value
        End Get
        Set(ByVal value As Double)
            Me._Qt_C_min_7_12.Value = value
        End Set
    End Property

    ReadOnly _Qs_C_med_7_12 As New TDoubleU(0, PropertyUnitType.Power, "PnCS", "N0")

    Public Property Qs_C_med_7_12 As Double
        Get
            Return Me._Qs_C_med_7_12.Value
        End Get
        Set(ByVal value As Double)
            Me._Qs_C_med_7_12.Value = value
        End Set
    End Property

    ReadOnly _Qt_C_med_7_12 As New TDoubleU(0, PropertyUnitType.Power, "PnCT", "N0")

    Public Property Qt_C_med_7_12 As Double
        Get
            Return Me._Qt_C_med_7_12.Value
        End Get
        Set(ByVal value As Double)
            Me._Qt_C_med_7_12.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The max-speed Qt value is the single figure used by GetPc_CT_max, and the upper end of the
    ''' display range when the fan lacks three speeds.
    ''' </summary>
    ReadOnly _Qt_C_max_7_12 As New TDoubleU(0, PropertyUnitType.Power, "PnCT", "N0")

    Public Property Qt_C_max_7_12 As Double
        Get
            Return Me._Qt_C_max_7_12.Value
        End Get
        Set(ByVal value As Double)
            Me._Qt_C_max_7_12.Value = value
        End Set
    End Property

    ReadOnly _Qs_C_max_7_12 As New TDoubleU(0, PropertyUnitType.Power, "PnCS", "N0")

    Public Property Qs_C_max_7_12 As Double
        Get
            Return Me._Qs_C_max_7_12.Value
        End Get
        Set(ByVal value As Double)
            Me._Qs_C_max_7_12.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Water flow rates at the 7_12 rating with N2 format; GetGwn_C_7_12_ConvertToCircuitFlowRate
    ''' picks one by speed and converts it to the circuit flow unit.
    ''' </summary>
    ReadOnly _GwCmin_7_12 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwCmin_7_12 As Double
        Get
            Return Me._GwCmin_7_12.Value
        End Get
        Set(ByVal value As Double)
            Me._GwCmin_7_12.Value = value
        End Set
    End Property

    ReadOnly _GwCmed_7_12 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwCmed_7_12 As Double
        Get
            Return Me._GwCmed_7_12.Value
        End Get
        Set(ByVal value As Double)
            Me._GwCmed_7_12.Value = value
        End Set
    End Property

    ReadOnly _GwCmax_7_12 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwCmax_7_12 As Double
        Get
            Return Me._GwCmax_7_12.Value
        End Get
        Set(ByVal value As Double)
            Me._GwCmax_7_12.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Water pressure drops at the 7_12 rating; GetDpn_C_7_12 returns them unconverted and
    ''' GetDpwc_C interpolates them.
    ''' </summary>
    ReadOnly _DpCmin_7_12 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpCmin_7_12 As Double
        Get
            Return Me._DpCmin_7_12.Value
        End Get
        Set(ByVal value As Double)
            Me._DpCmin_7_12.Value = value
        End Set
    End Property

    ReadOnly _DpCmed_7_12 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpCmed_7_12 As Double
        Get
            Return Me._DpCmed_7_12.Value
        End Get
        Set(ByVal value As Double)
            Me._DpCmed_7_12.Value = value
        End Set
    End Property

    ReadOnly _DpCmax_7_12 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpCmax_7_12 As Double
        Get
            Return Me._DpCmax_7_12.Value
        End Get
        Set(ByVal value As Double)
            Me._DpCmax_7_12.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Second cooling rating set. The interpolators treat every 10_15 value as the point at T2 =
    ''' 10, so a zero left here pulls the interpolated result toward zero as the temperature nears
    ''' 10.
    ''' </summary>
    ReadOnly _Qs_C_min_10_15 As New TDoubleU(0, PropertyUnitType.Power, "PnCS", "N0")

    Public Property Qs_C_min_10_15 As Double
        Get
            Return Me._Qs_C_min_10_15.Value
        End Get
        Set(ByVal value As Double)
            Me._Qs_C_min_10_15.Value = value
        End Set
    End Property

    ReadOnly _Qt_C_min_10_15 As New TDoubleU(0, PropertyUnitType.Power, "PnCT", "N0")

    Public Property Qt_C_min_10_15 As Double
        Get
            Return Me._Qt_C_min_10_15.Value
        End Get
        Set(ByVal value As Double)
            Me._Qt_C_min_10_15.Value = value
        End Set
    End Property

    ReadOnly _Qs_C_med_10_15 As New TDoubleU(0, PropertyUnitType.Power, "PnCS", "N0")

    Public Property Qs_C_med_10_15 As Double
        Get
            Return Me._Qs_C_med_10_15.Value
        End Get
        Set(ByVal value As Double)
            Me._Qs_C_med_10_15.Value = value
        End Set
    End Property

    ReadOnly _Qt_C_med_10_15 As New TDoubleU(0, PropertyUnitType.Power, "PnCT", "N0")

    Public Property Qt_C_med_10_15 As Double
        Get
            Return Me._Qt_C_med_10_15.Value
        End Get
        Set(ByVal value As Double)
            Me._Qt_C_med_10_15.Value = value
        End Set
    End Property

    ReadOnly _Qt_C_max_10_15 As New TDoubleU(0, PropertyUnitType.Power, "PnCT", "N0")

    Public Property Qt_C_max_10_15 As Double
        Get
            Return Me._Qt_C_max_10_15.Value
        End Get
        Set(ByVal value As Double)
            Me._Qt_C_max_10_15.Value = value
        End Set
    End Property

    ReadOnly _Qs_C_max_10_15 As New TDoubleU(0, PropertyUnitType.Power, "PnCS", "N0")

    Public Property Qs_C_max_10_15 As Double
        Get
            Return Me._Qs_C_max_10_15.Value
        End Get
        Set(ByVal value As Double)
            Me._Qs_C_max_10_15.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Flow rates for the 10_15 set, read by GetGwn_C_10_15_ConvertToCircuitFlowRate and converted
    ''' to circuit units there.
    ''' </summary>
    ReadOnly _GwCmin_10_15 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwCmin_10_15 As Double
        Get
            Return Me._GwCmin_10_15.Value
        End Get
        Set(ByVal value As Double)
            Me._GwCmin_10_15.Value = value
        End Set
    End Property

    ReadOnly _GwCmed_10_15 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwCmed_10_15 As Double
        Get
            Return Me._GwCmed_10_15.Value
        End Get
        Set(ByVal value As Double)
            Me._GwCmed_10_15.Value = value
        End Set
    End Property

    ReadOnly _GwCmax_10_15 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwCmax_10_15 As Double
        Get
            Return Me._GwCmax_10_15.Value
        End Get
        Set(ByVal value As Double)
            Me._GwCmax_10_15.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Pressure drops for the 10_15 set, read by GetDpn_C_10_15 and used as the upper point in
    ''' GetDpwc_C.
    ''' </summary>
    ReadOnly _DpCmin_10_15 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpCmin_10_15 As Double
        Get
            Return Me._DpCmin_10_15.Value
        End Get
        Set(ByVal value As Double)
            Me._DpCmin_10_15.Value = value
        End Set
    End Property

    ReadOnly _DpCmed_10_15 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpCmed_10_15 As Double
        Get
            Return Me._DpCmed_10_15.Value
        End Get
        Set(ByVal value As Double)
            Me._DpCmed_10_15.Value = value
        End Set
    End Property

    ReadOnly _DpCmax_10_15 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpCmax_10_15 As Double
        Get
            Return Me._DpCmax_10_15.Value
        End Get
        Set(ByVal value As Double)
            Me._DpCmax_10_15.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Heating capacities at the 50_45 rating. GetQHc, GetPc_H_min and GetPc_H_max use them as the
    ''' point at T1 = 50, and GetPn_H_50_45 formats them.
    ''' </summary>
    ReadOnly _QHmin_50_45 As New TDoubleU(0, PropertyUnitType.Power, "PnH", "N0")

    Public Property QHmin_50_45 As Double
        Get
            Return Me._QHmin_50_45.Value
        End Get
        Set(ByVal value As Double)
            Me._QHmin_50_45.Value = value
        End Set
    End Property

    ReadOnly _QHmed_50_45 As New TDoubleU(0, PropertyUnitType.Power, "PnH", "N0")

    Public Property QHmed_50_45 As Double
        Get
            Return Me._QHmed_50_45.Value
        End Get
        Set(ByVal value As Double)
            Me._QHmed_50_45.Value = value
        End Set
    End Property

    ReadOnly _QHmax_50_45 As New TDoubleU(0, PropertyUnitType.Power, "PnH", "N0")

    Public Property QHmax_50_45 As Double
        Get
            Return Me._QHmax_50_45.Value
        End Get
        Set(ByVal value As Double)
            Me._QHmax_50_45.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Heating capacities at 45_40, formatted by GetPn_H_45_40; the matching flows enter GetGwc_H
    ''' at 45 when the table's first heating rating condition is Tw_45_40_Ta_20.
    ''' </summary>
    ReadOnly _QHmin_45_40 As New TDoubleU(0, PropertyUnitType.Power, "PnH", "N0")

    Public Property QHmin_45_40 As Double
        Get
            Return Me._QHmin_45_40.Value
        End Get
        Set(ByVal value As Double)
            Me._QHmin_45_40.Value = value
        End Set
    End Property

    ReadOnly _QHmed_45_40 As New TDoubleU(0, PropertyUnitType.Power, "PnH", "N0")

    Public Property QHmed_45_40 As Double
        Get
            Return Me._QHmed_45_40.Value
        End Get
        Set(ByVal value As Double)
            Me._QHmed_45_40.Value = value
        End Set
    End Property

    ReadOnly _QHmax_45_40 As New TDoubleU(0, PropertyUnitType.Power, "PnH", "N0")

    Public Property QHmax_45_40 As Double
        Get
            Return Me._QHmax_45_40.Value
        End Get
        Set(ByVal value As Double)
            Me._QHmax_45_40.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Heating flows at 50_45, converted to circuit units by
    ''' GetGwn_H_50_45_ConvertToCircuitFlowRate.
    ''' </summary>
    ReadOnly _GwHmin_50_45 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwHmin_50_45 As Double
        Get
            Return Me._GwHmin_50_45.Value
        End Get
        Set(ByVal value As Double)
            Me._GwHmin_50_45.Value = value
        End Set
    End Property

    ReadOnly _GwHmed_50_45 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwHmed_50_45 As Double
        Get
            Return Me._GwHmed_50_45.Value
        End Get
        Set(ByVal value As Double)
            Me._GwHmed_50_45.Value = value
        End Set
    End Property

    ReadOnly _GwHmax_50_45 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwHmax_50_45 As Double
        Get
            Return Me._GwHmax_50_45.Value
        End Get
        Set(ByVal value As Double)
            Me._GwHmax_50_45.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Heating flows at 45_40, selected and converted by GetGwn_H_45_40_ConvertToCircuitFlowRate.
    ''' </summary>
    ReadOnly _GwHmin_45_40 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwHmin_45_40 As Double
        Get
            Return Me._GwHmin_45_40.Value
        End Get
        Set(ByVal value As Double)
            Me._GwHmin_45_40.Value = value
        End Set
    End Property

    ReadOnly _GwHmed_45_40 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwHmed_45_40 As Double
        Get
            Return Me._GwHmed_45_40.Value
        End Get
        Set(ByVal value As Double)
            Me._GwHmed_45_40.Value = value
        End Set
    End Property

    ReadOnly _GwHmax_45_40 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwHmax_45_40 As Double
        Get
            Return Me._GwHmax_45_40.Value
        End Get
        Set(ByVal value As Double)
            Me._GwHmax_45_40.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Heating pressure drops at 50_45, the point at T1 = 50 in GetDpwc_H.
    ''' </summary>
    ReadOnly _DpHmin_50_45 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpHmin_50_45 As Double
        Get
            Return Me._DpHmin_50_45.Value
        End Get
        Set(ByVal value As Double)
            Me._DpHmin_50_45.Value = value
        End Set
    End Property

    ReadOnly _DpHmed_50_45 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpHmed_50_45 As Double
        Get
            Return Me._DpHmed_50_45.Value
        End Get
        Set(ByVal value As Double)
            Me._DpHmed_50_45.Value = value
        End Set
    End Property

    ReadOnly _DpHmax_50_45 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpHmax_50_45 As Double
        Get
            Return Me._DpHmax_50_45.Value
        End Get
        Set(ByVal value As Double)
            Me._DpHmax_50_45.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Heating pressure drops at 45_40, returned unconverted by GetDpn_H_45_40.
    ''' </summary>
    ReadOnly _DpHmin_45_40 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpHmin_45_40 As Double
        Get
            Return Me._DpHmin_45_40.Value
        End Get
        Set(ByVal value As Double)
            Me._DpHmin_45_40.Value = value
        End Set
    End Property

    ReadOnly _DpHmed_45_40 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpHmed_45_40 As Double
        Get
            Return Me._DpHmed_45_40.Value
        End Get
        Set(ByVal value As Double)
            Me._DpHmed_45_40.Value = value
        End Set
    End Property

    ReadOnly _DpHmax_45_40 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpHmax_45_40 As Double
        Get
            Return Me._DpHmax_45_40.Value
        End Get
        Set(ByVal value As Double)
            Me._DpHmax_45_40.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Heating capacities at 70_60, the point at T2 = 70 for every heating capacity interpolator.
    ''' </summary>
    ReadOnly _QHmin_70_60 As New TDoubleU(0, PropertyUnitType.Power, "PnH", "N0")

    Public Property QHmin_70_60 As Double
        Get
            Return Me._QHmin_70_60.Value
        End Get
        Set(ByVal value As Double)
            Me._QHmin_70_60.Value = value
        End Set
    End Property

    ReadOnly _QHmed_70_60 As New TDoubleU(0, PropertyUnitType.Power, "PnH", "N0")

    Public Property QHmed_70_60 As Double
        Get
            Return Me._QHmed_70_60.Value
        End Get
        Set(ByVal value As Double)
            Me._QHmed_70_60.Value = value
        End Set
    End Property

    ReadOnly _QHmax_70_60 As New TDoubleU(0, PropertyUnitType.Power, "PnH", "N0")

    Public Property QHmax_70_60 As Double
        Get
            Return Me._QHmax_70_60.Value
        End Get
        Set(ByVal value As Double)
            Me._QHmax_70_60.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Heating flows at 70_60, the upper point in GetGwc_H in both branches that set T2 to 70.
    ''' </summary>
    ReadOnly _GwHmin_70_60 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwHmin_70_60 As Double
        Get
            Return Me._GwHmin_70_60.Value
        End Get
        Set(ByVal value As Double)
            Me._GwHmin_70_60.Value = value
        End Set
    End Property

    ReadOnly _GwHmed_70_60 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwHmed_70_60 As Double
        Get
            Return Me._GwHmed_70_60.Value
        End Get
        Set(ByVal value As Double)
            Me._GwHmed_70_60.Value = value
        End Set
    End Property

    ReadOnly _GwHmax_70_60 As New TDoubleU(0, PropertyUnitType.WaterFlowRate, "Gw,n", "N2")

    Public Property GwHmax_70_60 As Double
        Get
            Return Me._GwHmax_70_60.Value
        End Get
        Set(ByVal value As Double)
            Me._GwHmax_70_60.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Heating pressure drops at 70_60, the point at T2 = 70 in GetDpwc_H.
    ''' </summary>
    ReadOnly _DpHmin_70_60 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpHmin_70_60 As Double
        Get
            Return Me._DpHmin_70_60.Value
        End Get
        Set(ByVal value As Double)
            Me._DpHmin_70_60.Value = value
        End Set
    End Property

    ReadOnly _DpHmed_70_60 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpHmed_70_60 As Double
        Get
            Return Me._DpHmed_70_60.Value
        End Get
        Set(ByVal value As Double)
            Me._DpHmed_70_60.Value = value
        End Set
    End Property

    ReadOnly _DpHmax_70_60 As New TDoubleU(0, PropertyUnitType.WaterPressure, "Δpw,n", "N2")

    Public Property DpHmax_70_60 As Double
        Get
            Return Me._DpHmax_70_60.Value
        End Get
        Set(ByVal value As Double)
            Me._DpHmax_70_60.Value = value
        End Set
    End Property


    ''' <summary>
    ''' Air flow per fan speed (1 for Low, 2 for Medium, 3 for the rest). These three values decide
    ''' HasFanWithThreeSpeeds, so leaving any of them at 0 switches every speed-taking getter to its
    ''' fallback.
    ''' </summary>
    ReadOnly _AIR_FLOW1 As New TDoubleU(0, PropertyUnitType.AirFlowRate, "Qa", "N0")

    Public Property Air_Flow1 As Double
        Get
            Return Me._AIR_FLOW1.Value
        End Get
        Set(ByVal value As Double)
            Me._AIR_FLOW1.Value = value
        End Set
    End Property

    ReadOnly _AIR_FLOW2 As New TDoubleU(0, PropertyUnitType.AirFlowRate, "Qa", "N0")

    Public Property Air_Flow2 As Double
        Get
            Return Me._AIR_FLOW2.Value
        End Get
        Set(ByVal value As Double)
            Me._AIR_FLOW2.Value = value
        End Set
    End Property

    ReadOnly _AIR_FLOW3 As New TDoubleU(0, PropertyUnitType.AirFlowRate, "Qa", "N0")

    Public Property Air_Flow3 As Double
        Get
            Return Me._AIR_FLOW3.Value
        End Get
        Set(ByVal value As Double)
            Me._AIR_FLOW3.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Sound pressure level per speed, shown with one decimal and a fixed db(A) suffix by
    ''' GetSoundPressureLevel.
    ''' </summary>
    ReadOnly _SoundPressureLevel1 As New TDoubleU(0, PropertyUnitType.SoundPressureLevel, "Lp", "N1")

    Public Property SoundPressureLevel1 As Double
        Get
            Return Me._SoundPressureLevel1.Value
        End Get
        Set(ByVal value As Double)
            Me._SoundPressureLevel1.Value = value
        End Set
    End Property

    ReadOnly _SoundPressureLevel2 As New TDoubleU(0, PropertyUnitType.SoundPressureLevel, "Lp", "N1")

    Public Property SoundPressureLevel2 As Double
        Get
            Return Me._SoundPressureLevel2.Value
        End Get
        Set(ByVal value As Double)
            Me._SoundPressureLevel2.Value = value
        End Set
    End Property

    ReadOnly _SoundPressureLevel3 As New TDoubleU(0, PropertyUnitType.SoundPressureLevel, "Lp", "N1")

    Public Property SoundPressureLevel3 As Double
        Get
            Return Me._SoundPressureLevel3.Value
        End Get
        Set(ByVal value As Double)
            Me._SoundPressureLevel3.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Sound power level per speed, formatted by GetSoundPowerLevel with the same db(A) suffix.
    ''' </summary>
    ReadOnly _SoundPowerLevel1 As New TDoubleU(0, PropertyUnitType.SoundPowerLevel, "Lw", "N1")

    Public Property SoundPowerLevel1 As Double
        Get
            Return Me._SoundPowerLevel1.Value
        End Get
        Set(ByVal value As Double)
            Me._SoundPowerLevel1.Value = value
        End Set
    End Property

    ReadOnly _SoundPowerLevel2 As New TDoubleU(0, PropertyUnitType.SoundPowerLevel, "Lw", "N1")

    Public Property SoundPowerLevel2 As Double
        Get
            Return Me._SoundPowerLevel2.Value
        End Get
        Set(ByVal value As Double)
            Me._SoundPowerLevel2.Value = value
        End Set
    End Property

    ReadOnly _SoundPowerLevel3 As New TDoubleU(0, PropertyUnitType.SoundPowerLevel, "Lw", "N1")

    Public Property SoundPowerLevel3 As Double
        Get
            Return Me._SoundPowerLevel3.Value
        End Get
        Set(ByVal value As Double)
            Me._SoundPowerLevel3.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Fan electrical power per speed; the three slots carry the labels L, M and H in order of
    ''' their 1, 2 and 3 suffixes.
    ''' </summary>
    ReadOnly _FanPower1 As New TDoubleU(0, PropertyUnitType.ElectricPower, "L", "N1")

    Public Property FanPower1 As Double
        Get
            Return Me._FanPower1.Value
        End Get
        Set(ByVal value As Double)
            Me._FanPower1.Value = value
        End Set
    End Property

    ReadOnly _FanPower2 As New TDoubleU(0, PropertyUnitType.ElectricPower, "M", "N1")

    Public Property FanPower2 As Double
        Get
            Return Me._FanPower2.Value
        End Get
        Set(ByVal value As Double)
            Me._FanPower2.Value = value
        End Set
    End Property

    ReadOnly _FanPower3 As New TDoubleU(0, PropertyUnitType.ElectricPower, "H", "N1")

    Public Property FanPower3 As Double
        Get
            Return Me._FanPower3.Value
        End Get
        Set(ByVal value As Double)
            Me._FanPower3.Value = value
        End Set
    End Property
#End Region

#Region "2D Sketch of FCU Model"

    ''' <summary>
    ''' Fixed 150 mm (0.15 drawing units); GetFilletedPolyline places the inner rectangle this far
    ''' in from each end of the outline.
    ''' </summary>
    Private ReadOnly Property LeftEmptySpaceWidth As Double
        Get
            Return 150 / 1000
        End Get
    End Property

    ''' <summary>
    ''' Builds the unit's plan outline around p0, rotated by AngleInRads, in drawing units (mm /
    ''' 1000). The result is a Length by Depth rectangle whose two corners on the -90° side are cut
    ''' by 20 mm diagonals. The ByRef outputs split that outline into a middle rectangle and two end
    ''' pieces, replacing whatever polylines the caller passed in.
    ''' </summary>
    Public Function GetFilletedPolyline(p0 As Geometry.Point, AngleInRads As Double,
                                        ByRef IntrernalRect As Geometry.Polyline,
                                        ByRef LeftFoot As Geometry.Polyline,
                                        ByRef RightFoot As Geometry.Polyline) As Geometry.Polyline
        ' Chamfer leg of 0.02 in both directions, so each cut runs at 45 degrees.
        Dim Foot = 20 / 1000
        ' p18 is half a depth toward +90° and half a length back from p0. At angle 0, with Length
        ' 1000 and Depth 300 around the origin, p18 = (-0.5, 0.15) and p6 = (0.5, 0.15).
        Dim p18 = p0.Polar(AngleInRads + HALF_PI, Me.Depth / 2000)
        p18 = p18.Polar(AngleInRads + PI, Me.Length / 2000)
        Dim p6 = p18.Polar(AngleInRads, Me.Length / 1000) 'EndPoint
        ' p7 and p8 bound the chamfer at the p6 end: in the same example p7 = (0.5, -0.13) and p8
        ' = (0.48, -0.15).
        Dim p7 = p6.Polar(AngleInRads - HALF_PI, Me.Depth / 1000 - Foot)
        Dim p8 = p6.Polar(AngleInRads - HALF_PI, Me.Depth / 1000).Polar(AngleInRads + PI, Foot)
        ' p9 mirrors p8 at (-0.48, -0.15) and p10 mirrors p7 at (-0.5, -0.13), closing the
        ' chamfered side back toward p18.
        Dim p9 = p8.Polar(AngleInRads + PI, Me.Length / 1000 - 2 * Foot)
        Dim p10 = p7.Polar(AngleInRads + PI, Me.Length / 1000)

        ' The inner rectangle's corners sit LeftEmptySpaceWidth in from each end, spanning (-0.35,
        ' 0.15) to (0.35, -0.15) in the example. A Length under 300 mm puts p11 beyond p13 and
        ' reverses the rectangle.
        Dim p11 = p18.Polar(AngleInRads, Me.LeftEmptySpaceWidth)
        Dim p12 = p11.Polar(AngleInRads - HALF_PI, Me.Depth / 1000)
        Dim p13 = p6.Polar(AngleInRads + PI, Me.LeftEmptySpaceWidth)
        Dim p14 = p13.Polar(AngleInRads - HALF_PI, Me.Depth / 1000)

        ' The three closed pieces share the edges p11-p12 and p13-p14, so together they cover the
        ' outer outline; LeftFoot and RightFoot keep the chamfers.
        IntrernalRect = New Geometry.Polyline(True, {p11, p13, p14, p12})
        LeftFoot = New Geometry.Polyline(True, {p18, p11, p12, p9, p10})
        RightFoot = New Geometry.Polyline(True, {p6, p7, p8, p14, p13})

        ' Outer outline order is p18, p6, p7, p8, p9, p10: along the +90° edge, down the far end,
        ' across the chamfered side and back up.
        Return New Geometry.Polyline(True, {p18, p6, p7, p8, p9, p10})
    End Function

    ''' <summary>
    ''' Plan-view figures: the chamfered outline in the pen colour and the inner rectangle, filled
    ''' solid when Sketcher2D returns a fill colour for this selection state and sketch type. The
    ''' end pieces that GetFilletedPolyline returns are not added to the list.
    ''' </summary>
    Public Function GetModel2DFigures(document As vdDocument, lengthUnit As Integer, selected As Boolean, sketchType As VelmeMex.Architectural.Sketches.Sketcher2D.SketchType) As List(Of vdFigure)
        Dim resultList = New List(Of vdFigure)
        Dim penColor = Sketcher2D.GetProperPenColor2D(selected, sketchType)
        Dim fillColor = Sketcher2D.GetProperFillColor2D(selected, sketchType)

        Dim L = Units.ConvertDimensionsToLength(Me.Length, lengthUnit)

        Dim IntrernalRect As New Geometry.Polyline
        Dim LeftFoot As New Geometry.Polyline
        Dim RightFoot As New Geometry.Polyline
        ' Angle 0 places the outline axis-aligned around Center; its coordinates come from mm /
        ' 1000 whatever lengthUnit is.
        Dim p As Geometry.Polyline = GetFilletedPolyline(Me.Center, 0, IntrernalRect, LeftFoot, RightFoot)

        Dim pl1 = p.ToVdPolyline(document, penColor)
        resultList.Add(pl1)
        Dim pl2 = IntrernalRect.ToVdPolyline(document, penColor)
        ' Color is a structure, so comparing with Nothing tests for the default empty colour; only
        ' a real fill colour adds the solid hatch.
        If fillColor <> Nothing Then
            pl2.HatchProperties = New vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)
            pl2.HatchProperties.FillColor.SystemColor = fillColor
        End If

        resultList.Add(pl2)

        ' The whole list goes through SetDrawOrder once, after both polylines have been added.
        Sketcher2D.SetDrawOrder(resultList, "012", 0)

        Return resultList
    End Function

    ''' <summary>
    ''' Front-elevation figures anchored at ConnetionMiddlePoint. A cabinet unit with feet and a top
    ''' air outlet gets two 0.15 x 0.08 blocks at the ends of a strip, with a filled body of height
    ''' H - 0.08 directly below them. Every other configuration gets one filled L x H rectangle,
    ''' plus inlet and outlet plenum rectangles when the table reports a plenum box.
    ''' </summary>
    Public Function GetModel2DFiguresHorizontal(document As vdDocument, LengthUnit As Integer, selected As Boolean, sketchType As SketchType, hEmit As VelmeMex.Heating.Elements.HeatEmitter) As List(Of vdFigure)
        Dim resultList = New List(Of vdFigure)
        Dim penColor = Sketcher2D.GetProperPenColor2D(selected, sketchType)
        Dim fillColor = Sketcher2D.GetProperFillColor2D(selected, sketchType)

        ' L, H and D come from Units.ConvertDimensionsToLength, while Foot and EmptySpace are
        ' fixed millimetre values divided by 1000.
        Dim L = Units.ConvertDimensionsToLength(Me.Length, LengthUnit)
        Dim H = Units.ConvertDimensionsToLength(Me.Height, LengthUnit)
        Dim D = Units.ConvertDimensionsToLength(Me.Depth, LengthUnit)
        Dim Foot As Double = CDbl(80.0) / 1000
        Dim EmptySpace As Double = CDbl(150.0) / 1000

        ' Each read of ConnetionMiddlePoint rebuilds both water ports, so it is read once here and
        ' kept.
        Dim PortPoint = Me.ConnetionMiddlePoint

        If Me.FCUTable.FCUType = FCUVersion.WithCabinetAndFeet AndAlso Me.FCUTable.AirOutlet = AirOutletLocation.Top Then
            ' p1 starts half an EmptySpace (0.075) left of the anchor; p1, p4, p20 and p0 form the
            ' first 0.15 x 0.08 block.
            Dim p1 = PortPoint.Polar(PI, EmptySpace / 2)
            Dim p4 = p1.Polar(0, EmptySpace)
            Dim p20 = p4.Polar(-HALF_PI, Foot)
            Dim p0 = p20.Polar(PI, EmptySpace)
            Dim pRightFoot = New Geometry.Polyline({p1, p4, p20, p0}) With {.IsClosed = True}
            resultList.Add(pRightFoot.ToVdPolyline(document, penColor))

            ' p2 lies L to the right of p1; p2, p6, p18 and p4p6 form the second block, whose
            ' lower edge shares a baseline with p0.
            Dim p2 = p1.Polar(0, L)
            Dim p6 = p2.Polar(PI, EmptySpace)
            Dim p18 = p6.Polar(-HALF_PI, Foot)
            Dim p4p6 = p18.Polar(0, EmptySpace)
            Dim pLeftFoot = New Geometry.Polyline({p2, p6, p18, p4p6}) With {.IsClosed = True}
            resultList.Add(pLeftFoot.ToVdPolyline(document, penColor))

            ' The body spans from p0 to p4p6 and down to p14 and p15. With a converted H of 0.6,
            ' the body is 0.52 tall and the blocks supply the remaining 0.08.
            Dim p14 = p0.Polar(-HALF_PI, H - Foot)
            Dim p15 = p14.Polar(0, L)
            Dim pBottomFoot = New Geometry.Polyline({p0, p4p6, p15, p14}) With {.IsClosed = True}
            resultList.Add(pBottomFoot.ToVdPolyline(document, penColor, , , fillColor))
        Else
            ' The anchor is shifted left by 0.075 as in the other branch, and the body rectangle
            ' is built from p14, which is H below p1.
            Dim p1 = PortPoint.PolarLeft(EmptySpace / 2)
            Dim p14 = p1.PolarDown(H)
            Dim rBottomFoot = New Geometry.Rectangle(p14, L, H)
            resultList.Add(rBottomFoot.ToVdPolyline(document, penColor, 0, fillColor))

            ' Plenum heights come from hEmit cast to FanCoilUnit, so this branch needs a
            ' FanCoilUnit argument whenever the table reports a plenum box; a Nothing hEmit fails
            ' at the first height read.
            If Me.FCUTable.HasPlenumBox Then
                Dim fcu = CType(hEmit, VelmeMex.Heating.Elements.FanCoilUnit)

                ' The outlet plenum starts PlenumOutletHeight / 1000 below p14 and the inlet
                ' plenum starts at p1, so the boxes sit at the body's two horizontal edges. Their
                ' fill colours come from the project's pipe settings, not from the table.
                Dim p0 = p14.PolarDown(fcu.PlenumOutletHeight / 1000)
                Dim rPlenumInlet = New Geometry.Rectangle(p1, L, fcu.PlenumInletHeight / 1000)
                resultList.Add(rPlenumInlet.ToVdPolyline(document, penColor, 0, hEmit.Project.PipeSettings.PlenumBoxInletColor))
                Dim rPlenumOutlet = New Geometry.Rectangle(p0, L, fcu.PlenumOutletHeight / 1000)
                resultList.Add(rPlenumOutlet.ToVdPolyline(document, penColor, 0, hEmit.Project.PipeSettings.PlenumBoxOutletColor))
            End If
        End If

        Sketcher2D.SetDrawOrder(resultList, "012", 0)

        Return resultList
    End Function

    ''' <summary>
    ''' Midpoint of the two water port points. Each read constructs four ConnectionPort objects,
    ''' because each port getter also builds its partner, so reading it in a loop repeats that work.
    ''' </summary>
    ReadOnly Property ConnetionMiddlePoint As Geometry.Point
        Get
            Return Me.ConnectionPortInlet.Point.Middle(Me.ConnectionPortOutlet.Point)
        End Get
    End Property

#End Region

#Region "FCU Model in 3D"

    ''' <summary>
    ''' Assembles the 3D figures. It picks a body builder from FCUTable.FCUType (and from AirOutlet
    ''' for cabinet units with feet), then adds the inlet and outlet water port sketches and, with a
    ''' plenum box, one sketch per spigot. An FCUType that matches no case yields only the port and
    ''' spigot sketches.
    ''' </summary>
    Public Function GetModel3DFigures(doc As vdDocument,
                                 penColor As System.Drawing.Color,
                                 LengthUnit As Integer,
                                 RenderMode As ViewTypes3D,
                                 CurveResolution As Integer,
                                 lAssemblyView As Boolean,
                                 Optional hEmit As VelmeMex.Heating.Elements.HeatEmitter = Nothing) As List(Of vdFigure)

        ' Colours start from the table and are replaced by the project's pipe settings when an
        ' emitter is supplied. The emitter is also cast to FanCoilUnit so that the spigot rows can
        ' honour its ByUser plenum data.
        Dim PlenumboxInletColor As System.Drawing.Color = Me.FCUTable.PlenumInletColor
        Dim PlenumboxOutletColor As System.Drawing.Color = Me.FCUTable.PlenumOutletColor
        Dim SpigotInletColor As System.Drawing.Color = Me.FCUTable.SpigotInletColor
        Dim SpigotOutletColor As System.Drawing.Color = Me.FCUTable.SpigotOutletColor

        Dim fcu As VelmeMex.Heating.Elements.FanCoilUnit = Nothing
        If Not hEmit Is Nothing Then
            fcu = CType(hEmit, VelmeMex.Heating.Elements.FanCoilUnit)
            PlenumboxInletColor = hEmit.Project.PipeSettings.PlenumBoxInletColor
            PlenumboxOutletColor = hEmit.Project.PipeSettings.PlenumBoxOutletColor
            SpigotInletColor = hEmit.Project.PipeSettings.SpigotInletColor
            SpigotOutletColor = hEmit.Project.PipeSettings.SpigotOutletColor
        End If

        Dim resultList = New List(Of vdFigure)

        ' LIST OF MODEL figures with 3D
        Select Case Me.FCUTable.FCUType
            Case FCUVersion.WithCabinetButNotFeet
                ' Same cabinet builder as the version with feet, but with lADDFeet False, so Foot
                ' is 0 and no feet are extruded.
                Dim lADDFeet = False
                resultList.AddRange(Get3DFigures_VersionWithCabinet(doc, penColor,
                                                                       LengthUnit, lADDFeet))

            Case FCUVersion.WithCabinetAndFeet

                Select Case Me.FCUTable.AirOutlet
                    ' A top-and-front outlet gets its own profile with a 45° chamfer and no feet;
                    ' every other outlet position reuses the cabinet builder with feet.
                    Case AirOutletLocation.TopAndFront
                        resultList.AddRange(Get3DFigures_VersionWithCabinetAndAirOutletTopAndFront(doc, penColor,
                                                                       LengthUnit))
                    Case Else
                        Dim lADDFeet = True
                        resultList.AddRange(Get3DFigures_VersionWithCabinet(doc, penColor,
                                                                       LengthUnit, lADDFeet))
                End Select

            Case FCUVersion.RecessMounting
                ' Only the recess-mounted builder receives the plenum colours and the emitter,
                ' since it draws the plenum boxes itself.
                resultList.AddRange(Get3DFigures_RecessMounted(doc, penColor, LengthUnit, PlenumboxInletColor, PlenumboxOutletColor, hEmit))

            Case FCUVersion.WallHung
                resultList.AddRange(Get3DFigures_WallHungVersion(doc, penColor,
                                                           LengthUnit))
        End Select

        ' Resolutions of 6 or below are raised to 12: for example, 4 becomes 12 while 8 is kept.
        If CurveResolution <= 6 Then
            CurveResolution = 12
        End If

        'Add Connection Port Sketch
        resultList.AddRange(Me.ConnectionPortInlet.GetSketch3D_WithoutArrow(doc, LengthUnit, CurveResolution, lAssemblyView))
        ' Both port sketches use the adjusted CurveResolution and lAssemblyView; each port read
        ' also builds its partner port.
        resultList.AddRange(Me.ConnectionPortOutlet.GetSketch3D_WithoutArrow(doc, LengthUnit, CurveResolution, lAssemblyView))

        ' The spigot rows receive fcu, which is Nothing when no emitter was given, so in that case
        ' they fall back to the catalogue spigot data.
        If FCUTable.HasPlenumBox Then
            ' ForEach appends each spigot's sketch in row order, after the water ports and before
            ' the outlet spigots.
            Me.ConnectionInletSpigots(SpigotInletColor, fcu).ForEach(Sub(port) resultList.AddRange(port.GetSketch3D_WithoutArrow(doc, LengthUnit, CurveResolution, lAssemblyView)))
            Me.ConnectionOutletSpigots(SpigotOutletColor, fcu).ForEach(Sub(port) resultList.AddRange(port.GetSketch3D_WithoutArrow(doc, LengthUnit, CurveResolution, lAssemblyView)))
        End If

        Return resultList
    End Function

    ''' <summary>
    ''' Wall-hung body: a six-point side profile is extruded along the length, then two grille
    ''' patches are added, one on the top and one on a face turned 135° about X.
    ''' </summary>
    Private Function Get3DFigures_WallHungVersion(doc As vdDocument,
                                                 pColor As System.Drawing.Color,
                                                 LenUnit As Integer) As List(Of vdFigure)
        Dim resultList = New List(Of vdFigure)

        Dim L = Units.ConvertDimensionsToLength(Me.Length, LenUnit)
        Dim D = Units.ConvertDimensionsToLength(Me.Depth, LenUnit)
        Dim H = Units.ConvertDimensionsToLength(Me.Height, LenUnit)

        Dim p0 = Me.Center
        Dim PlaneCenter = New Geometry.Point(0, 0, 0)
        ' The profile lies in its own plane, with x across the depth and y up. p2 and p3 cut the
        ' corner at (D, H) by 0.1 D, and p12 and p13 cut the corner at (D, 0) by 0.3 D. With D =
        ' 0.3 and H = 0.6: p2 = (0.27, 0.6), p3 = (0.3, 0.57), p13 = (0.3, 0.09) and p12 = (0.21,
        ' 0).
        Dim p1 = PlaneCenter.Polar(HALF_PI, H)
        Dim p2 = p1.Polar(0, D * 0.9)
        Dim p3 = p2.Polar(0, D * 0.1).Polar(3 * System.Math.PI / 2, D * 0.1)
        Dim p12 = PlaneCenter.Polar(0, D * 0.7)
        Dim p13 = p12.Polar(0, D * 0.3).Polar(HALF_PI, D * 0.3)

        Dim p18 As New Polyline(True, {PlaneCenter, p1, p2, p3, p13, p12})

        ' Rotating 90° about X maps the profile's y onto z and the -90° Z rotation turns it. The
        ' translations by (L / 2, D / 2, 0) and then by Center's position place it before
        ' extrusion.
        Dim LocalMatrix As New VectorDraw.Geometry.Matrix
        LocalMatrix.RotateXMatrix(HALF_PI)
        LocalMatrix.RotateZMatrix(-HALF_PI)
        LocalMatrix.TranslateMatrix(L / 2, D / 2, 0)

        LocalMatrix.TranslateMatrix(p0.TogPoint)

        ' The profile is extruded by L with LocalMatrix in the pen colour to form the body.
        resultList.AddRange(VelmeMex.Drawings.CommonSketches.GetExtruded3DPolyline(doc, p18, L, pColor, 1, LocalMatrix))


        ' Grilles leave X0 = 0.1 at each end, so a converted L of 1.0 gives a patch 0.8 wide.
        Dim X0 = 0.1
        Dim N_GrilleFaces = 4

        Dim GrossGrilleWidth = L - 2 * X0
        ' The pitch splits the depth into 2N + 1 equal bands: with D = 0.3 and N = 4, that is 9
        ' bands of about 0.0333.
        Dim PitchGrille = D / (2 * N_GrilleFaces + 1)

        Dim MatrixGrilles1 = New VectorDraw.Geometry.Matrix
        ' The grille is lifted 0.001 above height H so its lines do not coincide with the top
        ' face.
        MatrixGrilles1.TranslateMatrix(-L / 2 + X0, -D / 2 + PitchGrille, H + 0.001)

        resultList.AddRange(VelmeMex.Drawings.CommonSketches.GetFCUGrilles(doc, N_GrilleFaces, GrossGrilleWidth, PitchGrille, PitchGrille, System.Drawing.Color.Black, MatrixGrilles1))

        Dim MatrixGrilles2 = New VectorDraw.Geometry.Matrix
        ' 2.356194490192345 is 3π/4, turning this two-face grille 135° about X before it is moved
        ' to y = -0.2 D - 0.001.
        MatrixGrilles2.RotateXMatrix(2.356194490192345)
        MatrixGrilles2.TranslateMatrix(-L / 2 + X0, -D * 0.2 - 0.001, 0)

        resultList.AddRange(VelmeMex.Drawings.CommonSketches.GetFCUGrilles(doc, 2, GrossGrilleWidth, PitchGrille, PitchGrille, System.Drawing.Color.Black, MatrixGrilles2))

        Return resultList
    End Function

    ''' <summary>
    ''' Recess-mounted body: a five-point profile with a sloped edge and a 20 mm black panel along
    ''' that slope. When the table reports a plenum box, it adds an inlet box below Center and an
    ''' outlet box on top of the body.
    ''' </summary>
    Private Function Get3DFigures_RecessMounted(doc As vdDocument,
                                                 pColor As System.Drawing.Color,
                                                 LenUnit As Integer,
                                                 Optional PlenumboxInletColor As System.Drawing.Color = Nothing,
                                                 Optional PlenumboxOutletColor As System.Drawing.Color = Nothing,
                                                 Optional hEmit As VelmeMex.Heating.Elements.HeatEmitter = Nothing) As List(Of vdFigure)
        ' Colours compared with Nothing test for the empty default, so passing Nothing falls back
        ' to the table colours.
        If PlenumboxInletColor = Nothing Then PlenumboxInletColor = Me.FCUTable.PlenumInletColor
        If PlenumboxOutletColor = Nothing Then PlenumboxOutletColor = Me.FCUTable.PlenumOutletColor
        ' Plenum heights come from the table when there is no emitter, and otherwise from the
        ' emitter cast to FanCoilUnit; in both cases they are divided by 1000.
        Dim PlenumInletHeight = If(hEmit = Nothing, Me.FCUTable.PlenumInletHeight, CType(hEmit, VelmeMex.Heating.Elements.FanCoilUnit).PlenumInletHeight) / 1000
        Dim PlenumOutletHeight = If(hEmit = Nothing, Me.FCUTable.PlenumOutletHeight, CType(hEmit, VelmeMex.Heating.Elements.FanCoilUnit).PlenumOutletHeight) / 1000

        Dim resultList = New List(Of vdFigure)

        Dim L = Units.ConvertDimensionsToLength(Me.Length, LenUnit)
        Dim D = Units.ConvertDimensionsToLength(Me.Depth, LenUnit)
        Dim H = Units.ConvertDimensionsToLength(Me.Height, LenUnit)

        Dim p0 = Me.Center
        Dim PlaneCenter = New Geometry.Point(0, 0, 0)
        ' Profile points, with x across the depth and y up: p6 = (0, H), p3 = (0.8 D, H), p5 = (D,
        ' 0.3 H) and p4 = (D, 0), so p3-p5 is the slope. With D = 0.3 and H = 0.6, p3 = (0.24,
        ' 0.6) and p5 = (0.3, 0.18).
        Dim p6 = PlaneCenter.Polar(HALF_PI, H)
        Dim p3 = p6.Polar(0, D * 0.8)
        Dim p4 = PlaneCenter.Polar(0, D)
        Dim p5 = p4.Polar(HALF_PI, H * 0.3)

        Dim p18 As New Polyline(True, {PlaneCenter, p6, p3, p5, p4})

        Dim LocalMatrix As New VectorDraw.Geometry.Matrix
        LocalMatrix.RotateXMatrix(HALF_PI)
        LocalMatrix.RotateZMatrix(-HALF_PI)
        LocalMatrix.TranslateMatrix(L / 2, D / 2, 0)

        LocalMatrix.TranslateMatrix(p0.TogPoint)

        ' Body extrusion; the panel below reuses LocalMatrix, so the two share orientation and
        ' position.
        resultList.AddRange(VelmeMex.Drawings.CommonSketches.GetExtruded3DPolyline(doc, p18, L, pColor, 1, LocalMatrix))

        ' The panel is the slope edge shifted 0.02 in +x and closed into a quadrilateral.
        Dim p15 = p3.Polar(0, 20 / 1000)
        Dim p16 = p5.Polar(0, 20 / 1000)

        Dim pPanel As New Polyline(True, {p3, p5, p16, p15})


        resultList.AddRange(VelmeMex.Drawings.CommonSketches.GetExtruded3DPolyline(doc, pPanel, L, System.Drawing.Color.Black, 1, LocalMatrix))
        If FCUTable.HasPlenumBox Then
            ' The inlet box fills the PlenumInletHeight just below Center, and the outlet box
            ' starts at Center raised by H. Both take D and L as their footprint and use the
            ' plenum colours.
            resultList.AddRange(VelmeMex.Drawings.CommonSketches.GetBoxFigures(doc, Me.Center.WithExtraZ(-PlenumInletHeight), D, L, PlenumInletHeight, 0, PlenumboxInletColor))
            resultList.AddRange(VelmeMex.Drawings.CommonSketches.GetBoxFigures(doc, Me.Center.WithExtraZ(H), D, L, PlenumOutletHeight, 0, PlenumboxOutletColor))
        End If

        Return resultList
    End Function

    ''' <summary>
    ''' Cabinet with a top-and-front outlet: a five-point profile whose corner at (D, H) is cut by a
    ''' 45° chamfer half the depth long on each leg. The profile is extruded along the length, and a
    ''' six-face grille is laid on the chamfer.
    ''' </summary>
    Public Function Get3DFigures_VersionWithCabinetAndAirOutletTopAndFront(doc As vdDocument,
                                                 pColor As System.Drawing.Color,
                                                 LenUnit As Integer) As List(Of vdFigure)
        Dim resultList = New List(Of vdFigure)

        Dim L = Units.ConvertDimensionsToLength(Me.Length, LenUnit)
        Dim D = Units.ConvertDimensionsToLength(Me.Depth, LenUnit)
        Dim H = Units.ConvertDimensionsToLength(Me.Height, LenUnit)

        Dim p0 = Me.Center
        Dim PlaneCenter = New Geometry.Point(0, 0, 0)
        Dim p1 = PlaneCenter.Polar(HALF_PI, H)
        Dim p2 = p1.Polar(0, D * 0.5)
        ' p3 = (D, H - D / 2): with D = 0.3 and H = 0.6, p2 = (0.15, 0.6) and p3 = (0.3, 0.45).
        Dim p3 = p2.Polar(0, D * 0.5).Polar(3 * System.Math.PI / 2, D * 0.5)
        Dim p4 = PlaneCenter.Polar(0, D)

        Dim p18 As New Polyline({PlaneCenter, p1, p2, p3, p4}) With {.IsClosed = True}

        Dim LocalMatrix As New VectorDraw.Geometry.Matrix
        LocalMatrix.RotateXMatrix(HALF_PI)
        LocalMatrix.RotateZMatrix(-HALF_PI)
        LocalMatrix.TranslateMatrix(L / 2, D / 2, 0)

        LocalMatrix.TranslateMatrix(p0.TogPoint)

        ' The body is extruded by L with the same rotate-then-translate matrix used by the other
        ' profile builders.
        resultList.AddRange(VelmeMex.Drawings.CommonSketches.GetExtruded3DPolyline(doc, p18, L, pColor, 1, LocalMatrix))

        Dim X0 = 0.02

        Dim N_GrilleFaces = 6
        Dim GrossGrilleWidth = L - 2 * X0

        ' The chamfer is (D / 2)·√2 ≈ D·1.414 / 2 long and is split into 2N + 1 bands: D = 0.3
        ' gives about 0.2121 / 13 ≈ 0.0163.
        Dim LinePitch = D * 1.414 / 2 / (2 * N_GrilleFaces + 1)

        Dim LocalMatrixGrillesOutlet = New VectorDraw.Geometry.Matrix
        ' Rotated π/4 about X to follow the chamfer, then placed at y = -D / 2 and z = H - D / 2 +
        ' 0.001, the chamfer's lower edge height plus a small offset.
        LocalMatrixGrillesOutlet.RotateXMatrix(PI / 4)
        LocalMatrixGrillesOutlet.TranslateMatrix(-L / 2 + X0, -D / 2, H - D / 2 + 0.001)

        resultList.AddRange(VelmeMex.Drawings.CommonSketches.GetFCUGrilles(doc, N_GrilleFaces, GrossGrilleWidth, LinePitch, LinePitch, System.Drawing.Color.Black, LocalMatrixGrillesOutlet))

        Return resultList
    End Function

    ''' <summary>
    ''' Cabinet body built from the plan outline. GetFilletedPolyline gives the chamfered footprint
    ''' and end pieces at Center; the footprint is extruded to H and raised by Foot. With feet, the
    ''' two end pieces are extruded Foot tall in gray, and a top grille plus an intake grille (front
    ''' or bottom, per FCUTable.AirIntake) complete the figure.
    ''' </summary>
    Public Function Get3DFigures_VersionWithCabinet(doc As vdDocument,
                                                 pColor As System.Drawing.Color,
                                                 LenUnit As Integer,
                                                 lADDFeet As Boolean) As List(Of vdFigure)
        Dim resultList = New List(Of vdFigure)

        Dim L = Units.ConvertDimensionsToLength(Me.Length, LenUnit)
        Dim D = Units.ConvertDimensionsToLength(Me.Depth, LenUnit)
        Dim H = Units.ConvertDimensionsToLength(Me.Height, LenUnit)
        ' Foot is 0.1 with feet and 0 without, so the same code either lifts the body onto the
        ' feet or leaves it unlifted.
        Dim Foot As Double = If(lADDFeet, CDbl(100.0) / 1000, 0)

        Dim IntrernalRect As New Geometry.Polyline
        Dim LeftFoot As New Geometry.Polyline
        Dim RightFoot As New Geometry.Polyline
        Dim p0 = Me.Center
        ' The footprint polylines already include Center's position, so LocalMatrix only needs to
        ' lift the body.
        Dim p As Geometry.Polyline = GetFilletedPolyline(p0, 0, IntrernalRect, LeftFoot, RightFoot)

        Dim LocalMatrix = New VectorDraw.Geometry.Matrix
        LocalMatrix.TranslateMatrix(0, 0, Foot)

        'MAIN BODY
        resultList.AddRange(VelmeMex.Drawings.CommonSketches.GetExtruded3DPolyline(doc, p, H, pColor, 1, LocalMatrix))

        'feet
        If lADDFeet Then
            ' The feet get no matrix argument, so they are not lifted and fill the Foot gap under
            ' the body.
            resultList.AddRange(VelmeMex.Drawings.CommonSketches.GetExtruded3DPolyline(doc, LeftFoot, Foot, System.Drawing.Color.Gray, 0))
            resultList.AddRange(VelmeMex.Drawings.CommonSketches.GetExtruded3DPolyline(doc, RightFoot, Foot, System.Drawing.Color.Gray, 0))
        End If

        Dim X0 = 0.1

        Dim N_GrilleFaces = 5
        Dim GrossGrilleWidth = L - 2 * X0

        ' The top grille pitch divides the depth into 11 bands for N = 5: D = 0.33 gives 0.03.
        Dim PitchGrille = D / (2 * N_GrilleFaces + 1)

        Dim MatrixGrilles1 = New VectorDraw.Geometry.Matrix
        ' The top grille sits 0.001 above the lifted top, at H + Foot.
        MatrixGrilles1.TranslateMatrix(-L / 2 + X0, -D / 2 + PitchGrille, H + 0.001 + Foot)

        resultList.AddRange(VelmeMex.Drawings.CommonSketches.GetFCUGrilles(doc, N_GrilleFaces, GrossGrilleWidth, PitchGrille, PitchGrille, System.Drawing.Color.Black, MatrixGrilles1))
        Dim MatrixGrilles2 = New VectorDraw.Geometry.Matrix

        ' A front intake stands the grille up with a 90° X rotation just in front of the face, at
        ' y = -D / 2 - 0.001. Any other intake puts it 0.001 below the body's base at z = Foot.
        If Me.FCUTable.AirIntake = AirIntakeLocation.Front Then
            MatrixGrilles2.RotateXMatrix(HALF_PI)
            MatrixGrilles2.TranslateMatrix(-L / 2 + X0, -D / 2 - 0.001, PitchGrille)
        Else
            MatrixGrilles2.TranslateMatrix(-L / 2 + X0, -D / 2 + PitchGrille, Foot - 0.001)
        End If
        resultList.AddRange(VelmeMex.Drawings.CommonSketches.GetFCUGrilles(doc, N_GrilleFaces, GrossGrilleWidth, PitchGrille, PitchGrille, System.Drawing.Color.Black, MatrixGrilles2))

        Return resultList
    End Function

#End Region

#Region "Operating Characteristic Curves"
    ''' <summary>
    ''' Formats the 45_40 heating capacity for display. With three speeds and a speed other than
    ''' None, it shows one value, the unit description and the speed name, such as "1,800
    ''' &lt;unit&gt; (Medium)". Otherwise it shows min-max when min is positive, max alone when only
    ''' max is positive, or "-".
    ''' </summary>
    Public Function GetPn_H_45_40(fanSpeed As FCUFanSpeed, powerUnit As Integer) As String
        Dim unitDescription = Units.UnitConverter.GetUnitDescription(powerUnit)
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    Return $"{QHmin_45_40:N0} {unitDescription} ({fanSpeed})"
                Case FCUFanSpeed.Medium
                    Return $"{QHmed_45_40:N0} {unitDescription} ({fanSpeed})"
                Case Else
                    Return $"{QHmax_45_40:N0} {unitDescription} ({fanSpeed})"
            End Select
        Else

            ' Range example: QHmin 1200 and QHmax 2500 give "1,200-2,500" plus the unit
            ' description, with group separators that follow the current culture.
            If Me.QHmin_45_40 > 0 Then
                Return $"{Me.QHmin_45_40:N0}-{Me.QHmax_45_40:N0} {unitDescription}"
            Else
                If Me.QHmax_45_40 > 0 Then
                    Return $"{Me.QHmax_45_40:N0} {unitDescription}"
                Else
                    Return "-"
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Same display rules as GetPn_H_45_40, applied to the 50_45 heating values.
    ''' </summary>
    Public Function GetPn_H_50_45(fanSpeed As FCUFanSpeed, powerUnit As Integer) As String
        Dim unitDescription = Units.UnitConverter.GetUnitDescription(powerUnit)
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    Return $"{QHmin_50_45:N0} {unitDescription} ({fanSpeed})"
                Case FCUFanSpeed.Medium
                    Return $"{QHmed_50_45:N0} {unitDescription} ({fanSpeed})"
                Case Else
                    Return $"{QHmax_50_45:N0} {unitDescription} ({fanSpeed})"
            End Select
        Else

            If Me.QHmin_50_45 > 0 Then
                Return $"{Me.QHmin_50_45:N0}-{Me.QHmax_50_45:N0} {unitDescription}"
            Else
                If Me.QHmax_50_45 > 0 Then
                    Return $"{Me.QHmax_50_45:N0} {unitDescription}"
                Else
                    Return "-"
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Same display rules, applied to the 70_60 heating values.
    ''' </summary>
    Public Function GetPn_H_70_60(fanSpeed As FCUFanSpeed, powerUnit As Integer) As String
        Dim unitDescription = Units.UnitConverter.GetUnitDescription(powerUnit)
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    Return $"{QHmin_70_60:N0} {unitDescription} ({fanSpeed})"
                Case FCUFanSpeed.Medium
                    Return $"{QHmed_70_60:N0} {unitDescription} ({fanSpeed})"
                Case Else
                    Return $"{QHmax_70_60:N0} {unitDescription} ({fanSpeed})"
            End Select
        Else

            If Me.QHmin_70_60 > 0 Then
                Return $"{Me.QHmin_70_60:N0}-{Me.QHmax_70_60:N0} {unitDescription}"
            Else
                If Me.QHmax_70_60 > 0 Then
                    Return $"{Me.QHmax_70_60:N0} {unitDescription}"
                Else
                    Return "-"
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Same display rules, applied to the 7_12 Qt cooling values.
    ''' </summary>
    Public Function getPn_CT_7_12(fanSpeed As FCUFanSpeed, powerUnit As Integer) As String
        Dim unitDescription = Units.UnitConverter.GetUnitDescription(powerUnit)
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    Return $"{Qt_C_min_7_12:N0} {unitDescription} ({fanSpeed})"
                Case FCUFanSpeed.Medium
                    Return $"{Qt_C_med_7_12:N0} {unitDescription} ({fanSpeed})"
                Case Else
                    Return $"{Qt_C_max_7_12:N0} {unitDescription} ({fanSpeed})"
            End Select
        Else

            If Me.Qt_C_min_7_12 > 0 Then
                Return $"{Me.Qt_C_min_7_12:N0}-{Me.Qt_C_max_7_12:N0} {unitDescription}"
            Else
                If Me.Qt_C_max_7_12 > 0 Then
                    Return $"{Me.Qt_C_max_7_12:N0} {unitDescription}"
                Else
                    Return "-"
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Same display rules, applied to the 7_12 Qs cooling values.
    ''' </summary>
    Public Function GetPn_CS_7_12(fanSpeed As FCUFanSpeed, powerUnit As Integer) As String
        Dim unitDescription = Units.UnitConverter.GetUnitDescription(powerUnit)
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    Return $"{Qs_C_min_7_12:N0} {unitDescription} ({fanSpeed})"
                Case FCUFanSpeed.Medium
                    Return $"{Qs_C_med_7_12:N0} {unitDescription} ({fanSpeed})"
                Case Else
                    Return $"{Qs_C_max_7_12:N0} {unitDescription} ({fanSpeed})"
            End Select
        Else

            If Me.Qs_C_min_7_12 > 0 Then
                Return $"{Me.Qs_C_min_7_12:N0}-{Me.Qs_C_max_7_12:N0} {unitDescription}"
            Else
                If Me.Qs_C_max_7_12 > 0 Then
                    Return $"{Me.Qs_C_max_7_12:N0} {unitDescription}"
                Else
                    Return "-"
                End If
            End If
        End If
    End Function

    'Find heating capacity at the actual incoming water temperature
    Public Function GetQHc(fanSpeed As FCUFanSpeed, incomingHotWaterTemperature As Double) As Double
        ' The 50_45 and 70_60 values for the chosen speed are the points at T1 and T2. These start
        ' at 50 and 70 and go through FCUTable.ConfirmHeatingRatedWaterTemperatures before the
        ' linear interpolation at the incoming temperature.
        Dim T1 = 50.0
        Dim T2 = 70.0
        Me.FCUTable.ConfirmHeatingRatedWaterTemperatures(T1, T2)
        Dim QHAtT1, QHAtT2 As Double
        ' Without three speeds, or with speed None, the max values are used. Example at the
        ' default temperatures: 2000 at 50 and 3000 at 70 give 2500 at 60.
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    QHAtT1 = Me.QHmin_50_45
                    QHAtT2 = Me.QHmin_70_60
                Case FCUFanSpeed.Medium
                    QHAtT1 = Me.QHmed_50_45
                    QHAtT2 = Me.QHmed_70_60
                Case Else
                    QHAtT1 = Me.QHmax_50_45
                    QHAtT2 = Me.QHmax_70_60
            End Select
        Else
            QHAtT1 = Me.QHmax_50_45
            QHAtT2 = Me.QHmax_70_60
        End If

        Dim result As Double = Math.Util.LinearIntepolation(T1, QHAtT1, T2, QHAtT2, incomingHotWaterTemperature)
        Return result
    End Function

    ''' <summary>
    ''' Cooling counterpart for the Qs values: the points at 7 and 10, after
    ''' ConfirmCoolingRatedWaterTemperatures, come from the 7_12 and 10_15 sets.
    ''' </summary>
    Public Function GetPc_CS(fanSpeed As FCUFanSpeed, incomingColdWaterTemperature As Double) As Double

        Dim pnAtT1, pnAtT2 As Double
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    pnAtT1 = Me.Qs_C_min_7_12
                    pnAtT2 = Me.Qs_C_min_10_15
                Case FCUFanSpeed.Medium
                    pnAtT1 = Me.Qs_C_med_7_12
                    pnAtT2 = Me.Qs_C_med_10_15
                Case Else
                    pnAtT1 = Me.Qs_C_max_7_12
                    pnAtT2 = Me.Qs_C_max_10_15
            End Select
        Else
            ' The single-speed fallback here takes the min values, whereas GetQHc takes max.
            ' Example: 1500 at 7 and 1100 at 10 give 1300 at 8.5.
            pnAtT1 = Me.Qs_C_min_7_12
            pnAtT2 = Me.Qs_C_min_10_15
        End If
        Dim T1 = 7.0
        Dim T2 = 10.0
        Me.FCUTable.ConfirmCoolingRatedWaterTemperatures(T1, T2)
        Return Math.Util.LinearIntepolation(T1, pnAtT1, T2, pnAtT2, incomingColdWaterTemperature)
    End Function

    ''' <summary>
    ''' Same interpolation for the Qt values; its single-speed fallback is also the min pair.
    ''' </summary>
    Public Function GetPc_CT(fanSpeed As FCUFanSpeed, incomingColdWaterTemperature As Double) As Double

        Dim pnAtT1, pnAtT2 As Double
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    pnAtT1 = Me.Qt_C_min_7_12
                    pnAtT2 = Me.Qt_C_min_10_15
                Case FCUFanSpeed.Medium
                    pnAtT1 = Me.Qt_C_med_7_12
                    pnAtT2 = Me.Qt_C_med_10_15
                Case Else
                    pnAtT1 = Me.Qt_C_max_7_12
                    pnAtT2 = Me.Qt_C_max_10_15
            End Select
        Else
            pnAtT1 = Me.Qt_C_min_7_12
            pnAtT2 = Me.Qt_C_min_10_15
        End If
        Dim T1 = 7.0
        Dim T2 = 10.0
        Me.FCUTable.ConfirmCoolingRatedWaterTemperatures(T1, T2)
        Return Math.Util.LinearIntepolation(T1, pnAtT1, T2, pnAtT2, incomingColdWaterTemperature)
    End Function

    ''' <summary>
    ''' Heating interpolation with the min pair as the single-speed fallback; with three speeds it
    ''' matches GetQHc for the same speed.
    ''' </summary>
    Public Function GetPc_H_min(fanSpeed As FCUFanSpeed, incomingHotWaterTemperature As Double) As Double

        Dim pnAtT1, pnAtT2 As Double
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    pnAtT1 = Me.QHmin_50_45
                    pnAtT2 = Me.QHmin_70_60
                Case FCUFanSpeed.Medium
                    pnAtT1 = Me.QHmed_50_45
                    pnAtT2 = Me.QHmed_70_60
                Case Else
                    pnAtT1 = Me.QHmax_50_45
                    pnAtT2 = Me.QHmax_70_60
            End Select
        Else
            pnAtT1 = Me.QHmin_50_45
            pnAtT2 = Me.QHmin_70_60
        End If
        Dim T1 = 50.0
        Dim T2 = 70.0
        Me.FCUTable.ConfirmHeatingRatedWaterTemperatures(T1, T2)
        Return Math.Util.LinearIntepolation(T1, pnAtT1, T2, pnAtT2, incomingHotWaterTemperature)
    End Function

    ''' <summary>
    ''' Speed-independent: it interpolates the max-speed 50_45 and 70_60 capacities, so it equals
    ''' GetQHc's single-speed result.
    ''' </summary>
    Public Function GetPc_H_max(incomingHotWaterTemperature As Double) As Double

        Dim pnAtT1 = Me.QHmax_50_45
        Dim pnAtT2 = Me.QHmax_70_60
        Dim T1 = 50.0
        Dim T2 = 70.0
        Me.FCUTable.ConfirmHeatingRatedWaterTemperatures(T1, T2)
        Return Math.Util.LinearIntepolation(T1, pnAtT1, T2, pnAtT2, incomingHotWaterTemperature)
    End Function

    ''' <summary>
    ''' Returns the interpolated heating water flow in circuit flow units, with the table's heating
    ''' rating conditions picking the two points. A first condition of Tw_45_40_Ta_20 gives 45,
    ''' paired with 50 or 70 depending on the second condition. A first condition of Tw_50_45_Ta_20
    ''' gives 50 and 70.
    ''' </summary>
    Public Function GetGwc_H(fanSpeed As FCUFanSpeed, incomingHotWaterTemperature As Double, units As Units) As Double
        ''Should return circuit water flowrate and not actual circuit flowrate.
        Dim GwAt1 As Double = 0
        Dim GwAt2 As Double = 0
        Dim T1 As Double = 0
        Dim T2 As Double = 0
        ' Any other first condition leaves both temperatures and both flows at 0 when they reach
        ' the confirmation and interpolation calls.
        If Me.FCUTable.HeatingRatingConditions1 = RatingConditionForHeatingTests.Tw_45_40_Ta_20 Then
            GwAt1 = Me.GetGwn_H_45_40_ConvertToCircuitFlowRate(fanSpeed, units)
            T1 = 45
            If Me.FCUTable.HeatingRatingConditions2 = RatingConditionForHeatingTests.Tw_50_45_Ta_20 Then
                GwAt2 = Me.GetGwn_H_50_45_ConvertToCircuitFlowRate(fanSpeed, units)
                T2 = 50
            Else
                GwAt2 = Me.GetGwn_H_70_60_ConvertToCircuitFlowRate(fanSpeed, units)
                T2 = 70
            End If
        ElseIf Me.FCUTable.HeatingRatingConditions1 = RatingConditionForHeatingTests.Tw_50_45_Ta_20 Then
            GwAt1 = Me.GetGwn_H_50_45_ConvertToCircuitFlowRate(fanSpeed, units)
            GwAt2 = Me.GetGwn_H_70_60_ConvertToCircuitFlowRate(fanSpeed, units)
            T1 = 50
            T2 = 70
        End If
        Me.FCUTable.ConfirmHeatingRatedWaterTemperatures(T1, T2)
        Return Math.Util.LinearIntepolation(T1, GwAt1, T2, GwAt2, incomingHotWaterTemperature)
    End Function

    ''' <summary>
    ''' Pressure drop for the chosen speed, interpolated between the 50_45 and 70_60 values with no
    ''' unit conversion.
    ''' </summary>
    Public Function GetDpwc_H(fanSpeed As FCUFanSpeed, incomingHotWaterTemperature As Double) As Double

        Dim DpAt1 = Me.GetDpn_H_50_45(fanSpeed)
        Dim DpAt2 = Me.GetDpn_H_70_60(fanSpeed)
        Dim T1 = 50.0
        Dim T2 = 70.0
        Me.FCUTable.ConfirmHeatingRatedWaterTemperatures(T1, T2)
        Return Math.Util.LinearIntepolation(T1, DpAt1, T2, DpAt2, incomingHotWaterTemperature)
    End Function

    ''' <summary>
    ''' Speed-independent: uses the max-speed Qt values at 7 and 10.
    ''' </summary>
    Public Function GetPc_CT_max(incomingColdWaterTemperature As Double) As Double

        Dim pnAtT1 = Me.Qt_C_max_7_12
        Dim pnAtT2 = Me.Qt_C_max_10_15
        Dim T1 = 7.0
        Dim T2 = 10.0
        Me.FCUTable.ConfirmCoolingRatedWaterTemperatures(T1, T2)
        Return Math.Util.LinearIntepolation(T1, pnAtT1, T2, pnAtT2, incomingColdWaterTemperature)
    End Function

    ''' <summary>
    ''' Speed-independent: uses the max-speed Qs values at 7 and 10.
    ''' </summary>
    Public Function GetPc_CS_max(incomingColdWaterTemperature As Double) As Double

        Dim pnAtT1 = Me.Qs_C_max_7_12
        Dim pnAtT2 = Me.Qs_C_max_10_15
        Dim T1 = 7.0
        Dim T2 = 10.0
        Me.FCUTable.ConfirmCoolingRatedWaterTemperatures(T1, T2)
        Return Math.Util.LinearIntepolation(T1, pnAtT1, T2, pnAtT2, incomingColdWaterTemperature)
    End Function

    ''' <summary>
    ''' Each rated flow is converted to circuit flow units first and then interpolated between 7 and
    ''' 10.
    ''' </summary>
    Public Function GetGwc_C(fanSpeed As FCUFanSpeed, incomingColdWaterTemperature As Double, units As Units) As Double
        'Should return circuit water flow rate and not actual circuit flowrate
        Dim GwAt1 = Me.GetGwn_C_7_12_ConvertToCircuitFlowRate(fanSpeed, units)
        Dim GwAt2 = Me.GetGwn_C_10_15_ConvertToCircuitFlowRate(fanSpeed, units)
        Dim T1 = 7.0
        Dim T2 = 10.0
        Me.FCUTable.ConfirmCoolingRatedWaterTemperatures(T1, T2)
        Return Math.Util.LinearIntepolation(T1, GwAt1, T2, GwAt2, incomingColdWaterTemperature)
    End Function

    ''' <summary>
    ''' Cooling pressure drop for the chosen speed, interpolated between the 7_12 and 10_15 values
    ''' and left unconverted.
    ''' </summary>
    Public Function GetDpwc_C(fanSpeed As FCUFanSpeed, incomingColdWaterTemperature As Double) As Double

        Dim DpAt1 = Me.GetDpn_C_7_12(fanSpeed)
        Dim DpAt2 = Me.GetDpn_C_10_15(fanSpeed)
        Dim T1 = 7.0
        Dim T2 = 10.0
        Me.FCUTable.ConfirmCoolingRatedWaterTemperatures(T1, T2)
        Return Math.Util.LinearIntepolation(T1, DpAt1, T2, DpAt2, incomingColdWaterTemperature)
    End Function

    ''' <summary>
    ''' Picks the 70_60 heating flow for the speed, or max when single-speed or None. It then
    ''' converts the value from the project's water flow unit to the project's circuit water flow
    ''' unit.
    ''' </summary>
    Public Function GetGwn_H_70_60_ConvertToCircuitFlowRate(fanSpeed As FCUFanSpeed, projectUnits As Units) As Double
        Dim result As Double
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    result = Me.GwHmin_70_60
                Case FCUFanSpeed.Medium
                    result = Me.GwHmed_70_60
                Case Else
                    result = Me.GwHmax_70_60
            End Select
        Else
            result = GwHmax_70_60
        End If
        Return Units.UnitConverter.ChangeWaterFlowRateToCircuitWaterFlowRate(result, projectUnits.Unit_WaterFlowRate, projectUnits.Unit_CircuitWaterFlowRate)
    End Function

    ''' <summary>
    ''' Same selection and conversion, applied to the 7_12 cooling flow.
    ''' </summary>
    Public Function GetGwn_C_7_12_ConvertToCircuitFlowRate(fanSpeed As FCUFanSpeed, projectUnits As Units) As Double
        Dim result As Double
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    result = Me.GwCmin_7_12
                Case FCUFanSpeed.Medium
                    result = Me.GwCmed_7_12
                Case Else
                    result = Me.GwCmax_7_12
            End Select
        Else
            result = Me.GwCmax_7_12
        End If
        Return Units.UnitConverter.ChangeWaterFlowRateToCircuitWaterFlowRate(result, projectUnits.Unit_WaterFlowRate, projectUnits.Unit_CircuitWaterFlowRate)
    End Function

    ''' <summary>
    ''' Same selection and conversion, applied to the 10_15 cooling flow.
    ''' </summary>
    Public Function GetGwn_C_10_15_ConvertToCircuitFlowRate(fanSpeed As FCUFanSpeed, projectUnits As Units) As Double
        Dim result As Double
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    result = Me.GwCmin_10_15
                Case FCUFanSpeed.Medium
                    result = Me.GwCmed_10_15
                Case Else
                    result = Me.GwCmax_10_15
            End Select
        Else
            result = Me.GwCmax_10_15
        End If
        Return Units.UnitConverter.ChangeWaterFlowRateToCircuitWaterFlowRate(result, projectUnits.Unit_WaterFlowRate, projectUnits.Unit_CircuitWaterFlowRate)
    End Function

    ''' <summary>
    ''' Same selection and conversion, applied to the 50_45 heating flow.
    ''' </summary>
    Public Function GetGwn_H_50_45_ConvertToCircuitFlowRate(fanSpeed As FCUFanSpeed, projectUnits As Units) As Double
        Dim result As Double
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    result = Me.GwHmin_50_45
                Case FCUFanSpeed.Medium
                    result = Me.GwHmed_50_45
                Case Else
                    result = Me.GwHmax_50_45
            End Select
        Else
            result = Me.GwHmax_50_45
        End If
        Return Units.UnitConverter.ChangeWaterFlowRateToCircuitWaterFlowRate(result, projectUnits.Unit_WaterFlowRate, projectUnits.Unit_CircuitWaterFlowRate)
    End Function

    ''' <summary>
    ''' Same selection and conversion, applied to the 45_40 heating flow; GetGwc_H uses the result
    ''' as the point at 45.
    ''' </summary>
    Public Function GetGwn_H_45_40_ConvertToCircuitFlowRate(fanSpeed As FCUFanSpeed, projectUnits As Units) As Double
        Dim result As Double
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    result = Me.GwHmin_45_40
                Case FCUFanSpeed.Medium
                    result = Me.GwHmed_45_40
                Case Else
                    result = Me.GwHmax_45_40
            End Select
        Else
            result = Me.GwHmax_45_40
        End If
        Return Units.UnitConverter.ChangeWaterFlowRateToCircuitWaterFlowRate(result, projectUnits.Unit_WaterFlowRate, projectUnits.Unit_CircuitWaterFlowRate)
    End Function

    ''' <summary>
    ''' Raw pressure-drop selector: the speed's value when three speeds exist, otherwise max, with
    ''' no unit conversion.
    ''' </summary>
    Public Function GetDpn_C_7_12(fanSpeed As FCUFanSpeed) As Double
        Dim result As Double
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    result = Me.DpCmin_7_12
                Case FCUFanSpeed.Medium
                    result = Me.DpCmed_7_12
                Case Else
                    result = Me.DpCmax_7_12
            End Select
        Else
            result = Me.DpCmax_7_12
        End If
        Return result
    End Function

    ''' <summary>
    ''' Same selector, applied to the 10_15 cooling pressure drops.
    ''' </summary>
    Public Function GetDpn_C_10_15(fanSpeed As FCUFanSpeed) As Double
        Dim result As Double
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    result = Me.DpCmin_10_15
                Case FCUFanSpeed.Medium
                    result = Me.DpCmed_10_15
                Case Else
                    result = Me.DpCmax_10_15
            End Select
        Else
            result = Me.DpCmax_10_15
        End If
        Return result
    End Function

    ''' <summary>
    ''' Same selector, applied to the 50_45 heating pressure drops.
    ''' </summary>
    Public Function GetDpn_H_50_45(fanSpeed As FCUFanSpeed) As Double
        Dim result As Double
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    result = Me.DpHmin_50_45
                Case FCUFanSpeed.Medium
                    result = Me.DpHmed_50_45
                Case Else
                    result = Me.DpHmax_50_45
            End Select
        Else
            result = Me.DpHmax_50_45
        End If
        Return result
    End Function

    ''' <summary>
    ''' Same selector, applied to the 45_40 heating pressure drops.
    ''' </summary>
    Public Function GetDpn_H_45_40(fanSpeed As FCUFanSpeed) As Double
        Dim result As Double
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    result = Me.DpHmin_45_40
                Case FCUFanSpeed.Medium
                    result = Me.DpHmed_45_40
                Case Else
                    result = Me.DpHmax_45_40
            End Select
        Else
            result = Me.DpHmax_45_40
        End If
        Return result
    End Function

    ''' <summary>
    ''' Same selector, applied to the 70_60 heating pressure drops.
    ''' </summary>
    Public Function GetDpn_H_70_60(fanSpeed As FCUFanSpeed) As Double
        Dim result As Double
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    result = Me.DpHmin_70_60
                Case FCUFanSpeed.Medium
                    result = Me.DpHmed_70_60
                Case Else
                    result = Me.DpHmax_70_60
            End Select
        Else
            result = Me.DpHmax_70_60
        End If
        Return result
    End Function

    ''' <summary>
    ''' Air flow for display. Unlike the capacity strings there is no range fallback, so a fan
    ''' without three speeds, or speed None, shows "-".
    ''' </summary>
    Public Function GetFanAirFlow(fanSpeed As FCUFanSpeed, airFlowRateUnit As Integer) As String
        Dim unitDescription = Units.UnitConverter.GetUnitDescription(airFlowRateUnit)
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    Return $"{Me.Air_Flow1:N0} {unitDescription}"
                Case FCUFanSpeed.Medium
                    Return $"{Me.Air_Flow2:N0} {unitDescription}"
                Case Else
                    Return $"{Me.Air_Flow3:N0} {unitDescription}"
            End Select
        End If
        Return "-"
    End Function

    ''' <summary>
    ''' Sound pressure with one decimal and a fixed db(A) suffix, or "-" under the same conditions
    ''' as GetFanAirFlow.
    ''' </summary>
    Public Function GetSoundPressureLevel(fanSpeed As FCUFanSpeed) As String
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    Return $"{Me.SoundPressureLevel1:N1} db(A)"
                Case FCUFanSpeed.Medium
                    Return $"{Me.SoundPressureLevel2:N1} db(A)"
                Case Else
                    Return $"{Me.SoundPressureLevel3:N1} db(A)"
            End Select
        End If
        Return "-"
    End Function

    ''' <summary>
    ''' Sound power, formatted and guarded the same way as sound pressure.
    ''' </summary>
    Public Function GetSoundPowerLevel(fanSpeed As FCUFanSpeed) As String
        If Me.HasFanWithThreeSpeeds AndAlso fanSpeed <> FCUFanSpeed.None Then
            Select Case fanSpeed
                Case FCUFanSpeed.Low
                    Return $"{Me.SoundPowerLevel1:N1} db(A)"
                Case FCUFanSpeed.Medium
                    Return $"{Me.SoundPowerLevel2:N1} db(A)"
                Case Else
                    Return $"{Me.SoundPowerLevel3:N1} db(A)"
            End Select
        End If
        Return "-"
    End Function

#End Region

    ''' <summary>
    ''' Spacing between inlet spigot centres, default 230 mm; ConnectionInletSpigots uses it unless
    ''' the emitter supplies ByUser plenum data.
    ''' </summary>
    ReadOnly _SpigotInletDistance As New TDoubleU(230, PropertyUnitType.Length, "P1", "N1")

    Public Property SpigotInletDistance As Double
        Get
            Return Me._SpigotInletDistance.Value
        End Get
        Set(ByVal value As Double)
            Me._SpigotInletDistance.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Inlet spigot count, default 2; with the default spacing, the row sits at 385 and 615 mm on a
    ''' 1000 mm unit.
    ''' </summary>
    ReadOnly _NoOfSpigotsInlet As New TInteger(2, "n1")

    Public Property NoOfSpigotsInlet As Integer
        Get
            Return Me._NoOfSpigotsInlet.Value
        End Get
        Set(ByVal value As Integer)
            Me._NoOfSpigotsInlet.Value = value
        End Set
    End Property


    ''' <summary>
    ''' Outlet spigot spacing, default 230 mm, read by ConnectionOutletSpigots.
    ''' </summary>
    ReadOnly _SpigotOutletDistance As New TDoubleU(230, PropertyUnitType.Length, "P2", "N1")

    Public Property SpigotOutletDistance As Double
        Get
            Return Me._SpigotOutletDistance.Value
        End Get
        Set(ByVal value As Double)
            Me._SpigotOutletDistance.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Outlet spigot count, default 2; a count of 0 produces an empty outlet row.
    ''' </summary>
    ReadOnly _NoOfSpigotsOutlet As New TInteger(2, "n2")

    Public Property NoOfSpigotsOutlet As Integer
        Get
            Return Me._NoOfSpigotsOutlet.Value
        End Get
        Set(ByVal value As Integer)
            Me._NoOfSpigotsOutlet.Value = value
        End Set
    End Property

End Class

End Namespace
