Namespace Products

    ''' <summary>
    ''' Fan speed whose ratings are read from a three-speed fan coil model. None means the
    ''' model's nominal (high speed) rating.
    ''' </summary>
    Public Enum FCUFanSpeed
        None = 0
        Low = 1
        Medium = 2
    End Enum

    ''' <summary>
    ''' Casing version of a fan coil unit. Tables default to 1.
    ''' </summary>
    Public Enum FCUVersion
        WithCabinetAndFeet = 1
        WithCabinetButNotFeet = 2
        WallHung = 3
        ''' <summary>
        ''' For ceiling recess mounting; with a plenum box it is a ducted unit.
        ''' </summary>
        RecessMounting = 4
    End Enum

    ''' <summary>
    ''' How a fan coil unit may be installed. Tables default to 1.
    ''' </summary>
    Public Enum FCUInstallationMode
        Vertical = 1
        Horizontal = 2
        VerticalOrHorizontal = 3
    End Enum

    ''' <summary>
    ''' Water circuits of a fan coil unit. Tables default to 1, the two-pipe unit.
    ''' </summary>
    Public Enum FCUPipeConnection
        TwoPipes = 1
        FourPipes = 2
    End Enum

    ''' <summary>
    ''' Side a fan coil unit takes its air in from. Tables default to 1.
    ''' </summary>
    Public Enum AirIntakeLocation
        Front = 1
        Bottom = 2
        Rear = 3
    End Enum

    ''' <summary>
    ''' Side a fan coil unit blows its air out of. Tables default to 1.
    ''' </summary>
    Public Enum AirOutletLocation
        Top = 1
        Front = 2
        TopAndFront = 3
    End Enum

    ''' <summary>
    ''' Water and air temperatures a heating rating of a fan coil model was measured at. Tables
    ''' default the first rating to Tw_50_45_Ta_20 and the second to Tw_70_60_Ta_20; NotDefined
    ''' marks an empty slot.
    ''' </summary>
    Public Enum RatingConditionForHeatingTests
        NotDefined = 0
        Tw_45_40_Ta_20 = 1
        Tw_50_45_Ta_20 = 2
        Tw_70_60_Ta_20 = 3
    End Enum

    ''' <summary>
    ''' Water and air (dry/wet bulb) temperatures a cooling rating was measured at. Tables default
    ''' the first rating to Tw_7_12_Ta_27_19 and leave the second NotDefined.
    ''' </summary>
    Public Enum RatingConditionForCoolingTests
        NotDefined = 0
        Tw_7_12_Ta_27_19 = 1
        Tw_10_15_Ta_27_19 = 2
        Tw_14_18_Ta_27_19 = 3
    End Enum

    ''' <summary>
    ''' The unit a fan coil model keeps each kind of rating in, as the unit code its TDoubleU
    ''' properties take: dimensions in mm, weight in kg, water content in litres, powers in W,
    ''' air flow in m³/h, water flow in l/h and water pressure drop in kPa.
    ''' </summary>
    Public Enum PropertyUnitType
        Length = VelmeMex.Units.Dimensions.mm
        Mass = VelmeMex.Units.Weight.kg
        Volume = VelmeMex.Units.Volume.liter
        Power = VelmeMex.Units.Power.Watt
        ElectricPower = VelmeMex.Units.ElectricWatt.W
        AirFlowRate = VelmeMex.Units.AirFlowRate.m3_per_hour
        WaterFlowRate = VelmeMex.Units.WaterFlowRate.liters_per_hour
        WaterPressure = VelmeMex.Units.WaterPressureDrop.kPa
        SoundPowerLevel = VelmeMex.Units.SoundPowerLevel.dbA
        SoundPressureLevel = VelmeMex.Units.SoundPressureLevel.dbA
    End Enum

End Namespace
