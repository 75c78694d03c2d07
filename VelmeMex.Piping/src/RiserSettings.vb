' Holds the settings for drawing a riser diagram: the paper sheet and border, which legend blocks
' and per-device values to print, text heights and spacing distances, and the layer colors. Each
' setting lives in a private typed wrapper (TInteger, TDouble, TBoolean, TString or TColor) built
' with an initial value and a category string. A public property reads and writes that wrapper's
' Value or, for colors, its SystemColor. The properties do not depend on each other and need no
' call order, and all state is per instance. The class identifies itself with a Guid through
' ISerializable and names a fixed resource through IHasResources.
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings.Constants
''' <summary>
''' Implements the instance that holds common data for risers
''' </summary>
Public Class RiserSettings
    Implements ISerializable
    Implements IHasResources
    ''' <summary>
    ''' Each instance receives a new Guid when it is constructed, so two settings objects share an
    ''' identity only if a caller copies one into the guid property.
    ''' </summary>
    Protected _guid As Guid = Guid.NewGuid
#Region " Region for Membership of ISerializable "

    ''' <summary>
    ''' Reads and writes the backing _guid directly; unlike every other setting it has no wrapper
    ''' object, so it carries no category string or bounds.
    ''' </summary>
    Public Property guid() As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal Value As Guid)
            _guid = Value
        End Set
    End Property

#End Region
#Region "Types to define a riser settings with Properties"

#Region " Paper page properties"

    'Page Type IS EMPTY, the existing PageSize property will be used to get its value
    Dim _PageSize As New TInteger(3, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "",, "Cat_PaperSize")
    ''' <summary>
    ''' PageSize and this border flag share the Cat_PaperSize category string, while the custom
    ''' width and height below use Cat_CustomPaperSize, which marks them as a separate group.
    ''' </summary>
    Dim _AddPageBorder As New TBoolean(True, True, "", "", "Cat_PaperSize")
    ''' <summary>
    ''' Width and height pass 0 where PageSize passes Decimal.MinValue, so within the page settings
    ''' these two are the only ones given a non-negative lower bound; the custom sheet starts at
    ''' 1000 by 500.
    ''' </summary>
    Dim _PageWidth As New TDouble(1000, "", "", 0, Decimal.MaxValue, 10, "", "",, "Cat_CustomPaperSize")
    Dim _PageHeight As New TDouble(500, "", "", 0, Decimal.MaxValue, 10, "", "",, "Cat_CustomPaperSize")
    Public Property AddPageBorder() As Boolean
        Get
            Return _AddPageBorder.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddPageBorder.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' PageSize is backed by a TInteger, not a PaperSize wrapper, so the getter and setter rely on
    ''' Visual Basic's implicit conversion between the wrapper's Value and PaperSize; with 3 as the
    ''' first constructor argument, a new instance reports the PaperSize whose underlying value is
    ''' 3.
    ''' </summary>
    Public Property PageSize As PaperSize
        Get
            Return _PageSize.Value
        End Get
        Set(ByVal Value As PaperSize)
            _PageSize.Value = Value
        End Set
    End Property

    Public Property PageWidth As Double
        Get
            Return _PageWidth.Value
        End Get
        Set(value As Double)
            _PageWidth.Value = value
        End Set
    End Property

    Public Property PageHeight As Double
        Get
            Return _PageHeight.Value
        End Get
        Set(value As Double)
            _PageHeight.Value = value
        End Set
    End Property
#End Region

