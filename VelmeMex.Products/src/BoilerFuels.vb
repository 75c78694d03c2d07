' Enumerations of fixed choices for product properties: boiler fuel, sound-level comparison,
' energy label class, emergency-luminaire battery kind and fire-alarm system design.
Option Strict On
Public Enum BoilerFuels
    None
    Gas
    Oil
    Electricity
End Enum

    Public Enum SoundLevelPrefix
        Εqual
        GreaterThan
        LessThan
    End Enum

    Public Enum EnergyLabelLetters
        ''' <summary>
        ''' None is zero, so an unset label reads as none; values rise from A_3plus to G, so a
        ''' smaller value is a better class.
        ''' </summary>
        None
        A_3plus
        A_2plus
        A_plus
        A
        B
        C
        D
        E
        F
        G
    End Enum

    Public Enum LuminaireBatteryType
        Ni_CD
        Ni_MH
        Super_Capacitor
    End Enum


    Public Enum FireAlarmDesign
        Conventional
        Addressable
    End Enum
