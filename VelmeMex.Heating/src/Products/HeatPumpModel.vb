' Describes one heat pump product model: an outdoor unit and, for split units, an indoor unit,
' with refrigerant and water connections, rated cooling and heating performance, electrical data
' and a list of measured capacity points. Most public properties forward to a private value
' wrapper held in a ReadOnly field, so the wrapper object stays fixed while only its Value
' changes. The owning HeatPumpTable, reached through the inherited Table, supplies the pump type
' and fan location. These decide which unit's dimensions place the water ports and which figures
' the 2D and 3D drawing methods build. Cooling and heating capacity points share one list and are
' separated by their runtime type, then queried for value ranges, single lookups and a pivoted
' DataTable of capacity and power input per air and water temperature.
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Sketches.Sketcher2D
Imports VelmeMex.Climatisation
Imports VelmeMex.Compression.Zip
Imports VelmeMex.DataStructures.ExtensionMethods
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.CommonSketches
Imports VelmeMex.Drawings.Constants
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.Dialogs
Imports VelmeMex.TSystem
Imports VelmeMex.Units
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdLinetypes
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Serialize

Namespace Products
''' <summary>
''' Port, 3D and 2D figure members read HeatPumpTable.HeatPumpType or HeatPumpTable.FanLocation, so
''' a table has to be assigned before they are used.
''' </summary>
Public Class HeatPumpModel
    Inherits VelmeMex.Products.Model

    ''' <summary>
    ''' Creates a model with no name and no owning table; HeatPumpTable must be assigned before any
    ''' member that reads it.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Overrides Sub Initialize()
        MyBase.Initialize()
    End Sub

    ''' <summary>
    ''' SortNo is a 1-based position: SortNo 1 inserts this model at index 0 of table.Models, and
    ''' SortNo 3 puts it before the entry now at index 2. With no table the model is created but not
    ''' added anywhere.
    ''' </summary>
    Public Sub New(ByVal SortNo As Integer, ByVal Name As String, Optional ByVal table As HeatPumpTable = Nothing)
        MyBase.New(Name)

        If table IsNot Nothing Then
            table.Models.Insert(SortNo - 1, Me)
        End If

    End Sub

#Region "Fields"