#Region " Legend Properties"

    Dim _AddLegend As New TBoolean(True, True, "", "", "Cat_Legend")
    ''' <summary>
    ''' The default title is a fixed literal assigned per instance, so editing it here changes the
    ''' title of newly created settings objects only, not of ones already built or restored.
    ''' </summary>
    Dim _Title As New TString("ΚΑΤΑΚΟΡΥΦΟ ΔΙΑΓΡΑΜΜΑ", True, "", "", "Cat_Legend")
    Dim _DrawingNo As New TString("", True, "", "", "Cat_Legend")
    'Below you have TYPES
    Dim _LegendWithPipeRoutesList As New TBoolean(True, True, "", "", "Cat_OptionalLegends")
    Dim _LegendWithDeviceList As New TBoolean(False, True, "", "", "Cat_OptionalLegends")
    Dim _PumpsCharacteristics As New TBoolean(False, True, "", "", "Cat_OptionalLegends")
    Dim _ShowTerminalDevices As New TBoolean(True, True, "", "", "Cat_OptionalLegends")
    Dim _LegendWithLineTypes As New TBoolean(False, True, "", "", "Cat_OptionalLegends")
    Dim _LegendWithSymbols As New TBoolean(False, True, "", "", "Cat_OptionalLegends")
    Dim _LegendWithPipeInsulation As New TBoolean(False, True, "", "", "Cat_OptionalLegends")

    ''' <summary>
    ''' Fixture flags start with FlowRate and Pmf True and Hgeod and DpTotal False; heat emitter
    ''' flags start with FlowRate and Dpemit True and SumDpTA and DpTotal False.
    ''' </summary>
    Dim _AddFixtureFlowRate As New TBoolean(True, True, "", "", "Cat_FixtureProperties")
    Dim _AddFixturePmf As New TBoolean(True, True, "", "", "Cat_FixtureProperties")
    Dim _AddFixtureHgeod As New TBoolean(False, True, "", "", "Cat_FixtureProperties")
    Dim _AddFixtureDpTotal As New TBoolean(False, True, "", "", "Cat_FixtureProperties")
    Dim _AddHeatEmitterFlowRate As New TBoolean(True, True, "", "", "Cat_HeatEmitterProperties")
    Dim _AddHeatEmitterDpemit As New TBoolean(True, True, "", "", "Cat_HeatEmitterProperties")
    Dim _AddHeatEmitterSumDpTA As New TBoolean(False, True, "", "", "Cat_HeatEmitterProperties")
    Dim _AddHeatEmitterDpTotal As New TBoolean(False, True, "", "", "Cat_HeatEmitterProperties")
