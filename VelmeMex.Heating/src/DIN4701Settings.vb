' Holds a small set of numeric settings and two mode selections, each kept in a typed value
' wrapper (TDouble or TInteger) and exposed through a property that reads or writes the wrapper's
' Value. Enum-valued settings are stored as integers and converted on read. The guid gives each
' instance its ISerializable identity. No property derives its value from another, so each one can
' be set on its own.
Imports VelmeMex.DataTypes
Imports VelmeMex.DataTypes.SchemaInfo
Imports VelmeMex.Localization

Public Class DIN4701Settings : Implements DataTypes.ISerializable
    ''' <summary>
    ''' A new Guid is made for each instance; the setter lets a loaded object take back its stored
    ''' identity.
    ''' </summary>
    Protected _guid As Guid = Guid.NewGuid


    Public Enum IntermitentOperations
        Continuous = 0
        Intermintent9_12Hours = 1
        Intermintent12_16Hours = 2
    End Enum

    Public Enum ZDCalculationModes
        ByUser = 0
        Calculated = 1
    End Enum


    ''' <summary>
    ''' Value of 1 hour local temperature change
    ''' </summary>
    Private _HK As _
        TDouble = New TDouble(0.58, "", "N2", 0, Decimal.MaxValue, 0.01, "DEFAULT_HK")
    ''' <summary>
    ''' Value of 1 hour local temperature change after reduced operation
    ''' </summary>
    Private _RK As _
        TDouble = New TDouble(0.7, "", "N2", 0, Decimal.MaxValue, 0.01, "DEFAULT_RK")
    ''' <summary>
    ''' Value of delta temperature for rooms with a heat capacity larger than 10 kJ/K m2
    ''' </summary>
    Private _ZD As _
        TDouble = New TDouble(20, "", "N2", 0, 100, 5)
    ''' <summary>
    ''' Both mode fields start at 0, so a new instance reads ByUser and Continuous. Their bounds
    ''' span the full Decimal range, so integers with no enum member are held as they are.
    ''' </summary>
    Private _ZD_CALCULATION_MODE_INDEX As TInteger = New TInteger(0, , , Decimal.MinValue, Decimal.MaxValue, 1)
    Private _INTERMITENT_OPERATION_INDEX As TInteger = New TInteger(0, , , Decimal.MinValue, Decimal.MaxValue, 1)

    Public Property guid As Guid Implements DataTypes.ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property

    Public Property HK As Double
        Get
            Return _HK.Value
        End Get
        Set(value As Double)
            _HK.Value = value
        End Set
    End Property

    Public Property RK As Double
        Get
            Return _RK.Value
        End Get
        Set(value As Double)
            _RK.Value = value
        End Set
    End Property

    ''' <summary>
    ''' ZD starts at 20, with bounds 0 to 100 and a step of 5. HK and RK start at 0.58 and 0.7, with
    ''' a lower bound of 0 and a step of 0.01.
    ''' </summary>
    Public Property ZD As Double
        Get
            Return _ZD.Value
        End Get
        Set(value As Double)
            _ZD.Value = value
        End Set
    End Property

    Public Property ZD_CalculationMode As ZDCalculationModes
        Get
            Return _ZD_CALCULATION_MODE_INDEX.Value
        End Get
        Set(value As ZDCalculationModes)
            _ZD_CALCULATION_MODE_INDEX.Value = value
        End Set
    End Property

    Public Property IntermitentOperation As IntermitentOperations
        Get
            Return _INTERMITENT_OPERATION_INDEX.Value
        End Get
        Set(value As IntermitentOperations)
            _INTERMITENT_OPERATION_INDEX.Value = value
        End Set
    End Property

End Class