#Region "Location"

    ''' <summary>
    ''' Heating air temperatures, seeded with 13 values from -20 to 20, held in a list wrapper whose
    ''' Values list is exposed by Tair_Heating.
    ''' </summary>
    Private ReadOnly _Tair_Heating As New TListDoubleU(201,
                                                  New Double() {-20, -15, -10, -8, -5, 0, 2, 5, 6, 10, 11, 15, 20}, "", "", "", "", "")
    Public ReadOnly Property Tair_Heating() As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Double)
        Get
            Return _Tair_Heating.Values
        End Get
    End Property

    ''' <summary>
    ''' Linear scan for the largest entry. An empty list returns 0 instead of failing, and the
    ''' seeded list gives 20.
    ''' </summary>
    Public ReadOnly Property MaxTairHeating As Double
        Get
            If Tair_Heating.Count = 0 Then Return 0
            Dim value As Double = Tair_Heating.Item(0)
            For i As Integer = 1 To Tair_Heating.Count - 1
                If value < Tair_Heating.Item(i) Then value = Tair_Heating.Item(i)
            Next
            Return value
        End Get
    End Property

    ''' <summary>
    ''' Mirror of MaxTairHeating for the smallest entry: 0 on an empty list, -20 for the seeded
    ''' list.
    ''' </summary>
    Public ReadOnly Property MinTairHeating As Double
        Get
            If Tair_Heating.Count = 0 Then Return 0
            Dim value As Double = Tair_Heating.Item(0)
            For i As Integer = 1 To Tair_Heating.Count - 1
                If value > Tair_Heating.Item(i) Then value = Tair_Heating.Item(i)
            Next
            Return value
        End Get
    End Property

    ''' <summary>
    ''' Alias over the inherited Table, so reading or setting either name changes the same owning
    ''' table.
    ''' </summary>
    Public Property HeatPumpTable As HeatPumpTable
        Get
            Return Table
        End Get
        Set(ByVal value As HeatPumpTable)
            Table = value
        End Set
    End Property

    ''' <summary>
    ''' H1, W1 and D1 are the outdoor unit height, length and depth passed through
    ''' ConvertDimensionsToLength with code 801. Drawing and port placement use these converted
    ''' lengths, not the raw OU_ properties.
    ''' </summary>
    Private ReadOnly Property H1 As Double
        Get
            Return ConvertDimensionsToLength(Me.OU_Height, 801)
        End Get
    End Property

    Private ReadOnly Property W1 As Double
        Get
            Return ConvertDimensionsToLength(Me.OU_Length, 801)
        End Get
    End Property

    Private ReadOnly Property D1 As Double
        Get
            Return ConvertDimensionsToLength(Me.OU_Depth, 801)
        End Get
    End Property

    ''' <summary>
    ''' H2, W2 and D2 do the same for the indoor unit, with the same code 801, and size the indoor
    ''' outline, its extrusion and the split-type water ports.
    ''' </summary>
    Private ReadOnly Property H2 As Double
        Get
            Return ConvertDimensionsToLength(Me.IU_Height, 801)
        End Get
    End Property

    Private ReadOnly Property W2 As Double
        Get
            Return ConvertDimensionsToLength(Me.IU_Length, 801)
        End Get
    End Property

    Private ReadOnly Property D2 As Double
        Get
            Return ConvertDimensionsToLength(Me.IU_Depth, 801)
        End Get
    End Property

#End Region

#Region "Pipeline connections"

    ''' <summary>
    ''' Refrigerant line limits. Like the other wrappers here, the field is ReadOnly, so the setter
    ''' changes only the wrapper's Value.
    ''' </summary>
    Private ReadOnly _REFRIGERANT_PIPE_Lmax As New TDoubleU(20, 801, "Lmax", "N1")
    Public Property REFRIGERANT_PIPE_Lmax() As Double
        Get
            Return _REFRIGERANT_PIPE_Lmax.Value
        End Get
        Set(ByVal Value As Double)
            _REFRIGERANT_PIPE_Lmax.Value = Value
        End Set
    End Property

    Private ReadOnly _REFRIGERANT_PIPE_Lmin As New TDoubleU(5, 801, "Lmin", "N1")
    Public Property REFRIGERANT_PIPE_Lmin() As Double
        Get
            Return _REFRIGERANT_PIPE_Lmin.Value
        End Get
        Set(ByVal Value As Double)
            _REFRIGERANT_PIPE_Lmin.Value = Value
        End Set
    End Property

    Private ReadOnly _REFRIGERANT_PIPE_DHmax As New TDoubleU(5, 801, "DHmax", "N1")
    Public Property REFRIGERANT_PIPE_DHmax() As Double
        Get
            Return _REFRIGERANT_PIPE_DHmax.Value
        End Get
        Set(ByVal Value As Double)
            _REFRIGERANT_PIPE_DHmax.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Refrigerant connection on the front side of its unit. The field is not ReadOnly, so
    ''' FreonPort1's setter can replace the whole connection object, not only its values.
    ''' </summary>
    Private _REFRIGERANT_PIPE_OU_Point As ModelConnection =
        New ModelConnection(ModelConnection.Sides.Front, 150, 150, 34, 63, ModelConnection.PipeDNViewUnits.Flange, ModelConnection.TypeOfThread.Female)
    Public Property FreonPort1() As ModelConnection
        Get
            Return _REFRIGERANT_PIPE_OU_Point
        End Get
        Set(ByVal value As ModelConnection)
            _REFRIGERANT_PIPE_OU_Point = value
        End Set
    End Property

    ''' <summary>
    ''' Second refrigerant connection, on the rear side, exposed as FreonPort2 and replaceable in
    ''' the same way.
    ''' </summary>
    Private _REFRIGERANT_PIPE_IU_Point As ModelConnection =
        New ModelConnection(ModelConnection.Sides.Rear, 150, 50, 34, 63, ModelConnection.PipeDNViewUnits.Flange, ModelConnection.TypeOfThread.Female)
    Public Property FreonPort2() As ModelConnection
        Get
            Return _REFRIGERANT_PIPE_IU_Point
        End Get
        Set(ByVal value As ModelConnection)
            _REFRIGERANT_PIPE_IU_Point = value
        End Set
    End Property

#End Region

#Region "Cooling performance"

    ''' <summary>
    ''' Each rated capacity pairs with the EER that follows it. The capacity wrappers use code 1901,
    ''' the same code the capacity point classes use for CC and HC.
    ''' </summary>
    Private ReadOnly _QC_18_23 As New TDoubleU(0, 1901, "QC", "N2")
    Public Property QC_18_23() As Double
        Get
            Return _QC_18_23.Value
        End Get
        Set(ByVal Value As Double)
            _QC_18_23.Value = Value
        End Set
    End Property

    Private ReadOnly _EER_18_23 As New TDouble(0, "EER", "N2")
    Public Property EER_18_23() As Double
        Get
            Return _EER_18_23.Value
        End Get
        Set(ByVal Value As Double)
            _EER_18_23.Value = Value
        End Set
    End Property

    Private ReadOnly _QC_7_12 As New TDoubleU(0, 1901, "QC", "N2")
    Public Property QC_7_12() As Double
        Get
            Return _QC_7_12.Value
        End Get
        Set(ByVal Value As Double)
            _QC_7_12.Value = Value
        End Set
    End Property

    Private ReadOnly _EER_7_12 As New TDouble(0, "EER", "N2")
    Public Property EER_7_12() As Double
        Get
            Return _EER_7_12.Value
        End Get
        Set(ByVal Value As Double)
            _EER_7_12.Value = Value
        End Set
    End Property

#End Region

#Region "Heating performance"

    ''' <summary>
    ''' These four rated heating capacities are the fallback source of GetSteppedMaxHeatCapacity
    ''' when the model has no heating capacity points.
    ''' </summary>
    Private ReadOnly _QH_30_35 As New TDoubleU(0, 1901, "QH", "N2")

    Public Property QH_30_35() As Double
        Get
            Return _QH_30_35.Value
        End Get
        Set(ByVal Value As Double)
            _QH_30_35.Value = Value
        End Set
    End Property

    Private ReadOnly _COP_30_35 As New TDouble(0, "COP", "N2")
    Public Property COP_30_35() As Double
        Get
            Return _COP_30_35.Value
        End Get
        Set(ByVal Value As Double)
            _COP_30_35.Value = Value
        End Set
    End Property

    Private ReadOnly _QH_40_45 As New TDoubleU(0, 1901, "QH", "N2")
    Public Property QH_40_45() As Double
        Get
            Return _QH_40_45.Value
        End Get
        Set(ByVal Value As Double)
            _QH_40_45.Value = Value
        End Set
    End Property

    Private ReadOnly _COP_40_45 As New TDouble(0, "COP", "N2")
    Public Property COP_40_45() As Double
        Get
            Return _COP_40_45.Value
        End Get
        Set(ByVal Value As Double)
            _COP_40_45.Value = Value
        End Set
    End Property

    Private ReadOnly _QH_47_55 As New TDoubleU(0, 1901, "QH", "N2")
    Public Property QH_47_55() As Double
        Get
            Return _QH_47_55.Value
        End Get
        Set(ByVal Value As Double)
            _QH_47_55.Value = Value
        End Set
    End Property

    Private ReadOnly _COP_47_55 As New TDouble(0, "COP", "N2")
    Public Property COP_47_55() As Double
        Get
            Return _COP_47_55.Value
        End Get
        Set(ByVal Value As Double)
            _COP_47_55.Value = Value
        End Set
    End Property

    Private ReadOnly _QH_55_65 As New TDoubleU(0, 1901, "QH", "N2")
    Public Property QH_55_65() As Double
        Get
            Return _QH_55_65.Value
        End Get
        Set(ByVal Value As Double)
            _QH_55_65.Value = Value
        End Set
    End Property

    Private ReadOnly _COP_55_65 As New TDouble(0, "COP", "N2")
    Public Property COP_55_65() As Double
        Get
            Return _COP_55_65.Value
        End Get
        Set(ByVal Value As Double)
            _COP_55_65.Value = Value
        End Set
    End Property

#End Region


#Region "Electrical characteristics"

    Private ReadOnly _VOLTAGE As New TDoubleU(230, 4001, "U", "N0")
    Public Property VOLTAGE() As Double
        Get
            Return _VOLTAGE.Value
        End Get
        Set(ByVal Value As Double)
            _VOLTAGE.Value = Value
        End Set
    End Property

    Private ReadOnly _FREQUENCY As New TDoubleU(50, 3901, "f", "N0")
    Public Property FREQUENCY() As Double
        Get
            Return _FREQUENCY.Value
        End Get
        Set(ByVal Value As Double)
            _FREQUENCY.Value = Value
        End Set
    End Property

    Private ReadOnly _PHASES As New TInteger(1, "", "")
    Public Property PHASES() As Integer
        Get
            Return _PHASES.Value
        End Get
        Set(ByVal Value As Integer)
            _PHASES.Value = Value
        End Set
    End Property

#End Region

#Region "Indoor Unit"

    Public ReadOnly Property IU_Name() As String
        Get
            ' Splits Name on "+": for "AB 08 + XY 200" the indoor part is "XY 200". A name without
            ' "+" has no indoor part and returns "". Parts after the second are ignored.
            Dim lst As String() = Name.Split("+")
            If lst.Length >= 2 Then
                Return lst(1).Trim
            Else
                Return ""
            End If
        End Get
    End Property

    Private ReadOnly _IU_Length As New TDoubleU(500, 2001, "W", "N1")
    Public Property IU_Length() As Double
        Get
            Return _IU_Length.Value
        End Get
        Set(ByVal Value As Double)
            _IU_Length.Value = Value
        End Set
    End Property

    Private ReadOnly _IU_Height As New TDoubleU(800, 2001, "H", "N1")
    Public Property IU_Height() As Double
        Get
            Return _IU_Height.Value
        End Get
        Set(ByVal Value As Double)
            _IU_Height.Value = Value
        End Set
    End Property

    Private ReadOnly _IU_Depth As New TDoubleU(500, 2001, "D", "N1")
    Public Property IU_Depth() As Double
        Get
            Return _IU_Depth.Value
        End Get
        Set(ByVal Value As Double)
            _IU_Depth.Value = Value
        End Set
    End Property

    Private ReadOnly _IU_KG As New TDoubleU(0, 1101, "Wt", "N2")
    Public Property IU_KG() As Double
        Get
            Return _IU_KG.Value
        End Get
        Set(ByVal Value As Double)
            _IU_KG.Value = Value
        End Set
    End Property

    Private ReadOnly _IU_TANK_VOLUME As New TDoubleU(180, 3401, "DHW", "N0")
    Public Property IU_TANK_VOLUME() As Double
        Get
            Return _IU_TANK_VOLUME.Value
        End Get
        Set(ByVal Value As Double)
            _IU_TANK_VOLUME.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Catalogue number of the indoor unit; the outdoor unit's number is not held in this class.
    ''' </summary>
    Private ReadOnly _IU_Catalogue_No As New TString("", True, "")
    Public Property IU_Catalogue_No() As String
        Get
            Return _IU_Catalogue_No.Value
        End Get
        Set(ByVal Value As String)
            _IU_Catalogue_No.Value = Value
        End Set
    End Property

