' Holds one catalogue entry for an electrical switchgear device, such as a breaker, fuse, residual
' current device, surge protection device, meter or transformer. Nearly every stored value lives
' in a typed wrapper field, and the public properties only read and write that wrapper's Value,
' casting enums to and from Integer. Reads that need a linked object rebuild it on demand: the
' localized name follows the current application language, the characteristics group is looked up
' again from a stored GUID string, and image names fall back from a brand image to the generic
' image to a placeholder. MaterialDetails items get a back-reference to their owner through list
' event handlers wired in the constructor. SubCategory must be assigned before Category,
' Categories, IsAccessory or GetAccessories are read, because each of them dereferences it.
' SelectIcnAlternative and SelectIcuAlternative pick a same-kind replacement with enough breaking
' capacity from a list of materials.
Imports System.Drawing
Imports VelmeMex.Applications
Imports VelmeMex.Data
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Graphics
Imports VelmeMex.Geometry
Imports VelmeMex.NationalStandards.EMS
Imports VelmeMex.Projects
Imports VelmeMex.Reports
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Units

Namespace Libraries

    ''' <summary>
    ''' Apart from _SubCategory, _MaterialDetails and the schema fields, each value is held in a
    ''' wrapper object. The properties convert enums with CType and CInt only, so an integer stored
    ''' in a wrapper is never checked against the enum's defined members.
    ''' </summary>
    Public Class Material
        Implements ISerializable, IHasResources


#Region "Private Data"

        ''' <summary>
        ''' Each new instance gets a fresh Guid from this initializer, so two materials built in the
        ''' same way still differ in identity until the guid property overwrites one of them.
        ''' </summary>
        Private _GUID As Guid = Guid.NewGuid
        ''' <summary>
        ''' Code appears first in ToString's "Code, Name" text and is the value PhaseAlternativeCode
        ''' reports for an alternative material.
        ''' </summary>
        Private _Code As New TString("Κωδικός υλικού", True, , , "Cat_GeneralData")
        Private _IsDummy As New TBoolean(False, True)
        ''' <summary>
        ''' The Greek and English names pass the same "Cat_GeneralData" argument as Code and
        ''' Comments. The other languages below pass "Cat_DeveloperOnly" instead.
        ''' </summary>
        Private _NameGreek As New TString("Ονομα υλικού", True, , , "Cat_GeneralData")
        Private _NameEnglish As New TString("English switchgear material name", True, , , "Cat_GeneralData")
        Private _Comments As New TString("Σχόλια εδώ", True, , , "Cat_GeneralData")

        Private _NameCzech As New TString("Czech switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameDanish As New TString("Danish switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameDutch As New TString("Dutch switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameFinnish As New TString("Finnish switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameFrench As New TString("French switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameGerman As New TString("German switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameHungarian As New TString("Hungarian switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameIcelandic As New TString("Icelandic switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameItalian As New TString("Italian switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameNorwegian As New TString("Norwegian switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NamePolish As New TString("Polish switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NamePortuguese As New TString("Portuguese switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameRomanian As New TString("Romanian switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameRussian As New TString("Russian switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameSlovak As New TString("Slovac switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameSlovenian As New TString("Slovenian switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameSpanish As New TString("Spanish switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameSwedish As New TString("Swedish switchgear material name", True, , , "Cat_DeveloperOnly")
        Private _NameTurkish As New TString("Turkish switchgear material name", True, , , "Cat_DeveloperOnly")

        ''' <summary>
        ''' Stored as an integer and cast back by the AccessoryType property; the initial value is
        ''' AccessoriesType.None, which is 0.
        ''' </summary>
        Private _AccessoryType As New TInteger(AccessoriesType.None, , , , , 1, "", , True, "Cat_Accessories")
        Private _Standards As New TString("", True, , , "Cat_TechnicalData")

        Private _ApplicationField As New TInteger(ApplicationsField.Switching, , , , , 1, , , True, "Cat_TechnicalData")
        Private _SecondaryApplicationField As New TInteger(ApplicationsFieldSecond.None, , , , , 1, , , True, "Cat_TechnicalData")
        ''' <summary>
        ''' Starts at 1. This field passes 1 and 16 in the fourth and fifth arguments, which the
        ''' other TInteger fields leave empty. SelectIcnAlternative and SelectIcuAlternative require
        ''' an exact pole match, so a 3-pole material never gets a 4-pole alternative.
        ''' </summary>
        Private _Poles As New TInteger(1, , , 1, 16, 1, "POLES", , True, "Cat_TechnicalData")
        ''' <summary>
        ''' Part of the match key in both Select...Alternative methods, along with the application
        ''' fields, protective device type and poles.
        ''' </summary>
        Private _PlusNeutralFlag As New TBoolean(False, True, , , "Cat_TechnicalData")
        Private _Un_AC As New TDoubleU(1000, 4001, "Un AC", , , , 1, , , True, "Cat_TechnicalData")
        Private _Un_DC As New TDoubleU(1000, 4001, "Un DC", , , , 1, , , True, "Cat_TechnicalData")
        ''' <summary>
        ''' Starts at 1 and is passed through CircuitPhases unchanged; nothing in this class checks
        ''' it against Poles.
        ''' </summary>
        Private _CircuitPhases As New TInteger(1, , , , , 1, , , True, "Cat_Application")
        ''' <summary>
        ''' Both phase alternatives are held through ObjectReference and read and written via its
        ''' Obj member, not stored as Material fields directly.
        ''' </summary>
        Private _PhaseAlternative As New ObjectReference
        Private _PhaseAlternativeIncomer As New ObjectReference
        Private _PrimaryVoltage As New TDoubleU(230, 4001, , , , , 1, , , True, "Cat_TrafoProperties")
        Private _SecondaryVoltage As New TDoubleU(24, 4001, , , , , 1, , , True, "Cat_TrafoProperties")
        Private _AmmeterConnection As New TInteger(AmmeterConnections.CTs_x_to_5A, , , , , 1, "", , True, "Cat_AmmeterProperties")
        Private _VoltmeterConnection As New TInteger(VoltmeterConnections.BusbarSide, , , , , 1, "", , True, "Cat_VoltmeterProperties")
        ''' <summary>
        ''' Initial value is ProtectiveDeviceTypes.Fuse, which is 1. It is also part of the match
        ''' key when an Icn or Icu alternative is selected.
        ''' </summary>
        Private _ProtectiveDevice As New TInteger(ProtectiveDeviceTypes.Fuse, , , , , 1, "CateroryID", , True, "Cat_OvercurrentProperties")
        ''' <summary>
        ''' Holds a GUID string, not the group itself. An empty string means that no group is set,
        ''' and the CharacteristicsGroup property parses and looks it up again on every read.
        ''' </summary>
        Private _CharacteristicsGroupGUID As New TString("", True)
        ''' <summary>
        ''' I_cn starts at 6 and I_cu at 10. SelectIcnAlternative and SelectIcuAlternative sort
        ''' candidate lists by these values and compare against them.
        ''' </summary>
        Private _I_cn As New TDoubleU(6, 4801, "Icn", , , , 1, , , True, "Cat_OvercurrentProperties")
        Private _I_cu As New TDoubleU(10, 4801, "Icu", , , , 1, , , True, "Cat_OvercurrentProperties")
        Private _MeasuringDevice As New TInteger(1, , , , , 1, "CateroryID", , True, "Cat_MeasuringDeviceProperties")

        ''' <summary>
        ''' Initial value is RCDTypes.AC, which is 1, because the RCDTypes enum has no member with
        ''' the value 0.
        ''' </summary>
        Private _RCDType As New TInteger(RCDTypes.AC, , , , , 1, "", , True, "Cat_RCDProperties", SchemaInfo.PropType.ObjectFromTable)
        Private _eRCDIdn_Range As New TString("", True, , , "Cat_eRCDProperties")
        Private _eRCDDt_Range As New TString("", True, , , "Cat_eRCDProperties")
        ''' <summary>
        ''' Plain integer with initial value 30; RCDIdn returns it without conversion.
        ''' </summary>
        Private _RCDIdn As New TInteger(30, , , , , 1, , , True, "Cat_RCDProperties", SchemaInfo.PropType.ObjectFromTable)


        ''' <summary>
        ''' Numbering starts at 1. An RCDTypes variable left at its default of 0 therefore matches
        ''' no named member.
        ''' </summary>
        Enum RCDTypes
            AC = 1
            A = 2
            B = 3
            APR = 4
            A_G = 5
            A_S = 6
        End Enum

        ''' <summary>
        ''' Initial value is SPDTypes.Type2, which is 1. Type1 is 0, the default of an uninitialized
        ''' SPDTypes variable.
        ''' </summary>
        Private _SPDType As New TInteger(SPDTypes.Type2, , , , , 1, "", , True, "Cat_SPDProperties", SchemaInfo.PropType.ObjectFromTable)
        Private _SPD_Ue As New TDoubleU(230, 4001, "Ue", , , , 1, , , True, "Cat_SPDProperties")
        Private _SPD_Uc As New TDoubleU(275, 4001, "Uc", , , , 1, , , True, "Cat_SPDProperties")
        Private _SPD_Up As New TDoubleU(1500, 4001, "Up", , , , 1, , , True, "Cat_SPDProperties")
        Private _SPD_RemoteSignaling As New TBoolean(False, True, , , "Cat_SPDProperties")
        Private _SPD_PluggableCartridges As New TBoolean(True, True, , , "Cat_SPDProperties")
        Private _SPD_IntegratedProtection As New TBoolean(False, True, , , "Cat_SPDProperties")

        ''' <summary>
        ''' Both SPD enum fields start at 1, which is MOV here and TT_TNS for the earthing system.
        ''' Their enums use 0 for None.
        ''' </summary>
        Private _SPD_Technology As New TInteger(SurgeArresterTechnology.MOV, , , , , 1, , , True, "Cat_SPDProperties", SchemaInfo.PropType.ObjectFromTable)
        Private _SPD_EarthingSystem As New TInteger(EarthingSystem.TT_TNS, , , , , 1, , , True, "Cat_SPDProperties", SchemaInfo.PropType.ObjectFromTable)
        ''' <summary>
        ''' Backs the SingleLineBlock_IEC property, whose setter also clears
        ''' _CachedSingleLineSymbol. The block name is also placed into the single-line .dwg path.
        ''' </summary>
        Private _BlockIEC As New TString("", True, , , "Cat_Symbol")
        Private _MultiLineBlock_IEC As New TString("", True, , , "Cat_Symbol")
        Private _ItemDesignation As New TString("", True, , , "Cat_Symbol")
        Private _GroupUnit As New TString("", True, , , "Cat_Symbol")
        ''' <summary>
        ''' Starts at 1; the Multiplier property passes it through unchanged.
        ''' </summary>
        Private _Multiplier As New TInteger(1, , , , , 1, , , True, "Cat_Symbol")
        Private _AthePatt As New TString("", True, , , "Cat_Misc")
        Private _Files As New TList(Of String)

        ''' <summary>
        ''' Explicit values 0 to 3. The SPD_Technology field stores these as integers, so the order
        ''' must not change without also converting stored data.
        ''' </summary>
        Enum SurgeArresterTechnology
            None = 0
            MOV = 1
            MOV_GDT = 2
            SparkGap = 3
        End Enum

        ''' <summary>
        ''' Only two members. A stored integer other than 0 or 1 still casts back through
        ''' SPD_EarthingSystem, but without a named member.
        ''' </summary>
        Enum EarthingSystem
            None = 0
            TT_TNS = 1
        End Enum

        ''' <summary>
        ''' Generic image name. ManufacturerImageFileName falls back to it when a brand field is
        ''' empty, except for the brand excluded by the comment there. The Image property itself
        ''' substitutes "missing_image.jpg" when this is empty.
        ''' </summary>
        Private _Image As New TString("", True, , , "Images")
        Private _ABBImage As New TString("", True, , , "Images")
        Private _CHINTImage As New TString("", True, , , "Images")
        Private _EATONImage As New TString("", True, , , "Images")
        Private _GEYERImage As New TString("", True, , , "Images")
        Private _GEWISSImage As New TString("", True, , , "Images")
        Private _HAGERImage As New TString("", True, , , "Images")
        Private _LEGRANDImage As New TString("", True, , , "Images")
        Private _SCHNEIDERImage As New TString("", True, , , "Images")
        Private _SCHRACKImage As New TString("", True, , , "Images")
        Private _SIEMENSImage As New TString("", True, , , "Images")
        Private _BravotixImage As New TString("", True, , , "Images")

        ''' <summary>
        ''' Starts at 0 and passes through the ID property unchanged.
        ''' </summary>
        Private _ID As New TInteger(0, , , , , 1, "ID", , True, "Cat_Misc")
        Private _GroupID As New TString("", True, , , "Cat_Misc")
        ''' <summary>
        ''' Declared As Object, so the SubCategory getter converts it to MaterialSubCategory at run
        ''' time. It stays Nothing until SubCategory is assigned, and Category, Categories,
        ''' IsAccessory and GetAccessories all dereference it before any check.
        ''' </summary>
        Dim _SubCategory As Object


        ''' <summary>
        ''' Created by its initializer before the constructor body runs, so the constructor can
        ''' attach to its events. The MaterialDetails property returns this same object, not a copy.
        ''' </summary>
        Private _MaterialDetails As TList(Of MaterialDetails) = New TList(Of MaterialDetails)
        ''' <summary>
        ''' Field initializers run as part of construction, so Me is already usable here. The two
        ''' phase-alternative schemas are built with identical arguments; only the field each one is
        ''' stored in tells them apart.
        ''' </summary>
        Public _PhaseAlternativeSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me, "", "", , , , , , False, "Cat_Application", SchemaInfo.PropType.ObjectFromTable, False)
        Public _PhaseAlternativeIncomerSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me, "", "", , , , , , False, "Cat_Application", SchemaInfo.PropType.ObjectFromTable, False)
        Private _NameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me, "", "", , , , , , False, "Cat_GeneralData")
        ''' <summary>
        ''' Filled on the first read of SinglelineSymbol and cleared when SingleLineBlock_IEC is set.
        ''' </summary>
        Private _CachedSingleLineSymbol As Object = Nothing

        ''' <summary>
        ''' Wires the detail list's add and remove events, so that each detail put into or taken out
        ''' of _MaterialDetails has its Material back-reference set or cleared by the handlers near
        ''' the end of the class.
        ''' </summary>
        Public Sub New()
            AddHandler _MaterialDetails.AddedItem, AddressOf MaterialDetails_AddedItem
            AddHandler _MaterialDetails.RemovedItem, AddressOf MaterialDetails_RemovedItem
        End Sub

        ''' <summary>
        ''' Returns the same fixed resource name for every instance, whatever the material's data.
        ''' </summary>
        Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
            Get
                Return "Electrical.LibraryObjects.Material"
            End Get
        End Property

        ''' <summary>
        ''' BusbarSide is 0, but the field's initial value is also set to BusbarSide explicitly.
        ''' InvisibleMaterial and None use the next numbers, 3 and 4.
        ''' </summary>
        Enum VoltmeterConnections
            BusbarSide = 0
            LoadSideBottom = 1
            LoadSideFree = 2
            ''' <summary>A meter that is not drawn (its material is invisible on the diagrams).</summary>
            InvisibleMaterial = 3
            ''' <summary>No voltmeter connection.</summary>
            [None] = 4
        End Enum

        ''' <summary>
        ''' Values 0 to 2; the _AmmeterConnection field starts at CTs_x_to_5A, which is 1.
        ''' </summary>
        Enum AmmeterConnections
            Directly = 0
            CTs_x_to_5A = 1
            CTs_x_to_1A = 2
        End Enum

        ''' <summary>
        ''' Only MCB has an explicit value here. The next eight members count on from it, so
        ''' MCCB_3P_EU is 2 and MCB_4P_C_16KA is 9. No member has 10, and from CYLINDRICAL_FUSE_2P
        ''' on every value is explicit.
        ''' </summary>
        Enum DefaultMaterials
            MCB = 1
            MCCB_3P_EU
            MCCB_3P_TMU
            MCCB_3P_TM_FIXED
            MCCB_4P_EU
            MCCB_4P_TMU
            MCCB_4P_TM_FIXED
            MCB_3P_C_16KA
            MCB_4P_C_16KA
            ''' <summary>
            ''' Explicit 11 follows the implicit 9 of MCB_4P_C_16KA. Inserting a member above this
            ''' line shifts the implicit values 2 to 9 but not the explicit ones.
            ''' </summary>
            CYLINDRICAL_FUSE_2P = 11
            CYLINDRICAL_FUSE_3P = 12
            SET_THREE_MCB_1P = 13
            KNIFE_FUSE_3P = 14
            RCD_TYPE_A_2P = 31
            RCD_TYPE_AC = 32
            DIN_RAIL_DISCONNECTOR_2P = 41
            DIN_RAIL_DISCONNECTOR_3P = 42
            DIN_RAIL_DISCONNECTOR_3P_PLUS_N = 43
            AMETERS_WITH_CTS = 51

            LIGHT_INDICATOR_3P = 61

            SURGE_ARRESTER_2P = 71
            EV_CHARGER_2P = 81
            EV_CHARGER_4P = 82

            MV_VOLTAGE_PRESENCE = 101
            MV_FUSE_DISCONNECTOR = 121
            MV_DISCONNECTOR = 122
        End Enum

        ''' <summary>
        ''' Combines Code with Name, so the text follows the current application language. For
        ''' example, code "Q1" with the English name selected gives "Q1, " followed by the English
        ''' name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("{0}, {1}", Code, Name)
        End Function

#End Region

#Region "Installation Properties"

        ''' <summary>
        ''' Exposes the per-instance identity to ISerializable. The setter replaces the Guid created
        ''' at construction.
        ''' </summary>
        Public Property guid As Guid Implements ISerializable.guid
            Get
                Return _GUID
            End Get
            Set(value As Guid)
                _GUID = value
            End Set
        End Property

        Public Property Code As String
            Get
                Return _Code.Value
            End Get
            Set(value As String)
                _Code.Value = value
            End Set
        End Property

        Public Property IsDummy() As Boolean
            Get
                Return _IsDummy.Value
            End Get
            Set(ByVal Value As Boolean)
                _IsDummy.Value = Value
            End Set
        End Property


#End Region

#Region "Group Header Data"

        ''' <summary>
        ''' The setter stores CInt of the enum, and the getter casts back with CType, so any integer
        ''' in the wrapper comes back as an AccessoriesType even if it names no member.
        ''' </summary>
        Public Property AccessoryType As AccessoriesType
            Get
                Return CType(_AccessoryType.Value, AccessoriesType)
            End Get
            Set(value As AccessoriesType)
                _AccessoryType.Value = CInt(value)
            End Set
        End Property

        Public Property Standards As String
            Get
                Return _Standards.Value
            End Get
            Set(value As String)
                _Standards.Value = value
            End Set
        End Property

#End Region

#Region "Properties"

        ''' <summary>
        ''' The value round-trips through ObjectReference.Obj; this class keeps no other copy of the
        ''' alternative.
        ''' </summary>
        Public Property PhaseAlternative() As Material
            Get
                Return _PhaseAlternative.Obj
            End Get
            Set(ByVal Value As Material)
                _PhaseAlternative.Obj = Value
            End Set
        End Property

        Public Property PhaseAlternativeIncomer() As Material
            Get
                Return _PhaseAlternativeIncomer.Obj
            End Get
            Set(ByVal Value As Material)
                _PhaseAlternativeIncomer.Obj = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing, not an empty string, when no phase alternative is set; otherwise it
        ''' returns the alternative's Code.
        ''' </summary>
        Public ReadOnly Property PhaseAlternativeCode As String
            Get
                If PhaseAlternative Is Nothing Then
                    Return Nothing
                Else
                    Return PhaseAlternative.Code
                End If
            End Get
        End Property

        Public Property ID As Integer
            Get
                Return _ID.Value
            End Get
            Set(value As Integer)
                _ID.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Stored as an integer. Because several ApplicationsField names share a value, for example
        ''' MeasuringCurrent and LowVoltageMeasuringCurrent are both 5, reading back gives the
        ''' number, not the name that was assigned.
        ''' </summary>
        Public Property ApplicationField As ApplicationsField
            Get
                Return CType(_ApplicationField.Value, ApplicationsField)
            End Get
            Set(value As ApplicationsField)
                _ApplicationField.Value = CInt(value)
            End Set
        End Property

        Public Property SecondaryApplicationField As ApplicationsFieldSecond
            Get
                Return CType(_SecondaryApplicationField.Value, ApplicationsFieldSecond)
            End Get
            Set(value As ApplicationsFieldSecond)
                _SecondaryApplicationField.Value = CInt(value)
            End Set
        End Property


        ''' <summary>
        ''' Values are neither sequential nor unique. Aliases at the end reuse earlier numbers, so
        ''' Enum.ToString on such a value may print either name, and comparisons must go by value.
        ''' </summary>
        Enum ApplicationsField
            None = 999999   'To be used when we want to filter a query to materials with no application field or in case the application field has not been selected yet by the user
            Other = 0
            Switching = 1
            ''' <summary>
            ''' CapacitorSwitching (1001) is a different value from Switching (1), so IsSwitch
            ''' returns False for it.
            ''' </summary>
            CapacitorSwitching = 1001
            ChangeOverSwitching = 3
            [Control] = 2
            MeasuringGeneral = 4
            MeasuringCurrent = 5
            MeasuringCurrentOnBusbar = 1005
            LowVoltageMeasuringVoltage = 6
            MediumVoltageMeasuringVoltage = 1006
            MeasuringEnergy = 7
            Indication = 8
            IndicationLampPlusMCB = 9
            VoltagePresenceIndication = 10

            ''' <summary>
            ''' OverCurrentProtection (16) is the only value IsOverCurrentProtectiveDevice accepts.
            ''' OvercurrentProtectionWithMetering (17) does not count.
            ''' </summary>
            OverCurrentProtection = 16
            LowVoltageSurgeProtectionDevice = 32
            MediumVoltageOverVoltageProtection = 34
            ''' <summary>
            ''' Numerically 64, the same as ApplicationsFieldSecond.ResidualCurrentProtection
            ''' (&amp;H40). The two belong to different enums, and IsResidualCurrentDevice tests
            ''' each one in its own field.
            ''' </summary>
            ResidualCurrentProtection = 64

            ''' <summary>
            ''' ElectronicResidualCurrentProtection (65) is a distinct value, so
            ''' IsResidualCurrentDevice returns False for a material whose only field value is this
            ''' one.
            ''' </summary>
            ElectronicResidualCurrentProtection = 65

            EIBBinaryOutput = 80
            EIBAnalogOutput = 81
            EIBDimmerOutput = 82
            EIBShutterOutput = 83

            ControllerEnergySaver = 91
            ControllerPowerFactor = 1091
            ControllerAntiTrippingEVCharge = 2091
            CurrentTrafoForControllerAntiTrippingEVCharge = 2092

            Starter = 128
            UPS = 256
            Transformers = 512
            CapacitorUnit = 522
            Reactors = 532

            ''' <summary>
            ''' Undefined is 1002, and NotDefined below is an alias for the same value.
            ''' </summary>
            Undefined = 1002
            ''' <summary>Low-voltage ammeters, the same application as MeasuringCurrent.</summary>
            LowVoltageMeasuringCurrent = MeasuringCurrent
            ''' <summary>Low-voltage cosφ meters and multimeters, the same application as MeasuringGeneral.</summary>
            LowVoltageMeasuringCosfCurrent = MeasuringGeneral
            ''' <summary>Monitoring modules of surge protection devices.</summary>
            SPDMonitoring = 33
            ''' <summary>Overcurrent protection with built-in metering.</summary>
            OvercurrentProtectionWithMetering = 17
            ''' <summary>Main disconnect switches of a board.</summary>
            MainDisconnectSwDuoraciti = 1003
            ''' <summary>The main supply device of a board.</summary>
            MainSupply = 1004
            ''' <summary>Energy metering units.</summary>
            Metering = 1007
            ''' <summary>Not defined yet, the same as Undefined.</summary>
            NotDefined = Undefined
        End Enum


        ''' <summary>
        ''' Values are written in hex, with the decimal equivalent noted on several lines. The
        ''' default, None, is 0, which is also the initial value of _SecondaryApplicationField.
        ''' </summary>
        Enum ApplicationsFieldSecond

            [None] = 0
            ConnectedToAuxiliaryBusbar = 1

            ''' <summary>
            ''' &amp;H40 is 64. Only this exact value in the secondary field makes
            ''' IsResidualCurrentDevice true; &amp;H41, &amp;H43 and &amp;H44 (65, 67 and 68) do
            ''' not.
            ''' </summary>
            ResidualCurrentProtection = &H40

            ArcFault_And_ResidualCurrent_Detection = &H41 '65

            ArcFaultDetection = &H42

            ManualMotorStarterWithThermalAndMagnetic = &H81 ' 129 
            ManualMotorStarterWithMagneticOnly = &H82 ' 130

            ThermalOverloadRelays = &H96 '150
            CTFeedingPowerFactorController = &HA0 ' 160

            Network_Analyzer = &HAA  '170

            Multimeter_Digital = &HB4  '180

            Automatic_Transfer_Switching = &HBE  '190
            ''' <summary>No secondary application, the same as None.</summary>
            NotDefined = [None]
            ''' <summary>Differential relay combined with a circuit breaker, field (pediki) mounting.</summary>
            DiffernatialRelayPlusCircuitBrPediki = &H43
            ''' <summary>Differential relay combined with a circuit breaker, high (ypsilo) mounting.</summary>
            DiffernatialRelayPlusCircuitBrYpsilo = &H44
        End Enum


        ''' <summary>
        ''' Stored as an integer and cast back, so MoldedCircuitBreaker,
        ''' Moulded_case_circuit_breaker and MCCB all read back as the same value 3.
        ''' </summary>
        Public Property ProtectiveDevice As ProtectiveDeviceTypes
            Get
                Return CType(_ProtectiveDevice.Value, ProtectiveDeviceTypes)
            End Get
            Set(value As ProtectiveDeviceTypes)
                _ProtectiveDevice.Value = CInt(value)
            End Set
        End Property
        ''' <summary>
        ''' Aliases at the end repeat MCCB (3) and ACB (4), and the last two members add the new
        ''' values 6 and 7.
        ''' </summary>
        Enum ProtectiveDeviceTypes
            Other = 0
            Fuse = 1
            MCB = 2
            MCCB = 3
            ACB = 4

            MotorProtection = 5
            ''' <summary>Moulded-case circuit breaker, the same as MCCB.</summary>
            MoldedCircuitBreaker = MCCB
            ''' <summary>
            ''' A third name for 3. Comparing it with MCCB or MoldedCircuitBreaker is always True,
            ''' and ToString may print any of the three names.
            ''' </summary>
            Moulded_case_circuit_breaker = MCCB
            ''' <summary>Air circuit breaker, the same as ACB.</summary>
            Air_circuit_breaker = ACB
            ''' <summary>Overcurrent protection relay.</summary>
            OverCurrentProtectionRelay = 6
            ''' <summary>Residual current circuit breaker.</summary>
            ResidualCurrentCircuitBreaker = 7
        End Enum

        ''' <summary>
        ''' Passed through unchanged; no range is checked here.
        ''' </summary>
        Public Property CircuitPhases As Integer
            Get
                Return _CircuitPhases.Value
            End Get
            Set(value As Integer)
                _CircuitPhases.Value = value
            End Set
        End Property

        Public Property Multiplier As Integer
            Get
                Return _Multiplier.Value
            End Get
            Set(value As Integer)
                _Multiplier.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The wrapper value is used as is. SelectIcnAlternative sorts by this property and
        ''' compares it with minIcn.
        ''' </summary>
        Public Property I_cn() As Double
            Get
                Return _I_cn.Value
            End Get
            Set(ByVal Value As Double)
                _I_cn.Value = Value
            End Set
        End Property
        ''' <summary>
        ''' Prefixes the formatted rating, so an I_cn of 6 gives "Icn = 6 kA".
        ''' </summary>
        Public ReadOnly Property I_cnFullName() As String
            Get
                Return String.Format("Icn = {0}", I_cnName)
            End Get
        End Property
        ''' <summary>
        ''' Shows one decimal only when I_cn is more than 0.2 away from its rounded integer. For
        ''' 6.5, CInt rounds to even, giving 6; the gap of 0.5 gives "6.5 kA". For 10.1 the gap is
        ''' 0.1, so N0 gives "10 kA".
        ''' </summary>
        Public ReadOnly Property I_cnName() As String
            Get
                ' CInt rounds halves to the even integer, so 7.5 becomes 8. The absolute
                ' difference is still 0.5, and the one-decimal branch is taken.
                If Math.Abs(I_cn - CInt(I_cn)) > 0.2 Then
                    Return String.Format("{0:N1} kA", I_cn)
                Else
                    Return String.Format("{0:N0} kA", I_cn)
                End If
            End Get
        End Property


        ''' <summary>
        ''' Used only as a number here; unlike I_cn, there is no formatted-name counterpart.
        ''' </summary>
        Public Property I_cu() As Double
            Get
                Return _I_cu.Value
            End Get
            Set(ByVal Value As Double)
                _I_cu.Value = Value
            End Set
        End Property

        Public Property UN_AC() As Double
            Get
                Return _Un_AC.Value
            End Get
            Set(ByVal Value As Double)
                _Un_AC.Value = Value
            End Set
        End Property

        Public Property UN_DC() As Double
            Get
                Return _Un_DC.Value
            End Get
            Set(ByVal Value As Double)
                _Un_DC.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' One of the five values that must match exactly in both Select...Alternative methods.
        ''' </summary>
        Public Property PlusNeutralFlag As Boolean
            Get
                Return _PlusNeutralFlag.Value
            End Get
            Set(value As Boolean)
                _PlusNeutralFlag.Value = value
            End Set
        End Property

        Public Property AmmeterConnection As AmmeterConnections
            Get
                Return CType(_AmmeterConnection.Value, AmmeterConnections)
            End Get
            Set(value As AmmeterConnections)
                _AmmeterConnection.Value = CInt(value)
            End Set
        End Property

        Public Property VoltmeterConnection As VoltmeterConnections
            Get
                Return CType(_VoltmeterConnection.Value, VoltmeterConnections)
            End Get
            Set(value As VoltmeterConnections)
                _VoltmeterConnection.Value = CInt(value)
            End Set
        End Property

        ''' <summary>
        ''' Rebuilt on each read from the stored GUID string. An empty string gives Nothing without
        ''' any lookup.
        ''' </summary>
        Public Property CharacteristicsGroup As CharacteristicsGroup
            Get
                If _CharacteristicsGroupGUID.Value = "" Then Return Nothing
                ' New Guid throws FormatException when the stored text is not empty and not a
                ' valid GUID. Characteristics.SharedLib is queried on every read, with no caching
                ' here.
                Return Characteristics.SharedLib.GetGroup(New Guid(_CharacteristicsGroupGUID.Value))
            End Get
            Set(ByVal Value As CharacteristicsGroup)
                ' Assigning Nothing stores an empty string, which the getter maps back to Nothing.
                ' Otherwise the group's guid is stored in the default hyphenated text form, which
                ' New Guid parses back.
                If Value Is Nothing Then _CharacteristicsGroupGUID.Value = "" Else _CharacteristicsGroupGUID.Value = Value.guid.ToString
            End Set
        End Property

        Public Property GroupID As String
            Get
                Return _GroupID.Value
            End Get
            Set(value As String)
                _GroupID.Value = value
            End Set
        End Property

        Public Property PrimaryVoltage() As Double
            Get
                Return _PrimaryVoltage.Value
            End Get
            Set(ByVal Value As Double)
                _PrimaryVoltage.Value = Value
            End Set
        End Property

        Public Property SecondaryVoltage() As Double
            Get
                Return _SecondaryVoltage.Value
            End Get
            Set(ByVal Value As Double)
                _SecondaryVoltage.Value = Value
            End Set
        End Property

        Public Property AthePatt() As String
            Get
                Return _AthePatt.Value
            End Get
            Set(ByVal Value As String)
                _AthePatt.Value = Value
            End Set
        End Property

        Public Property Poles() As Integer
            Get
                Return _Poles.Value
            End Get
            Set(ByVal Value As Integer)
                _Poles.Value = Value
            End Set
        End Property

        Public Property SingleLineBlock_IEC() As String
            Get
                Return _BlockIEC.Value
            End Get
            Set(ByVal Value As String)
                _BlockIEC.Value = Value
                ' Dropping the cached symbol makes the next SinglelineSymbol read fetch the symbol
                ' for the new block name. Without this line, the old symbol would keep being
                ' returned.
                _CachedSingleLineSymbol = Nothing
            End Set
        End Property

        ''' <summary>
        ''' The multi-line block has no cached symbol, so its setter has nothing to invalidate.
        ''' </summary>
        Public Property MultiLineBlock_IEC() As String
            Get
                Return _MultiLineBlock_IEC.Value
            End Get
            Set(ByVal Value As String)
                _MultiLineBlock_IEC.Value = Value
            End Set
        End Property


        Public Property ItemDesignation() As String
            Get
                Return _ItemDesignation.Value
            End Get
            Set(ByVal Value As String)
                _ItemDesignation.Value = Value
            End Set
        End Property

        Public Property GroupUnit() As String
            Get
                Return _GroupUnit.Value
            End Get
            Set(ByVal Value As String)
                _GroupUnit.Value = Value
            End Set
        End Property

        Public Property Comments() As String
            Get
                Return _Comments.Value
            End Get
            Set(ByVal Value As String)
                _Comments.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Requires SubCategory to be set, because SubCategory.Category is read without a check.
        ''' </summary>
        Public ReadOnly Property Category As MaterialCategory
            Get
                Return SubCategory.Category
            End Get
        End Property

        ''' <summary>
        ''' The setter only accepts a MaterialSubCategory. The getter converts the stored Object
        ''' back, so an unset value returns Nothing.
        ''' </summary>
        Public Property SubCategory As MaterialSubCategory
            Get
                Return _SubCategory
            End Get
            Set(value As MaterialSubCategory)
                _SubCategory = value
            End Set
        End Property

        ''' <summary>
        ''' Joins category and subcategory names, for example "Category / Sub". Both SubCategory and
        ''' its Category must be non-null.
        ''' </summary>
        Public ReadOnly Property Categories As String
            Get
                Return String.Format("{0} / {1}", Category.Name, SubCategory.Name)
            End Get
        End Property

        ''' <summary>
        ''' Returns the stored list itself, the same object whose AddedItem and RemovedItem events
        ''' the constructor handles. Items a caller adds or removes through it therefore belong to
        ''' this material.
        ''' </summary>
        Public ReadOnly Property MaterialDetails() As ExtendedList(Of MaterialDetails)
            Get
                ' Sorts by RatedValue on every read, so callers see details in that order no
                ' matter how they were added. Each read redoes the sort.
                _MaterialDetails.Sort("RatedValue")
                Return _MaterialDetails
            End Get
        End Property

        ''' <summary>
        ''' Stored as an integer and cast back, so an integer that names no RCDTypes member, such as
        ''' 0, still returns.
        ''' </summary>
        Public Property RCDType() As RCDTypes
            Get
                Return CType(_RCDType.Value, RCDTypes)
            End Get
            Set(ByVal Value As RCDTypes)
                _RCDType.Value = CInt(Value)
            End Set
        End Property

        ''' <summary>
        ''' Free text; no parsing or range check happens in this class.
        ''' </summary>
        Public Property eRCDIdn_Range() As String
            Get
                Return _eRCDIdn_Range.Value
            End Get
            Set(ByVal Value As String)
                _eRCDIdn_Range.Value = Value
            End Set
        End Property

        Public Property eRCDDt_Range() As String
            Get
                Return _eRCDDt_Range.Value
            End Get
            Set(ByVal Value As String)
                _eRCDDt_Range.Value = Value
            End Set
        End Property


        Public Property RCDIdn() As Integer
            Get
                Return _RCDIdn.Value
            End Get
            Set(ByVal Value As Integer)
                _RCDIdn.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Stored as an integer; SPDTypes values are 0 to 3, 11 and 12.
        ''' </summary>
        Public Property SPDType() As SPDTypes
            Get
                Return CType(_SPDType.Value, SPDTypes)
            End Get
            Set(ByVal Value As SPDTypes)
                _SPDType.Value = CInt(Value)
            End Set
        End Property
        ''' <summary>
        ''' Type1 is 0 and the default SPDTypes value. LD1 and LD2 jump to 11 and 12, leaving 4 to
        ''' 10 unnamed.
        ''' </summary>
        Enum SPDTypes
            Type1 = 0
            Type2 = 1
            Type3 = 2
            Type1plusType2 = 3
            LD1 = 11
            LD2 = 12
        End Enum

        Public Property SPD_Ue() As Double
            Get
                Return _SPD_Ue.Value
            End Get
            Set(ByVal Value As Double)
                _SPD_Ue.Value = Value
            End Set
        End Property

        Public Property SPD_Uc() As Double
            Get
                Return _SPD_Uc.Value
            End Get
            Set(ByVal Value As Double)
                _SPD_Uc.Value = Value
            End Set
        End Property

        Public Property SPD_Up() As Double
            Get
                Return _SPD_Up.Value
            End Get
            Set(ByVal Value As Double)
                _SPD_Up.Value = Value
            End Set
        End Property

        Public Property SPD_RemoteSignaling() As Boolean
            Get
                Return _SPD_RemoteSignaling.Value
            End Get
            Set(ByVal Value As Boolean)
                _SPD_RemoteSignaling.Value = Value
            End Set
        End Property

        Public Property SPD_PluggableCartridges() As Boolean
            Get
                Return _SPD_PluggableCartridges.Value
            End Get
            Set(ByVal Value As Boolean)
                _SPD_PluggableCartridges.Value = Value
            End Set
        End Property

        Public Property SPD_IntegratedProtection() As Boolean
            Get
                Return _SPD_IntegratedProtection.Value
            End Get
            Set(ByVal Value As Boolean)
                _SPD_IntegratedProtection.Value = Value
            End Set
        End Property

        Public Property SPD_Technology() As SurgeArresterTechnology
            Get
                Return CType(_SPD_Technology.Value, SurgeArresterTechnology)
            End Get
            Set(ByVal Value As SurgeArresterTechnology)
                _SPD_Technology.Value = CInt(Value)
            End Set
        End Property

        Public Property SPD_EarthingSystem() As EarthingSystem
            Get
                Return CType(_SPD_EarthingSystem.Value, EarthingSystem)
            End Get
            Set(ByVal Value As EarthingSystem)
                _SPD_EarthingSystem.Value = CInt(Value)
            End Set
        End Property


        ''' <summary>
        ''' The getter never returns an empty string: an empty stored value becomes
        ''' "missing_image.jpg". The setter stores what it is given, so setting "" brings the
        ''' placeholder back.
        ''' </summary>
        Public Property Image As String
            Get
                If _Image.Value <> "" Then
                    Return _Image.Value
                Else
                    Return "missing_image.jpg"
                End If
            End Get
            Set(value As String)
                _Image.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Default property, so a material can be indexed by a brand key string to get that brand's
        ''' image name. The "File" key returns the generic Image property.
        ''' </summary>
        Default Public ReadOnly Property ImageFileNameFromBrandName(ByVal brand As String) As String
            Get
                ' The dictionary is rebuilt on each call from the current property values. "File"
                ' goes through Image and so gets the placeholder when empty, while the brand keys
                ' return raw values that may be empty strings.
                Dim KeyValuePair = New Dictionary(Of String, String)() From {
                    {"File", Image},
                    {"ABB", ABBImage},
                    {"CHINT", CHINTImage},
                    {"EATON", EATONImage},
                    {"GEWISS", GEWISSImage},
                    {"GEYER", GEYERImage},
                    {"HAGER", HAGERImage},
                    {"LEGRAND", LEGRANDImage},
                    {"SCHNEIDER", SCHNEIDERImage},
                    {"SCHRACK", SCHRACKImage},
                    {"SIEMENS", SIEMENSImage},
                    {"Bravotix", BravotixImage}
                }
                ' Dictionary lookup is case-sensitive with the default comparer. A key not listed
                ' above throws KeyNotFoundException instead of returning a fallback.
                Return KeyValuePair(brand)
            End Get
        End Property


        ''' <summary>
        ''' Neutral is 0 and is absent from both brand dictionaries and from the image Select Case.
        ''' </summary>
        Public Enum Manufacturers
            Neutral
            ABB
            HAGER
            Legrand
            Schneider
            SIEMENS
            CHINT
            GEYER
            EATON
            GEWISS
            SCHRACK
            Bravotix
        End Enum
        ''' <summary>
        ''' Maps each brand except Neutral to a fixed logo file name. The file extensions differ
        ''' between brands, so callers must use the returned name as is.
        ''' </summary>
        Public Shared Function GetBrandLogoFileName(ByVal brand As Manufacturers) As String

            Dim KeyValuePair = New Dictionary(Of Manufacturers, String)() From {
                {Manufacturers.ABB, "abb.png"},
                {Manufacturers.HAGER, "hager.png"},
                {Manufacturers.Legrand, "Legrand.png"},
                {Manufacturers.Schneider, "Schneider.png"},
                {Manufacturers.SIEMENS, "SIEMENS.png"},
                {Manufacturers.CHINT, "chint.jpg"},
                {Manufacturers.GEYER, "GEYER-logo.jpg"},
                {Manufacturers.EATON, "EATON-logo.jpg"},
                {Manufacturers.GEWISS, "GEWISS-logo.png"},
                {Manufacturers.SCHRACK, "SCHRACK-logo.png"},
                {Manufacturers.Bravotix, "bravotix-logo.png"}
            }
            ' Passing Manufacturers.Neutral throws KeyNotFoundException, because it has no entry.
            Return KeyValuePair(brand)
        End Function

        ''' <summary>
        ''' Several brands share a color, PowderBlue for four of them, so the color alone does not
        ''' identify the brand. Neutral again has no entry and throws.
        ''' </summary>
        Public Shared Function GetBrandLogoColor(ByVal brand As Manufacturers) As Color

            Dim KeyValuePair = New Dictionary(Of Manufacturers, Color)() From {
                {Manufacturers.ABB, Color.Pink},
                {Manufacturers.HAGER, Color.PowderBlue},
                {Manufacturers.Legrand, Color.Moccasin},
                {Manufacturers.Schneider, Color.GreenYellow},
                {Manufacturers.SIEMENS, Color.YellowGreen},
                {Manufacturers.CHINT, Color.AliceBlue},
                {Manufacturers.GEYER, Color.PowderBlue},
                {Manufacturers.EATON, Color.PowderBlue},
                {Manufacturers.GEWISS, Color.PowderBlue},
                {Manufacturers.SCHRACK, Color.GreenYellow},
                {Manufacturers.Bravotix, Color.Turquoise}
            }
            Return KeyValuePair(brand)
        End Function


        ''' <summary>
        ''' Picks an image in three steps: the brand's own field, then the raw generic _Image value,
        ''' then "missing_image.jpg".
        ''' </summary>
        Public ReadOnly Property ManufacturerImageFileName(ByVal Manufacturer As Manufacturers) As String
            Get
                ' Any brand without a Case branch below, including Neutral, leaves this empty and
                ' goes straight to the generic image fallback.
                Dim MyBrandName As String = ""
                Select Case Manufacturer
                    Case Manufacturers.ABB
                        MyBrandName = _ABBImage.Value
                    Case Manufacturers.CHINT
                        MyBrandName = _CHINTImage.Value
                    Case Manufacturers.HAGER
                        MyBrandName = _HAGERImage.Value
                    Case Manufacturers.Legrand
                        MyBrandName = _LEGRANDImage.Value
                    Case Manufacturers.Schneider
                        MyBrandName = _SCHNEIDERImage.Value
                    Case Manufacturers.SIEMENS
                        MyBrandName = _SIEMENSImage.Value
                    Case Manufacturers.Bravotix
                        MyBrandName = _BravotixImage.Value
                End Select

                ' Bravotix never falls back to the generic image. An empty Bravotix image
                ' goes straight to "missing_image.jpg".
                If Manufacturer <> Manufacturers.Bravotix Then
                    ' Reads _Image.Value, not the Image property, so an empty generic image stays
                    ' empty and the next line substitutes the placeholder. For example, a brand
                    ' image "" with a generic "gen.jpg" returns "gen.jpg".
                    If MyBrandName = "" Then MyBrandName = _Image.Value
                End If

                ' Ensures the result is never empty, whatever the brand and generic fields hold.
                If MyBrandName = "" Then MyBrandName = "missing_image.jpg"

                Return MyBrandName
            End Get
        End Property

        ''' <summary>
        ''' The per-brand image properties read and write their fields without any fallback. Only
        ''' ManufacturerImageFileName and the "File" key apply defaults.
        ''' </summary>
        Public Property ABBImage As String
            Get
                Return _ABBImage.Value
            End Get
            Set(value As String)
                _ABBImage.Value = value
            End Set
        End Property
        Public Property CHINTImage As String
            Get
                Return _CHINTImage.Value
            End Get
            Set(value As String)
                _CHINTImage.Value = value
            End Set
        End Property
        Public Property EATONImage As String
            Get
                Return _EATONImage.Value
            End Get
            Set(value As String)
                _EATONImage.Value = value
            End Set
        End Property
        Public Property GEYERImage As String
            Get
                Return _GEYERImage.Value
            End Get
            Set(value As String)
                _GEYERImage.Value = value
            End Set
        End Property
        Public Property GEWISSImage As String
            Get
                Return _GEWISSImage.Value
            End Get
            Set(value As String)
                _GEWISSImage.Value = value
            End Set
        End Property
        Public Property HAGERImage As String
            Get
                Return _HAGERImage.Value
            End Get
            Set(value As String)
                _HAGERImage.Value = value
            End Set
        End Property
        Public Property LEGRANDImage As String
            Get
                Return _LEGRANDImage.Value
            End Get
            Set(value As String)
                _LEGRANDImage.Value = value
            End Set
        End Property


        Public Property SIEMENSImage As String
            Get
                Return _SIEMENSImage.Value
            End Get
            Set(value As String)
                _SIEMENSImage.Value = value
            End Set
        End Property

        Public Property SCHNEIDERImage As String
            Get
                Return _SCHNEIDERImage.Value
            End Get
            Set(value As String)
                _SCHNEIDERImage.Value = value
            End Set
        End Property

        Public Property SCHRACKImage As String
            Get
                Return _SCHRACKImage.Value
            End Get
            Set(value As String)
                _SCHRACKImage.Value = value
            End Set
        End Property
        Public Property BravotixImage As String
            Get
                Return _BravotixImage.Value
            End Get
            Set(value As String)
                _BravotixImage.Value = value
            End Set
        End Property

#End Region

#Region "Get Names in Selected Language"
        ''' <summary>
        ''' Chooses one of the per-language fields from the current application language. Reading
        ''' and writing go through the same mapping, so a value set under one language is read back
        ''' only under that language.
        ''' </summary>
        Public Property Name As String
            Get
                ' Lowercasing with the invariant culture lets "German", "GERMAN" and "german" all
                ' match the same Case.
                Select Case Application.Current.Language.ToLowerInvariant
                    Case "greek" : Return NameGreek
                    Case "czech" : Return NameCzech
                    Case "danish" : Return NameDanish
                    Case "dutch" : Return NameDutch
                    Case "english" : Return NameEnglish
                    Case "finnish" : Return NameFinnish
                    Case "french" : Return NameFrench
                    Case "german" : Return NameGerman
                    Case "hungarian" : Return NameHungarian
                    Case "icelandic" : Return NameIcelandic
                    Case "italian" : Return NameItalian
                    Case "norwegian" : Return NameNorwegian
                    Case "polish" : Return NamePolish
                    Case "portuguese" : Return NamePortuguese
                    Case "romanian" : Return NameRomanian
                    Case "russian" : Return NameRussian
                    Case "slovak" : Return NameSlovak
                    Case "slovenian" : Return NameSlovenian
                    Case "spanish" : Return NameSpanish
                    Case "swedish" : Return NameSwedish
                    Case "turkish" : Return NameTurkish

                    ' Any language not listed, including an empty language string, reads the
                    ' English name.
                    Case Else : Return NameEnglish
                End Select
            End Get
            Set(value As String)
                ' As in the getter, an unlisted language falls to Case Else here. In that case the
                ' English name is written.
                Select Case Application.Current.Language.ToLowerInvariant
                    Case "greek" : NameGreek = value
                    Case "czech" : NameCzech = value
                    Case "danish" : NameDanish = value
                    Case "dutch" : NameDutch = value
                    Case "english" : NameEnglish = value
                    Case "finnish" : NameFinnish = value
                    Case "french" : NameFrench = value
                    Case "german" : NameGerman = value
                    Case "hungarian" : NameHungarian = value
                    Case "icelandic" : NameIcelandic = value
                    Case "italian" : NameItalian = value
                    Case "norwegian" : NameNorwegian = value
                    Case "polish" : NamePolish = value
                    Case "portuguese" : NamePortuguese = value
                    Case "romanian" : NameRomanian = value
                    Case "russian" : NameRussian = value
                    Case "slovak" : NameSlovak = value
                    Case "slovenian" : NameSlovenian = value
                    Case "spanish" : NameSpanish = value
                    Case "swedish" : NameSwedish = value
                    Case "turkish" : NameTurkish = value

                    Case Else : NameEnglish = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Each language property reads and writes only its own wrapper; Name is the only member
        ''' that chooses among them.
        ''' </summary>
        Public Property NameGreek() As String
            Get
                Return _NameGreek.Value
            End Get
            Set(ByVal Value As String)
                _NameGreek.Value = Value
            End Set
        End Property

        Public Property NameCzech() As String
            Get
                Return _NameCzech.Value
            End Get
            Set(ByVal Value As String)
                _NameCzech.Value = Value
            End Set
        End Property


        Public Property NameDanish() As String
            Get
                Return _NameDanish.Value
            End Get
            Set(ByVal Value As String)
                _NameDanish.Value = Value
            End Set
        End Property


        Public Property NameDutch() As String
            Get
                Return _NameDutch.Value
            End Get
            Set(ByVal Value As String)
                _NameDutch.Value = Value
            End Set
        End Property


        Public Property NameEnglish() As String
            Get
                Return _NameEnglish.Value
            End Get
            Set(ByVal Value As String)
                _NameEnglish.Value = Value
            End Set
        End Property


        Public Property NameFinnish() As String
            Get
                Return _NameFinnish.Value
            End Get
            Set(ByVal Value As String)
                _NameFinnish.Value = Value
            End Set
        End Property

        Public Property NameFrench() As String
            Get
                Return _NameFrench.Value
            End Get
            Set(ByVal Value As String)
                _NameFrench.Value = Value
            End Set
        End Property

        Public Property NameGerman() As String
            Get
                Return _NameGerman.Value
            End Get
            Set(ByVal Value As String)
                _NameGerman.Value = Value
            End Set
        End Property


        Public Property NameHungarian() As String
            Get
                Return _NameHungarian.Value
            End Get
            Set(ByVal Value As String)
                _NameHungarian.Value = Value
            End Set
        End Property

        Public Property NameIcelandic() As String
            Get
                Return _NameIcelandic.Value
            End Get
            Set(ByVal Value As String)
                _NameIcelandic.Value = Value
            End Set
        End Property

        Public Property NameItalian() As String
            Get
                Return _NameItalian.Value
            End Get
            Set(ByVal Value As String)
                _NameItalian.Value = Value
            End Set
        End Property


        Public Property NameNorwegian() As String
            Get
                Return _NameNorwegian.Value
            End Get
            Set(ByVal Value As String)
                _NameNorwegian.Value = Value
            End Set
        End Property

        Public Property NamePolish() As String
            Get
                Return _NamePolish.Value
            End Get
            Set(ByVal Value As String)
                _NamePolish.Value = Value
            End Set
        End Property

        Public Property NamePortuguese() As String
            Get
                Return _NamePortuguese.Value
            End Get
            Set(ByVal Value As String)
                _NamePortuguese.Value = Value
            End Set
        End Property

        Public Property NameRomanian() As String
            Get
                Return _NameRomanian.Value
            End Get
            Set(ByVal Value As String)
                _NameRomanian.Value = Value
            End Set
        End Property

        Public Property NameRussian() As String
            Get
                Return _NameRussian.Value
            End Get
            Set(ByVal Value As String)
                _NameRussian.Value = Value
            End Set
        End Property

        Public Property NameSlovak() As String
            Get
                Return _NameSlovak.Value
            End Get
            Set(ByVal Value As String)
                _NameSlovak.Value = Value
            End Set
        End Property

        Public Property NameSlovenian() As String
            Get
                Return _NameSlovenian.Value
            End Get
            Set(ByVal Value As String)
                _NameSlovenian.Value = Value
            End Set
        End Property

        Public Property NameSpanish() As String
            Get
                Return _NameSpanish.Value
            End Get
            Set(ByVal Value As String)
                _NameSpanish.Value = Value
            End Set
        End Property

        Public Property NameSwedish() As String
            Get
                Return _NameSwedish.Value
            End Get
            Set(ByVal Value As String)
                _NameSwedish.Value = Value
            End Set
        End Property

        Public Property NameTurkish() As String
            Get
                Return _NameTurkish.Value
            End Get
            Set(ByVal Value As String)
                _NameTurkish.Value = Value
            End Set
        End Property
