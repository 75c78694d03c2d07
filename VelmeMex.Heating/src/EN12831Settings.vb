' Holds building and ventilation settings for an EN 12831 heat-load calculation and derives a few
' values from them. Each stored setting sits in a typed wrapper (TInteger, TDouble, TBoolean)
' behind a property, and enum-valued settings are kept as integers and converted on read.
' ReheatFactor, n50_min and n50_max are computed on every read by calling EN12831 with the current
' construction, air tightness, usage, mass, reheat hours and adjusted temperature-drop index.
' Changing any of those changes the derived values at once. fg1 and Gw have no backing field and
' are not part of the stored state.
Imports VelmeMex.DataTypes
Imports VelmeMex.DataTypes.SchemaInfo
Imports VelmeMex.Piping.Elements
Public Class EN12831Settings : Implements ISerializable
    Protected _guid As Guid = Guid.NewGuid

    ''' <summary>
    ''' The enum defaults (Medium construction, Medium air tightness, Moderate shielding,
    ''' Residential usage, Medium mass) are stored as their integer values. The bounds passed span
    ''' the whole Decimal range.
    ''' </summary>
    Private _CONSTRUCTION_INDEX As TInteger = New TInteger(Heating.Construction.Medium, , , Decimal.MinValue, Decimal.MaxValue,
                                                           Increment:=1)
    Private _AIR_TIGHTNESS_INDEX As TInteger = New TInteger(Heating.AirTightness.Medium, , ,
                                                            Decimal.MinValue, Decimal.MaxValue, 1)
    Private _SHIELDING_CLASS_INDEX As TInteger = New TInteger(Heating.ShieldingClass.Moderate, , , Decimal.MinValue, Decimal.MaxValue,
                                                             Increment:=1)

    Private _RESIDENTIAL_BUILDING_INDEX As TInteger = New TInteger(Heating.BuildingUsage.Residential, , , Decimal.MinValue, Decimal.MaxValue,
                                                          Increment:=1)

    Private _BUILDING_MASS_INDEX As TInteger = New TInteger(Heating.BuildingMass.Medium, , ,
                                                          Decimal.MinValue, Decimal.MaxValue, 1)

    ''' <summary>
    ''' The reheat time starts at 1 and feeds GetReheatFactor when ReheatFactorMode is Auto.
    ''' </summary>
    Private _REHEAT_TIME_HOURS As _
        TInteger = New TInteger(1, Min:=Decimal.MinValue, Max:=Decimal.MaxValue, Increment:=1)
    Private _ReheatFactorMode As TInteger = New TInteger(0, , , Decimal.MinValue, Decimal.MaxValue, 1)

    Private _ReheatFactor_ByUser As _
        TDouble = New TDouble(0, Format:="N1",
                              Min:=0, Max:=Decimal.MaxValue, Increment:=1)

    ''' <summary>
    ''' Stored raw, starting at 3; the TEMPERATURE_DROP_INDEX getter may report a different value
    ''' depending on BuildingUsage.
    ''' </summary>
    Private _TEMPERATURE_DROP_INDEX As _
        TInteger = New TInteger(3, , , Decimal.MinValue, Decimal.MaxValue, 1, "INTERNAL_TEMPERATURE_DROP")

    ''' <summary>
    ''' n50 starts at 6 and is stored apart from n50_min and n50_max; it is not clamped to them.
    ''' </summary>
    Private _n50 As TDouble = New TDouble(6, Format:="N1", Min:=Decimal.MinValue, Max:=Decimal.MaxValue, Increment:=1)

    Private _GROUND_WATER_FLAG As TBoolean = New TBoolean(Format:="YesNo")

    Private _ek As TDouble = New TDouble(1, Format:="N3", Min:=Decimal.MinValue, Max:=Decimal.MaxValue,
                                         increment:=1,
                                         Comments:="Correction factor for exposure 7.1.1 p14")

    Private _el As TDouble = New TDouble(1, Format:="N3", Min:=Decimal.MinValue, Max:=Decimal.MaxValue,
                                         increment:=1,
                                         Comments:="Correction factor for exposure 7.1.1 p14")


    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property

    Public Property Construction As Heating.Construction
        Get
            Return _CONSTRUCTION_INDEX.Value
        End Get
        Set(value As Heating.Construction)
            _CONSTRUCTION_INDEX.Value = value
        End Set
    End Property

    Public Property AirTightness As Heating.AirTightness
        Get
            Return _AIR_TIGHTNESS_INDEX.Value
        End Get
        Set(value As Heating.AirTightness)
            _AIR_TIGHTNESS_INDEX.Value = value
        End Set
    End Property


    Public Property ShieldingClass As Heating.ShieldingClass
        Get
            Return _SHIELDING_CLASS_INDEX.Value
        End Get
        Set(value As Heating.ShieldingClass)
            _SHIELDING_CLASS_INDEX.Value = value
        End Set
    End Property

    Public Property BuildingUsage As Heating.BuildingUsage
        Get
            Return _RESIDENTIAL_BUILDING_INDEX.Value
        End Get
        Set(value As Heating.BuildingUsage)
            _RESIDENTIAL_BUILDING_INDEX.Value = value
        End Set
    End Property

    Public Property BuildingMass As Heating.BuildingMass
        Get
            Return _BUILDING_MASS_INDEX.Value
        End Get
        Set(value As Heating.BuildingMass)
            _BUILDING_MASS_INDEX.Value = value
        End Set
    End Property

    Public Property REHEAT_TIME_HOURS As Integer
        Get
            Return _REHEAT_TIME_HOURS.Value
        End Get
        Set(value As Integer)
            _REHEAT_TIME_HOURS.Value = value
        End Set
    End Property

    Public Property TEMPERATURE_DROP_INDEX As Integer
        Get
            ' Remaps stored indexes that do not fit the current usage. NonResidential with a
            ' stored 1 reads as 2, and Residential with a stored 4 reads as 3. Any other pair
            ' passes through, e.g. Residential with a stored 2 reads 2. The setter keeps the raw
            ' value, so switching usage back restores the original reading.
            If Me.BuildingUsage = Heating.BuildingUsage.NonResidential And _TEMPERATURE_DROP_INDEX.Value = 1 Then
                Return 2
            ElseIf Me.BuildingUsage = Heating.BuildingUsage.Residential And _TEMPERATURE_DROP_INDEX.Value = 4 Then
                Return 3
            Else
                Return _TEMPERATURE_DROP_INDEX.Value
            End If

        End Get
        Set(value As Integer)
            _TEMPERATURE_DROP_INDEX.Value = value
        End Set
    End Property

    Public Property n50 As Double
        Get
            Return _n50.Value
        End Get
        Set(value As Double)
            _n50.Value = value
        End Set
    End Property

    Public Property ReheatFactor_ByUser As Double
        Get
            Return _ReheatFactor_ByUser.Value
        End Get
        Set(value As Double)
            _ReheatFactor_ByUser.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as an integer starting at 0 and converted to Sizing on read; it decides which branch
    ''' ReheatFactor takes.
    ''' </summary>
    Public Property ReheatFactorMode As Sizing
        Get
            Return _ReheatFactorMode.Value
        End Get
        Set(value As Sizing)
            _ReheatFactorMode.Value = value
        End Set
    End Property

    '''<remarks>
    ''' Reheat factor according EN12831 Annex C
    ''' or user assigned
    ''' </remarks>
    Public ReadOnly Property ReheatFactor As Double
        Get
            ' Auto passes the remapped TEMPERATURE_DROP_INDEX, not the raw stored index, to
            ' EN12831.GetReheatFactor. Any other mode returns ReheatFactor_ByUser, which starts at
            ' 0 and has a lower bound of 0.
            If Me.ReheatFactorMode = Sizing.Auto
                Return EN12831.GetReheatFactor(Me.BuildingUsage, Me.TEMPERATURE_DROP_INDEX, Me.REHEAT_TIME_HOURS, Me.BuildingMass)
            Else
                Return Me.ReheatFactor_ByUser
            End If
        End Get
    End Property

    ''' <summary>
    ''' Recomputed from Construction and AirTightness on every read, like n50_max, so the two follow
    ''' those settings with no cached copy.
    ''' </summary>
    Public ReadOnly Property n50_min As Double
        Get
            Return EN12831.GetAirExchangeRaten50_min(Me.Construction, Me.AirTightness)
        End Get
    End Property

    Public ReadOnly Property n50_max As Double
        Get
            Return EN12831.GetAirExchangeRaten50_max(Me.Construction, Me.AirTightness)
        End Get
    End Property

    Public Property GROUND_WATER_FLAG As Boolean
        Get
            Return _GROUND_WATER_FLAG.Value
        End Get
        Set(value As Boolean)
            _GROUND_WATER_FLAG.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Correction factor for exposure 7.1.1 p14
    ''' </summary>
    Public Property ek As Decimal
        Get
            ' Read through TSystem.Decimal.Round with 3 places while the setter stores the full
            ' value, so the wrapper can hold more precision than callers see.
            Return TSystem.Decimal.Round(_ek.Value, 3)
        End Get
        Set(value As Decimal)
            _ek.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Correction factor for exposure 7.1.1 p14
    ''' </summary>
    Public Property el As Decimal
        Get
            ' Uses the same rounding on read as ek; both start at 1.
            Return TSystem.Decimal.Round(_el.Value, 3)
        End Get
        Set(value As Decimal)
            _el.Value = value
        End Set
    End Property


    ''' <summary>
    ''' Fixed at 1.45 whatever the settings are.
    ''' </summary>
    ReadOnly Property fg1 As Double
        Get
            Return 1.45
        End Get
    End Property

    ReadOnly Property Gw As Double
        Get
            ' Gw is 1.15 when GROUND_WATER_FLAG is set and 1 otherwise.
            If Me.GROUND_WATER_FLAG
                Return 1.15
            Else
                Return 1
            End If
        End Get
    End Property

End Class
