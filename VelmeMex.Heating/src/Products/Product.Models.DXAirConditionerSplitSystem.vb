' Describes one split-system air conditioner model as a pair of units, an outdoor unit and an
' indoor unit, holding catalogue values in typed holders and turning them into drawing geometry.
' Stored dimensions are converted on each read into the lengths H1/W1/D1 and H2/W2/D2, which the
' outline, port and sketch methods all use. Connection ports are rebuilt from the replaceable port
' fields on every access, so the 3D builders always reflect the current port settings.
' GetModel3DFigures combines both unit builders and shifts the indoor figures away from the
' outdoor ones. The outdoor 3D path needs an assigned table to read the fan location.
Imports System.Collections.Generic
Imports VelmeMex.Architectural.Sketches.Sketcher2D
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.Data
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.CommonSketches
Imports VelmeMex.Geometry
Imports VelmeMex.Math.Util
Imports VelmeMex.Physics
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Products
Imports VelmeMex.StringFunctions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Products

    ''' <summary>
    ''' Each public scalar property is a thin pass-through to a private typed holder that also
    ''' carries a default, a unit code, a symbol and a display format; reading or writing the
    ''' property touches only the holder's Value.
    ''' </summary>
    Public Class DXAirConditionerSplitSystemModel
        Inherits Model

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Initialize()
            MyBase.Initialize()
        End Sub

        ''' <summary>
        ''' Creates a named model and, when a table is passed, inserts it into that table's Models
        ''' at position SortNo - 1, so SortNo is 1-based and SortNo 1 puts the model first. With no
        ''' table the model is left unlisted, and this constructor does not assign the Table
        ''' property itself.
        ''' </summary>
        Public Sub New(SortNo As Integer, Name As String, Optional table As HeatPumpTable = Nothing)
            MyBase.New(Name)
            If table IsNot Nothing Then
                table.Models.Insert(SortNo - 1, Me)
            End If
        End Sub

        ''' <summary>
        ''' Typed view of the inherited Table. GetOutDoorUnit3DFiguresPlusPorts reads FanLocation
        ''' through it, so that method raises a NullReferenceException while no table is assigned.
        ''' </summary>
        Public Property DXAirConditionerSplitSystemTable As DXAirConditionerSplitSystemTable
            Get
                Return Table
            End Get
            Set
                Table = Value
            End Set
        End Property

        ''' <summary>
        ''' H1, W1 and D1 convert the outdoor unit's stored height, length and depth from the
        ''' holders' unit code 2001 to code 801 on every read; H2, W2 and D2 do the same for the
        ''' indoor unit. All geometry in this class uses these converted values rather than the raw
        ''' properties.
        ''' </summary>
        Private ReadOnly Property H1 As Double
            Get
                Return Units.ConvertDimensionsToLength(OU_Height, 801)
            End Get
        End Property

        Private ReadOnly Property W1 As Double
            Get
                Return Units.ConvertDimensionsToLength(OU_Length, 801)
            End Get
        End Property

        Private ReadOnly Property D1 As Double
            Get
                Return Units.ConvertDimensionsToLength(OU_Depth, 801)
            End Get
        End Property

        Private ReadOnly Property H2 As Double
            Get
                Return Units.ConvertDimensionsToLength(IU_Height, 801)
            End Get
        End Property

        Private ReadOnly Property W2 As Double
            Get
                Return Units.ConvertDimensionsToLength(IU_Length, 801)
            End Get
        End Property

        Private ReadOnly Property D2 As Double
            Get
                Return Units.ConvertDimensionsToLength(IU_Depth, 801)
            End Get
        End Property

        ''' <summary>
        ''' The refrigerant pipe limits default to 20, 5 and 5 and carry unit code 801, the same
        ''' code the dimension conversions above target.
        ''' </summary>
        Private ReadOnly _REFRIGERANT_PIPE_Lmax As TDoubleU = New TDoubleU(20, 801, "Lmax", "N1")

        Public Property REFRIGERANT_PIPE_Lmax As Double
            Get
                Return _REFRIGERANT_PIPE_Lmax.Value
            End Get
            Set
                _REFRIGERANT_PIPE_Lmax.Value = Value
            End Set
        End Property

        Private ReadOnly _REFRIGERANT_PIPE_Lmin As TDoubleU = New TDoubleU(5, 801, "Lmin", "N1")

        Public Property REFRIGERANT_PIPE_Lmin As Double
            Get
                Return _REFRIGERANT_PIPE_Lmin.Value
            End Get
            Set
                _REFRIGERANT_PIPE_Lmin.Value = Value
            End Set
        End Property

        Private ReadOnly _REFRIGERANT_PIPE_DHmax As TDoubleU = New TDoubleU(5, 801, "ΔHmax", "N1")

        Public Property REFRIGERANT_PIPE_DHmax As Double
            Get
                Return _REFRIGERANT_PIPE_DHmax.Value
            End Get
            Set
                _REFRIGERANT_PIPE_DHmax.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Cooling capacity carries unit code 1901, while EER and SEER below are plain TDouble
        ''' values with no unit code.
        ''' </summary>
        Private ReadOnly _QC As TDoubleU = New TDoubleU(0, 1901, "QC", "N2")

        Public Property QC As Double
            Get
                Return _QC.Value
            End Get
            Set
                _QC.Value = Value
            End Set
        End Property

        Private ReadOnly _EER As TDouble = New TDouble(0, "EER", "N2")

        Public Property EER As Double
            Get
                Return _EER.Value
            End Get
            Set
                _EER.Value = Value
            End Set
        End Property

        Private ReadOnly _SEER As TDouble = New TDouble(0, "SEER", "N2")

        Public Property SEER As Double
            Get
                Return _SEER.Value
            End Get
            Set
                _SEER.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Annual consumption defaults to 0 with an empty symbol and the format string N0, so it is
        ''' shown without decimals.
        ''' </summary>
        Private ReadOnly _AnnualConsumption_Cooling As TDoubleU = New TDoubleU(0, 5501, "", "N0")

        Public Property AnnualConsumption_Cooling As Double
            Get
                Return _AnnualConsumption_Cooling.Value
            End Get
            Set
                _AnnualConsumption_Cooling.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' The label is stored as an integer defaulting to 4 and surfaced as EnergyLabelLetters, so
        ''' the property converts between the enum and the stored integer on each read and write.
        ''' </summary>
        Private ReadOnly _EnergyLabel_Cooling As TInteger = New TInteger(4, "", "")

        Public Property EnergyLabel_Cooling As EnergyLabelLetters
            Get
                Return _EnergyLabel_Cooling.Value
            End Get
            Set
                _EnergyLabel_Cooling.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' The heating group mirrors the cooling group: QH with code 1901, COP and SCOP without a
        ''' unit, an annual consumption and an energy label defaulting to 4.
        ''' </summary>
        Private ReadOnly _QH As TDoubleU = New TDoubleU(0, 1901, "QH", "N2")

        Public Property QH As Double
            Get
                Return _QH.Value
            End Get
            Set
                _QH.Value = Value
            End Set
        End Property

        Private ReadOnly _COP As TDouble = New TDouble(0, "COP", "N2")

        Public Property COP As Double
            Get
                Return _COP.Value
            End Get
            Set
                _COP.Value = Value
            End Set
        End Property

        Private ReadOnly _SCOP As TDouble = New TDouble(0, "SCOP", "N2")

        Public Property SCOP As Double
            Get
                Return _SCOP.Value
            End Get
            Set
                _SCOP.Value = Value
            End Set
        End Property

        Private ReadOnly _AnnualConsumption_Heating As TDoubleU = New TDoubleU(0, 5501, "", "N0")

        Public Property AnnualConsumption_Heating As Double
            Get
                Return _AnnualConsumption_Heating.Value
            End Get
            Set
                _AnnualConsumption_Heating.Value = Value
            End Set
        End Property

        Private ReadOnly _EnergyLabel_Heating As TInteger = New TInteger(4, "", "")

        Public Property EnergyLabel_Heating As EnergyLabelLetters
            Get
                Return _EnergyLabel_Heating.Value
            End Get
            Set
                _EnergyLabel_Heating.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Electrical defaults are 230 under code 4001, 50 under code 3901 and a single phase.
        ''' </summary>
        Private ReadOnly _VOLTAGE As TDoubleU = New TDoubleU(230, 4001, "U", "N0")

        Public Property VOLTAGE As Double
            Get
                Return _VOLTAGE.Value
            End Get
            Set
                _VOLTAGE.Value = Value
            End Set
        End Property

        Private ReadOnly _FREQUENCY As TDoubleU = New TDoubleU(50, 3901, "f", "N0")

        Public Property FREQUENCY As Double
            Get
                Return _FREQUENCY.Value
            End Get
            Set
                _FREQUENCY.Value = Value
            End Set
        End Property

        Private ReadOnly _PHASES As TInteger = New TInteger(1, "", "")

        Public Property PHASES As Integer
            Get
                Return _PHASES.Value
            End Get
            Set
                _PHASES.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Catalogue numbers are stored on their own; IU_Name and OU_Name are derived from Name,
        ''' not from these values.
        ''' </summary>
        Private ReadOnly _IU_Catalogue_No As TString = New TString("")

        Public Property IU_Catalogue_No As String
            Get
                Return _IU_Catalogue_No.Value
            End Get
            Set
                _IU_Catalogue_No.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Splits Name on '+' and returns the second part trimmed, so "A + B" gives "B". Without a
        ''' '+' it returns an empty string, and for "A+B+C" only "B" is returned.
        ''' </summary>
        Public ReadOnly Property IU_Name As String
            Get
                Dim l = Name.Split("+"c)
                If l.Length < 2 Then Return ""
                Return l(1).Trim()
            End Get
        End Property

        ''' <summary>
        ''' Indoor dimensions default to length 1000, height 300 and depth 300 under unit code 2001
        ''' and reach the geometry through W2, H2 and D2.
        ''' </summary>
        Private ReadOnly _IU_Length As TDoubleU = New TDoubleU(1000, 2001, "W2", "N1")

        Public Property IU_Length As Double
            Get
                Return _IU_Length.Value
            End Get
            Set
                _IU_Length.Value = Value
            End Set
        End Property

        Private ReadOnly _IU_Height As TDoubleU = New TDoubleU(300, 2001, "H2", "N1")

        Public Property IU_Height As Double
            Get
                Return _IU_Height.Value
            End Get
            Set
                _IU_Height.Value = Value
            End Set
        End Property

        Private ReadOnly _IU_Depth As TDoubleU = New TDoubleU(300, 2001, "D2", "N1")

        Public Property IU_Depth As Double
            Get
                Return _IU_Depth.Value
            End Get
            Set
                _IU_Depth.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Weights use code 1101 with format N2; the sound levels below use code 9001 with default
        ''' 0.
        ''' </summary>
        Private ReadOnly _IU_KG As TDoubleU = New TDoubleU(0, 1101, "Wt2", "N2")

        Public Property IU_KG As Double
            Get
                Return _IU_KG.Value
            End Get
            Set
                _IU_KG.Value = Value
            End Set
        End Property

        Private ReadOnly _IU_SoundPowerLevel As TDoubleU = New TDoubleU(0, 9001, "Lw", "N0")

        Public Property IU_SoundPowerLevel As Double
            Get
                Return _IU_SoundPowerLevel.Value
            End Get
            Set
                _IU_SoundPowerLevel.Value = Value
            End Set
        End Property

        Private ReadOnly _IU_SoundPressureLevel As TDoubleU = New TDoubleU(0, 9001, "Lw", "N0")

        Public Property IU_SoundPressureLevel As Double
            Get
                Return _IU_SoundPressureLevel.Value
            End Get
            Set
                _IU_SoundPressureLevel.Value = Value
            End Set
        End Property

        Private ReadOnly _OU_Catalogue_No As TString = New TString("")

        Public Property OU_Catalogue_No As String
            Get
                Return _OU_Catalogue_No.Value
            End Get
            Set
                _OU_Catalogue_No.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the first '+'-separated part, trimmed; unlike IU_Name it falls back to the whole
        ''' untrimmed Name when there is no '+', so a single-unit name still yields an outdoor name.
        ''' </summary>
        Public ReadOnly Property OU_Name As String
            Get
                Dim l = Name.Split("+"c)
                If l.Length < 2 Then Return Name
                Return l(0).Trim()
            End Get
        End Property

        ''' <summary>
        ''' Outdoor dimensions default to length 900, height 1200 and depth 400 under unit code 2001
        ''' and reach the geometry through W1, H1 and D1.
        ''' </summary>
        Private ReadOnly _OU_Length As TDoubleU = New TDoubleU(900, 2001, "W1", "N1")

        Public Property OU_Length As Double
            Get
                Return _OU_Length.Value
            End Get
            Set
                _OU_Length.Value = Value
            End Set
        End Property

        Private ReadOnly _OU_Height As TDoubleU = New TDoubleU(1200, 2001, "H1", "N1")

        Public Property OU_Height As Double
            Get
                Return _OU_Height.Value
            End Get
            Set
                _OU_Height.Value = Value
            End Set
        End Property

        Private ReadOnly _OU_Depth As TDoubleU = New TDoubleU(400, 2001, "D1", "N1")

        Public Property OU_Depth As Double
            Get
                Return _OU_Depth.Value
            End Get
            Set
                _OU_Depth.Value = Value
            End Set
        End Property

        Private ReadOnly _OU_KG As TDoubleU = New TDoubleU(0, 1101, "Wt1", "N2")

        Public Property OU_KG As Double
            Get
                Return _OU_KG.Value
            End Get
            Set
                _OU_KG.Value = Value
            End Set
        End Property

        Private ReadOnly _OU_SoundPowerLevel As TDoubleU = New TDoubleU(0, 9001, "Lw", "N0")

        Public Property OU_SoundPowerLevel As Double
            Get
                Return _OU_SoundPowerLevel.Value
            End Get
            Set
                _OU_SoundPowerLevel.Value = Value
            End Set
        End Property

        Private ReadOnly _OU_SoundPressureLevel As TDoubleU = New TDoubleU(0, 9001, "Lw", "N0")

        Public Property OU_SoundPressureLevel As Double
            Get
                Return _OU_SoundPressureLevel.Value
            End Get
            Set
                _OU_SoundPressureLevel.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' The fan count defaults to 1 and is passed to both outdoor 3D builders.
        ''' </summary>
        Private ReadOnly _OU_NUMBER_OF_FANS As TInteger = New TInteger(1, "", "")

        Public Property OU_NUMBER_OF_FANS As Integer
            Get
                Return _OU_NUMBER_OF_FANS.Value
            End Get
            Set
                _OU_NUMBER_OF_FANS.Value = Value
            End Set
        End Property

        Private ReadOnly _OU_RNC_A As TDoubleU = New TDoubleU(12, 4101, "RNC", "N1")

        Public Property OU_RNC_A As Double
            Get
                Return _OU_RNC_A.Value
            End Get
            Set
                _OU_RNC_A.Value = Value
            End Set
        End Property

        Private ReadOnly _OU_CB_In As TDoubleU = New TDoubleU(16, 4101, "In", "N0")

        Public Property OU_CB_In As Double
            Get
                Return _OU_CB_In.Value
            End Get
            Set
                _OU_CB_In.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Builds the indoor unit's plan outline as a closed six-point polyline: a W2 by D2
        ''' rectangle centred on p0 and turned by Angle, with the two corners on the Angle - HalfPi
        ''' side cut back by fillRadius. The cut edge is also handed back through ControlBaseFace,
        ''' replacing whatever polyline the caller passed in.
        ''' </summary>
        Public Function GetFilletedPolylineIndoorUnit(ByVal p0 As Point,
                                    ByVal Angle As Double,
                                    ByRef ControlBaseFace As Polyline) As Polyline
            'LEGEND(INDOOR UNIT)(3D-SKETCH)
            '
            ' 5_1_4
            '____________________________________
            '\___________3__________           /  1
            ' \                      \         /
            '   --------------------- \       /
            '                  1   0  2\     /7
            '                           \ _ /
            '                        _______7_6
            'The diagram is ilustrative.

            Dim fillRadius As Double = 0.02

            ' Starts at the corner reached by stepping D2/2 toward Angle + HalfPi and W2/2 back
            ' along Angle; every other vertex is stepped from this corner.
            Dim p0_ As Point = p0.Polar(Angle + HalfPi, D2 / 2)
            p0_ = p0_.Polar(Angle + Pi, W2 / 2)

            ' Taking Polar as a step of the given length in the given direction, with p0 at the
            ' origin, Angle 0, W2 = 1 and D2 = 0.3, the vertices are p0_ (-0.5, 0.15), p1_ (0.5,
            ' 0.15), p1is (0.5, -0.13), p1 (0.48, -0.15), p2_ (-0.48, -0.15) and p3 (-0.5, -0.13).
            Dim p1_ = p0_.Polar(Angle, W2)
            ' p1is stops fillRadius short of the far edge and p1 sits on that edge fillRadius in
            ' from the corner, so the segment between them cuts the corner off.
            Dim p1is = p1_.Polar(Angle - HalfPi, D2 - fillRadius)
            Dim p1 = p1_.Polar(Angle - HalfPi, D2)
            p1 = p1.Polar(Angle + Pi, fillRadius)

            ' Stepping W2 minus two fill radii leaves p2_ fillRadius in from the opposite corner,
            ' matching the cut made at p1.
            Dim p2_ = p1.Polar(Angle + Pi, W2 - 2 * fillRadius)

            Dim p3 = p1is.Polar(Angle + Pi, W2)

            Dim shape As New Polyline(True, p0_, p1_, p1is, p1, p2_, p3)

            ' ControlBaseFace holds only the cut side, p1is through p3, with each point pushed
            ' 0.001 further toward Angle - HalfPi so the face lies just outside the outline.
            ControlBaseFace = New Polyline
            For Each item In New List(Of Point) From {p1is, p1, p2_, p3}
                Dim ps = item.Polar(Angle - HalfPi, 0.001)
                ControlBaseFace.Vertexes.Add(New VelmeMex.Geometry.Vertex(ps, 0))

            Next


            Return shape
        End Function

        ''' <summary>
        ''' Port fields are not ReadOnly and can be replaced through their properties; the
        ''' ConnectionPort getters read them on each access, so a replacement affects every port and
        ''' 3D sketch built afterwards. The two outdoor ports share Sides.Right and differ only in
        ''' the second number (110 against 170) and the fifth argument (3 against 5).
        ''' </summary>
        Private _OU_LiquidPort As ModelConnection = New ModelConnection(ModelConnection.Sides.Right,
                                                                 150, 110, 34,
                                                                 3, ModelConnection.PipeDNViewUnits.FreonPipe,
                                                                 ModelConnection.TypeOfThread.cylindricalPipeThread)

        ''' <summary> Piping Connections for DX Air Conditioner Split System
        ''' CCN UNIT DX AIR CONDITIONER SPLIT SYSTEM (Out Door Unit) 
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        Public Property OU_LiquidPort1 As ModelConnection
            Get
                Return _OU_LiquidPort
            End Get
            Set
                _OU_LiquidPort = Value
            End Set
        End Property

        Private _OU_GasPort As ModelConnection = New ModelConnection(ModelConnection.Sides.Right,
                                                                 150, 170, 34,
                                                                 5, ModelConnection.PipeDNViewUnits.FreonPipe,
                                                                 ModelConnection.TypeOfThread.cylindricalPipeThread)

        Public Property OU_GasPort2 As ModelConnection
            Get
                Return _OU_GasPort
            End Get
            Set
                _OU_GasPort = Value
            End Set
        End Property

        ''' <summary>
        ''' Both indoor ports use Sides.Left and differ in the first number (150 against 250) and
        ''' the fifth argument (3 against 5).
        ''' </summary>
        Private _IU_LiquidPort As ModelConnection = New ModelConnection(ModelConnection.Sides.Left,
                                                                 150, 110, 34,
                                                                 3, ModelConnection.PipeDNViewUnits.FreonPipe,
                                                                 ModelConnection.TypeOfThread.cylindricalPipeThread)

        ''' <summary> Piping Connections for DX Air Conditioner Split System
        ''' CCN UNIT DX AIR CONDITIONER SPLIT SYSTEM (In Door Unit) 
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        Public Property IU_LiquidPort1 As ModelConnection
            Get
                Return _IU_LiquidPort
            End Get
            Set
                _IU_LiquidPort = Value
            End Set
        End Property

        Private _IU_GasPort As ModelConnection = New ModelConnection(ModelConnection.Sides.Left,
                                                                 250, 110, 34,
                                                                 5, ModelConnection.PipeDNViewUnits.FreonPipe,
                                                                 ModelConnection.TypeOfThread.cylindricalPipeThread)

        Public Property IU_GasPort2 As ModelConnection
            Get
                Return _IU_GasPort
            End Get
            Set
                _IU_GasPort = Value
            End Set
        End Property

        ''' <summary>
        ''' Unit OU Liquid
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ConnectionPortOU_Liquid As ConnectionPort
            Get
                ' Each access builds a new ConnectionPort on the outdoor box W1 x D1 x H1 placed
                ' at the origin with rotation 0, so the port lives in the unit's own frame and
                ' changes made to the returned object are not kept. This port uses the LeftOfModel
                ' direction.
                Dim line = OU_LiquidPort1.GetVectorOnSurface(
                    Point.Zero, 0, W1, D1, H1, ModelConnection.Directions.LeftOfModel)

                ' Liquid ports are marked Hot and magenta and gas ports Hot_Gas and green; outdoor
                ' ports are cHeatingOut and indoor ports cHeatingIn. The text argument tags the
                ' port by model name, and the last argument is 0.08 on all four ports.
                Dim p = New ConnectionPort(line,
                                           OU_LiquidPort1,
                                           ModelConnection.Directions.LeftOfModel,
                                           ConnectionPort.ConnectionTypes.cHeatingOut,
                                           PipeRunningFluid.Hot,
                                           Color.Magenta,
                                           $"{Name}.OU.Liquid",
                                           Nothing,
                                           Nothing,
                                           0.08)
                Return p
            End Get
        End Property
        ''' <summary>
        ''' Unit OU Gas
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ConnectionPortOU_Gas As ConnectionPort
            Get
                ' Built the same way as the liquid port, but on the RrightOfModel direction and
                ' tagged with Name followed by .OU.LGas.
                Dim line = OU_GasPort2.GetVectorOnSurface(
                    Point.Zero, 0, W1, D1, H1, ModelConnection.Directions.RrightOfModel)

                Dim p = New ConnectionPort(line,
                                           OU_GasPort2,
                                           ModelConnection.Directions.RrightOfModel,
                                           ConnectionPort.ConnectionTypes.cHeatingOut,
                                           PipeRunningFluid.Hot_Gas,
                                           Color.Green,
                                           $"{Name}.OU.LGas",
                                           Nothing,
                                           Nothing,
                                           0.08)

                Return p
            End Get
        End Property

        ''' <summary>
        ''' Unit IU Liquid
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ConnectionPortIU_Liquid As ConnectionPort
            Get
                ' Indoor ports are placed on the indoor box W2 x D2 x H2; here liquid takes
                ' RrightOfModel and gas takes LeftOfModel, the reverse of the outdoor pair.
                Dim line = IU_LiquidPort1.GetVectorOnSurface(
                    Point.Zero, 0, W2, D2, H2, ModelConnection.Directions.RrightOfModel)

                Dim p = New ConnectionPort(line,
                                           IU_LiquidPort1,
                                           ModelConnection.Directions.RrightOfModel,
                                           ConnectionPort.ConnectionTypes.cHeatingIn,
                                           PipeRunningFluid.Hot,
                                           Color.Magenta,
                                           $"{Name}.IU.Liquid",
                                           Nothing,
                                           Nothing,
                                           0.08)
                Return p
            End Get
        End Property
        ''' <summary>
        ''' Unit IU Gas
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ConnectionPortIU_Gas As ConnectionPort
            Get
                Dim line = IU_GasPort2.GetVectorOnSurface(
                    Point.Zero, 0, W2, D2, H2, ModelConnection.Directions.LeftOfModel)

                Dim p = New ConnectionPort(line,
                                           IU_GasPort2,
                                           ModelConnection.Directions.LeftOfModel,
                                           ConnectionPort.ConnectionTypes.cHeatingIn,
                                           PipeRunningFluid.Hot_Gas,
                                           Color.Green,
                                           $"{Name}.IU.Gas",
                                           Nothing,
                                           Nothing,
                                           0.08)
                Return p
            End Get
        End Property

        ''' <summary>
        ''' 2D Sketch for Catalogue Drawings
        ''' </summary>
        ''' <param name="Document"></param>
        ''' <param name="selected"></param>
        ''' <param name="sketchType"></param>
        ''' <returns></returns>
        Public Function GetOutDoorUnit2DFigures(Document As vdDocument,
                           selected As Boolean,
                           sketchType As Architectural.Sketches.Sketcher2D.SketchType) As List(Of vdFigure)

            Dim sketchFigures = New List(Of vdFigure)
            Dim penColor = GetProperPenColor2D(selected, sketchType)
            Dim fillColor = GetProperFillColor2D(selected, sketchType)
            Dim p0 = Point.Zero()
            Dim pointArray1 As New Polyline
            Dim pointArray2 As New Polyline
            ' The outline is always requested with the TopSide fan location, whatever FanLocation
            ' the table holds; pointArray1 and pointArray2 are passed in but not read afterwards.
            Dim g = GetFilletedPolylineOutDoorUnit(Drawings.Constants.FanLocationSide.TopSide, p0, H1, W1, D1, pointArray1, pointArray2)
            Dim pL As vdPolyline = g.ToVdPolyline(Document, penColor, VdConstLineWeight.LW_0,
                     Polyline.ClosedFlagArgument.Closed, fillColor, False, "", Nothing)
            pL.Label = "012"
            sketchFigures.Add(pL)
            Dim r = 0.05

            ' The exit-air arrow starts r = 0.05 beyond half the depth below the origin, so with
            ' D1 = 0.4 it begins 0.25 below; its 0.2 and 0.05 sizes are larger than the indoor
            ' arrow's 0.1 and 0.03.
            Dim pb = p0.PolarDown(D1 / 2 + r)
            Dim pL2 As vdPolyline = GetExitAirArrowPolyline(pb, 0.2, 0.05, 0.1, 0.1).ToVdPolyline(Document, penColor,
                     VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed, fillColor, False, "", Nothing)
            sketchFigures.Add(pL2)
            Return sketchFigures
        End Function
        ''' <summary>
        ''' 2D Sketch for Catalogue Drawings
        ''' </summary>
        ''' <param name="Document"></param>
        ''' <param name="selected"></param>
        ''' <param name="sketchType"></param>
        ''' <returns></returns>
        Public Function GetInDoorUnit2DFigures(Document As vdDocument,
                           selected As Boolean,
                           sketchType As Architectural.Sketches.Sketcher2D.SketchType) As List(Of vdFigure)

            Dim sketchFigures = New List(Of vdFigure)
            Dim penColor = GetProperPenColor2D(selected, sketchType)
            Dim fillColor = GetProperFillColor2D(selected, sketchType)
            Dim p0 = Point.Zero()
            ' The indoor plan is a plain W2 x D2 rectangle at the origin with rotation 0, not the
            ' cut outline from GetFilletedPolylineIndoorUnit.
            Dim pR = New Rectangle(W2, D2, p0, 0)
            Dim pL As vdPolyline = pR.ToVdPolyline(Document, penColor, VdConstLineWeight.LW_0, fillColor)
            pL.Label = "012"
            sketchFigures.Add(pL)
            Dim r = 0.05
            ' Uses the same offset rule as the outdoor sketch, D2/2 + 0.05 below the origin, with
            ' a smaller arrow.
            Dim pb = p0.PolarDown(D2 / 2 + r)
            Dim pL2 As vdPolyline = GetExitAirArrowPolyline(pb, 0.1, 0.03, 0.1, 0.1).ToVdPolyline(Document, penColor, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed, fillColor, False, "", Nothing)
            sketchFigures.Add(pL2)

            Return sketchFigures
        End Function
        ''' <summary>
        ''' Basic Building Block
        ''' </summary>
        ''' <param name="document"></param>
        ''' <param name="pColor"></param>
        ''' <param name="RenderMode"></param>
        ''' <param name="lAssemblyView"></param>
        ''' <returns></returns>
        Public Function GetInDoorUnit3DFiguresPlusPorts(document As vdDocument,
            pColor As Color,
            LenUnit As Integer,
            RenderMode As ViewTypes3D,
            CurveResolution As Integer, lAssemblyView As Boolean) As List(Of vdFigure)
            ' The body comes from the wall-hung builder fed with the converted H2, W2 and D2; both
            ' indoor ports are appended without arrows in the same local frame as the body.
            Dim figs = GetInDoorUnitWallHang3DFigures(document, H2, W2, D2, pColor, RenderMode)
            figs.AddRange(ConnectionPortIU_Liquid.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView, False))
            figs.AddRange(ConnectionPortIU_Gas.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView, False))
            Return figs
        End Function
        ''' <summary>
        ''' Basic Building Block
        ''' </summary>
        ''' <param name="Document"></param>
        ''' <param name="pColor"></param>
        ''' <param name="RenderMode"></param>
        ''' <param name="lAssemblyView"></param>
        ''' <returns></returns>
        Public Function GetOutDoorUnit3DFiguresPlusPorts(Document As vdDocument,
                           pColor As Color, LenUnit As Integer,
                           RenderMode As ViewTypes3D,
                           CurveResolution As Integer, lAssemblyView As Boolean) As List(Of vdFigure)
            Dim figs = New List(Of vdFigure)
            Dim figs2 = New List(Of vdFigure)
            ' The fan layout follows the table's FanLocation. For any value other than FrontSide
            ' or TopSide no case matches, figs2 stays empty, and only the two port sketches are
            ' returned.
            Select Case Me.DXAirConditionerSplitSystemTable.FanLocation
                Case FanLocations.FrontSide
                    figs2 = GetOutDoorUnitWithFrontSideFans3DFigures(Document, H1, W1, D1, OU_NUMBER_OF_FANS, pColor, RenderMode)
                Case FanLocations.TopSide
                    figs2 = GetOutDoorUnitWithTopSideFans3DFigures(Document, H1, W1, D1, OU_NUMBER_OF_FANS, pColor, RenderMode)
            End Select
            figs.AddRange(figs2)

            figs.AddRange(ConnectionPortOU_Liquid.GetSketch3D_WithoutArrow(Document, LenUnit, CurveResolution, lAssemblyView, False))
            figs.AddRange(ConnectionPortOU_Gas.GetSketch3D_WithoutArrow(Document, LenUnit, CurveResolution, lAssemblyView, False))
            Return figs
        End Function

        ''' <summary>
        ''' IU + OU
        ''' </summary>
        ''' <returns></returns>
        Public Function GetModel3DFigures(document As vdDocument,
            pColor As Color,
            LenUnit As Integer,
            RenderMode As ViewTypes3D,
            CurveResolution As Integer, lAssemblyView As Boolean) As List(Of vdFigure)
            Dim figs = New List(Of vdFigure)
            figs.AddRange(GetOutDoorUnit3DFiguresPlusPorts(document, pColor, LenUnit, RenderMode, CurveResolution, lAssemblyView))
            Dim figs2 = GetInDoorUnit3DFiguresPlusPorts(document, pColor, LenUnit, RenderMode, CurveResolution, lAssemblyView)
            ' Outdoor figures stay at the origin, while the whole indoor list, body and ports
            ' together, is moved by half of dist on the first and third axes (1.5 and 1.5, with 0
            ' on the second), so the indoor ports keep their place relative to the indoor body.
            Dim dist As Double = 3.0
            Dim m As New Matrix
            m.TranslateMatrix(dist / 2, 0, dist / 2)
            ' Transformby moves each indoor figure in place before the list is merged, so the
            ' outdoor figures already in figs are left untouched.
            figs2.ForEach(Sub(f) f.Transformby(m))
            figs.AddRange(figs2)
            Return figs
        End Function

    End Class
End Namespace