#End Region

#Region "Accessories Management"

        ''' <summary>
        ''' True only when the owning category's selection mode is Accessories. SubCategory and its
        ''' Category must both be set.
        ''' </summary>
        Public ReadOnly Property IsAccessory As Boolean
            Get
                Return SubCategory.Category.SelectionMode = MaterialCategory.SelectionModes.Accessories
            End Get
        End Property

        ''' <summary>
        ''' Explicit values leave gaps, and implicit ones count on from the previous member:
        ''' MCCB_DrawOut_ConversionKit is 2, AlarmSwitch is 12, ShuntTripRelease is 14,
        ''' ResidualCurrentBlock is 21 and MotorOperator is 31.
        ''' </summary>
        Enum AccessoriesType
            [None] = 0
            MCCB_PlugIn_ConversionKit = 1
            MCCB_DrawOut_ConversionKit
            AuxiliarySwitch = &HB
            AlarmSwitch
            UnderVoltageRelease = &HD
            ShuntTripRelease
            ResidualCurrentBlock = &H15
            MotorOperator = &H1F
        End Enum

        ''' <summary>
        ''' Flattens every material of every subcategory under the owning category's accessories
        ''' category into a new list. Each read builds a fresh list, so changes to it do not affect
        ''' the library.
        ''' </summary>
        Public ReadOnly Property GetAccessories As List(Of Material)
            Get
                Dim Begin As New List(Of Material)
                ' With no accessories category the result is an empty list rather than Nothing.
                If SubCategory.Category.AccessoriesCategory Is Nothing Then Return Begin

                For Each sc In SubCategory.Category.AccessoriesCategory.SubCategories
                    For Each m In sc.Materials
                        Begin.Add(m)
                    Next
                Next

                Return Begin
            End Get
        End Property

        ''' <summary>
        ''' Builds a relative path from the block name, for example "Q1" gives
        ''' "Blocks\ElectricalSingleline\Q1.dwg", and lets Application.Current.GetFile resolve it to
        ''' a full path.
        ''' </summary>
        Public ReadOnly Property FullPathName_SinglelineSymbol As String
            Get
                Return Application.Current.GetFile(String.Format("Blocks\ElectricalSingleline\{0}.dwg", SingleLineBlock_IEC))
            End Get
        End Property
        ''' <summary>
        ''' Same scheme as the single-line path, but under the ElectricalMultiline folder and using
        ''' MultiLineBlock_IEC.
        ''' </summary>
        Public ReadOnly Property FullPathName_MultilineSymbol As String
            Get
                Return Application.Current.GetFile(String.Format("Blocks\ElectricalMultiline\{0}.dwg", MultiLineBlock_IEC))
            End Get
        End Property

        Public ReadOnly Property SinglelineSymbol As Symbol
            Get
                ' The symbol is looked up once and then cached. Setting SingleLineBlock_IEC
                ' clears the cache, so the next read looks up the new block. If the
                ' lookup yields Nothing, the next read queries again.
                If _CachedSingleLineSymbol Is Nothing Then _CachedSingleLineSymbol = Symbols.SharedLib.GetSymbol(SingleLineBlock_IEC)
                Return _CachedSingleLineSymbol
            End Get
        End Property

        ''' <summary>
        ''' Checks only the primary application field for the exact value 16.
        ''' </summary>
        Public ReadOnly Property IsOverCurrentProtectiveDevice As Boolean
            Get
                Return ApplicationField = ApplicationsField.OverCurrentProtection
            End Get
        End Property

        ''' <summary>
        ''' Only Switching (1) and ChangeOverSwitching (3) count, so CapacitorSwitching (1001)
        ''' returns False.
        ''' </summary>
        Public ReadOnly Property IsSwitch As Boolean
            Get
                Return ApplicationField = ApplicationsField.Switching OrElse
                    ApplicationField = ApplicationsField.ChangeOverSwitching
            End Get
        End Property

        ''' <summary>
        ''' Either field may mark a residual current device: the primary field with value 64, or the
        ''' secondary field with &amp;H40.
        ''' </summary>
        Public ReadOnly Property IsResidualCurrentDevice As Boolean
            Get
                Return ApplicationField = ApplicationsField.ResidualCurrentProtection OrElse
                       SecondaryApplicationField = ApplicationsFieldSecond.ResidualCurrentProtection
            End Get
        End Property

        ''' <summary>
        ''' Reads CharacteristicsGroup twice, so the GUID is parsed and looked up twice. It requires
        ''' a group to be set, because a Nothing group is dereferenced directly.
        ''' </summary>
        Public ReadOnly Property HasSettings As Boolean
            Get
                Return (CharacteristicsGroup.IsMCCB OrElse
                    CharacteristicsGroup.DeviceType = Libraries.CharacteristicsGroup.DeviceTypes.OvercurrentProtectionRelay)
            End Get
        End Property
