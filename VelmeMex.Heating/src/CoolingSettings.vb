' Holds the cooling-load settings of a heating project: room design conditions, RTF room-response
' choices, people, lighting, miscellaneous and ventilation loads, simulation months, building
' rotation and outdoor-air conditions. Each editable value lives in a private TDouble, TDoubleU,
' TInteger, TString or ObjectReference field, and a typed property reads or writes that field's
' Value or Obj. Derived values are computed on every read and never cached, so they follow any
' change at once. Wet-bulb temperature and absolute humidity come from the room dry bulb and
' relative humidity, and W1, V0 and V1 come from the RTF selections. Each ...Translations property
' builds a fresh dictionary of display texts, and the matching ...Name property looks up the
' current selection in it.
Imports System.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Climatisation
Imports VelmeMex.Climatisation.Libraries

Public Class CoolingSettings
    Implements ISerializable
    ''' <summary>
    ''' Each instance gets a new Guid when it is constructed; the guid setter lets an identity read
    ''' from elsewhere replace it.
    ''' </summary>
    Protected _guid As Guid = Guid.NewGuid
    ''' <summary>
    ''' Kept as Object and cast back on read. The Project setter accepts only a HeatingProject, so
    ''' the CType in the getter holds for anything assigned through it.
    ''' </summary>
    Private _Project As Object
    Public Enum PsychrometricChartUnits
        Metric = 0
        English
    End Enum

    Public Property Project As HeatingProject
        Get
            Return CType(_Project, HeatingProject)
        End Get

        Set
            _Project = Value
        End Set
    End Property


    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property


    Public Enum ProjectOACondition
        FromWeatherFile = 0
        FromUser
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so the default value 0 of a ZoneSystem variable is not one of its
    ''' members.
    ''' </summary>
    Public Enum ZoneSystem
        All_Air = 1
        Air_water
        All_water
        Split_Units
        ' The zone's cooling code names systems 2 to 4 after their terminal units (pnlFlat's
        ' buttons: fan coils with pre-conditioned air; floor cooling with a dehumidifier; split
        ' units, whose fans circulate room air and bring in no outdoor air).
        FanCoil_with_FreshAir = Air_water
        HydronicRadiator_with_FreshAir = All_water
        CircularFan = Split_Units
    End Enum

    Public Enum ProjectZoneLoads
        Fromcalculation = 1
        FromUser
    End Enum

    ''' <summary>
    ''' Numbered from 1, while OutSideAirConditionsSource further down starts at 0; values of the
    ''' two enums cannot be swapped without remapping.
    ''' </summary>
    Public Enum OAConditionSource
        FromWeatherFileAtPeakTime = 1
        FromWeatherFileMaxDBulb
        FromUser
    End Enum

    ''' <summary>
    ''' The room design dry bulb. RoomWetBulbTemperature and RoomAbsoluteHumidity both read it, so a
    ''' change here shows up in both on their next read.
    ''' </summary>
    Private _RoomDryBulbTemperature As New TDoubleU(26, 201, "", "N1", 0, 100, 1, "ROOM_DBULB")
    Public Property RoomDryBulbTemperature As Double
        Get
            Return _RoomDryBulbTemperature.Value
        End Get
        Set(ByVal Value As Double)
            _RoomDryBulbTemperature.Value = Value
        End Set
    End Property

    Public ReadOnly Property  RoomWetBulbTemperature As Double
        Get
            Dim HumW As Double
            ' RoomRelativeHumidity is held as a percent and divided by 100 to pass a fraction, so
            ' the default 50 becomes 0.5. The humidity ratio the call writes into HumW is dropped
            ' here.
            Return VelmeMex.Physics.Psychrometry.WetBulbTemperature(RoomDryBulbTemperature, RoomRelativeHumidity / 100, HumW)
        End Get
    End Property
    Private _RoomRelativeHumidity As New TDoubleU(50, 5001, "", "N1", 10, 100, 1, "ROOM_RHUMI")
    Public Property RoomRelativeHumidity As Double
        Get
            Return _RoomRelativeHumidity.Value
        End Get
        Set(ByVal Value As Double)
            _RoomRelativeHumidity.Value = Value
        End Set
    End Property

    Public ReadOnly Property  RoomAbsoluteHumidity As Double
        Get
            Dim HumW As Double
            ' This is the same call as in RoomWetBulbTemperature, made for the value it writes
            ' into HumW by reference. The returned wet bulb is discarded, so each read of either
            ' property runs the psychrometric calculation once.
            VelmeMex.Physics.Psychrometry.WetBulbTemperature(RoomDryBulbTemperature, RoomRelativeHumidity / 100, HumW)
             Return HumW
        End Get
    End Property

    ''' <summary>
    ''' No property in this class reads this value; it is independent of the room dry bulb and
    ''' humidity.
    ''' </summary>
    Private _NoCooledRoomDryBulbTemperature As New TDoubleU(32, 201, "", "N1", 10, 100, 1, "T_AIR_PART")
    Public Property NoCooledRoomDryBulbTemperature As Double
        Get
            Return _NoCooledRoomDryBulbTemperature.Value
        End Get
        Set(ByVal Value As Double)
            _NoCooledRoomDryBulbTemperature.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' The initial 1 corresponds to Medium. The enum below has no explicit numbers, so Low to
    ''' VeryHigh are 0 to 3, and those ordinals are what the TInteger stores.
    ''' </summary>
    Private _RTFAirCirculation As TInteger = New TInteger(1, , , , , , "AIR_CIRCUL")
    Public Enum RTFAirCirculationIndex
        Low
        Medium
        High
        VeryHigh
    End Enum

    Public Shared ReadOnly Property RTFAirCirculationTranslations As Dictionary(Of RTFAirCirculationIndex, String)
        Get
            ' A new dictionary is built on each read, so changing a returned copy does not affect
            ' later reads. Each entry passes an English and a Greek text to L.
            Return New Dictionary(Of RTFAirCirculationIndex, String) From
            {
                {
                    RTFAirCirculationIndex.Low, L("Low : To cope with cooling load from lights and occupants in interior zones",
                                                  "Χαμηλή : Προσαγωγή από οροφή, τοίχους, δάπεδο")
                },
                {
                    RTFAirCirculationIndex.Medium, L("Medium : Supplied through floor, wall or ceiling diffuser",
                                                     "Μέση : Προσαγωγή από οροφή, τοίχους, δάπεδο")
                },
                {
                    RTFAirCirculationIndex.High, L("High : Induced by primary air of induction unit or by room FCUs",
                                                   "Υψηλή : π.χ FCUs, αέρας επιστροφής από ψευδοροφές")
                },
                {
                    RTFAirCirculationIndex.VeryHigh, L("Very High : Used to minimize temperature gradients in room",
                                                       "Πολύ Υψηλή : Αέρας επιστροφής από ψευδοροφή")
                }
            }

        End Get

    End Property
    Public Property RTFAirCirculation() As RTFAirCirculationIndex
        Get
            Return _RTFAirCirculation.Value
        End Get
        Set(ByVal Value As RTFAirCirculationIndex)
            _RTFAirCirculation.Value = Value
        End Set
    End Property
    Public ReadOnly Property  RTFAirCirculationName As String
        Get
            ' Throws KeyNotFoundException if the stored integer is not one of the four members,
            ' because the dictionary has only those keys.
            Return RTFAirCirculationTranslations(RTFAirCirculation)
        End Get
    End Property
    ''' <summary>
    ''' The initial 2 is LessThan400kg_per_m2. The ordinal 0 to 4 is also used directly as the array
    ''' index in W1, so adding or reordering members shifts that table.
    ''' </summary>
    Private _RTFFloorMass As TInteger = New TInteger(2, , , , , , "FLOOR_MASS")
    Public Enum RTFFloorMassIndex
        LessThan50kg_per_m2
        LessThan200kg_per_m2
        LessThan400kg_per_m2
        LessThan600kg_per_m2
        LessThan800kg_per_m2
    End Enum
    Public Shared ReadOnly Property  RTFFloorMassTranslations As Dictionary(Of RTFFloorMassIndex, String)
        Get
            Return New Dictionary (Of RTFFloorMassIndex,String ) From
            {
                {RTFFloorMassIndex. LessThan50kg_per_m2, L("m < 50 kg/m²  e.g. 50 mm Wood Floor",
                                                            "m < 50 kg/m²  π.χ ξύλινο δαπεδο πάχους 50 mm")},
                {RTFFloorMassIndex. LessThan200kg_per_m2, L("50 < m < 200 kg/m²  e.g. 75 mm Concrete Floor", 
                                                            "50 < m < 200 kg/m²  π.χ δάπεδο μπετόν  πάχους 70 mm")},
                {RTFFloorMassIndex. LessThan400kg_per_m2, L("200 < m < 400 kg/m²  e.g. 150 mm Concrete Floor", 
                                                            "200 < m < 400 kg/m²  π.χ δάπεδο μπετόν  πάχους 150 mm")},
                {RTFFloorMassIndex. LessThan600kg_per_m2, L("400 < m < 600 kg/m²  e.g. 200 mm Concrete Floor", 
                                                            "400 < m < 600 kg/m²  π.χ δάπεδο μπετόν  πάχους 200 mm")},
                {RTFFloorMassIndex. LessThan800kg_per_m2, L("600 < m < 800 kg/m²  e.g. 300 mm Concrete Floor", 
                                                            "600 < m < 800 kg/m²  π.χ δάπεδο μπετόν  πάχους 300 mm")}
            }

        End Get
    End Property
    Public Property RTFFloorMass() As RTFFloorMassIndex
        Get
            Return _RTFFloorMass.Value
        End Get
        Set(ByVal Value As RTFFloorMassIndex)
            _RTFFloorMass.Value = Value
        End Set
    End Property
    Public ReadOnly Property  RTFFloorMassName As String
        Get
            Return RTFFloorMassTranslations(RTFFloorMass)
        End Get
    End Property

    ''' <summary>
    ''' The initial 1 selects Normal1. V0 uses this selection only when the heat-gain component is
    ''' Lights.
    ''' </summary>
    Private _RTFFurnishing As TInteger = New TInteger(1, , , , , , "FURNISHING")
    Public Enum RTFFurnishingIndex
        Heavy
        Normal1
        Normal2
        Any
    End Enum
    Public Shared ReadOnly Property  RTFFurnishingTranslations As Dictionary(Of RTFFurnishingIndex, String)
        Get
            Return New Dictionary (Of RTFFurnishingIndex,String ) From
            {
                {RTFFurnishingIndex.Heavy ,L("Heavyweight simple furnishings, no carpet, recessed not vented luminaires",
                                                            "Βαριά επίπλωση, χωρίς μοκέτα, χωνευτά φωτιστικά")},
                {RTFFurnishingIndex. Normal1 , L( "Ordinary furnishings, no carpet, recessed not vented luminaires",
                                                             "Κανονική επίπλωση, χωρίς μοκέτα, χωνευτά φωτιστικά")},
                {RTFFurnishingIndex. Normal2 ,L( "Ordinary furnishings, vented luminaires",
                                                             "Κανονική επίπλωση, με/χωρίς μοκέτα, αεριζόμενα φωτιστικά")},
                {RTFFurnishingIndex. Any ,L("Any type furnishing, vented or free-hanging luminaires in air-stream",
                                                            "Οποιαδήποτε επίπλωση, αεριζόμενα ή κρεμαστά φωτιστικά στο ρεύμα του αέρα")}
            }

        End Get
    End Property
    Public Property RTFFurnishing() As RTFFurnishingIndex
        Get
            Return _RTFFurnishing.Value
        End Get
        Set(ByVal Value As RTFFurnishingIndex)
            _RTFFurnishing.Value = Value
        End Set
    End Property
    Public ReadOnly Property  RTFFurnishingName As String
        Get
            Return RTFFurnishingTranslations(RTFFurnishing)
        End Get
    End Property
    Public ReadOnly Property  W1 As Double
        Get
            ' The table is rebuilt on every read. Rows are keyed by air circulation, and each row
            ' has one value per floor-mass class, listed from lightest to heaviest; values move
            ' toward −1 as the floor gets heavier.
            Dim RTFParams As New Dictionary(Of RTFAirCirculationIndex, Double())
            RTFParams.Add(RTFAirCirculationIndex.Low, New Double() {-0.88, -0.92, -0.95, -0.97, -0.98})
            RTFParams.Add(RTFAirCirculationIndex.Medium, New Double() {-0.84, -0.9, -0.94, -0.96, -0.97})
            RTFParams.Add(RTFAirCirculationIndex.High, New Double() {-0.81, -0.88, -0.93, -0.95, -0.97})
            RTFParams.Add(RTFAirCirculationIndex.VeryHigh, New Double() {-0.77, -0.85, -0.92, -0.95, -0.97})
            ' The floor-mass enum is used as an array index. With the defaults Medium and
            ' LessThan400kg_per_m2 (ordinal 2) the result is −0.94. An out-of-range stored value
            ' throws here.
            Return RTFParams(RTFAirCirculation)(RTFFloorMass)
        End Get

    End Property

    Public ReadOnly Property  V0 As Double
        Get

            ' The envelope rows hold one value per heat-gain component, in the order Solar,
            ' Conduction, Convective. The last value is 1 for every envelope, so convective gains
            ' come out as 1.
            Dim RTFParams0 As New Dictionary(Of RTFRoomEnvelopeIndex, Double())
            RTFParams0.Add(RTFRoomEnvelopeIndex.Lite, New Double() {0.224, 0.703, 1})
            RTFParams0.Add(RTFRoomEnvelopeIndex.Medium, New Double() {0.197, 0.681, 1})
            RTFParams0.Add(RTFRoomEnvelopeIndex.Heavy, New Double() {0.187, 0.676, 1})
            ' The furnishing values are used only when the component is Lights.
            Dim RTFParams1 As New Dictionary(Of RTFFurnishingIndex, Double)
            RTFParams1.Add(RTFFurnishingIndex.Heavy, 0.45)
            RTFParams1.Add(RTFFurnishingIndex.Normal1, 0.55)
            RTFParams1.Add(RTFFurnishingIndex.Normal2, 0.65)
            RTFParams1.Add(RTFFurnishingIndex.Any, 0.75)
            ' The first three members have ordinals 0, 1 and 2, and the Case uses them as the
            ' index into the envelope array. Reordering RTFHeatGainComponentIndex would read the
            ' wrong column.
            Select Case RTFHeatGainComponent
                Case RTFHeatGainComponentIndex.SolarAndRadiantHeat,
                    RTFHeatGainComponentIndex.ConductionHeat,
                    RTFHeatGainComponentIndex.ConvectiveHeat

                    ' Example: a Medium envelope with SolarAndRadiantHeat (ordinal 0) gives 0.197;
                    ' with ConductionHeat it gives 0.681.
                    Return RTFParams0(RTFRoomEnvelope)(RTFHeatGainComponent)
            End Select
            ' Only Lights reaches this line. With the default Normal1 furnishing it returns 0.55.
            Return RTFParams1(RTFFurnishing)
        End Get
    End Property

    Public ReadOnly Property  V1 As Double
        Get
            ' For convective heat V0 is 1, so the general formula would give W1 rather than zero.
            ' This branch forces 0 for that case.
            If RTFHeatGainComponent = RTFHeatGainComponentIndex.ConvectiveHeat Then
                Return 0
            Else
                ' With the defaults, W1 = −0.94 and V0 = 0.197 (Medium envelope, solar component),
                ' so 1 − 0.94 − 0.197 = −0.137. For Lights with Normal1 the result is 1 − 0.94 −
                ' 0.55 = −0.49.
                Return (1 + W1 - V0)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Starts at 0, SolarAndRadiantHeat, and unlike the neighbouring RTF fields it is built without
    ''' a key string.
    ''' </summary>
    Private _RTFHeatGainComponent As TInteger = New TInteger(0)
    Public Enum RTFHeatGainComponentIndex
        SolarAndRadiantHeat
        ConductionHeat
        ConvectiveHeat
        Lights
    End Enum
    Public Shared ReadOnly Property  RTFHeatGainComponentTranslations As Dictionary(Of RTFHeatGainComponentIndex, String)
        Get
            Return New Dictionary (Of RTFHeatGainComponentIndex,String ) From
            {
                {RTFHeatGainComponentIndex.SolarAndRadiantHeat ,L(
                "Solar heat gain through grass, radiant heat from equipment and people",
                "Ηλιακά θερμικά κέρδη από υαλοστάσια, θερμότητα με ακτινοβολία από συσκευές και ανθρώπους")},
                {RTFHeatGainComponentIndex.ConductionHeat ,L(
                "Conduction heat gain through exterior wall, windows with drapes",
                "Θερμικά κέρδη από αγωγή μέσω εξωτερικών τοίχων, παράθυρα με κουρτίνες")},
                {RTFHeatGainComponentIndex.ConvectiveHeat ,L(
                "Convective heat from equipment , people and air",
                "Θερμικά κέρδη από συναγωγή από συσκευές, ανθρώπους και αερισμό")},
                {RTFHeatGainComponentIndex.Lights ,L("Lights", "Φώτα")}
            }

        End Get
    End Property
    Public Property RTFHeatGainComponent() As RTFHeatGainComponentIndex
        Get
            Return _RTFHeatGainComponent.Value
        End Get
        Set(ByVal Value As RTFHeatGainComponentIndex)
            _RTFHeatGainComponent.Value = Value
        End Set
    End Property


    ''' <summary>
    ''' The initial 1 is Medium, whose row in V0 is {0.197, 0.681, 1}.
    ''' </summary>
    Private _RTFRoomEnvelope As TInteger = New TInteger(1, , , , , , "ROOM_ENVEL")
    Public Enum RTFRoomEnvelopeIndex
        Lite
        Medium
        Heavy
    End Enum
    Public Shared ReadOnly Property  RTFRoomEnvelopeTranslations As Dictionary(Of RTFRoomEnvelopeIndex, String)
        Get
            Return New Dictionary (Of RTFRoomEnvelopeIndex,String ) From
            {
                {RTFRoomEnvelopeIndex.Lite, L("Light construction approximately  150 kg/m² floor area",
                                              "Ελαφριά κατασκευή, τοίχοι από τούβλο, δάπεδο περίπου 150 kg/m²")},
                {RTFRoomEnvelopeIndex.Medium, L("Medium construction approximately 340 kg/m² floor area",
                                                "Μεσαία κατασκευή, τοίχοι από τούβλο, δάπεδο περίπου 340 kg/m²")},
                {RTFRoomEnvelopeIndex.Heavy, L("Heavy construction approximately 630 kg/m² floor area",
                                               "Βαριά κατασκευή, τοίχοι από τούβλο, δάπεδο περίπου 630 kg/m²")}
            }

        End Get
    End Property
    Public Property RTFRoomEnvelope() As RTFRoomEnvelopeIndex
        Get
            Return _RTFRoomEnvelope.Value
        End Get
        Set(ByVal Value As RTFRoomEnvelopeIndex)
            _RTFRoomEnvelope.Value = Value
        End Set
    End Property
    Public ReadOnly Property  RTFRoomEnvelopeName As String
        Get
            ' Like the other ...Name properties, this throws KeyNotFoundException for a stored
            ' value outside the three members.
            Return RTFRoomEnvelopeTranslations(RTFRoomEnvelope)
        End Get
    End Property

    Public Enum PeopleUnit
        NoOfPersons
        m2_per_person
    End Enum
    Public Shared ReadOnly Property PeopleUnitTranslations As Dictionary(Of PeopleUnit, String)
        Get
            Return New Dictionary(Of PeopleUnit, String) From
            {
                {
                    PeopleUnit.NoOfPersons, L("person",
                                              "άτομο")
                },
                {PeopleUnit.m2_per_person, L("m²/person", "m²/άτομο")}
            }
        End Get
    End Property


    Private _RoomPeopleM2PerPerson As New TDouble(5, "", "N1", 0.5, 400, 0.1, "M2_PER_PER")
    Public Property RoomPeopleM2PerPerson As Double
        Get
            Return _RoomPeopleM2PerPerson.Value
        End Get
        Set
            _RoomPeopleM2PerPerson.Value = Value
        End Set
    End Property
    Private Const ActivitySeatedId As Integer = 7
    ''' <summary>
    ''' The initial id 7 equals ActivitySeatedId. Only the id is stored, and RoomPeopleActivity
    ''' resolves it against the library on each read.
    ''' </summary>
    Private _RoomPeopleActivityId As New TInteger(7)
    Private _RoomPeopleSchedule As New ObjectReference

    Public Property RoomPeopleSchedule As Schedule
        Get
            ' The ObjectReference holds whatever the setter last assigned. The lighting,
            ' miscellaneous and ventilation schedules below follow the same pattern.
            Return CType(_RoomPeopleSchedule.Obj, Schedule)
        End Get
        Set(ByVal value As Schedule)
            _RoomPeopleSchedule.Obj = value
        End Set
    End Property
    Public Property RoomPeopleActivity() As Activity
        Get
            ' Single throws InvalidOperationException when no activity, or more than one, in
            ' ActivitiesLibrary has the stored id. Deleting an activity from the library therefore
            ' breaks this getter.
            Return _
                ActivitiesLibrary.Instance.Activities.Single(Function(a)
                                                                 Return a.Id = _RoomPeopleActivityId.Value
                                                             End Function)
        End Get
        Set(ByVal Value As Activity)
            ' Only the Id is copied, and assigning Nothing fails when Id is read.
            _RoomPeopleActivityId.Value = Value.Id
        End Set
    End Property


    Public Enum InternalLoadUnit
        Watt = 0
        Watt_per_m2
    End Enum
    Public Shared ReadOnly Property InternalLoadUnitTranslations As Dictionary(Of InternalLoadUnit, String)
        Get
            ' Unit symbols are given as plain strings without L, unlike the translated entries
            ' that contain words.
            Return New Dictionary(Of InternalLoadUnit, String) From
            {
                {InternalLoadUnit.Watt, "W"},
                {InternalLoadUnit.Watt_per_m2, "W/m²"}
            }
        End Get
    End Property

    Private _RoomLightingWattPerM2 As New TDouble(2, "", "N1", 0.5, 400, 0.1, "LITE_PE_M2")
    Public Property RoomLightingWattPerM2 As Double
        Get
            Return _RoomLightingWattPerM2.Value
        End Get
        Set
            _RoomLightingWattPerM2.Value = Value
        End Set
    End Property
    Private _RoomLightingBallastFactor As New TDouble(1, "", "N1", 0, 1, 0.1, "BALLAST_FA")
    Public Property RoomLightingBallastFactor As Double
        Get
            Return _RoomLightingBallastFactor.Value
        End Get
        Set
            _RoomLightingBallastFactor.Value = Value
        End Set
    End Property
    Private _RoomLightingRadiantFraction As New TDoubleU(100, 5001, "", "N1", 0, 100, 5, "LITE_RA_FR")
    Public Property RoomLightingRadiantFraction As Double
        Get
            Return _RoomLightingRadiantFraction.Value
        End Get
        Set
            _RoomLightingRadiantFraction.Value = Value
        End Set
    End Property
    Private _RoomLightingSchedule As New ObjectReference
    Public Property RoomLightingSchedule As Schedule
        Get
            Return CType(_RoomLightingSchedule.Obj, Schedule)
        End Get
        Set(ByVal value As Schedule)
            _RoomLightingSchedule.Obj = value
        End Set
    End Property

    Private _RoomMiscName As New TString("name", True, "MISC_NAME", "")
    Public Property RoomMiscName As String
        Get
            Return _RoomMiscName.Value
        End Get
        Set
            _RoomMiscName.Value = Value
        End Set
    End Property
    Private _RoomMiscSensibleWattPerM2 As New TDouble(2, "", "N1", 0, 400, 1, "SEN_PER_M2")
    Public Property RoomMiscSensibleWattPerM2 As Double
        Get
            Return _RoomMiscSensibleWattPerM2.Value
        End Get
        Set
            _RoomMiscSensibleWattPerM2.Value = Value
        End Set
    End Property
    Private _RoomMiscLatentWattPerM2 As New TDouble(0, "", "N1", 0, 400, 1, "LAT_PER_M2")
    Public Property RoomMiscLatentWattPerM2 As Double
        Get
            Return _RoomMiscLatentWattPerM2.Value
        End Get
        Set
            _RoomMiscLatentWattPerM2.Value = Value
        End Set
    End Property
    Private _RoomMiscRadiantFraction As New TDoubleU(100, 5001, "", "N1", 0, 100, 5, "MISC_RA_FR")
    Public Property RoomMiscRadiantFraction As Double
        Get
            Return _RoomMiscRadiantFraction.Value
        End Get
        Set
            _RoomMiscRadiantFraction.Value = Value
        End Set
    End Property
    Private _RoomMiscSchedule As New ObjectReference
    Public Property RoomMiscSchedule As Schedule
        Get
            Return CType(_RoomMiscSchedule.Obj, Schedule)
        End Get
        Set(ByVal value As Schedule)
            _RoomMiscSchedule.Obj = value
        End Set
    End Property

    Public Enum AirUnit
        ChangesPerHour = 0
        cfm_per_m2
        cfm
        cfm_per_person
        m3_per_h_per_m2
        m3_per_h
        m3_per_h_per_person
    End Enum

    Public Shared ReadOnly Property AirUnitTranslations As Dictionary(Of AirUnit, String)
        Get
            ' Only the units containing a word (changes, person) go through L; the others are the
            ' same text in either language.
            Return New Dictionary(Of AirUnit, String) From
            {
                {AirUnit.ChangesPerHour, L("Changes/h", "Αλλαγές/h")},
                {AirUnit.cfm_per_m2, "cfm/m²"},
                {AirUnit.cfm, "cfm"},
                {AirUnit.cfm_per_person, L("cfm/person", "cfm/άτομο")},
                {AirUnit.m3_per_h_per_m2, "m³/h/m²"},
                {AirUnit.m3_per_h, "m³/h"},
                {AirUnit.m3_per_h_per_person, L("m³/h/person", "m³/h/άτομο")}
            }
        End Get
    End Property

    ''' <summary>
    ''' The initial value is m3_per_h_per_person. RoomVentilationQuantity holds a bare number, and
    ''' this selection is the only unit stored beside it.
    ''' </summary>
    Private _RoomVentilationUnitEnum As New TInteger(AirUnit.m3_per_h_per_person)
    Public Property RoomVentilationUnitEnum As AirUnit
        Get
            Return _RoomVentilationUnitEnum.Value
        End Get
        Set(ByVal Value As AirUnit)
            _RoomVentilationUnitEnum.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' The initial 45 is paired with the default unit above.
    ''' </summary>
    Private _RoomVentilationQuantity As New TDouble(45, "", "N1", 0, 400, 1, "LAT_PER_M2")
    Public Property RoomVentilationQuantity As Double
        Get
            Return _RoomVentilationQuantity.Value
        End Get
        Set
            _RoomVentilationQuantity.Value = Value
        End Set
    End Property
    Private _RoomVentilationSchedule As New ObjectReference
    Public Property RoomVentilationSchedule As Schedule
        Get
            Return CType(_RoomVentilationSchedule.Obj, Schedule)
        End Get
        Set(ByVal value As Schedule)
            _RoomVentilationSchedule.Obj = value
        End Set
    End Property
    ''' <summary>
    ''' Στοιχεια του έργου
    ''' </summary>
    Public ReadOnly Property  SimulationMonths As Integer()
        Get
            ' Enumerable.Range takes a start and a count, hence last − first + 1. The defaults 6
            ' and 9 give {6, 7, 8, 9}. A period that wraps past December is not produced: when
            ' last is one less than first the array is empty, and when it is lower still Range
            ' throws ArgumentOutOfRangeException.
            Return Enumerable.Range(SimulationPeriodFirstMonth, SimulationPeriodLastMonth - SimulationPeriodFirstMonth + 1).ToArray
        End Get
    End Property

    ''' <summary>
    ''' The 1 and 12 passed here match the calendar months. Nothing ties the first month to the
    ''' last, so a later setter call can make the period empty or invalid for SimulationMonths.
    ''' </summary>
    Private _SimulationPeriodFirstMonth As New TInteger(6, , , 1, 12, 1, "FIRS_MONTH")
    Public Property SimulationPeriodFirstMonth As Integer
        Get
            Return _SimulationPeriodFirstMonth.Value
        End Get
        Set
            _SimulationPeriodFirstMonth.Value = Value
        End Set
    End Property
    Private _SimulationPeriodLastMonth As New TInteger(9, , , 1, 12, 1, "LAST_MONTH")
    Public Property SimulationPeriodLastMonth As Integer
        Get
            Return _SimulationPeriodLastMonth.Value
        End Get
        Set
            _SimulationPeriodLastMonth.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' Not checked against the simulation period. The default 7 lies inside the default 6 to 9
    ''' range, but a changed period can leave it outside.
    ''' </summary>
    Private _SimulationPeriodReferenceMonth As New TInteger(7, , , 1, 12, 1, "REF_MONTH")
    Public Property SimulationPeriodReferenceMonth As Integer
        Get
            Return _SimulationPeriodReferenceMonth.Value
        End Get
        Set
            _SimulationPeriodReferenceMonth.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Built with 0, 360 and 22.5, which splits a full turn into sixteen steps.
    ''' </summary>
    Private _BuildingRotationAngle As New TDouble(0.0, "", "", 0, 360, 22.5, "ROTATION_ANGLE")
    Public Property BuildingRotationAngle As Double
        Get
            Return _BuildingRotationAngle.Value
        End Get
        Set
            _BuildingRotationAngle.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Has the same members and numbers as AirType below, so values convert between the two by
    ''' their integer value.
    ''' </summary>
    Public Enum RoomAirType
        Ventilation = 1
        Infiltration = 2
    End Enum

    Public Enum AirType
        Ventilation = 1
        Infiltration
    End Enum

    Public Enum OutSideAirConditionsSource
        WeatherFile
        UserDefined
    End Enum

    ''' <summary>
    ''' Numbered from 1, like the other air-handling enums here. A zero-initialised variable of
    ''' these types holds no named member.
    ''' </summary>
    Public Enum OAFlowRateSource
        PercentOfSupplyAir = 1
        FromUser
        CalculatedFromRoomsOA
    End Enum

    Public Enum SAFlowRateSource
        FromPsychrometry = 1
        FromUser
    End Enum

    Public Enum SupplyFanPosition
        Draw_AfterCoolingCoil = 1
        Blow_BeforeCoolingCoil
    End Enum

    Public Enum SupplyFanMotorLocation
        InTheSupplyAirStream = 1
        InTheRetunAirStream
        NoWhere
    End Enum
    ''' <summary>
    ''' Starts at WeatherFile (0). OADBulbFromUser and OARHFromUser hold the user-entered pair, and
    ''' nothing in this class switches between them and weather data.
    ''' </summary>
    Private _OAConditionsSourceEnum As New TInteger(OutSideAirConditionsSource.WeatherFile, , , , , , "OA_CALC_MODE")
    Public Property OAConditionsSourceEnum() As OutSideAirConditionsSource
        Get
            Return _OAConditionsSourceEnum.Value
        End Get
        Set(ByVal Value As OutSideAirConditionsSource)
            _OAConditionsSourceEnum.Value = Value
        End Set
    End Property
    Private _OADBulbFromUser As New TDoubleU(35, 201, "", "N1", 0, 100, 1, "OA_DBULB")
    Public Property OADBulbFromUser() As Double
        Get
            Return _OADBulbFromUser.Value
        End Get
        Set(ByVal Value As Double)
            _OADBulbFromUser.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' Held as a percent like RoomRelativeHumidity and built with the same 5001 that the humidity
    ''' wrappers use, where dry-bulb wrappers use 201.
    ''' </summary>
    Private _OARHFromUser As New TDoubleU(40, 5001, "", "N1", 0, 100, 5, "OA_DBULB")
    Public Property OARHFromUser() As Double
        Get
            Return _OARHFromUser.Value
        End Get
        Set(ByVal Value As Double)
            _OARHFromUser.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' Display schema for the computed room wet bulb, with the "N1" format and unbounded Decimal
    ''' limits, since no setter exists to check.
    ''' </summary>
    Private _RoomWetBulbTemperatureSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(
        0, "P", "N1", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "Cat_BasicData", , True)

    ''' <summary>
    ''' 201 is the same number that the dry-bulb wrappers pass, which fits a wet bulb shown on the
    ''' dry-bulb scale.
    ''' </summary>
    Private _RoomWetBulbTemperatureUnit As Integer = 201
    Private _RoomAbsoluteHumiditySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(
        0, "P", "N2", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "Cat_BasicData", , True)
    ''' <summary>
    ''' The "N3" format shows three decimals, enough for table values such as 0.224 and for results
    ''' such as −0.137.
    ''' </summary>
    Private _w1Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, , "N3", Decimal.MinValue, Decimal.MaxValue, Decimal.One)
    Private _v0Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, , "N3", Decimal.MinValue, Decimal.MaxValue, Decimal.One)
    Private _v1Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, , "N3", Decimal.MinValue, Decimal.MaxValue, Decimal.One)
End Class
