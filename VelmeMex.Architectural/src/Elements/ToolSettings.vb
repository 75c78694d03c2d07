' Holds three groups of settings: drawing defaults in ToolSettings, a named and coloured level in
' UserElevation, and sun-shading options in SolarSettings. Each class stores its values in typed
' wrapper fields (TBoolean, TDouble, TString, TInteger, TColor, TDoubleU) created with defaults,
' and its public properties read and write those wrappers' Value or SystemColor members. Each
' class also carries its own Guid, exposed through the guid property that ISerializable requires.
' ToolSettings also creates and owns a CompositeWallSettings object, and SolarSettings derives an
' hour and a minute on demand from its "HH:MM" solar-time text.
Imports System.Drawing
Imports VelmeMex.DataTypes
Imports VelmeMex.Architectural.Tools.Columns


Namespace Elements


    ''' <summary>
    ''' Various parameters used during drawing
    ''' </summary>
    Public Class ToolSettings
        Implements ISerializable

        ''' <summary>
        ''' Each instance starts with its own Guid.NewGuid value. The guid setter overwrites it, for
        ''' example to give a loaded object back a stored id.
        ''' </summary>
        Protected _guid As Guid = Guid.NewGuid
        ''' <summary>
        ''' Stored as a plain Integer and cast to ColumnTool.CreateMode on read. The default 0 maps
        ''' to whichever CreateMode member has value 0; VB does not check enum casts, so an unnamed
        ''' 0 would also come through without error.
        ''' </summary>
        Private _ColumnsCreateMode As New TInteger(CType(0, Integer))
        Private _ColumnsCutWalls As New TBoolean(CType(True, Boolean))
        Private _ColumnsSnapToColumns As New TBoolean(CType(True, Boolean))
        Private _ColumnsSnapToWallsAndSlabs As New TBoolean(CType(True, Boolean))
        Private _ColumnsCheckForOverlaps As New TBoolean(CType(True, Boolean))
        Private _ColumnsAutoAddThermalBridges As New TBoolean(CType(True, Boolean))
        ''' <summary>
        ''' Column thermal-bridge defaults are a code, a psi value of 0.15 and an empty description.
        ''' They are kept apart from the beam and wall sets further down, so changing one group
        ''' leaves the others untouched.
        ''' </summary>
        Private _ColumnsThermalBridgeCode As New TString(CType("ΕΞΓ-14", String))
        Private _ColumnsThermalBridgePsi As New TDouble(CType(0.15, Double))
        Private _ColumnsThermalBridgeDescription As New TString(CType("", String))

        ''' <summary>
        ''' A column is 3.0 high by default, with length and angle both starting at 0.0.
        ''' </summary>
        Private _ColumnHeight As New TDouble(CType(3.0, Double))
        Private _ColumnLength As New TDouble(CType(0.0, Double))
        Private _ColumnAngle As New TDouble(CType(0.0, Double))

        Private _BeamsSnapToColumns As New TBoolean(CType(True, Boolean))
        Private _BeamsSnapToWalls As New TBoolean(CType(True, Boolean))
        Private _BeamsAutoAddThermalBridges As New TBoolean(CType(True, Boolean))
        Private _BeamsThermalBridgeCode As New TString(CType("ΔΠ-16", String))
        Private _BeamsThermalBridgePsi As New TDouble(CType(0.05, Double))
        Private _BeamsThermalBridgeDescription As New TString(CType("", String))

        ''' <summary>
        ''' With these defaults a beam's top sits at 2.7 + 0.3 = 3.0, the same number as the default
        ''' column height and awning elevation.
        ''' </summary>
        Private _BeamHeight As New TDouble(CType(0.3, Double))
        Private _BeamElevation As New TDouble(CType(2.7, Double))
        Private _BeamsCheckForOverlaps As New TBoolean(CType(True, Boolean))

        Private _LastSelectedSymbolFile As New TString(CType("", String))

        ''' <summary>
        ''' Opening tags are off by default. Their text height is kept as a Double here but exposed
        ''' as a Decimal by OpeningsTagTextHeight.
        ''' </summary>
        Private _AddOpeningTag As New TBoolean(CType(False, Boolean))
        Private _TagTextHeight As New TDouble(CType(0.05, Double))

        Private _WallAddThermalBridges As New TBoolean(CType(True, Boolean))
        ''' <summary>
        ''' These are the wall thermal-bridge defaults used by the unprefixed ThermalBridge*
        ''' properties: code, psi 0.325, a library name and a type string.
        ''' </summary>
        Private _ThermalBridgeCode As New TString(CType("23A", String))
        Private _ThermalBridgePsi As New TDouble(CType(0.325, Double))
        Private _ThermalBridgeLibName As New TString(CType("Δάπεδο ισογείου, μονωμένος τοίχος κελαριού ή υπογείου, εσωτερικό προς εξωτερικό", String))
        Private _ThermalBridgeType As New TString(CType("Horizontal", String))

        Private _AwningColor As New TColor(CType(0, Byte), CType(0, Byte), CType(150, Byte), CType(255, Byte))
        Private _AwningElevation As New TDouble(CType(3.0, Double))
        ''' <summary>
        ''' Opacity is its own Integer field, separate from the colour held in _AwningColor; setting
        ''' one never changes the other.
        ''' </summary>
        Private _AwningOpacity As New TInteger(CType(20, Integer))

        Private _AwningTag As New TBoolean(CType(True, Boolean))
        Private _AwningLength As New TDouble(CType(2.0, Double))
        Private _AwningTiltAngle As New TDouble(CType(30.0, Double))

        ''' <summary>
        ''' Auto-property with a public setter, so callers can replace the instance or set it to
        ''' Nothing after construction.
        ''' </summary>
        Public Property CompositeWallSettings As CompositeWallSettings

        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New()
            ' Without this line, CompositeWallSettings would be Nothing on every new ToolSettings,
            ' and callers that read its members would fail.
            Me.CompositeWallSettings = New CompositeWallSettings()
        End Sub

        Public Property AddOpeningTag As Boolean
            Get
                Return _AddOpeningTag.Value
            End Get
            Set(value As Boolean)
                _AddOpeningTag.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Height of the text, used when adding labels to doors and windows
        ''' </summary>
        Public Property OpeningsTagTextHeight As Decimal
            Get
                ' CDec converts the stored Double to Decimal. A stored 0.05 comes back as 0.05D,
                ' but NaN, infinity, or a value outside Decimal's range makes CDec throw
                ' OverflowException.
                Dim textHeight As Decimal = CDec(_TagTextHeight.Value)
                Return textHeight
            End Get
            Set(ByVal value As Decimal)
                ' CDbl narrows the Decimal to a Double, so digits beyond about 15 significant
                ' figures may not survive a round trip.
                _TagTextHeight.Value = CDbl(value)
            End Set
        End Property

        Public Property WallAddThermalBridges As Boolean
            Get
                Return _WallAddThermalBridges.Value
            End Get
            Set(value As Boolean)
                _WallAddThermalBridges.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Id
        ''' </summary>
        Public Property guid As Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(ByVal Value As Guid)
                _guid = Value
            End Set
        End Property

        '--------------------------
        ' Columns
        '-------------------------

        Public Property ColumnsCreateMode As ColumnTool.CreateMode
            Get
                ' CType from Integer to the enum does not validate, so an integer with no matching
                ' CreateMode member is returned as an unnamed enum value.
                Return CType(_ColumnsCreateMode.Value, ColumnTool.CreateMode)
            End Get
            Set(value As ColumnTool.CreateMode)
                ' The enum widens implicitly to its underlying Integer, so the field keeps the
                ' numeric value, not the member name.
                _ColumnsCreateMode.Value = value
            End Set
        End Property

        Public Property ColumnsCutWalls As Boolean
            Get
                Return _ColumnsCutWalls.Value
            End Get
            Set(value As Boolean)
                _ColumnsCutWalls.Value = value
            End Set
        End Property

        Public Property ColumnsSnapToColumns As Boolean
            Get
                Return _ColumnsSnapToColumns.Value
            End Get
            Set(value As Boolean)
                _ColumnsSnapToColumns.Value = value
            End Set
        End Property

        Public Property ColumnsSnapToWallsAndSlabs As Boolean
            Get
                Return _ColumnsSnapToWallsAndSlabs.Value
            End Get
            Set(value As Boolean)
                _ColumnsSnapToWallsAndSlabs.Value = value
            End Set
        End Property

        Public Property ColumnsCheckForOverlaps As Boolean
            Get
                Return _ColumnsCheckForOverlaps.Value
            End Get
            Set(value As Boolean)
                _ColumnsCheckForOverlaps.Value = value
            End Set
        End Property

        Public Property ColumnsAutoAddThermalBridges As Boolean
            Get
                Return _ColumnsAutoAddThermalBridges.Value
            End Get
            Set(value As Boolean)
                _ColumnsAutoAddThermalBridges.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Like the other setters in these classes, this one stores the value exactly as given,
        ''' with no range or sign check.
        ''' </summary>
        Public Property ColumnHeight As Double
            Get
                Return _ColumnHeight.Value
            End Get
            Set(value As Double)
                _ColumnHeight.Value = value
            End Set
        End Property

        Public Property ColumnLength As Double
            Get
                Return _ColumnLength.Value
            End Get
            Set(value As Double)
                _ColumnLength.Value = value
            End Set
        End Property

        Public Property ColumnAngle As Double
            Get
                Return _ColumnAngle.Value
            End Get
            Set(value As Double)
                _ColumnAngle.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Read and written independently of BeamsThermalBridgeCode and ThermalBridgeCode, so
        ''' column, beam and wall codes can differ.
        ''' </summary>
        Public Property ColumnsThermalBridgeCode As String
            Get
                Return _ColumnsThermalBridgeCode.Value
            End Get
            Set(value As String)
                _ColumnsThermalBridgeCode.Value = value
            End Set
        End Property

        Public Property ColumnsThermalBridgePsi As Double
            Get
                Return _ColumnsThermalBridgePsi.Value
            End Get
            Set(value As Double)
                _ColumnsThermalBridgePsi.Value = value
            End Set
        End Property

        Public Property ColumnsThermalBridgeDescription As String
            Get
                Return _ColumnsThermalBridgeDescription.Value
            End Get
            Set(value As String)
                _ColumnsThermalBridgeDescription.Value = value
            End Set
        End Property

        Public Property BeamsSnapToColumns As Boolean
            Get
                Return _BeamsSnapToColumns.Value
            End Get
            Set(value As Boolean)
                _BeamsSnapToColumns.Value = value
            End Set
        End Property

        Public Property BeamsSnapToWalls As Boolean
            Get
                Return _BeamsSnapToWalls.Value
            End Get
            Set(value As Boolean)
                _BeamsSnapToWalls.Value = value
            End Set
        End Property


        Public Property BeamsAutoAddThermalBridges As Boolean
            Get
                Return _BeamsAutoAddThermalBridges.Value
            End Get
            Set(value As Boolean)
                _BeamsAutoAddThermalBridges.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Beam counterpart of the column thermal-bridge code; its default differs from the column
        ''' and wall codes.
        ''' </summary>
        Public Property BeamsThermalBridgeCode As String
            Get
                Return _BeamsThermalBridgeCode.Value
            End Get
            Set(value As String)
                _BeamsThermalBridgeCode.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to 0.05, a third of the column default of 0.15.
        ''' </summary>
        Public Property BeamsThermalBridgePsi As Double
            Get
                Return _BeamsThermalBridgePsi.Value
            End Get
            Set(value As Double)
                _BeamsThermalBridgePsi.Value = value
            End Set
        End Property

        Public Property BeamsThermalBridgeDescription As String
            Get
                Return _BeamsThermalBridgeDescription.Value
            End Get
            Set(value As String)
                _BeamsThermalBridgeDescription.Value = value
            End Set
        End Property

        Public Property BeamsCheckForOverlaps As Boolean
            Get
                Return _BeamsCheckForOverlaps.Value
            End Get
            Set(value As Boolean)
                _BeamsCheckForOverlaps.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Height of the beam
        ''' </summary>
        Public Property BeamHeight As Double
            Get
                Return _BeamHeight.Value
            End Get
            Set(ByVal value As Double)
                _BeamHeight.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Elevation of the beam
        ''' </summary>
        Public Property BeamElevation As Double
            Get
                Return _BeamElevation.Value
            End Get
            Set(ByVal value As Double)
                _BeamElevation.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Path to symbol file
        ''' </summary>
        Public Property LastSelectedSymbolFile As String
            Get
                Return _LastSelectedSymbolFile.Value
            End Get
            Set(ByVal value As String)
                _LastSelectedSymbolFile.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Thermal bridge code information for walls
        ''' </summary>
        Public Property ThermalBridgeCode As String
            Get
                Return _ThermalBridgeCode.Value
            End Get
            Set(ByVal value As String)
                _ThermalBridgeCode.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Name of library containing the thermal bridge information
        ''' </summary>
        Public Property ThermalBridgeLibName As String
            Get
                ' The default value is a descriptive text, not a file path. The setter accepts any
                ' string.
                Return _ThermalBridgeLibName.Value
            End Get
            Set(ByVal value As String)
                _ThermalBridgeLibName.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Thermal bridge code linear psi unit information for walls
        ''' </summary>
        Public Property ThermalBridgePsi As Double
            Get
                Return _ThermalBridgePsi.Value
            End Get
            Set(ByVal value As Double)
                _ThermalBridgePsi.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Vertical or horizontal
        ''' </summary>
        Public Property ThermalBridgeType As String
            Get
                ' Defaults to "Horizontal". Although the summary mentions only vertical or
                ' horizontal, any string is stored unchanged.
                Return _ThermalBridgeType.Value
            End Get
            Set(ByVal value As String)
                _ThermalBridgeType.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Color of the awning planes
        ''' </summary>
        Public Property AwningColor As Color
            Get
                ' Converted through TColor.SystemColor in both directions, so callers work with
                ' System.Drawing.Color, not the wrapper.
                Return _AwningColor.SystemColor
            End Get
            Set(value As Color)
                _AwningColor.SystemColor = value
            End Set
        End Property

        ''' <summary>
        ''' Awning length
        ''' </summary>
        Public Property AwningLength As Double
            Get
                Return _AwningLength.Value
            End Get
            Set(ByVal value As Double)
                _AwningLength.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Tilt angle
        ''' </summary>
        Public Property AwningTiltAngle As Double
            Get
                Return _AwningTiltAngle.Value
            End Get
            Set(ByVal value As Double)
                _AwningTiltAngle.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Elevation of the awning
        ''' </summary>
        Public Property AwningElevation As Double
            Get
                Return _AwningElevation.Value
            End Get
            Set(value As Double)
                _AwningElevation.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to 20. It has no clamping, so values outside any expected opacity range are
        ''' stored as they are.
        ''' </summary>
        Public Property AwningOpacity As Integer
            Get
                Return _AwningOpacity.Value
            End Get
            Set(ByVal value As Integer)
                _AwningOpacity.Value = value
            End Set
        End Property

        Public Property AwningTag As Boolean
            Get
                Return _AwningTag.Value
            End Get
            Set(ByVal value As Boolean)
                _AwningTag.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Settings used when rendering a model
        ''' </summary>
        Public Enum RenderModes3D
            ''' <summary>
            ''' Numbering starts at 1, so an uninitialised RenderModes3D variable (value 0) matches
            ''' no member. The enum is nested, so outside code names it ToolSettings.RenderModes3D.
            ''' </summary>
            Shade = 1
            Wire = 2
            Rooms = 3
            Shell = 4
        End Enum
    End Class

    ''' <summary>
    ''' User-defined elevation
    ''' </summary>
    Public Class UserElevation
        Implements ISerializable,
                    IHasResources

        ''' <summary>
        ''' Each new UserElevation gets a fresh Guid, including one built with the three-argument
        ''' constructor; only the guid setter changes it.
        ''' </summary>
        Protected _guid As Guid = Guid.NewGuid
        Private _Name As New TString("")
        ''' <summary>
        ''' The elevation is held in a TDoubleU that starts at 0.0. The Elevation getter reads it
        ''' back through CDbl, and ToString takes the unit suffix from it.
        ''' </summary>
        Private _Elevation As New TDoubleU(0.0, 801, "", "N3", Decimal.MinValue, Decimal.MaxValue, 0.1, "", "", True, "Cat_General")
        ''' <summary>
        ''' A default-constructed elevation is red with an empty name and elevation 0.0.
        ''' </summary>
        Private _Color As New TColor(Color.Red, True, "", "", "Cat_Appearance")

        ''' <summary>
        ''' Resources file of localization system
        ''' </summary>
        Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
            Get
                ' A fixed literal, so renaming or moving the class does not change the resource
                ' key it reports.
                Return "Architectural.Elements.UserElevation"
            End Get
        End Property


        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New()
        End Sub


        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal elevation As Double, ByVal color As Color)
            ' Overwrites the three defaults set by the field initialisers, which have already run
            ' by this point; the Guid from the field initialiser is kept.
            _Name.Value = name
            _Elevation.Value = elevation
            _Color.SystemColor = color
        End Sub


        ''' <summary>
        ''' ID
        ''' </summary>
        Public Property guid() As Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(ByVal value As Guid)
                _guid = value
            End Set
        End Property


        ''' <summary>
        ''' Name
        ''' </summary>
        Public Property Name() As String
            Get
                Return _Name.Value
            End Get
            Set(ByVal value As String)
                _Name.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Elevation
        ''' </summary>
        Public Property Elevation() As Double
            Get
                ' CDbl turns the wrapper's Value into the Double this property promises.
                Return CDbl(_Elevation.Value)
            End Get
            Set(ByVal value As Double)
                _Elevation.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Color
        ''' </summary>
        Public Property Color() As Color
            Get
                Return _Color.SystemColor
            End Get
            Set(ByVal value As Color)
                _Color.SystemColor = value
            End Set
        End Property


        ''' <summary>
        ''' Convert to string
        ''' </summary>
        Public Overrides Function ToString() As String
            ' For Name "Roof" and Elevation 3.5, this gives "Roof, 3.500 " followed by the
            ' wrapper's unit text. "N3" follows the current culture, so some cultures show
            ' "3,500", and an empty Name gives a string that starts with ", ".
            Return Name & ", " & Elevation.ToString("N3") & " " & _Elevation.UnitText(False)
        End Function

    End Class

    ''' <summary>
    ''' Shades data
    ''' </summary>
    Public Class SolarSettings
        Implements ISerializable

        Protected _guid As Guid = Guid.NewGuid
        Private _SketchSolarShadings As New TBoolean(CType(False, Boolean))
        ''' <summary>
        ''' Day of year defaults to 172. The setter stores any integer without checking it against a
        ''' calendar range.
        ''' </summary>
        Private _DayOfYear As New TInteger(CType(172, Integer))
        ''' <summary>
        ''' Defaults to "15:00". SolarHour and SolarMinute split this text on the colon, so it must
        ''' keep an hour:minute form.
        ''' </summary>
        Private _SolarTime As New TString(CType("15:00", String))
        Private _ShadeColor As New TColor(CType(169, Byte), CType(169, Byte), CType(169, Byte), CType(125, Byte))

        ''' <summary>
        ''' Id
        ''' </summary>
        Public Property guid As Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(ByVal value As Guid)
                _guid = value
            End Set
        End Property

        ''' <summary>
        ''' Draw shades?
        ''' </summary>
        Public Property SketchSolarShadings As Boolean
            Get
                Return _SketchSolarShadings.Value
            End Get
            Set(ByVal value As Boolean)
                _SketchSolarShadings.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Day of year
        ''' </summary>
        Public Property DayOfYear As Integer
            Get
                Return _DayOfYear.Value
            End Get
            Set(value As Integer)
                _DayOfYear.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Shade color
        ''' </summary>
        Public Property ShadeColor As Color
            Get
                Return _ShadeColor.SystemColor
            End Get
            Set(ByVal value As Color)
                _ShadeColor.SystemColor = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the hour of the solar time
        ''' </summary>
        Public ReadOnly Property SolarHour As Integer
            Get
                ' The hour comes from the text before the first colon, so "15:00" gives 15. If
                ' that text is not numeric, CType throws InvalidCastException.
                Return CType(SolarTime.Split(":"c)(0), Integer)
            End Get
        End Property

        ''' <summary>
        ''' Returns the minute of the solar time
        ''' </summary>
        Public ReadOnly Property SolarMinute As Integer
            Get
                ' The minute comes from the second piece, so "9:05" gives 5 and "15:30:45" gives
                ' 30, with anything after that ignored. Text with no colon, such as "15", has no
                ' second piece, and the index throws IndexOutOfRangeException.
                Return CType(SolarTime.Split(":"c)(1), Integer)
            End Get
        End Property

        ''' <summary>
        ''' Solar time
        ''' </summary>
        Public Property SolarTime As String
            Get
                Return _SolarTime.Value
            End Get
            Set(value As String)
                ' The text is stored unparsed. SolarHour and SolarMinute re-split it on every
                ' read, so a badly formed value only fails when one of them is read.
                _SolarTime.Value = value
            End Set
        End Property
    End Class


End Namespace
