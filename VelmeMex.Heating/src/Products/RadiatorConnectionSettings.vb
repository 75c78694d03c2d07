' Holds how a radiator connects to its pipes: a connection option whose member name ends in inlet
' and outlet port digits, an initial connection mode, whether a thermostatic head is fitted and on
' which side, and a double-pipe flag. Each setting is stored in a TInteger or TBoolean wrapper
' behind a typed property. Derived read-only properties turn the option into port numbers, a
' resource key and a kit-accessory flag. ToString looks that key up in localized text for the
' current application language. A shared, lazily built dictionary supplies one picture per defined
' option, and each instance gets its own random guid.
Imports VelmeMex.DataTypes

Namespace Products

    Public Class RadiatorConnectionSettings
        Implements VelmeMex.DataTypes.ISerializable
        Implements VelmeMex.DataTypes.IHasResources
        Implements VelmeMex.DataTypes.INeedsInitialization


        ''' <summary>
        ''' Backing store for ConnectionPictures; stays Nothing until that property is first read.
        ''' </summary>
        Private Shared _ConnectionPictures As Generic.Dictionary(Of ConnectionOptions, System.Drawing.Image)
        ''' <summary>
        ''' Built on first access with one image per ConnectionOptions member except Undefined, 34
        ''' in all, then reused by every later call. Indexing it with Undefined throws
        ''' KeyNotFoundException because no entry is added for that value. Image paths follow the
        ''' member names, except the vertical_up entries, whose file names put "_up" after the
        ''' digits.
        ''' </summary>
        Public Shared ReadOnly Property ConnectionPictures As Generic.Dictionary(Of ConnectionOptions, System.Drawing.Image)
            Get
                ' The Nothing test guards the one-time fill; once the dictionary is assigned, the
                ' same dictionary and image objects are returned on every read.
                If _ConnectionPictures Is Nothing Then
                    _ConnectionPictures = New Generic.Dictionary(Of ConnectionOptions, System.Drawing.Image)
                    _ConnectionPictures.Add(ConnectionOptions.ventil_option12, Imaging.Utils.GetImage("heating\radiator_connection_ventil_option12.png"))
                    _ConnectionPictures.Add(ConnectionOptions.ventil_option14, Imaging.Utils.GetImage("heating\radiator_connection_ventil_option14.png"))
                    _ConnectionPictures.Add(ConnectionOptions.ventil_option16, Imaging.Utils.GetImage("heating\radiator_connection_ventil_option16.png"))
                    _ConnectionPictures.Add(ConnectionOptions.ventil_option24, Imaging.Utils.GetImage("heating\radiator_connection_ventil_option24.png"))
                    _ConnectionPictures.Add(ConnectionOptions.ventil_option32, Imaging.Utils.GetImage("heating\radiator_connection_ventil_option32.png"))
                    _ConnectionPictures.Add(ConnectionOptions.ventil_option34, Imaging.Utils.GetImage("heating\radiator_connection_ventil_option34.png"))
                    _ConnectionPictures.Add(ConnectionOptions.ventil_option36, Imaging.Utils.GetImage("heating\radiator_connection_ventil_option36.png"))
                    _ConnectionPictures.Add(ConnectionOptions.ventil_option42, Imaging.Utils.GetImage("heating\radiator_connection_ventil_option42.png"))
                    _ConnectionPictures.Add(ConnectionOptions.ventil_option52, Imaging.Utils.GetImage("heating\radiator_connection_ventil_option52.png"))
                    _ConnectionPictures.Add(ConnectionOptions.ventil_option56, Imaging.Utils.GetImage("heating\radiator_connection_ventil_option56.png"))
                    _ConnectionPictures.Add(ConnectionOptions.compact_option12, Imaging.Utils.GetImage("heating\radiator_connection_compact_option12.png"))
                    _ConnectionPictures.Add(ConnectionOptions.compact_option14, Imaging.Utils.GetImage("heating\radiator_connection_compact_option14.png"))
                    _ConnectionPictures.Add(ConnectionOptions.compact_option24, Imaging.Utils.GetImage("heating\radiator_connection_compact_option24.png"))
                    _ConnectionPictures.Add(ConnectionOptions.compact_option32, Imaging.Utils.GetImage("heating\radiator_connection_compact_option32.png"))
                    _ConnectionPictures.Add(ConnectionOptions.compact_option34, Imaging.Utils.GetImage("heating\radiator_connection_compact_option34.png"))
                    _ConnectionPictures.Add(ConnectionOptions.compact_option42, Imaging.Utils.GetImage("heating\radiator_connection_compact_option42.png"))
                    _ConnectionPictures.Add(ConnectionOptions.vertical_option12, Imaging.Utils.GetImage("heating\radiator_connection_vertical_option12.png"))
                    _ConnectionPictures.Add(ConnectionOptions.vertical_option21, Imaging.Utils.GetImage("heating\radiator_connection_vertical_option21.png"))
                    _ConnectionPictures.Add(ConnectionOptions.vertical_option56, Imaging.Utils.GetImage("heating\radiator_connection_vertical_option56.png"))
                    _ConnectionPictures.Add(ConnectionOptions.vertical_option65, Imaging.Utils.GetImage("heating\radiator_connection_vertical_option65.png"))
                    _ConnectionPictures.Add(ConnectionOptions.vertical_option34, Imaging.Utils.GetImage("heating\radiator_connection_vertical_option34.png"))
                    _ConnectionPictures.Add(ConnectionOptions.vertical_option43, Imaging.Utils.GetImage("heating\radiator_connection_vertical_option43.png"))
                    _ConnectionPictures.Add(ConnectionOptions.vertical_up_option56, Imaging.Utils.GetImage("heating\radiator_connection_vertical_option56_up.png"))
                    _ConnectionPictures.Add(ConnectionOptions.vertical_up_option65, Imaging.Utils.GetImage("heating\radiator_connection_vertical_option65_up.png"))
                    _ConnectionPictures.Add(ConnectionOptions.column_option12, Imaging.Utils.GetImage("heating\radiator_connection_column_option12.png"))
                    _ConnectionPictures.Add(ConnectionOptions.column_option14, Imaging.Utils.GetImage("heating\radiator_connection_column_option14.png"))
                    _ConnectionPictures.Add(ConnectionOptions.column_option24, Imaging.Utils.GetImage("heating\radiator_connection_column_option24.png"))
                    _ConnectionPictures.Add(ConnectionOptions.column_option32, Imaging.Utils.GetImage("heating\radiator_connection_column_option32.png"))
                    _ConnectionPictures.Add(ConnectionOptions.column_option34, Imaging.Utils.GetImage("heating\radiator_connection_column_option34.png"))
                    _ConnectionPictures.Add(ConnectionOptions.column_option42, Imaging.Utils.GetImage("heating\radiator_connection_column_option42.png"))
                    _ConnectionPictures.Add(ConnectionOptions.toweldryer_option12, Imaging.Utils.GetImage("heating\radiator_connection_toweldryer_option12.png"))
                    _ConnectionPictures.Add(ConnectionOptions.toweldryer_option21, Imaging.Utils.GetImage("heating\radiator_connection_toweldryer_option21.png"))
                    _ConnectionPictures.Add(ConnectionOptions.toweldryer_option56, Imaging.Utils.GetImage("heating\radiator_connection_toweldryer_option56.png"))
                    _ConnectionPictures.Add(ConnectionOptions.toweldryer_option65, Imaging.Utils.GetImage("heating\radiator_connection_toweldryer_option65.png"))
                End If
                Return _ConnectionPictures
            End Get
        End Property

        ''' <summary>
        ''' Each instance starts with a fresh random identity. The copy constructor does not touch
        ''' it, so a copy has a different guid from its source.
        ''' </summary>
        Private _guid As Guid = Guid.NewGuid()
        ''' <summary>
        ''' Starts at -1, which is ConnectionOptions.Undefined. Until an option is set, the port
        ''' number properties fall back to 1 and 2, and ConnectionModeResxKey yields
        ''' "SingleSideTopBottom".
        ''' </summary>
        Private _ConnectionOption As New TInteger(-1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_ConnectionSettings", SchemaInfo.PropType.Indirect)
        ''' <summary>
        ''' Default 0 corresponds to OnePipe_FloorConnected, for which HasKitAccessory is True.
        ''' </summary>
        Private _InitialConnectionMode As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_ConnectionSettings")
        Private _HasThermostaticHead As New TBoolean(False, True, "", "", "", SchemaInfo.PropType.Boolean, "YesNo", "")
        ''' <summary>
        ''' Default 0 corresponds to ThermostaticHeadPositions.Left.
        ''' </summary>
        Private _ThermostaticHeadPosition As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_ConnectionSettings")
        ''' <summary>
        ''' ConnectionModeResxKey reads this only for the single-side option group, where it picks
        ''' between the top-bottom key and the bottom-only key.
        ''' </summary>
        Private _IsDoublePipe As New TBoolean(False, True, "", "", "", SchemaInfo.PropType.Boolean, "YesNo", "")
        Private _Initialized As Boolean = False
        ''' <summary>
        ''' The last two characters of each member name are the inlet and outlet port digits, which
        ''' the port number properties read back through ToString, so renaming a member changes
        ''' those results. Values are grouped by family in hundreds: ventil 0s, vertical 100s,
        ''' column 200s, towel dryer 300s, compact 400s.
        ''' </summary>
        Enum ConnectionOptions
            Undefined = -1
            ventil_option12 = 0
            ventil_option14 = 1
            ventil_option16 = 2
            ventil_option24 = 3
            ventil_option32 = 4
            ventil_option34 = 5
            ventil_option36 = 6
            ventil_option42 = 7
            ventil_option52 = 8
            ventil_option56 = 9

            ''' <summary>
            ''' Offsets within this block match the ventil members with the same digits, so 402 and
            ''' 406 stay free where ventil has option16 and option36.
            ''' </summary>
            compact_option12 = 400
            compact_option14 = 401
            compact_option24 = 403
            compact_option32 = 404
            compact_option34 = 405
            compact_option42 = 407

            vertical_option12 = 100
            vertical_option21 = 101
            vertical_option56 = 102
            vertical_option65 = 103
            vertical_option34 = 104
            vertical_option43 = 105
            vertical_up_option56 = 106
            vertical_up_option65 = 107

            ''' <summary>
            ''' Follows the same offset pattern as the compact block, leaving 202 and 206 unused.
            ''' </summary>
            column_option12 = 200
            column_option14 = 201
            column_option24 = 203
            column_option32 = 204
            column_option34 = 205
            column_option42 = 207

            toweldryer_option12 = 300
            toweldryer_option21 = 301
            toweldryer_option56 = 302
            toweldryer_option65 = 303

        End Enum

        ''' <summary>
        ''' The tens digit separates one-pipe modes (0s), double-valve two-pipe modes (10s) and
        ''' classic two-pipe modes (20s); HasKitAccessory is True only for the first two groups.
        ''' </summary>
        Enum InitialConnectionModes
            OnePipe_FloorConnected = 0
            OnePipe_WallConnected = 1
            TwoPipe_DoubleValve_FloorConnected = 10
            TwoPipe_DoubleValve_WallConnected = 11
            TwoPipe_Classic_Angle_Valves = 20
            TwoPipe_Classic_Straight_Valves = 21
        End Enum

        Enum ThermostaticHeadPositions
            Left = 0
            Right = 1
        End Enum

        Public Sub New() : End Sub

        ''' <summary>
        ''' Copies the five settings through the public properties, so each value lands in this
        ''' instance's own wrappers; the guid and the initialization flag keep this instance's own
        ''' defaults.
        ''' </summary>
        Public Sub New(ByVal conSettings As RadiatorConnectionSettings)
            ConnectionOption = conSettings.ConnectionOption
            InitialConnectionMode = conSettings.InitialConnectionMode
            HasThermostaticHead = conSettings.HasThermostaticHead
            ThermostaticHeadPosition = conSettings.ThermostaticHeadPosition
            IsDoublePipe = conSettings.IsDoublePipe
        End Sub

        ''' <summary>
        ''' Only the option and the mode are taken. The thermostatic head fields and the double-pipe
        ''' flag keep their field defaults: no head, Left, single pipe.
        ''' </summary>
        Public Sub New(ByVal ConnectionOption As RadiatorConnectionSettings.ConnectionOptions, ByVal InitialConnectionMode As RadiatorConnectionSettings.InitialConnectionModes)
            Me.ConnectionOption = ConnectionOption
            Me.InitialConnectionMode = InitialConnectionMode
        End Sub

        Public Sub Initialize() Implements VelmeMex.DataTypes.INeedsInitialization.Initialize
            _Initialized = True
        End Sub

#Region " ISerializable Members "


        ''' <summary>
        ''' The setter replaces the random value assigned when the instance was created.
        ''' </summary>
        Public Property guid As Guid Implements VelmeMex.DataTypes.ISerializable.guid
            Get
                Return _guid
            End Get
            Set(ByVal Value As Guid)
                _guid = Value
            End Set
        End Property
