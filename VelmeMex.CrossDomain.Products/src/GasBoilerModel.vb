' A gas boiler catalogue model. Typed backing fields hold its ratings, energy labels, size,
' electrical data and flue outlet diameter, and plain Double, Integer and enum properties wrap
' them. Read-only string properties format those values for display. Six ModelConnection ports
' (Port1 to Port6) describe where the connections sit on the casing. Getters combine each port
' with Center and the casing size to build new ConnectionPort objects, pairing the inlet and
' outlet of each water circuit. The 2D and 3D drawing methods share one footprint built by
' GetFilletedPolyline from Center, Length and Depth, so changing the size or Center moves the body
' and its ports together.
Imports System.Drawing
Imports VelmeMex.DataTypes
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Products
Imports VelmeMex.Drawings

Public Class GasBoilerModel
    Inherits VelmeMex.Products.Model
    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' SortNo is a one-based position: SortNo 1 inserts this model at index 0 of the table's
    ''' Models. Without a table the model is only named and is not inserted anywhere.
    ''' </summary>
    Public Sub New(SortNo As Integer, Name As String, Optional table As VelmeMex.Piping.Products.PipeTable = Nothing)
        MyBase.new(Name)
        If table IsNot Nothing Then
            table.Models.Insert(SortNo - 1, Me)
        End If
    End Sub

    Public Property GasBoilerTable As GasBoilerTable
        Get
            ' CType on a reference type returns Nothing when Table is Nothing and throws
            ' InvalidCastException when Table holds any other table type.
            Return CType(Table, GasBoilerTable)
        End Get
        Set(value As GasBoilerTable)
            ' Stores into the base Table property, so GasBoilerTable and Table always refer to the
            ' same object.
            Table = value
        End Set
    End Property

    Public Property Pmf As Double
        Get
            Return _Pmf.Value
        End Get
        Set(value As Double)
            _Pmf.Value = value
        End Set
    End Property
    Private ReadOnly _Pmf As New DataTypes.TDoubleU(1, 3701, "Pmf", "N2",,,,,,,, SchemaInfo.PropType.Param)
    Public Property Qrcw As Double
        Get
            Return _Qrcw.Value
        End Get
        Set(value As Double)
            _Qrcw.Value = value
        End Set
    End Property
    Private ReadOnly _Qrcw As New DataTypes.TDoubleU(0.17, 2403, "Qr,ΚΝ", "N2",,,,,,,, SchemaInfo.PropType.Param)

    Public Property EnergyLabel_Heating As VelmeMex.Products.EnergyLabelLetters
        Get
            ' The label is kept as an Integer in a TInteger field. CType does not check that the
            ' number is a defined EnergyLabelLetters member, so a stored number outside the enum
            ' comes back as an undefined enum value.
            Return CType(_EnergyLabel_Heating.Value, VelmeMex.Products.EnergyLabelLetters)
        End Get
        Set(value As VelmeMex.Products.EnergyLabelLetters)
            ' Stores the enum's underlying Integer, which is the value the TInteger field keeps
            ' and the getter converts back.
            _EnergyLabel_Heating.Value = CInt(value)
        End Set
    End Property
    Private ReadOnly _EnergyLabel_Heating As New DataTypes.TInteger(0,,,,,,,,, "Cat_EnergyLabel")

    Public Property EnergyLabel_DHW As VelmeMex.Products.EnergyLabelLetters
        Get
            Return CType(_EnergyLabel_DHW.Value, VelmeMex.Products.EnergyLabelLetters)
        End Get
        Set(value As VelmeMex.Products.EnergyLabelLetters)
            _EnergyLabel_DHW.Value = CInt(value)
        End Set
    End Property
    Private ReadOnly _EnergyLabel_DHW As New DataTypes.TInteger(0,,,,,,,,, "Cat_EnergyLabel")

    Public Property efficiency As Double
        Get
            Return _Efficiency.Value
        End Get
        Set(value As Double)
            _Efficiency.Value = value
        End Set
    End Property
    Private ReadOnly _Efficiency As New DataTypes.TDoubleU(0, 5001, "η", "N1",,,,,,, "Cat_HeatingOutput", SchemaInfo.PropType.Param)

    ''' <summary>
    ''' Builds the output range text from the min/max pair for the 80/60 rating. Q_50_30 and Q_40_30
    ''' follow the same rules, and Q_DHW adds a " kW" suffix.
    ''' </summary>
    Public ReadOnly Property Q_80_60 As String
        Get
            ' Both zero means no rating was entered, so an empty string is shown instead of "0.0".
            If Q_80_60_min = 0 And Q_80_60_max = 0 Then Return ""
            ' A zero minimum means a single fixed output: min 0 with max 24 gives "24.0", while
            ' min 5.2 with max 24 gives "5.2-24.0". Only the minimum is tested, so min 5.2 with
            ' max 0 gives "5.2-0.0".
            If Q_80_60_min = 0 Then
                Return String.Format("{0:N1}", Q_80_60_max)
            Else
                ' N1 uses the current culture, so the decimal and group separators follow the
                ' user's locale.
                Return String.Format("{0:N1}-{1:N1}", Q_80_60_min, Q_80_60_max)
            End If
        End Get
    End Property
    Public Property Q_80_60_max As Double
        Get
            Return _Q_80_60_max.Value
        End Get
        Set(value As Double)
            _Q_80_60_max.Value = value
        End Set
    End Property
    Public Property Q_80_60_min As Double
        Get
            Return _Q_80_60_min.Value
        End Get
        Set(value As Double)
            _Q_80_60_min.Value = value
        End Set
    End Property
    Private ReadOnly _Q_80_60_max As New DataTypes.TDoubleU(0, 1901, "Pn,max", "N1",,,,,,, "Cat_HeatingOutput", SchemaInfo.PropType.Param)
    Private ReadOnly _Q_80_60_min As New DataTypes.TDoubleU(0, 1901, "Pn,min", "N1",,,,,,, "Cat_HeatingOutput", SchemaInfo.PropType.Param)

    Public ReadOnly Property Q_50_30 As String
        Get
            ' Same empty, single-value and range rules as Q_80_60, applied to the 50/30 pair.
            If Q_50_30_min = 0 And Q_50_30_max = 0 Then Return ""
            If Q_50_30_min = 0 Then
                Return String.Format("{0:N1}", Q_50_30_max)
            Else
                Return String.Format("{0:N1}-{1:N1}", Q_50_30_min, Q_50_30_max)
            End If
        End Get
    End Property
    Public Property Q_50_30_max As Double
        Get
            Return _Q_50_30_max.Value
        End Get
        Set(value As Double)
            _Q_50_30_max.Value = value
        End Set
    End Property
    Public Property Q_50_30_min As Double
        Get
            Return _Q_50_30_min.Value
        End Get
        Set(value As Double)
            _Q_50_30_min.Value = value
        End Set
    End Property
    Private ReadOnly _Q_50_30_max As New DataTypes.TDoubleU(0, 1901, "Pn,max", "N1",,,,,,, "Cat_HeatingOutput", SchemaInfo.PropType.Param)
    Private ReadOnly _Q_50_30_min As New DataTypes.TDoubleU(0, 1901, "Pn,min", "N1",,,,,,, "Cat_HeatingOutput", SchemaInfo.PropType.Param)

    Public ReadOnly Property Q_40_30 As String
        Get
            ' Same empty, single-value and range rules as Q_80_60, applied to the 40/30 pair.
            If Q_40_30_min = 0 And Q_40_30_max = 0 Then Return ""
            If Q_40_30_min = 0 Then
                Return String.Format("{0:N1}", Q_40_30_max)
            Else
                Return String.Format("{0:N1}-{1:N1}", Q_40_30_min, Q_40_30_max)
            End If
        End Get
    End Property
    Public Property Q_40_30_max As Double
        Get
            Return _Q_40_30_max.Value
        End Get
        Set(value As Double)
            _Q_40_30_max.Value = value
        End Set
    End Property
    Public Property Q_40_30_min As Double
        Get
            Return _Q_40_30_min.Value
        End Get
        Set(value As Double)
            _Q_40_30_min.Value = value
        End Set
    End Property
    Private ReadOnly _Q_40_30_max As New DataTypes.TDoubleU(0, 1901, "Pn,max", "N1",,,,,,, "Cat_HeatingOutput", SchemaInfo.PropType.Param)
    Private ReadOnly _Q_40_30_min As New DataTypes.TDoubleU(0, 1901, "Pn,min", "N1",,,,,,, "Cat_HeatingOutput", SchemaInfo.PropType.Param)

    Public ReadOnly Property Q_DHW As String
        Get
            ' Same empty, single-value and range rules as the heating outputs, but the text ends
            ' in " kW". Min 0 with max 28 gives "28.0 kW".
            If Q_DHWmin = 0 And Q_DHWmax = 0 Then Return ""
            If Q_DHWmin = 0 Then
                Return String.Format("{0:N1} kW", Q_DHWmax)
            Else
                Return String.Format("{0:N1}-{1:N1} kW", Q_DHWmin, Q_DHWmax)
            End If
        End Get
    End Property
    Public Property Q_DHWmax As Double
        Get
            Return _Q_DHWmax.Value
        End Get
        Set(value As Double)
            _Q_DHWmax.Value = value
        End Set
    End Property
    Public Property Q_DHWmin As Double
        Get
            Return _Q_DHWmin.Value
        End Get
        Set(value As Double)
            _Q_DHWmin.Value = value
        End Set
    End Property
    Private ReadOnly _Q_DHWmax As New DataTypes.TDoubleU(0, 1901, "Pn,max", "N1",,,,,,, "Cat_DHWOutput", SchemaInfo.PropType.Param)
    Private ReadOnly _Q_DHWmin As New DataTypes.TDoubleU(0, 1901, "Pn,min", "N1",,,,,,, "Cat_DHWOutput", SchemaInfo.PropType.Param)

    ''' <summary>
    ''' The order is Length x Height x Depth, which differs from the W/H/D order of the field labels
    ''' below.
    ''' </summary>
    Public ReadOnly Property Dimensions As String
        Get
            ' N0 rounds each size to whole millimetres with culture group separators. Length 400,
            ' Height 700 and Depth 300 give "400x700x300 mm".
            Return String.Format("{0:N0}x{1:N0}x{2:N0} mm", Length, Height, Depth)
        End Get
    End Property

    ''' <summary>
    ''' Length, Height and Depth are in millimetres; the geometry code divides them by 1000 before
    ''' placing the casing and ports.
    ''' </summary>
    Public Property Length As Double
        Get
            Return _Length.Value
        End Get
        Set(value As Double)
            _Length.Value = value
        End Set
    End Property
    Public Property Height As Double
        Get
            Return _Height.Value
        End Get
        Set(value As Double)
            _Height.Value = value
        End Set
    End Property
    Public Property Depth As Double
        Get
            Return _Depth.Value
        End Get
        Set(value As Double)
            _Depth.Value = value
        End Set
    End Property
    Private ReadOnly _Length As New DataTypes.TDoubleU(400, 2001, "W", "N1",,,,,,, "Cat_Dimensions", SchemaInfo.PropType.Param)
    Private ReadOnly _Height As New DataTypes.TDoubleU(700, 2001, "H", "N1",,,,,,, "Cat_Dimensions", SchemaInfo.PropType.Param)
    Private ReadOnly _Depth As New DataTypes.TDoubleU(300, 2001, "D", "N1",,,,,,, "Cat_Dimensions", SchemaInfo.PropType.Param)
    Public Property WATER_LT As Double
        Get
            Return _WATER_LT.Value
        End Get
        Set(value As Double)
            _WATER_LT.Value = value
        End Set
    End Property
    Private ReadOnly _WATER_LT As New DataTypes.TDoubleU(0, 3401, "", "N2",,,,,,,, SchemaInfo.PropType.Param)
    Public Property KG As Double
        Get
            Return _KG.Value
        End Get
        Set(value As Double)
            _KG.Value = value
        End Set
    End Property
    Private ReadOnly _KG As New DataTypes.TDoubleU(0, 1101, "W", "N2",,,,,,, "Cat_Dimensions", SchemaInfo.PropType.Param)
    Public Property Dp As Double
        Get
            Return _Dp.Value
        End Get
        Set(value As Double)
            _Dp.Value = value
        End Set
    End Property
    Private ReadOnly _Dp As New DataTypes.TDoubleU(0, 706, "Δp", "N2",,,,,,,, SchemaInfo.PropType.Param)

    Public ReadOnly Property ElectricalData As String
        Get
            ' Every part is rounded to a whole number. 1 phase, 230 V, 50 Hz and 100 W give
            ' "1~230V 50Hz 100 W".
            Return String.Format("{0:N0}~{1:N0}V {2:N0}Hz {3:N0} W", Phases, VOLTAGE, FREQUENCY, Power)
        End Get
    End Property
    Public Property Phases As Integer
        Get
            Return _PHASES.Value
        End Get
        Set(value As Integer)
            _PHASES.Value = value
        End Set
    End Property
    Public Property VOLTAGE As Double
        Get
            Return _VOLTAGE.Value
        End Get
        Set(value As Double)
            _VOLTAGE.Value = value
        End Set
    End Property
    Public Property FREQUENCY As Double
        Get
            Return _FREQUENCY.Value
        End Get
        Set(value As Double)
            _FREQUENCY.Value = value
        End Set
    End Property
    Public Property Power As Double
        Get
            Return _POWER.Value
        End Get
        Set(value As Double)
            _POWER.Value = value
        End Set
    End Property
    Private ReadOnly _PHASES As New DataTypes.TInteger(1,,,,,,,,, "Cat_Electrical")
    Private ReadOnly _VOLTAGE As New DataTypes.TDoubleU(230, 4001, "U", "N0",,,,,,, "Cat_Electrical", SchemaInfo.PropType.Param)
    Private ReadOnly _FREQUENCY As New DataTypes.TDoubleU(50, 3901, "f", "N0",,,,,,, "Cat_Electrical", SchemaInfo.PropType.Param)
    Private ReadOnly _POWER As New DataTypes.TDoubleU(100, 4201, "P", "N3",,,,,,, "Cat_Electrical", SchemaInfo.PropType.Param)

    Public ReadOnly Property ElectricalSupply As String
        Get
            ' A compact form with no spaces and no power figure. The same values give
            ' "1~230V50Hz".
            Return String.Format("{0}~{1:N0}V{2:N0}Hz", Phases, VOLTAGE, FREQUENCY)
        End Get
    End Property

    ''' <summary>
    ''' Port6 is the public name of the flue gas outlet connection. Replacing it also changes which
    ''' DNViewUnits FlueGasOutlet_DNInnerViewValue reads.
    ''' </summary>
    Public Property Port6 As VelmeMex.Piping.Products.ModelConnection
        Get
            Return _FlueGasOutlet
        End Get
        Set(value As VelmeMex.Piping.Products.ModelConnection)
            _FlueGasOutlet = value
        End Set
    End Property
    ''' <summary>
    ''' The flue outlet starts in millimetre view units, so until Port6 is replaced
    ''' FlueGasOutlet_DNInnerViewValue reads and writes plain millimetres.
    ''' </summary>
    Private _FlueGasOutlet As VelmeMex.Piping.Products.ModelConnection = New ModelConnection(ModelConnection.Sides.Right, 250, 110, 100, 100, ModelConnection.PipeDNViewUnits.Millimeters, ModelConnection.TypeOfThread.None)
    Public Property FlueGasOutlet_DNInner_mm As Double
        Get
            Return _FlueGasOutlet_DNInner_mm.Value
        End Get
        Set(value As Double)
            _FlueGasOutlet_DNInner_mm.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Presents the stored millimetre diameter in the unit chosen by Port6. The result is either an
    ''' ISO 228 thread designation or a Double, which is why the type is Object.
    ''' </summary>
    Public Property FlueGasOutlet_DNInnerViewValue As Object
        Get
            Dim _60_3_pipe_size_Inches As Double

            ' In inch view the millimetre value is divided by 25.4 and then mapped by
            ' ModelConnection to a thread size. For example, 60 mm becomes about 2.362 inches
            ' before that mapping.
            If Port6.DNViewUnits = ModelConnection.PipeDNViewUnits.Inches Then
                ' Convert to inches and then to British Pipe Thread Size
                _60_3_pipe_size_Inches = FlueGasOutlet_DNInner_mm / 25.4
                Return Piping.Products.ModelConnection.GetPipeISO_228_DN(Piping.Products.ModelConnection.InchesToBritishPipeThreadSize(_60_3_pipe_size_Inches))
            Else
                Return FlueGasOutlet_DNInner_mm
            End If


        End Get
        Set(value As Object)

            ' Writes always end up in millimetres in FlueGasOutlet_DNInner_mm, whichever view unit
            ' the text arrives in.
            If Port6.DNViewUnits = ModelConnection.PipeDNViewUnits.Inches Then
                ' Convert British Pipe Thread Size to inches
                Dim BPTS As Piping.Products.ModelConnection.ISO_228 = Piping.Products.ModelConnection.GetPipeISO_228_Enum(value.ToString)
                ' A designation that is missing from BPTSToInches is ignored, and the stored
                ' diameter keeps its previous value.
                If Piping.Products.ModelConnection.BPTSToInches.ContainsKey(BPTS) Then
                    ' Converts the table's inch size back to millimetres, the reverse of the
                    ' getter's division by 25.4.
                    FlueGasOutlet_DNInner_mm = Piping.Products.ModelConnection.BPTSToInches(BPTS) * 25.4
                End If
            Else
                Dim _dv As Double = 0.0

                ' Text that is not a number is ignored, leaving the diameter unchanged. TryParse
                ' uses the current culture, so whether "60,5" or "60.5" is accepted depends on the
                ' locale.
                If Double.TryParse(value.ToString, _dv) Then
                    FlueGasOutlet_DNInner_mm = _dv
                End If
            End If


        End Set
    End Property
    ''' <summary>
    ''' Backing store for the flue inner diameter, always held in millimetres; unlike the other
    ''' numeric fields it uses TDouble rather than TDoubleU.
    ''' </summary>
    Private ReadOnly _FlueGasOutlet_DNInner_mm As New DataTypes.TDouble(60, "DN", "N3",,,,,,, "Cat_Flue_Gas_Outlet", SchemaInfo.PropType.Param)

    Public Property FLUE_GAS_TEMPERATURE As Double
        Get
            Return Me._FLUE_GAS_TEMPERATURE.Value
        End Get
        Set(ByVal value As Double)
            Me._FLUE_GAS_TEMPERATURE.Value = value
        End Set
    End Property
    Private ReadOnly _FLUE_GAS_TEMPERATURE As New DataTypes.TDoubleU(107.5, 201, "", "",,,,,,, "Cat_Flue_Gas_Outlet", SchemaInfo.PropType.Param)
    Private ReadOnly _FLUE_GAS_FLOW_RATE As New DataTypes.TDoubleU(107.5, 3501, "", "",,,,,,, "Cat_Flue_Gas_Outlet", SchemaInfo.PropType.Param)
    ''' <summary>
    ''' Port3 is the public name of the gas inlet connection that ConnectionPortGasInlet places on
    ''' the casing.
    ''' </summary>
    Public Property Port3 As VelmeMex.Piping.Products.ModelConnection
        Get
            Return _GasInlet
        End Get
        Set(value As VelmeMex.Piping.Products.ModelConnection)
            _GasInlet = value
        End Set
    End Property
    Private _GasInlet As VelmeMex.Piping.Products.ModelConnection = New ModelConnection(ModelConnection.Sides.Left, 200, 125, 20, 5, ModelConnection.PipeDNViewUnits.Inches, ModelConnection.TypeOfThread.Male)
    Public ReadOnly Property ConnectionPortGasInlet As VelmeMex.Piping.Products.ConnectionPort
        Get
            ' Places the port on the casing surface around Center. The millimetre sizes are
            ' divided by 1000, the same scale GetFilletedPolyline uses, so the port lines up with
            ' the drawn body.
            Dim p2 As Geometry.Line = Port3.GetVectorOnSurface(Center, 0, Length / 1000 _
              , Depth / 1000, Height / 1000, ModelConnection.Directions.Outward)
            ' The gas port gets no Pair, unlike the water and DHW ports. Its label is built from
            ' the model's name, so two models with the same name give identical labels.
            Dim cp As New ConnectionPort(p2, Port3, ModelConnection.Directions.Outward, ConnectionPort.ConnectionTypes.GetParallel, Piping.Elements.PipeRunningFluid.Gas, Color.Yellow, String.Format("{0} Port3", MyBase.Name))
            Return cp
        End Get
    End Property
    Public Property Port1 As VelmeMex.Piping.Products.ModelConnection
        Get
            Return _WaterInlet
        End Get
        Set(value As VelmeMex.Piping.Products.ModelConnection)
            _WaterInlet = value
        End Set
    End Property
    Private _WaterInlet As VelmeMex.Piping.Products.ModelConnection = New ModelConnection(ModelConnection.Sides.Left, 323, 125, 20, 8, ModelConnection.PipeDNViewUnits.Inches, ModelConnection.TypeOfThread.Male)
    ''' <summary>
    ''' The port through which the heating water comes in: the heating water inlet.
    ''' </summary>
    Public Function HeatingPort() As VelmeMex.Piping.Products.ConnectionPort
        ' Returns a new inlet port each time, already paired with a newly built outlet port.
        Return ConnectionPortHeatingWaterInlet
    End Function
    ''' <summary>
    ''' Builds a new port on every read; nothing is cached, so two reads give two distinct objects.
    ''' </summary>
    Public ReadOnly Property ConnectionPortHeatingWaterInlet(Optional PairPort As ConnectionPort = Nothing) As VelmeMex.Piping.Products.ConnectionPort
        Get
            Dim p2 As Geometry.Line = Port1.GetVectorOnSurface(Center, 0, Length / 1000 _
              , Depth / 1000, Height / 1000, ModelConnection.Directions.Outward)
            Dim cp As New ConnectionPort(p2, Port1, ModelConnection.Directions.Outward, ConnectionPort.ConnectionTypes.GetFemale, Piping.Elements.PipeRunningFluid.Water, Color.Blue, "Inlet")
            ' With no partner given, it builds the outlet and passes itself in. The outlet then
            ' sees a non-Nothing PairPort and does not call back, which stops endless mutual
            ' recursion. Dropping the cp argument would overflow the stack.
            If PairPort Is Nothing Then
                PairPort = ConnectionPortHeatingWaterOutlet(cp)
            End If
            ' The result is a mutual pair: the inlet's Pair is the outlet and the outlet's Pair is
            ' this inlet.
            cp.Pair = PairPort
            Return cp
        End Get
    End Property
    Public Property Port2 As VelmeMex.Piping.Products.ModelConnection
        Get
            Return _WaterOutlet
        End Get
        Set(value As VelmeMex.Piping.Products.ModelConnection)
            _WaterOutlet = value
        End Set
    End Property
    Private _WaterOutlet As VelmeMex.Piping.Products.ModelConnection = New ModelConnection(ModelConnection.Sides.Left, 77, 125, 20, 8, ModelConnection.PipeDNViewUnits.Inches, ModelConnection.TypeOfThread.Male)
    ''' <summary>
    ''' The mirror of ConnectionPortHeatingWaterInlet. It uses Inward in both the surface vector and
    ''' the port, where the inlet uses Outward.
    ''' </summary>
    Public ReadOnly Property ConnectionPortHeatingWaterOutlet(Optional PairPort As ConnectionPort = Nothing) As VelmeMex.Piping.Products.ConnectionPort
        Get
            Dim p2 As Geometry.Line = Port2.GetVectorOnSurface(Center, 0, Length / 1000 _
              , Depth / 1000, Height / 1000, ModelConnection.Directions.Inward)
            Dim cp As New ConnectionPort(p2, Port2, ModelConnection.Directions.Inward, ConnectionPort.ConnectionTypes.GetFemale, Piping.Elements.PipeRunningFluid.Water, Color.Red, "Outlet")
            ' Same pairing handshake as the inlet. Passing cp stops the inlet from building yet
            ' another outlet.
            If PairPort Is Nothing Then
                PairPort = ConnectionPortHeatingWaterInlet(cp)
            End If
            cp.Pair = PairPort
            Return cp
        End Get
    End Property
    Public Property Port4 As VelmeMex.Piping.Products.ModelConnection
        Get
            Return _DHWInlet
        End Get
        Set(value As VelmeMex.Piping.Products.ModelConnection)
            _DHWInlet = value
        End Set
    End Property
    Private _DHWInlet As VelmeMex.Piping.Products.ModelConnection = New ModelConnection(ModelConnection.Sides.Left, 258, 125, 20, 5, ModelConnection.PipeDNViewUnits.Inches, ModelConnection.TypeOfThread.Male)
    ''' <summary>
    ''' The cold water inlet of the DHW circuit. It pairs with ConnectionPortDHWOutlet through the
    ''' same two-way handshake as the heating pair, and carries DCW where its partner carries DHW.
    ''' </summary>
    Public ReadOnly Property ConnectionPortDCWInlet(Optional PairPort As ConnectionPort = Nothing) As VelmeMex.Piping.Products.ConnectionPort
        Get
            Dim p2 As Geometry.Line = Port4.GetVectorOnSurface(Center, 0, Length / 1000 _
, Depth / 1000, Height / 1000, ModelConnection.Directions.Outward)
            Dim cp As New ConnectionPort(p2, Port4, ModelConnection.Directions.Outward, ConnectionPort.ConnectionTypes.GetDHWInternalPort, Piping.Elements.PipeRunningFluid.DCW, Color.Blue, "DCWInlet")
            ' Passing cp to the outlet stops the outlet from building another inlet, so the
            ' recursion ends after one step.
            If PairPort Is Nothing Then
                PairPort = ConnectionPortDHWOutlet(cp)
            End If
            cp.Pair = PairPort
            Return cp
        End Get
    End Property
    Public Property Port5 As VelmeMex.Piping.Products.ModelConnection
        Get
            Return _DHWOutlet
        End Get
        Set(value As VelmeMex.Piping.Products.ModelConnection)
            _DHWOutlet = value
        End Set
    End Property
    Private _DHWOutlet As VelmeMex.Piping.Products.ModelConnection = New ModelConnection(ModelConnection.Sides.Left, 142, 125, 20, 5, ModelConnection.PipeDNViewUnits.Inches, ModelConnection.TypeOfThread.Male)
    ''' <summary>
    ''' Inward-facing DHW outlet. Called alone, it builds its DCW inlet partner and links the two
    ''' both ways.
    ''' </summary>
    Public ReadOnly Property ConnectionPortDHWOutlet(Optional PairPort As ConnectionPort = Nothing) As VelmeMex.Piping.Products.ConnectionPort
        Get
            Dim p2 As Geometry.Line = Port5.GetVectorOnSurface(Center, 0, Length / 1000 _
  , Depth / 1000, Height / 1000, ModelConnection.Directions.Inward)
            Dim cp As New ConnectionPort(p2, Port5, ModelConnection.Directions.Inward, ConnectionPort.ConnectionTypes.GetDHWInternalPort, Piping.Elements.PipeRunningFluid.DHW, Color.Red, "DHWOutlet")
            ' Passing cp back stops the inlet from building a second outlet.
            If PairPort Is Nothing Then
                PairPort = ConnectionPortDCWInlet(cp)
            End If
            cp.Pair = PairPort
            Return cp
        End Get
    End Property
    ' Get Original Analytical Polyline
    Public Function GetFilletedPolyline(p0 As Geometry.Point, Angle As Double, ByRef ControlBaseFace As Geometry.Polyline) As Geometry.Polyline
        ' The chamfer size is in the same metre scale as the casing after the division by 1000.
        ' The front corners therefore need Length above 40 mm and Depth above 20 mm for the
        ' segments to stay positive.
        Dim RFillet As Double = 0.02

        ' Create Points simulating a fillet
        Dim D0 As Geometry.Point = p0.Polar(Angle + Math.PI / 2, Depth / 2000)
        D0 = D0.Polar(Angle + Math.PI, Length / 2000)
        ' D2 is the back-right corner (0.2, 0.15), one full length from D0.
        Dim D2 As Geometry.Point = D0.Polar(Angle, Length / 1000)
        ' D1 stops RFillet short of the front edge at (0.2, -0.13). D3 becomes (0.18, -0.15), D4
        ' is (-0.18, -0.15) and D5 is (-0.2, -0.13).
        Dim D1 As Geometry.Point = D2.Polar(Angle - Math.PI / 2, Depth / 1000 - RFillet)
        Dim D3 As Geometry.Point = D2.Polar(Angle - Math.PI / 2, Depth / 1000)
        D3 = D3.Polar(Angle + Math.PI, RFillet)
        Dim D4 As Geometry.Point = D3.Polar(Angle + Math.PI, Length / 1000 - 2 * RFillet)
        Dim D5 As Geometry.Point = D1.Polar(Angle + Math.PI, Length / 1000)
        ' The closed order D0, D2, D1, D3, D4, D5 traces a rectangle whose two front corners are
        ' cut by straight 0.02 chamfers, which stand in for the fillet.
        Dim cB_analytical As New Geometry.Polyline(True, D0, D2, D1, D3, D4, D5)


        ' The ByRef argument is replaced by a new polyline, so whatever the caller passed in is
        ' discarded.
        ControlBaseFace = New Geometry.Polyline

        'Add Vertexes for Base Face
        For Each D As Geometry.Point In New List(Of VelmeMex.Geometry.Point) From {D1, D3, D4, D5}
            ' Moves each front vertex 1 mm further toward Angle-90°. This gives a strip just in
            ' front of the chamfered edge, for example (0.2, -0.131) to (-0.2, -0.131), which
            ' GetModel3DFigures extrudes as the gray base plate.
            Dim D0m As Geometry.Point = D.Polar(Angle - Math.PI / 2, 0.001)
            ControlBaseFace.Vertexes.Add(New VelmeMex.Geometry.Vertex(D0m))
        Next

        Return cB_analytical

    End Function

    Public Function GetModel2DFigures(document As VectorDraw.Professional.vdObjects.vdDocument, lengthUnit As Integer, selected As Boolean, sketchType As Architectural.Sketches.Sketcher2D.SketchType) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim figures As List(Of VectorDraw.Professional.vdPrimaries.vdFigure) = New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)()
        Dim penColor As Color = Architectural.Sketches.Sketcher2D.GetProperPenColor2D(selected, sketchType)
        Dim fillColor As Color = Architectural.Sketches.Sketcher2D.GetProperFillColor2D(selected, sketchType)
        Dim ControlBaseFace As Geometry.Polyline = New Geometry.Polyline
        ' The footprint is always drawn at Center with angle 0, so the plan view is never rotated.
        Dim p0 As Geometry.Point = New Geometry.Point(Center)
        Dim cB As Geometry.Polyline = Me.GetFilletedPolyline(p0, 0, ControlBaseFace)
        ' The footprint is drawn closed and filled with the selection-dependent colours chosen
        ' above.
        Dim figBase As VectorDraw.Professional.vdFigures.vdPolyline = cB.ToVdPolyline(document, penColor, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed, fillColor, False, "", Nothing)
        If selected Then
            Architectural.Sketches.Sketcher2D.MarkPolylineAsSelected(figBase)
        End If
        ' Every plan figure of this model carries the fixed label "012".
        figBase.Label = "012"
        figures.Add(figBase)

        Return figures
    End Function


    Public Function GetModel3DFigures(document As VectorDraw.Professional.vdObjects.vdDocument, pColor As Color, LenUnit As Integer, viewType As VelmeMex.Drawings.ViewTypes3D, CurveResolution As Integer, lAssemblyView As Boolean) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim figures As List(Of VectorDraw.Professional.vdPrimaries.vdFigure) = New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)()
        Dim L As Double = Units.ConvertDimensionsToLength(Length, LenUnit)
        Dim W As Double = Units.ConvertDimensionsToLength(Depth, LenUnit)
        Dim H As Double = Units.ConvertDimensionsToLength(Height, LenUnit)
        Dim p0 As Geometry.Point = New Geometry.Point(Center)
        Dim ControlBaseFace As Geometry.Polyline = New Geometry.Polyline
        Dim cB As Geometry.Polyline = Me.GetFilletedPolyline(p0, 0, ControlBaseFace)
        Dim style As VelmeMex.Drawings.CommonSketches.KapakiaStyles
        ' Maps the view type to a drawing style: Assembly uses Model and Static uses Drawing. Any
        ' other view type uses Normal.
        Select Case viewType
            Case ViewTypes3D.Assembly
                style = Drawings.CommonSketches.KapakiaStyles.Model
            Case ViewTypes3D.Static
                style = Drawings.CommonSketches.KapakiaStyles.Drawing
            Case Else
                style = Drawings.CommonSketches.KapakiaStyles.Normal
        End Select
        ' Extrudes the footprint by the height converted with LenUnit. The footprint keeps the
        ' metre scale produced by GetFilletedPolyline.
        figures.AddRange(Drawings.CommonSketches.GetExtruded3DPolyline(document, cB, H, pColor, style))


        ' Adds the thin strip from GetFilletedPolyline as a gray polyface extruded 0.1.
        figures.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(document, ControlBaseFace, 0.1, False, Color.Gray))

        ' Which water ports are drawn depends on the running application's Id. Id 22 draws the
        ' heating pair and Id 31 draws the DHW pair. Any other Id draws neither pair, and only the
        ' gas inlet is added.
        Select Case Applications.Application.Current.Id
            Case 22
                figures.AddRange(Me.ConnectionPortHeatingWaterInlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView))
                figures.AddRange(Me.ConnectionPortHeatingWaterOutlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView))
            Case 31
                ' This branch needs Table to hold a GasBoilerTable, because it reads CombiBoiler
                ' through the cast. A non-combi boiler gets no DHW ports.
                If Me.GasBoilerTable.CombiBoiler Then
                    ' Each port getter also builds its partner port, but only the requested port's
                    ' sketch is added to the figures.
                    figures.AddRange(Me.ConnectionPortDCWInlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView))
                    figures.AddRange(Me.ConnectionPortDHWOutlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView))
                End If
        End Select


        ' The gas inlet is drawn for every application Id and boiler type.
        figures.AddRange(ConnectionPortGasInlet.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView))


        Return figures
    End Function


    ''' <summary>
    ''' Shared reference point for the footprint and every ConnectionPort. It starts at a default
    ''' Point, so geometry built before Center is set is placed around that default.
    ''' </summary>
    Public Property Center As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point()


End Class