#End Region

#Region "Outdoor Unit"

    Public ReadOnly Property OU_Name As String
        Get
            ' Takes the text before the first "+", trimmed: "AB 08 + XY 200" gives "AB 08". A name
            ' with no "+" is returned whole, so a single-unit model gets its full name here.
            Dim lst As String() = Name.Split("+")
            If lst.Length >= 2 Then
                Return lst(0).Trim
            Else
                Return Name
            End If
        End Get
    End Property

    Private ReadOnly _OU_Length As New TDoubleU(900, 2001, "W", "N1")
    Public Property OU_Length() As Double
        Get
            Return _OU_Length.Value
        End Get
        Set(ByVal Value As Double)
            _OU_Length.Value = Value
        End Set
    End Property

    Private ReadOnly _OU_Height As New TDoubleU(1200, 2001, "H", "N1")
    Public Property OU_Height() As Double
        Get
            Return _OU_Height.Value
        End Get
        Set(ByVal Value As Double)
            _OU_Height.Value = Value
        End Set
    End Property

    Private ReadOnly _OU_Depth As New TDoubleU(400, 2001, "D", "N1")
    Public Property OU_Depth() As Double
        Get
            Return _OU_Depth.Value
        End Get
        Set(ByVal Value As Double)
            _OU_Depth.Value = Value
        End Set
    End Property

    Private ReadOnly _OU_KG As New TDoubleU(0, 1101, "Wt", "N2")
    Public Property OU_KG() As Double
        Get
            Return _OU_KG.Value
        End Get
        Set(ByVal Value As Double)
            _OU_KG.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Refrigerant name stored as free text, created with "R-410A"; nothing here checks it against
    ''' a list.
    ''' </summary>
    Private ReadOnly _OU_REFRIGERANT As New TString("R-410A", True, "N2")
    Public Property OU_REFRIGERANT() As String
        Get
            Return _OU_REFRIGERANT.Value
        End Get
        Set(ByVal Value As String)
            _OU_REFRIGERANT.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Fan count passed to the 3D outdoor-unit builders to decide how many fans they draw.
    ''' </summary>
    Private ReadOnly _OU_NUMBER_OF_FANS As New TInteger(1, "", "")
    Public Property OU_NUMBER_OF_FANS() As Integer
        Get
            Return _OU_NUMBER_OF_FANS.Value
        End Get
        Set(ByVal Value As Integer)
            _OU_NUMBER_OF_FANS.Value = Value
        End Set
    End Property


    Private ReadOnly _OU_RNC_A As New TDoubleU(0, 4101, "RNC", "N1")
    Public Property OU_RNC_A() As Double
        Get
            Return _OU_RNC_A.Value
        End Get
        Set(ByVal Value As Double)
            _OU_RNC_A.Value = Value
        End Set
    End Property

    Private ReadOnly _OU_CB_In As New TDoubleU(0, 4101, "In", "N0")
    Public Property OU_CB_In() As Double
        Get
            Return _OU_CB_In.Value
        End Get
        Set(ByVal Value As Double)
            _OU_CB_In.Value = Value
        End Set
    End Property

#End Region




    ''' <summary>
    ''' Electric heater count and per-heater rating; this class stores them but does not combine
    ''' them.
    ''' </summary>
    Private ReadOnly _NoOfElectricHeater As New TInteger(1, "", "")
    Public Property NoOFelectricHeater() As Integer
        Get
            Return _NoOfElectricHeater.Value
        End Get
        Set(ByVal Value As Integer)
            _NoOfElectricHeater.Value = Value
        End Set
    End Property


    Private ReadOnly _ElectricHeaterkW As New TDouble(1, "", "")
    Public Property ElectricHeaterkW() As Double
        Get
            Return _ElectricHeaterkW.Value
        End Get
        Set(ByVal Value As Double)
            _ElectricHeaterkW.Value = Value
        End Set
    End Property

#End Region

#Region "Methods"

#Region "Rendering"

    ''' <summary>
    ''' Builds the indoor unit footprint centred on p0 as a W2 by D2 box whose two corners on the
    ''' PolarDown side are cut by 45-degree chamfers. It also returns, through ControlBaseFace, an
    ''' open polyline along those cut edges for the control panel face.
    ''' </summary>
    Public Function GetFilletedPolylineIndoorUnit(ByVal p0 As Point, ByRef ControlBaseFace As Polyline) As Polyline
        Dim indoorUnitOutline As Polyline
        ' Leg length of each chamfer, in the same length space as W2 and D2.
        Dim Dfil As Double = 0.02
        ' From the centre, half the depth up and half the width left reaches the first corner, so
        ' the box ends up centred on p0.
        Dim pLU As Point = p0.PolarUp(D2 / 2).PolarLeft(W2 / 2)
        Dim pRU As Point = pLU.PolarRight(W2)
        ' Stops Dfil short of the far edge on the right side, where the right chamfer begins.
        Dim pRFil As Point = pRU.PolarDown(D2 - Dfil)
        Dim pRD As Point = pRU.PolarDown(D2)
        ' The bottom-right corner is pulled Dfil to the left, so the segment pRFil to pRD is the
        ' right chamfer.
        pRD = pRD.PolarLeft(Dfil)
        ' Moving W2 - 2*Dfil to the left leaves pLD Dfil inside the left edge: for W2 = 0.5 the
        ' straight bottom edge is 0.46 long.
        Dim pLD As Point = pRD.PolarLeft((W2 - 2 * Dfil))
        ' Mirrors pRFil on the left edge, so pLD to pLL is the left chamfer.
        Dim pLL As Point = pRFil.PolarLeft(W2)
        indoorUnitOutline = New Polyline(True, {pLU, pRU, pRFil, pRD, pLD, pLL})

        ' The ByRef argument is replaced by a new polyline, so whatever instance the caller passed
        ' is discarded.
        ControlBaseFace = New Polyline
        For Each point1 As Point In New List(Of Point) From {pRFil, pRD, pLD, pLL}
            ' Each vertex is offset 0.001 in the -π/2 direction, so the control face sits just off
            ' the outline's edges rather than on them.
            Dim point2 As Point = point1.Polar(-Math.PI / 2, 0.001)
            ControlBaseFace.Vertexes.Add(New Geometry.Vertex(point2))
        Next

        Return indoorUnitOutline
    End Function