#End Region

#Region " Properties "

        ''' <summary>
        ''' The value lives in the TBoolean wrapper rather than a plain field, as do all the
        ''' settable properties below.
        ''' </summary>
        Public Property IsDoublePipe As Boolean
            Get
                Return _IsDoublePipe.Value
            End Get
            Set(value As Boolean)
                _IsDoublePipe.Value = value
            End Set
        End Property

        Public Property ConnectionOption As ConnectionOptions
            Get
                Return _ConnectionOption.Value
            End Get
            Set(ByVal Value As ConnectionOptions)
                _ConnectionOption.Value = Value
            End Set
        End Property

        Public Property InitialConnectionMode As InitialConnectionModes
            Get
                Return _InitialConnectionMode.Value
            End Get
            Set(ByVal Value As InitialConnectionModes)
                _InitialConnectionMode.Value = Value
            End Set
        End Property

        Public ReadOnly Property HasKitAccessory As Boolean
            Get
                ' True for modes 0, 1, 10 and 11, the one-pipe and double-valve two-pipe modes,
                ' and False for the classic valve modes 20 and 21. The literal 0 compares equal to
                ' OnePipe_FloorConnected.
                Return ((InitialConnectionMode = 0 OrElse InitialConnectionMode = InitialConnectionModes.OnePipe_WallConnected OrElse InitialConnectionMode = InitialConnectionModes.TwoPipe_DoubleValve_FloorConnected) OrElse InitialConnectionMode = InitialConnectionModes.TwoPipe_DoubleValve_WallConnected)
            End Get
        End Property

        Public Property HasThermostaticHead As Boolean
            Get
                Return _HasThermostaticHead.Value
            End Get
            Set(ByVal Value As Boolean)
                _HasThermostaticHead.Value = Value
            End Set
        End Property

        Public Property ThermostaticHeadPosition As ThermostaticHeadPositions
            Get
                Return _ThermostaticHeadPosition.Value
            End Get
            Set(ByVal Value As ThermostaticHeadPositions)
                _ThermostaticHeadPosition.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Classifies the connection option into one of four keys, which ToString prefixes with
        ''' "ConnectionsModes." for the lookup.
        ''' </summary>
        Public ReadOnly Property ConnectionModeResxKey As String
            Get
                ' Select Case does not fall through, so cases with empty bodies simply leave the
                ' Select and reach the final return. That covers the 56/65 pairs, the vertical_up
                ' members, towel dryer 12 and 21, and Undefined, which has no case.
                Select Case ConnectionOption
                    Case ConnectionOptions.ventil_option12, ConnectionOptions.ventil_option34, ConnectionOptions.vertical_option12, ConnectionOptions.vertical_option21, ConnectionOptions.vertical_option34, ConnectionOptions.vertical_option43,