#Region "****Setting Properties"
    ''' <summary>
    ''' AddLegend is an independent boolean: nothing in this class clears the optional legend flags
    ''' when it is False, so an optional legend flag can still read True while AddLegend is False.
    ''' </summary>
    Public Property AddLegend() As Boolean
        Get
            Return _AddLegend.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddLegend.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores whatever string it is given, Nothing included; no fallback to the initial
    ''' title is applied here.
    ''' </summary>
    Public Property Title() As String
        Get
            Return _Title.Value
        End Get
        Set(ByVal Value As String)
            _Title.Value = Value
        End Set
    End Property

    Public Property DrawingNo() As String
        Get
            Return _DrawingNo.Value
        End Get
        Set(ByVal Value As String)
            _DrawingNo.Value = Value
        End Set
    End Property

    Public Property LegendWithLineTypes() As Boolean
        Get
            Return _LegendWithLineTypes.Value
        End Get
        Set(ByVal Value As Boolean)
            _LegendWithLineTypes.Value = Value
        End Set
    End Property

    Public Property LegendWithPipeInsulation() As Boolean
        Get
            Return _LegendWithPipeInsulation.Value
        End Get
        Set(ByVal Value As Boolean)
            _LegendWithPipeInsulation.Value = Value
        End Set
    End Property

    Public Property LegendWithSymbols() As Boolean
        Get
            Return _LegendWithSymbols.Value
        End Get
        Set(ByVal Value As Boolean)
            _LegendWithSymbols.Value = Value
        End Set
    End Property

    Public Property LegendWithPipeRoutesList() As Boolean
        Get
            Return _LegendWithPipeRoutesList.Value
        End Get
        Set(ByVal Value As Boolean)
            _LegendWithPipeRoutesList.Value = Value
        End Set
    End Property

    Public Property LegendWithDeviceList() As Boolean
        Get
            Return _LegendWithDeviceList.Value
        End Get
        Set(ByVal Value As Boolean)
            _LegendWithDeviceList.Value = Value
        End Set
    End Property

    Public Property PumpsCharacteristics() As Boolean
        Get
            Return _PumpsCharacteristics.Value
        End Get
        Set(ByVal Value As Boolean)
            _PumpsCharacteristics.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Shares the Cat_OptionalLegends category with the legend list flags even though its name does
    ''' not start with Legend.
    ''' </summary>
    Public Property ShowTerminalDevices() As Boolean
        Get
            Return _ShowTerminalDevices.Value
        End Get
        Set(ByVal Value As Boolean)
            _ShowTerminalDevices.Value = Value
        End Set
    End Property

    Public Property AddFixtureFlowRate() As Boolean
        Get
            Return _AddFixtureFlowRate.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddFixtureFlowRate.Value = Value
        End Set
    End Property

    Public Property AddFixtureHgeod() As Boolean
        Get
            Return _AddFixtureHgeod.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddFixtureHgeod.Value = Value
        End Set
    End Property

    Public Property AddFixturePmf() As Boolean
        Get
            Return _AddFixturePmf.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddFixturePmf.Value = Value
        End Set
    End Property

    Public Property AddFixtureDpTotal() As Boolean
        Get
            Return _AddFixtureDpTotal.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddFixtureDpTotal.Value = Value
        End Set
    End Property

    Public Property AddHeatEmitterFlowRate() As Boolean
        Get
            Return _AddHeatEmitterFlowRate.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddHeatEmitterFlowRate.Value = Value
        End Set
    End Property

    Public Property AddHeatEmitterDpemit() As Boolean
        Get
            Return _AddHeatEmitterDpemit.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddHeatEmitterDpemit.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' The property spells Heatemitter with a lower-case e while its field uses HeatEmitter. Visual
    ''' Basic callers can write either casing, but string-based lookups such as reflection see the
    ''' name exactly as declared here.
    ''' </summary>
    Public Property AddHeatemitterSumDpTA() As Boolean
        Get
            Return _AddHeatEmitterSumDpTA.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddHeatEmitterSumDpTA.Value = Value
        End Set
    End Property

    Public Property AddHeatemitterDpTotal() As Boolean
        Get
            Return _AddHeatEmitterDpTotal.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddHeatEmitterDpTotal.Value = Value
        End Set
    End Property

#End Region
#End Region

#Region " Drawing Sizes Properties"

    'Used for MteDrawings
    'Measured in Drawing File's Units (In VectorDraw Units)

    Dim _LevelNameTextHeight As New TDouble(2.5, "", "", 0.01, Decimal.MaxValue, 0.1, "", "",, "Cat_TextSizes")
    Dim _DeviceNameTextHeight As New TDouble(2, "", "", 0.01, Decimal.MaxValue, 0.1, "", "",, "Cat_TextSizes")
    Dim _DevicePropertiesTextHeight As New TDouble(1.5, "", "", 0.01, Decimal.MaxValue, 0.1, "", "",, "Cat_TextSizes")

    ''' <summary>
    ''' These two level distances, like DX_Bet_FCU and DX_H1_R1, pass Decimal.MinValue as their
    ''' lower bound. The text heights and the other distances pass a finite lower bound instead.
    ''' </summary>
    Dim _Y_First_Level As New TDouble(220, "y_first", "", Decimal.MinValue, Decimal.MaxValue, 5, "", "",, "Cat_AuxDistances")
    Dim _DY_Bet_Level As New TDouble(80, "dy_levels", "", Decimal.MinValue, Decimal.MaxValue, 5, "", "",, "Cat_AuxDistances")
    'Measured in Drawing File's Units (In VectorDraw Units)
    Dim _DY_H1_Level As New TDouble(28, "dy_H1_level", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "",, "Cat_AuxDistances")
    ''' <summary>
    ''' DY_Text_Level is the only level distance with a positive lower bound, 20, and its initial
    ''' value is 40, twice that bound.
    ''' </summary>
    Dim _DY_Text_Level As New TDouble(40, "dy_text_level", "", 20, Decimal.MaxValue, 1, "", "",, "Cat_AuxDistances")

    Dim _DY_H1_R1 As New TDouble(10, "dy_H1_R1", "N1", 5, Decimal.MaxValue, 1, "", "",, "Cat_AuxDistances") 'Used for Heating - Cooling

    ''' <summary>
    ''' The second argument reads "dy_devices" while the field and property use DX; these are
    ''' separate strings, so renaming the property does not change that argument.
    ''' </summary>
    Dim _DX_Bet_FCU As New TDouble(10, "dy_devices", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "",, "Cat_AuxDistances")
    Dim _DX_H1_R1 As New TDouble(5, "dx_H1_R1", "N1", Decimal.MinValue, Decimal.MaxValue, 0.5, "", "",, "Cat_AuxDistances")

    ''' <summary>
    ''' Passes 2 as the lower bound with an initial value of 5, and 0.1 as its sixth argument where
    ''' the neighbouring DX_H1_R1 passes 0.5.
    ''' </summary>
    Dim _DX_Bet_VANES As New TDouble(5, "dx_valves", "N2", 2, Decimal.MaxValue, 0.1, "", "",, "Cat_AuxDistances")

    Dim _W_COLUMN As New TDouble(0.7, "w2", "N2", 0.2, Decimal.MaxValue, 0.1, "", "",, "Cat_AuxDistances")
    ''' <summary>
    ''' W_COLLECTOR passes 1.5 as both its initial value and its lower bound, so a new instance sits
    ''' exactly at that bound; W_COLUMN starts at 0.7, above its 0.2 bound.
    ''' </summary>
    Dim _W_COLLECTOR As New TDouble(1.5, "w1", "N2", 1.5, Decimal.MaxValue, 0.1, "", "",, "Cat_AuxDistances")

    ''' <summary>
    ''' D1_Donut passes 0 as its lower bound, unlike the two widths above, which pass positive
    ''' bounds.
    ''' </summary>
    Dim _D1_Donut As New TDouble(1.2, "d1", "N2", 0, Decimal.MaxValue, 0.1, "", "",, "Cat_AuxDistances")

#Region "****Setting Properties"

    ''' <summary>
    ''' The three text heights are the only drawing sizes that pass 0.01 as their lower bound. Their
    ''' initial values fall from 2.5 for level names to 2 for device names to 1.5 for device
    ''' properties.
    ''' </summary>
    Public Property LevelNameTextHeight() As Double
        Get
            Return _LevelNameTextHeight.Value
        End Get
        Set(ByVal Value As Double)
            _LevelNameTextHeight.Value = Value
        End Set
    End Property

    Public Property DeviceNameTextHeight() As Double
        Get
            Return _DeviceNameTextHeight.Value
        End Get
        Set(ByVal Value As Double)
            _DeviceNameTextHeight.Value = Value
        End Set
    End Property

    Public Property DevicePropertiesTextHeight() As Double
        Get
            Return _DevicePropertiesTextHeight.Value
        End Get
        Set(ByVal Value As Double)
            _DevicePropertiesTextHeight.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' This value and the other spacing properties are measured in the drawing file's units, as the
    ''' notes on their fields say, not in the page units of PageWidth and PageHeight.
    ''' </summary>
    Public Property Y_First_Level() As Double
        Get
            Return _Y_First_Level.Value
        End Get
        Set(ByVal Value As Double)
            _Y_First_Level.Value = Value
        End Set
    End Property

    Public Property Dy_Bet_Level() As Double
        Get
            Return _DY_Bet_Level.Value
        End Get
        Set(ByVal Value As Double)
            _DY_Bet_Level.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' The properties in this block are declared in a different order from their fields; each pairs
    ''' with the field of the same name, so match by name, not by position, when adding a distance.
    ''' </summary>
    Public Property DY_Text_Level() As Double
        Get
            Return _DY_Text_Level.Value
        End Get
        Set(ByVal Value As Double)
            _DY_Text_Level.Value = Value
        End Set
    End Property
    Public Property DY_H1_Level() As Double
        Get
            Return _DY_H1_Level.Value
        End Get
        Set(ByVal Value As Double)
            _DY_H1_Level.Value = Value
        End Set
    End Property


    Public Property DY_H1_R1() As Double
        Get
            Return _DY_H1_R1.Value
        End Get
        Set(ByVal Value As Double)
            _DY_H1_R1.Value = Value
        End Set
    End Property

    Public Property DX_H1_R1() As Double
        Get
            Return _DX_H1_R1.Value
        End Get
        Set(ByVal Value As Double)
            _DX_H1_R1.Value = Value
        End Set
    End Property

    Public Property D1_Donut() As Double
        Get
            Return _D1_Donut.Value
        End Get
        Set(ByVal Value As Double)
            _D1_Donut.Value = Value
        End Set
    End Property
    Public Property DX_Bet_FCU() As Double
        Get
            Return _DX_Bet_FCU.Value
        End Get
        Set(ByVal Value As Double)
            _DX_Bet_FCU.Value = Value
        End Set
    End Property
    Public Property W_COLUMN() As Double
        Get
            Return _W_COLUMN.Value
        End Get
        Set(ByVal Value As Double)
            _W_COLUMN.Value = Value
        End Set
    End Property
    Public Property W_COLLECTOR() As Double
        Get
            Return _W_COLLECTOR.Value
        End Get
        Set(ByVal Value As Double)
            _W_COLLECTOR.Value = Value
        End Set
    End Property
    Public Property DX_Bet_VANES() As Double
        Get
            Return _DX_Bet_VANES.Value
        End Get
        Set(ByVal Value As Double)
            _DX_Bet_VANES.Value = Value
        End Set
    End Property