#Region "Port1"

    ''' <summary>
    ''' Water inlet connection on the right side of the unit. The field is not ReadOnly, so Port1's
    ''' setter can swap the whole connection.
    ''' </summary>
    Private _WaterInlet As New ModelConnection(ModelConnection.Sides.Right, 150, 110, 34, 8, ModelConnection.PipeDNViewUnits.Flange, ModelConnection.TypeOfThread.Female)

    Public Property Port1() As ModelConnection
        Get
            Return _WaterInlet
        End Get
        Set(ByVal value As ModelConnection)
            _WaterInlet = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new inlet ConnectionPort on each read, paired with an outlet port. It is placed on
    ''' the outdoor box for monobloc pumps and on the indoor box for every other type, always
    ''' relative to the origin.
    ''' </summary>
    Public ReadOnly Property ConnectionPortWaterInlet(Optional OutletPairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim pa As Line
            ' Requires HeatPumpTable to be set: monobloc units carry the water ports on the
            ' outdoor unit, so they use W1/D1/H1, and all other types use the indoor W2/D2/H2.
            Select Case HeatPumpTable.HeatPumpType
                Case HeatPumpTypes.Monobloc
                    pa = Me.Port1.GetVectorOnSurface(Geometry.Point.Zero, 0, W1, D1, H1, ModelConnection.Directions.In)
                Case Else
                    pa = Me.Port1.GetVectorOnSurface(Geometry.Point.Zero, 0, W2, D2, H2, ModelConnection.Directions.In)
            End Select
            ' Marked as return water and drawn blue; the name is the model name plus " Port1".
            Dim Port1 As New ConnectionPort(pa, Me.Port1, ModelConnection.Directions.In, , PipeRunningFluid.HotWaterReturn, Color.Blue, Name & " Port1")
            ' Without a given pair, this builds the outlet and passes itself in, so the outlet
            ' sees a non-null argument and does not call back. The recursion therefore stops after
            ' one step, and each read yields fresh, mutually paired objects.
            If OutletPairPort Is Nothing Then OutletPairPort = ConnectionPortWaterOutlet(Port1)
            Port1.Pair = OutletPairPort
            Return Port1
        End Get
    End Property

#End Region

#Region "Port2"

    ''' <summary>
    ''' Water outlet connection on the right side, placed at 250 where the inlet is at 150 along the
    ''' first offset argument.
    ''' </summary>
    Private _WaterOutlet As New ModelConnection(ModelConnection.Sides.Right, 250, 110, 34, 8, ModelConnection.PipeDNViewUnits.Flange, ModelConnection.TypeOfThread.Female)

    Public Property Port2() As ModelConnection
        Get
            Return _WaterOutlet
        End Get
        Set(ByVal value As ModelConnection)
            _WaterOutlet = value
        End Set
    End Property

    ''' <summary>
    ''' Mirror of ConnectionPortWaterInlet for the outlet: same box choice, supply fluid and red
    ''' colour, and the same one-step pairing with a new inlet when none is passed.
    ''' </summary>
    Public ReadOnly Property ConnectionPortWaterOutlet(Optional InletPairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim pa As Line
            Select Case HeatPumpTable.HeatPumpType
                Case HeatPumpTypes.Monobloc
                    pa = Me.Port2.GetVectorOnSurface(Geometry.Point.Zero, 0, W1, D1, H1, ModelConnection.Directions.Out)
                Case Else
                    pa = Me.Port2.GetVectorOnSurface(Geometry.Point.Zero, 0, W2, D2, H2, ModelConnection.Directions.Out)
            End Select
            Dim Port2 As New ConnectionPort(pa, Me.Port2, ModelConnection.Directions.Out, , PipeRunningFluid.HotWaterSupply, Color.Red, Name & " Port2")
            If InletPairPort Is Nothing Then InletPairPort = ConnectionPortWaterInlet(Port2)
            Port2.Pair = InletPairPort
            Return Port2
        End Get
    End Property

#End Region

#End Region

    ''' <summary>
    ''' Plan view of the outdoor unit at the origin: the unit outline plus an arrow for the exiting
    ''' air. Pen and fill colours depend on selection and sketch type.
    ''' </summary>
    Public Function GetOutDoorUnit2DFigures(ByVal Document As vdDocument, ByVal selected As Boolean, ByVal sketchType As Sketcher2D.SketchType) As List(Of vdFigure)
        Dim unitList As New List(Of vdFigure)
        Dim pColor As Color = GetProperPenColor2D(selected, sketchType)
        Dim fColor As Color = GetProperFillColor2D(selected, sketchType)
        Dim pt As Geometry.Point = Geometry.Point.Zero

        Dim pMachineryOutline As New Polyline
        Dim pMotorOutline As New Polyline
        ' The 2D outline always draws the fans on the front side, whatever
        ' HeatPumpTable.FanLocation says; the 3D view is the one that follows the table.
        Dim pMachine As Polyline = GetFilletedPolylineOutDoorUnit(FanLocationSide.FrontSide, pt, H1, W1, D1, pMachineryOutline, pMotorOutline)
        Dim outDoorUnitPolyline As vdPolyline = pMachine.ToVdPolyline(Document, pColor, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed, fColor)
        outDoorUnitPolyline.Label = "012"
        unitList.Add(outDoorUnitPolyline)

        Dim gapLin As Double = 0.05
        ' The arrow starts half a depth plus a 0.05 gap from the centre: for D1 = 0.4 that is 0.25
        ' away, 0.05 clear of the unit's face.
        Dim ptExitAir As Geometry.Point = pt.PolarDown(D1 / 2 + gapLin)
        Dim PolyExitAir As Polyline = GetExitAirArrowPolyline(ptExitAir, 0.2, 0.05, 0.1, 0.1)
        Dim exitAirPolyline As vdPolyline = PolyExitAir.ToVdPolyline(Document, pColor, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed, fColor)
        unitList.Add(exitAirPolyline)

        Return unitList

    End Function

    ''' <summary>
    ''' Plan view of the indoor unit as a plain W2 by D2 rectangle at the origin, using the same
    ''' colour rules as the outdoor plan.
    ''' </summary>
    Public Function GetInDoorUnit2DFigures(ByVal Document As vdDocument, ByVal LengthUnit As Integer, ByVal selected As Boolean, ByVal sketchType As Sketcher2D.SketchType) As List(Of vdFigure)
        Dim unitList As New List(Of vdFigure)
        Dim pColor As Color = GetProperPenColor2D(selected, sketchType)
        Dim fColor As Color = GetProperFillColor2D(selected, sketchType)
        Dim pt As Geometry.Point = Geometry.Point.Zero

        Dim gapLin As Double = UnitConverter.Convert(0.0175, 801, LengthUnit)
        Dim Rec As New Rectangle(W2, D2, pt, 0)
        Dim inDoorUnitPolyline As vdPolyline = Rec.ToVdPolyline(Document, pColor, VdConstLineWeight.LW_0, fColor)
        inDoorUnitPolyline.Label = "012"
        unitList.Add(inDoorUnitPolyline)

        Return unitList
    End Function

    ''' <summary>
    ''' Builds the outdoor body from the table's fan location. A location other than FrontSide or
    ''' TopSide adds no body figures. The water ports are added here only for monobloc pumps,
    ''' matching where ConnectionPortWaterInlet places them.
    ''' </summary>
    Public Function GetOutDoorUnit3DFigures(ByVal Document As vdDocument, ByVal pColor As Color, ByVal LenUnit As Integer, ByVal RenderMode As ViewTypes3D,
                                            ByVal CurveResolution As Integer, ByVal lAssemblyView As Boolean) As List(Of vdFigure)
        Dim Model3DFigures As New List(Of vdFigure)
        Select Case HeatPumpTable.FanLocation
            Case FanLocations.FrontSide
                Model3DFigures.AddRange(CommonSketches.GetOutDoorUnitWithFrontSideFans3DFigures(Document, H1, W1, D1, OU_NUMBER_OF_FANS, pColor, RenderMode))
            Case FanLocations.TopSide
                Model3DFigures.AddRange(CommonSketches.GetOutDoorUnitWithTopSideFans3DFigures(Document, H1, W1, D1, OU_NUMBER_OF_FANS, pColor, RenderMode))
        End Select

        If HeatPumpTable.HeatPumpType = HeatPumpTypes.Monobloc Then
            Model3DFigures.AddRange(ConnectionPortWaterInlet.GetSketch3D_WithoutArrow(Document, LenUnit, CurveResolution, lAssemblyView))
            Model3DFigures.AddRange(ConnectionPortWaterOutlet.GetSketch3D_WithoutArrow(Document, LenUnit, CurveResolution, lAssemblyView))
        End If


        Return Model3DFigures
    End Function

    ''' <summary>
    ''' Builds the indoor unit at the origin as the chamfered footprint extruded to H2, plus a grey
    ''' control face and both water ports, which in this case sit on the indoor box.
    ''' </summary>
    Public Function GetInDoorUnit3DFigures(ByVal doc As vdDocument, ByVal pColor As Color, ByVal LenUnit As Integer, ByVal RenderMode As ViewTypes3D,
                                           ByVal CurveResolution As Integer, ByVal lAssemblyView As Boolean) As List(Of vdFigure)
        Dim Model3DFigures As New List(Of vdFigure)

        Dim pCenter As Point = Point.Zero
        Dim ControlBaseFace As New Polyline
        Dim poliIndoorUnit As Polyline = GetFilletedPolylineIndoorUnit(pCenter, ControlBaseFace)
        Dim kapStyle As CommonSketches.KapakiaStyles = CommonSketches.KapakiaStyles.No
        ' Shaded views cap only the top, wireframe views draw top and floor, and any other render
        ' mode keeps no caps.
        Select Case RenderMode
            Case ViewTypes3D.Shaded
                kapStyle = CommonSketches.KapakiaStyles.Top
            Case ViewTypes3D.Wireframe
                kapStyle = CommonSketches.KapakiaStyles.TopAndFloor
        End Select
        Model3DFigures.AddRange(CommonSketches.GetExtruded3DPolyline(doc, poliIndoorUnit, H2, pColor, kapStyle))
        ' The control strip from GetFilletedPolylineIndoorUnit is extruded 0.1, giving a thin grey
        ' panel along the chamfered face.
        Model3DFigures.Add(GetPolyfaceFromExtrusion(doc, ControlBaseFace, 0.1, False, Color.Gray))

        Model3DFigures.AddRange(ConnectionPortWaterInlet.GetSketch3D_WithoutArrow(doc, LenUnit, CurveResolution, lAssemblyView))
        Model3DFigures.AddRange(ConnectionPortWaterOutlet.GetSketch3D_WithoutArrow(doc, LenUnit, CurveResolution, lAssemblyView))

        Return Model3DFigures
    End Function

    ''' <summary>
    ''' Combines both units. The outdoor figures stay at the origin, and for split pumps the indoor
    ''' figures are built at the origin too and then moved by m1, so m1 alone sets where the indoor
    ''' unit stands relative to the outdoor one. Pump types other than Split draw the outdoor unit
    ''' only.
    ''' </summary>
    Public Function GetModel3DFigures(ByVal document As vdDocument, ByVal pColor As Color, ByVal LenUnit As Integer,
                                      ByVal RenderMode As ViewTypes3D, ByVal CurveResolution As Integer, ByVal lAssemblyView As Boolean,
                                      ByVal m1 As VectorDraw.Geometry.Matrix) As List(Of vdFigure)
        Dim Model3DFigures As New List(Of vdFigure)
        Model3DFigures.AddRange(GetOutDoorUnit3DFigures(document, pColor, LenUnit, RenderMode, CurveResolution, lAssemblyView))
        If HeatPumpTable.HeatPumpType = HeatPumpTypes.Split Then
            Dim listInDoorUnit3DFigures As List(Of vdFigure) = GetInDoorUnit3DFigures(document, pColor, LenUnit, RenderMode, CurveResolution, lAssemblyView)
            ' Transformby changes each figure in place, so the list already holds the moved
            ' figures before it is added.
            listInDoorUnit3DFigures.ForEach(Sub(f) f.Transformby(m1))
            Model3DFigures.AddRange(listInDoorUnit3DFigures)
        End If
        Return Model3DFigures
    End Function