ConnectionOptions.column_option12, ConnectionOptions.column_option34, ConnectionOptions.compact_option12, ConnectionOptions.compact_option34
                        ' Example: ventil_option12 gives "SingleSideTopBottom" when IsDoublePipe
                        ' is True and "SingleSideBottom" when it is False; no other group reads
                        ' the flag.
                        If IsDoublePipe Then
                            Return "SingleSideTopBottom"
                        Else
                            Return "SingleSideBottom"
                        End If
                    Case ConnectionOptions.ventil_option14, ConnectionOptions.ventil_option32, ConnectionOptions.column_option14, ConnectionOptions.column_option32, ConnectionOptions.compact_option14, ConnectionOptions.compact_option32
                        Return "BothSidesTopBottom"
                    Case ConnectionOptions.ventil_option24, ConnectionOptions.ventil_option42,
                    ConnectionOptions.column_option24, ConnectionOptions.column_option42, ConnectionOptions.compact_option24, ConnectionOptions.compact_option42
                        Return "BothSidesBottom"
                    ' Ventil options 16 and 36 share the top-bottom key with 14 and 32, and 52
                    ' below shares the bottom-only key with 24 and 42.
                    Case ConnectionOptions.ventil_option16, ConnectionOptions.ventil_option36
                        Return "BothSidesTopBottom"
                    Case ConnectionOptions.ventil_option52
                        Return "BothSidesBottom"
                    Case ConnectionOptions.ventil_option56, ConnectionOptions.vertical_option56, ConnectionOptions.vertical_option65, ConnectionOptions.toweldryer_option56,
                    ConnectionOptions.toweldryer_option65

                    Case ConnectionOptions.vertical_up_option56, ConnectionOptions.vertical_up_option65
                    Case ConnectionOptions.toweldryer_option12, ConnectionOptions.toweldryer_option21

                End Select
                ' Default for every option not returned above; for example, toweldryer_option56
                ' and vertical_up_option65 both give "SingleSideTopBottom".
                Return "SingleSideTopBottom"
            End Get
        End Property

        ''' <summary>
        ''' Example: ventil_option14 has the name "ventil_option14", whose second-to-last character
        ''' is "1", so the inlet is port 1. Undefined short-circuits to 1 because its name carries
        ''' no port digits.
        ''' </summary>
        Public ReadOnly Property InletConnectionPortNo() As Integer
            Get
                If ConnectionOption = ConnectionOptions.Undefined Then
                    Return 1
                Else
                    Dim s = ConnectionOption.ToString
                    ' Parses a single character, so port numbers can only be 0 through 9.
                    Return CInt(s.Substring(s.Length - 2, 1))
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same parsing using the final character: vertical_option43 gives outlet 3, and Undefined
        ''' gives 2.
        ''' </summary>
        Public ReadOnly Property OutletConnectionPortNo() As Integer
            Get
                If ConnectionOption = ConnectionOptions.Undefined Then
                    Return 2
                Else
                    Dim s = ConnectionOption.ToString
                    Return CInt(s.Substring(s.Length - 1, 1))
                End If
            End Get
        End Property

        ''' <summary>
        ''' True only when the model's radiator type is one of the two compact ventil panel types
        ''' and the option is ventil 16, 52 or 56; any other combination gives False.
        ''' </summary>
        Public ReadOnly Property IsThermostaticHeadDirectlyOnRadiator(ByVal RadModel As RadiatorModel) As Boolean
            Get
                ' Or and And do not short-circuit, so both type comparisons always run. A Nothing
                ' RadModel or RadiatorTable throws before any result is produced.
                Return ((RadModel.RadiatorTable.RadiatorType = RadiatorTable.RadiatorTypes.Panel_Compact_Ventil_Plan Or RadModel.RadiatorTable.RadiatorType = RadiatorTable.RadiatorTypes.Panel_Compact_Ventil_Profil) And (ConnectionOption = ConnectionOptions.ventil_option56 Or ConnectionOption = ConnectionOptions.ventil_option52 Or ConnectionOption = ConnectionOptions.ventil_option16))
            End Get
        End Property

#End Region

#Region " IHasResources "
        ''' <summary>
        ''' The same name is passed to the resource loader in ToString.
        ''' </summary>
        Public ReadOnly Property ResourceFile As String Implements VelmeMex.DataTypes.IHasResources.ResourceFile
            Get
                Return "Products.RadiatorConnectionSettings"
            End Get
        End Property

        ''' <summary>
        ''' Returns localized text for the connection mode class derived from the option, not the
        ''' option name itself.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim resString As String = ""
            ' The translations are loaded on every call, for whatever language the application
            ' currently has.
            Dim translations = Localization.ResourceFiles.LoadLocalizedObjectInfo(Me.ResourceFile, Applications.Application.Current.Language)
            Dim key = "ConnectionsModes." + ConnectionModeResxKey
            ' A missing key yields an empty string rather than an error or the key itself.
            If translations.ContainsKey(key) Then resString = translations(key)
            Return resString
        End Function
#End Region

    End Class

End Namespace