#End Region
#End Region

#Region " Drawing Color Properties"
    ''' <summary>
    ''' Each of the six layer colors wraps a System.Drawing color in a TColor under the
    ''' Cat_LayersColors category. Their properties below go through SystemColor rather than Value,
    ''' so callers get and set a Drawing.Color directly.
    ''' </summary>
    Dim _Layer_Somata_Color As New TColor(Color.DarkGray, True, "", "", "Cat_LayersColors")
    Dim _Layer_Epipeda_Color As New TColor(Color.Magenta, True, "", "", "Cat_LayersColors")
    Dim _Layer_Supply_Line_Color As New TColor(Color.Red, True, "", "", "Cat_LayersColors")
    Dim _Layer_Return_Line_Color As New TColor(Color.Blue, True, "", "", "Cat_LayersColors")
    Dim _Layer_Valves_Color As New TColor(Color.Green, True, "", "", "Cat_LayersColors") 'valve
    Dim _Layer_Text_Color As New TColor(Color.Black, True, "", "", "Cat_LayersColors")
#Region "****Setting Properties"
    ''' <summary>
    ''' As with the distances, the color properties follow a different order from their fields.
    ''' Adding a layer needs both a new TColor field and a property that reads and writes its
    ''' SystemColor.
    ''' </summary>
    Public Property Layer_Epipeda_Color() As Drawing.Color
        Get
            Return _Layer_Epipeda_Color.SystemColor
        End Get
        Set(ByVal Value As Drawing.Color)
            _Layer_Epipeda_Color.SystemColor = Value
        End Set
    End Property

    Public Property Layer_Return_Line_Color() As Drawing.Color
        Get
            Return _Layer_Return_Line_Color.SystemColor
        End Get
        Set(ByVal Value As Drawing.Color)
            _Layer_Return_Line_Color.SystemColor = Value
        End Set
    End Property

    Public Property Layer_Supply_Line_Color() As Drawing.Color
        Get
            Return _Layer_Supply_Line_Color.SystemColor
        End Get
        Set(ByVal Value As Drawing.Color)
            _Layer_Supply_Line_Color.SystemColor = Value
        End Set
    End Property

    Public Property Layer_Somata_Color() As Drawing.Color
        Get
            Return _Layer_Somata_Color.SystemColor
        End Get
        Set(ByVal Value As Drawing.Color)
            _Layer_Somata_Color.SystemColor = Value
        End Set
    End Property
    Public Property Layer_Valves_Color() As Drawing.Color
        Get
            Return _Layer_Valves_Color.SystemColor
        End Get
        Set(ByVal Value As Drawing.Color)
            _Layer_Valves_Color.SystemColor = Value
        End Set
    End Property
    ''' <summary>
    ''' Text starts Black and Somata starts DarkGray, so these two default layers differ from the
    ''' four saturated colors above.
    ''' </summary>
    Public Property Layer_Text_Color() As Drawing.Color
        Get
            Return _Layer_Text_Color.SystemColor
        End Get
        Set(ByVal Value As Drawing.Color)
            _Layer_Text_Color.SystemColor = Value
        End Set
    End Property
#End Region

#End Region
#End Region
#Region "Membership of IHasResources"

    ''' <summary>
    ''' The resource name is a fixed literal, the same for every instance. It does not follow the
    ''' VelmeMex.Piping namespace, so keep it equal to the name of the resource it points to.
    ''' </summary>
    Public ReadOnly Property ResourceFile() As String Implements IHasResources.ResourceFile
        Get
            Return "Heating.RiserSettings"
        End Get
    End Property

#End Region
End Class