#End Region


    ''' <summary>
    ''' Typical water temperatures for a curve type. Any value other than Cooling gets the heating
    ''' list, and new arrays are built on each call, so callers may change them.
    ''' </summary>
    Public Shared Function GetWaterTypicalValues(ByVal curveType As CurveType) As Integer()
        Dim heating As Integer() = {30, 35, 40, 45, 50, 55}
        Dim cooling As Integer() = {7, 10, 13, 15, 18, 22}
        Return If(curveType = CurveType.Cooling, cooling, heating)
    End Function

    ''' <summary>
    ''' Typical air temperatures, chosen the same way: only Cooling selects the cooling list.
    ''' </summary>
    Public Shared Function GetAirTypicalValues(ByVal curveType As CurveType) As Integer()
        Dim heating As Integer() = {-20, -15, -7, -2, 2, 7, 12, 15, 20}
        Dim cooling As Integer() = {20, 25, 30, 35, 40, 45}
        Return If(curveType = CurveType.Cooling, cooling, heating)
    End Function

#Region "Capacity Points"

    ''' <summary>
    ''' Holds cooling and heating points together; GetPoints separates them by runtime type.
    ''' </summary>
    Public ReadOnly Property CapacityPoints As TList(Of CapacityPoint) = New TList(Of CapacityPoint)

    ''' <summary>
    ''' Distinct air temperatures in ascending order: points with Ta 7, -7, 2 and 7 give -7, 2, 7.
    ''' </summary>
    Public Function GetCapacityPointsAirDistinctValues(ByVal curveType As CurveType) As IEnumerable(Of Integer)
        Dim capacityPointsForCurveType = GetPoints(curveType)
        Dim tas As IEnumerable(Of Integer) = capacityPointsForCurveType.Select(Function(p) System.Convert.ToInt32(Math.Floor(p.Ta))).Distinct()
        Return tas.OrderBy(Function(t) t).ToList()
    End Function

    ''' <summary>
    ''' Distinct water temperatures for the curve type in ascending order, built the same way; these
    ''' become the column groups of GetCapacityPointsTable.
    ''' </summary>
    Public Function GetCapacityPointsWaterDistinctValues(ByVal curveType As CurveType) As IEnumerable(Of Integer)
        Dim capacityPointsForCurveType = GetPoints(curveType)
        Dim tws As IEnumerable(Of Integer) = capacityPointsForCurveType.Select(Function(p) System.Convert.ToInt32(Math.Floor(p.Tw))).Distinct()
        Return tws.OrderBy(Function(t) t).ToList()
    End Function

    ''' <summary>
    ''' All points of the curve type at one water temperature, sorted by air temperature; an empty
    ''' list when none match.
    ''' </summary>
    Public Function GetCapacityPointsForTw(ByVal curveType As CurveType, ByVal tw As Integer) As IEnumerable(Of CapacityPoint)
        Dim capacityPointsForCurveType As IEnumerable(Of CapacityPoint) = GetPoints(curveType)
        Dim matchingPoints = capacityPointsForCurveType.Where(Function(p) p.Tw = tw)
        Return matchingPoints.OrderBy(Function(p) p.Ta).ToList()
    End Function

    ''' <summary>
    ''' All points of the curve type at one air temperature, sorted by water temperature.
    ''' </summary>
    Public Function GetCapacityPointsForTa(ByVal curveType As CurveType, ByVal ta As Integer) As IEnumerable(Of CapacityPoint)
        Dim capacityPointsForCurveType As IEnumerable(Of CapacityPoint) = GetPoints(curveType)
        Dim matchingPoints = capacityPointsForCurveType.Where(Function(p) p.Ta = ta)
        Return matchingPoints.OrderBy(Function(p) p.Tw).ToList()
    End Function

    ''' <summary>
    ''' Returns the first point matching both temperatures, or Nothing. If duplicates exist, later
    ''' ones are never returned.
    ''' </summary>
    Public Function GetCapacityPoint(ByVal curveType As CurveType, ByVal ta As Integer, ByVal tw As Integer) As CapacityPoint
        Dim capacityPointsForCurveType As IEnumerable(Of CapacityPoint) = GetPoints(curveType)
        Dim foundPoint = capacityPointsForCurveType.FirstOrDefault(Function(p) p.Ta = ta AndAlso p.Tw = tw)
        Return foundPoint
    End Function

    ''' <summary>
    ''' Max throws when the curve type has no points, so check HasCapacityPoints first; the same
    ''' holds for the Min and temperature range methods below.
    ''' </summary>
    Public Function GetMaxCapacity(ByVal curveType As CurveType) As Double
        Dim capacityPointsForCurveType = GetPoints(curveType)
        Dim capacities As IEnumerable(Of Double) = capacityPointsForCurveType.Select(Function(p) p.Capacity)
        Dim maxCapacity As Double = capacities.Max()
        Return maxCapacity
    End Function

    Public Function GetMinCapacity(ByVal curveType As CurveType) As Double
        Dim capacityPointsForCurveType = GetPoints(curveType)
        Dim capacities As IEnumerable(Of Double) = capacityPointsForCurveType.Select(Function(p) p.Capacity)
        Dim minCapacity As Double = capacities.Min()
        Return minCapacity
    End Function

    Public Function GetMinTAir(ByVal curveType As CurveType) As Integer
        Dim capacityPointsForCurveType = GetPoints(curveType)
        Dim tas As IEnumerable(Of Integer) = capacityPointsForCurveType.Select(Function(p) p.Ta)
        Dim minTa As Integer = tas.Min()
        Return minTa
    End Function

    Public Function GetMaxTAir(ByVal curveType As CurveType) As Integer
        Dim capacityPointsForCurveType = GetPoints(curveType)
        Dim tas As IEnumerable(Of Integer) = capacityPointsForCurveType.Select(Function(p) p.Ta)
        Dim maxTa As Integer = tas.Max()
        Return maxTa
    End Function

    ''' <summary>
    ''' Computed on integer temperatures and widened to Double on return, like GetMaxTWater.
    ''' </summary>
    Public Function GetMinTWater(ByVal curveType As CurveType) As Double
        Dim capacityPointsForCurveType = GetPoints(curveType)
        Dim tws As IEnumerable(Of Integer) = capacityPointsForCurveType.Select(Function(p) p.Tw)
        Dim minTw As Integer = tws.Min()
        Return minTw
    End Function

    Public Function GetMaxTWater(ByVal curveType As CurveType) As Double
        Dim capacityPointsForCurveType = GetPoints(curveType)
        Dim tws As IEnumerable(Of Integer) = capacityPointsForCurveType.Select(Function(p) p.Tw)
        Dim maxTw As Integer = tws.Max()
        Return maxTw
    End Function


    ''' <summary>
    ''' True when at least one point of the curve type exists. This is the guard for the Max and Min
    ''' methods above.
    ''' </summary>
    Public ReadOnly Property HasCapacityPoints(ByVal curveType As CurveType) As Boolean
        Get
            Dim capacityPointsForCurveType = GetPoints(curveType)
            Dim hasPoints As Boolean = capacityPointsForCurveType.Any()
            Return hasPoints
        End Get
    End Property

    ''' <summary>
    ''' OfType filters by runtime class, so a point belongs to a curve only through its subclass,
    ''' and a point of any other subclass appears in neither curve.
    ''' </summary>
    Private Function GetPoints(ByVal curveType As CurveType) As IEnumerable(Of CapacityPoint)
        Return If(curveType = CurveType.Cooling, CapacityPoints.OfType(Of CoolingCapacityPoint)(), CapacityPoints.OfType(Of HeatingCapacityPoint)())
    End Function

#End Region


#Region "Computed properties"


    ''' <summary>
    ''' Returns a rounded-up maximum heating capacity. Without heating points it uses the rated QH
    ''' values. With points, it clamps small values to 10, passes values above 100 through, and maps
    ''' values in between onto the CapacitySteps ranges.
    ''' </summary>
    Public Function GetSteppedMaxHeatCapacity() As Integer
        If Not HasCapacityPoints(CurveType.Heating) Then
            ' For example, QH values 8.7, 9.4, 7.1 and 0 give a maximum of 9.4, floored to 9.
            Dim resultUnstepped As Integer = Math.Floor(New List(Of Double) From {QH_30_35, QH_40_45, QH_47_55, Me.QH_55_65}.Max())
            ' When every rated value is zero or less, 25 is returned instead. IIf evaluates both
            ' branches and returns Object, which is converted to Integer.
            Return IIf(resultUnstepped > 0, resultUnstepped, 25)
        End If

        Dim max As Double = GetPoints(CurveType.Heating).Select(Function(p) p.Capacity).Max()
        ' Any measured maximum of 10 or less gives 10, for example 6.3 gives 10.
        If max <= 10 Then
            Return 10
        ElseIf max > 100 Then
            ' Above 100 no step applies; the Double is converted to Integer by rounding, so 123.6
            ' gives 124.
            Return max
        Else
            ' Between 10 and 100 the result is the upper bound of the range that steps.Find picks
            ' for max, so it comes from the step list rather than from max itself.
            Dim steps As IEnumerable(Of VelmeMex.TSystem.IntegerRange) = VelmeMex.TSystem.IntegerRange.GetFromIntermediateSteps(CapacitySteps)
            Dim r As VelmeMex.TSystem.IntegerRange = steps.Find(max)
            Return r.UpperBound
        End If

    End Function

    ''' <summary>
    ''' Ascending step bounds that GetSteppedMaxHeatCapacity passes to
    ''' IntegerRange.GetFromIntermediateSteps.
    ''' </summary>
    Private CapacitySteps As Integer() = {
        10, 12, 15, 20, 30, 50, 80, 100
    }