#End Region

#Region "Material Details"

        ''' <summary>
        ''' Returns a new list of details whose Frozen flag equals the argument and whose RatedValue
        ''' is at least MinRatedValue, sorted by RatedValue. With details rated 10, 16 and 25, not
        ''' frozen, and a minimum of 16, the result is the details rated 16 and 25.
        ''' </summary>
        Public Function MaterialDetailsAscendingRatedValue(ByVal Frozen As Boolean, ByVal MinRatedValue As Double) As TList(Of MaterialDetails)
            ' The result is a separate TList with no handlers from this class attached, so adding
            ' to or removing from it leaves each detail's Material reference unchanged.
            Dim Res As New TList(Of MaterialDetails)
            For Each md In _MaterialDetails
                If md.Frozen = Frozen AndAlso md.RatedValue >= MinRatedValue Then Res.Add(md)
            Next
            ' The stored _MaterialDetails list is not reordered here; only the result list is
            ' sorted.
            Res.Sort("RatedValue")
            Return Res
        End Function

        ''' <summary>
        ''' Searches through the MaterialDetails property, so the stored list is sorted as a side
        ''' effect. It returns Nothing when no detail has the given Guid.
        ''' </summary>
        Public Function MaterialDetail(ByVal Guid As Guid) As MaterialDetails
            For Each md In MaterialDetails
                ' Comparing the string forms gives the same result as comparing the Guid values,
                ' because both sides use the same default format.
                If md.guid.ToString = Guid.ToString Then Return md
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Keeps the back-reference in step with list membership, so a detail added to this
        ''' material always points back to it.
        ''' </summary>
        Private Sub MaterialDetails_AddedItem(ByVal Sender As IList(Of MaterialDetails), ByVal Item As MaterialDetails)
            Item.Material = Me
        End Sub

        ''' <summary>
        ''' Clears the back-reference on removal, so a detail taken out of this list no longer
        ''' points to this material.
        ''' </summary>
        Private Sub MaterialDetails_RemovedItem(ByVal Sender As IList(Of MaterialDetails), ByVal Item As MaterialDetails)
            Item.Material = Nothing
        End Sub


        ''' <summary>
        ''' Picks a replacement of the same kind with enough rated Icn. The candidate must match
        ''' this material's application fields, protective device type, neutral flag and pole count.
        ''' </summary>
        Public Function SelectIcnAlternative(Materials As ExtendedList(Of Material), minIcn As Double) As Material
            ' Sorts the caller's list itself, so the caller sees it reordered by I_cn after the
            ' call.
            Materials.Sort("I_cn")
            Dim lastU2TSG As Material = Nothing
            For Each U2TSG In Materials
                ' This material itself qualifies if it is in the list, because every criterion
                ' compares against its own values.
                If U2TSG.ApplicationField = ApplicationField AndAlso
                    U2TSG.ProtectiveDevice = ProtectiveDevice AndAlso
                    U2TSG.SecondaryApplicationField = SecondaryApplicationField AndAlso
                    U2TSG.PlusNeutralFlag = PlusNeutralFlag AndAlso
                    U2TSG.Poles = Poles Then
                    ' Because the list is sorted ascending, the first match reaching minIcn is the
                    ' lowest sufficient rating. With matches of 6, 10 and 25 kA and a minIcn of 8,
                    ' the result is the 10 kA material.
                    If U2TSG.I_cn >= minIcn Then Return U2TSG
                    ' Remembers the latest match, which after the ascending sort is the highest
                    ' rating seen so far.
                    lastU2TSG = U2TSG
                End If
            Next
            ' When no match reaches minIcn, the highest-rated match is returned; when nothing
            ' matches at all, the result is Nothing.
            Return lastU2TSG
        End Function

        ''' <summary>
        ''' Same selection as SelectIcnAlternative, but sorting and comparing on I_cu.
        ''' </summary>
        Public Function SelectIcuAlternative(Materials As ExtendedList(Of Material), minIcu As Double) As Material
            ' Also reorders the caller's list, here by I_cu.
            Materials.Sort("I_cu")
            Dim lastU2TSG As Material = Nothing
            For Each U2TSG In Materials
                If U2TSG.ApplicationField = ApplicationField AndAlso
                    U2TSG.ProtectiveDevice = ProtectiveDevice AndAlso
                    U2TSG.SecondaryApplicationField = SecondaryApplicationField AndAlso
                    U2TSG.PlusNeutralFlag = PlusNeutralFlag AndAlso
                    U2TSG.Poles = Poles Then
                    ' The first qualifying match after the ascending sort is the lowest Icu that
                    ' still reaches minIcu. With matches of 10 and 25 kA and a minIcu of 16, the
                    ' 25 kA material is returned.
                    If U2TSG.I_cu >= minIcu Then Return U2TSG
                    lastU2TSG = U2TSG
                End If
            Next
            ' As in the Icn variant, the last match seen is the highest Icu available (25 kA with
            ' matches rated 10 and 25 kA and minIcu 30), or Nothing when nothing matched at all.
            Return lastU2TSG
        End Function

#End Region


    End Class

End Namespace