#End Region


    ''' <summary>
    ''' Pivots the points of one curve type into a table: one row per air temperature, and a
    ''' capacity column and a power input column for each water temperature. Capacities are set to
    ''' kiloPowerUnit before they are formatted.
    ''' </summary>
    Public Function GetCapacityPointsTable(ByVal curveType As CurveType,
                                           ByVal kiloPowerUnit As Integer) As System.Data.DataTable
        Dim twValues As IEnumerable(Of Integer) = GetCapacityPointsWaterDistinctValues(curveType)
        ' No points of this curve type means no water temperatures, and Nothing is returned
        ' instead of an empty table.
        If twValues.Count = 0 Then Return Nothing


#Region "PrepareTableStructure"

        Dim pointsTable As New System.Data.DataTable()
        ' Only the Ta column is typed Integer. The cell columns are String so they can hold "-" as
        ' well as formatted numbers.
        pointsTable.Columns.Add(New System.Data.DataColumn("Ta", GetType(Integer)))

        Dim capacityColumnHeader As Func(Of Integer, String) = Function(twValue) String.Format("Capacity_{0}", twValue)
        Dim powerInputColumnHeader As Func(Of Integer, String) = Function(twValue) String.Format("PowerInput_{0}", twValue)

        ' Water temperatures 35 and 45 give the columns Ta, Capacity_35, PowerInput_35,
        ' Capacity_45, PowerInput_45, in ascending water order.
        twValues.ToList().ForEach(
            Sub(twValue)
                Dim capacityColumn As New System.Data.DataColumn(capacityColumnHeader(twValue), GetType(String))
                Dim powerInputColumn As New System.Data.DataColumn(powerInputColumnHeader(twValue), GetType(String))
                pointsTable.Columns.Add(capacityColumn)
                pointsTable.Columns.Add(powerInputColumn)
            End Sub)

        ' One row per distinct air temperature, in ascending order, so the table is a full Ta by
        ' Tw grid even where points are missing.
        Dim taValues As IEnumerable(Of Integer) = GetCapacityPointsAirDistinctValues(curveType)

        taValues.ToList().ForEach(
            Sub(taValue)

                Dim row As System.Data.DataRow = pointsTable.NewRow()

                row("Ta") = taValue

                twValues.ToList().ForEach(
                    Sub(twValue)
                        Dim point As HeatPumpModel.CapacityPoint = Me.GetCapacityPoint(curveType, taValue, twValue)
                        ' A missing point and a zero capacity both show as "-".
                        If point Is Nothing OrElse point.Capacity = 0 Then
                            row(capacityColumnHeader(twValue)) = "-"
                        Else
                            ' This sets the view unit on the stored point itself, so the change
                            ' stays on the model's point after the table is built.
                            point.CapacityViewUnit = kiloPowerUnit
                            row(capacityColumnHeader(twValue)) = point.Capacity.ToString("N2")
                        End If

                        ' Power input is checked on its own, so a cell pair can show a capacity
                        ' next to "-" or the reverse.
                        If point Is Nothing OrElse point.PI = 0 Then
                            row(powerInputColumnHeader(twValue)) = "-"
                        Else
                            row(powerInputColumnHeader(twValue)) = point.PI.ToString("N2")
                        End If

                    End Sub)

                pointsTable.Rows.Add(row)

            End Sub)

        Return pointsTable

#End Region

    End Function


    ''' <summary>
    ''' Base of one measured operating point: an air temperature, a water temperature, a power input
    ''' and a capacity. The subclasses map the capacity to their own cooling or heating value.
    ''' </summary>
    Public MustInherit Class CapacityPoint
        Implements ISerializable
        Protected Sub New()
        End Sub
        ''' <summary>
        ''' Each new point gets a fresh Guid; the setter lets a stored identity replace it.
        ''' </summary>
        Protected _guid As System.Guid = System.Guid.NewGuid
        ''' <summary>
        ''' Temperatures are whole numbers with an unbounded range, which is why lookups compare
        ''' them with integer arguments.
        ''' </summary>
        Protected _Tw As New TInteger(0, "Tw", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "Leaving Water Evaporator Temperature")
        Protected _Ta As New TInteger(0, "Ta", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "Ambient Dry Bulb Temperature")
        Protected _PI As New TDoubleU(0, 4301, "PI", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "Power input")

        Public Shared Function GetNewPoint(ByVal type As String, ByVal ta As Integer, ByVal tw As Integer,
                              ByVal pi As Double, ByVal c As Double) As CapacityPoint
            ' Case-insensitive "heating" selects a heating point; any other text, "cooling" or a
            ' misspelling alike, selects cooling.
            Dim pointCurveType As CurveType = IIf(type.ToLowerInvariant() = "heating", CurveType.Heating, CurveType.Cooling)
            Return GetNewPoint(pointCurveType, ta, tw, pi, c)
        End Function
        ''' <summary>
        ''' Creates the subclass for the curve type and stores c in its HC or CC value, which its
        ''' Capacity then returns.
        ''' </summary>
        Public Shared Function GetNewPoint(ByVal curveType As CurveType, ByVal ta As Integer, ByVal tw As Integer,
                             ByVal pi As Double, ByVal c As Double) As CapacityPoint
            If (curveType = CurveType.Heating) Then
                Return New HeatingCapacityPoint() With {.HC = c, .Ta = ta, .Tw = tw, .PI = pi}
            Else
                Return New CoolingCapacityPoint() With {.CC = c, .Ta = ta, .Tw = tw, .PI = pi}
            End If
        End Function

        Public Property Tw As Integer
            Get
                Return _Tw.Value
            End Get
            Set(value As Integer)
                _Tw.Value = value
            End Set
        End Property

        Public Property Ta As Integer
            Get
                Return _Ta.Value
            End Get
            Set(value As Integer)
                _Ta.Value = value
            End Set
        End Property

        Public Property PI As Double
            Get
                Return _PI.Value
            End Get
            Set(value As Double)
                _PI.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Implemented by each subclass over its own capacity wrapper, so queries can read capacity
        ''' without knowing the curve type.
        ''' </summary>
        Public MustOverride Property Capacity As Double

        Public MustOverride Property CapacityViewUnit As Integer

        Public Property guid As System.Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(Value As System.Guid)
                _guid = Value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Cooling point. CC and Capacity read and write the same wrapper, so a change through either
    ''' name shows in both.
    ''' </summary>
    Public Class CoolingCapacityPoint : Inherits CapacityPoint
        Private _CC As New TDoubleU(0, 1901, "Ta", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "Cooling Capacity")

        Public Property CC As Double
            Get
                Return _CC.Value
            End Get
            Set(value As Double)
                _CC.Value = value
            End Set
        End Property

        Public Overrides Property Capacity As Double
            Get
                Return _CC.Value
            End Get
            Set(ByVal value As Double)
                _CC.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Forwards to the wrapper's ViewUnit, which GetCapacityPointsTable sets before formatting.
        ''' </summary>
        Public Overrides Property CapacityViewUnit As Integer
            Get
                Return _CC.ViewUnit
            End Get
            Set(ByVal value As Integer)
                _CC.ViewUnit = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Heating point, built the same way as the cooling point but over HC, which GetNewPoint fills
    ''' for heating curves.
    ''' </summary>
    Public Class HeatingCapacityPoint : Inherits CapacityPoint
        Private _HC As New TDoubleU(0, 1901, "Ta", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "Heating Capacity")

        Public Property HC As Double
            Get
                Return _HC.Value
            End Get
            Set(value As Double)
                _HC.Value = value
            End Set
        End Property

        Public Overrides Property Capacity As Double
            Get
                Return _HC.Value
            End Get
            Set(ByVal value As Double)
                _HC.Value = value
            End Set
        End Property

        Public Overrides Property CapacityViewUnit As Integer
            Get
                Return _HC.ViewUnit
            End Get
            Set(ByVal value As Integer)
                _HC.ViewUnit = value
            End Set
        End Property

    End Class


End Class
End Namespace
