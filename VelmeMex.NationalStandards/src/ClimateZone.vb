' Holds one climate zone's figures in typed wrappers (TInteger, TString, TDoubleU) and exposes
' each through a plain property whose getter and setter pass straight to the wrapper's Value. The
' zone also owns its list of locations and three sets of monthly values, and points back to its
' standard through an ObjectReference. The two lookup functions turn a construction or opening
' restriction category into one of the thirteen maximum U-values. Both call UserLimits first, so a
' project that chose to define its own limits gets those in place of the zone's for every
' category.
Imports VelmeMex.DataTypes
Imports VelmeMex.WeatherFiles
Imports VelmeMex.Architectural.Elements

''' <summary>
''' A climate zone of a national standard: the locations that lie in it, the maximum U-values the
''' standard allows there for each kind of building element, and its monthly heating and cooling
''' fractions and cold water temperatures. Zones are ordered by SortNo, from the mildest up.
''' </summary>
Public Class ClimateZone
    Implements ISerializable

    ''' <summary>
    ''' A fresh Guid for each new zone; the setter lets a stored guid replace it.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid
    ''' <summary>
    ''' The ID starts at 1, so a zone whose ID is never set still has 1 and not 0.
    ''' </summary>
    Private _ID As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _Name As New TString("", True, "", "", "", SchemaInfo.PropType.Mandatory_Normal, "Name")
    ''' <summary>
    ''' SortNo also starts at 1; two zones that never had it set share the same SortNo.
    ''' </summary>
    Private _SortNo As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "SORT_NO", "", True, "", SchemaInfo.PropType.Optional_Normal)
    ''' <summary>
    ''' Kept as an ObjectReference, as Category keeps its parent, and not as a typed field; the
    ''' Standard property casts it back.
    ''' </summary>
    Private _Standard As New ObjectReference
    ''' <summary>
    ''' The zone owns this list; the Locations property hands out this same instance, so callers add
    ''' and remove locations on the zone itself.
    ''' </summary>
    Private _Locations As New TList(Of Location)
    ''' <summary>
    ''' Monthly fractions of the heating and of the cooling period, and the monthly temperature of
    ''' the cold water network (°C).
    ''' </summary>
    Private _F_H_z As New MonthlyValues
    ''' <summary>
    ''' Each of the three monthly sets is created once with the zone and exposed read-only, so
    ''' callers change their values and never swap the objects.
    ''' </summary>
    Private _F_C_z As New MonthlyValues
    Private _Thita_DCW As New MonthlyValues
    ''' <summary>
    ''' The maximum U-values (W/m²K) the standard allows in the zone: R roofs, T walls, F floors,
    ''' W openings, Wg glazing; U towards unheated spaces, B in contact with the ground, A above
    ''' open air.
    ''' </summary>
    Private _U_R_max As New TDoubleU(0.45, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    ''' <summary>
    ''' Every U limit is built with the same arguments except the first, its default. For example, a
    ''' roof to outside air starts at 0.45 and a roof towards an unheated space or the ground at
    ''' 1.1.
    ''' </summary>
    Private _U_RU_max As New TDoubleU(1.1, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_RB_max As New TDoubleU(1.1, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_T_max As New TDoubleU(0.55, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_TU_max As New TDoubleU(1.3, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_TB_max As New TDoubleU(1.3, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_FA_max As New TDoubleU(0.45, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_FU_max As New TDoubleU(1.1, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_FB_max As New TDoubleU(1.1, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_W_max As New TDoubleU(2.8, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_WU_max As New TDoubleU(5.0, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_Wg_max As New TDoubleU(2.1, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_WgU_max As New TDoubleU(3.8, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property

    Public Property ID As Integer
        Get
            Return _ID.Value
        End Get
        Set(value As Integer)
            _ID.Value = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return _Name.Value
        End Get
        Set(value As String)
            _Name.Value = value
        End Set
    End Property

    Public Property SortNo As Integer
        Get
            Return _SortNo.Value
        End Get
        Set(value As Integer)
            _SortNo.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The standard the zone belongs to; set when the zone is added to its ClimateZones.
    ''' </summary>
    Public Property Standard As NationalStandard
        Get
            ' DirectCast gives Nothing when no standard was set, and throws when the reference
            ' holds an object that is not a NationalStandard.
            Return DirectCast(_Standard.Obj, NationalStandard)
        End Get
        Set(value As NationalStandard)
            _Standard.Obj = value
        End Set
    End Property

    ''' <summary>
    ''' Typed as IList(Of Location) but it is the zone's own list, so changes through it change the
    ''' zone.
    ''' </summary>
    Public ReadOnly Property Locations As IList(Of Location)
        Get
            Return _Locations
        End Get
    End Property

    Public ReadOnly Property F_H_z As MonthlyValues
        Get
            Return _F_H_z
        End Get
    End Property

    Public ReadOnly Property F_C_z As MonthlyValues
        Get
            Return _F_C_z
        End Get
    End Property

    Public ReadOnly Property Thita_DCW As MonthlyValues
        Get
            Return _Thita_DCW
        End Get
    End Property

    ''' <summary>
    ''' All thirteen U properties read and write through to their wrappers, so a value set here is
    ''' the one the lookup functions return when the project has no limits of its own.
    ''' </summary>
    Public Property U_R_max As Double
        Get
            Return _U_R_max.Value
        End Get
        Set(value As Double)
            _U_R_max.Value = value
        End Set
    End Property

    Public Property U_RU_max As Double
        Get
            Return _U_RU_max.Value
        End Get
        Set(value As Double)
            _U_RU_max.Value = value
        End Set
    End Property

    Public Property U_RB_max As Double
        Get
            Return _U_RB_max.Value
        End Get
        Set(value As Double)
            _U_RB_max.Value = value
        End Set
    End Property

    Public Property U_T_max As Double
        Get
            Return _U_T_max.Value
        End Get
        Set(value As Double)
            _U_T_max.Value = value
        End Set
    End Property

    Public Property U_TU_max As Double
        Get
            Return _U_TU_max.Value
        End Get
        Set(value As Double)
            _U_TU_max.Value = value
        End Set
    End Property

    Public Property U_TB_max As Double
        Get
            Return _U_TB_max.Value
        End Get
        Set(value As Double)
            _U_TB_max.Value = value
        End Set
    End Property

    Public Property U_FA_max As Double
        Get
            Return _U_FA_max.Value
        End Get
        Set(value As Double)
            _U_FA_max.Value = value
        End Set
    End Property

    Public Property U_FU_max As Double
        Get
            Return _U_FU_max.Value
        End Get
        Set(value As Double)
            _U_FU_max.Value = value
        End Set
    End Property

    Public Property U_FB_max As Double
        Get
            Return _U_FB_max.Value
        End Get
        Set(value As Double)
            _U_FB_max.Value = value
        End Set
    End Property

    Public Property U_W_max As Double
        Get
            Return _U_W_max.Value
        End Get
        Set(value As Double)
            _U_W_max.Value = value
        End Set
    End Property

    Public Property U_WU_max As Double
        Get
            Return _U_WU_max.Value
        End Get
        Set(value As Double)
            _U_WU_max.Value = value
        End Set
    End Property

    Public Property U_Wg_max As Double
        Get
            Return _U_Wg_max.Value
        End Get
        Set(value As Double)
            _U_Wg_max.Value = value
        End Set
    End Property

    Public Property U_WgU_max As Double
        Get
            Return _U_WgU_max.Value
        End Get
        Set(value As Double)
            _U_WgU_max.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The maximum U-value that applies to a construction type of the given category in this zone
    ''' for the project: the project's own limits where it defines them, else the zone's. -1 for a
    ''' category the standard does not limit.
    ''' </summary>
    Public Function GetConstructionTypeUMax(ByVal category As ConstructionType.UMaxRestrictionsCategory, ByVal project As IProjectWithClimateData) As Double
        ' Resolved once before the Select so that every branch uses the same choice. Worked
        ' example: a project with source DefinedByUser and its own U_T_max of 0.4 gives 0.4 for
        ' Wall. A Nothing project gives this zone's U_T_max, 0.55 by default.
        Dim user As MaximumUValuesDefinedByUser = UserLimits(project)
        ' Several category members share one limit. The older names and the numbered ones are
        ' grouped in the same Case, so Wall, ExternalWall_UT_max and Walls_ext_5_3_1 all return
        ' the wall limit.
        Select Case category
            Case ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max, ConstructionType.UMaxRestrictionsCategory.Wall, ConstructionType.UMaxRestrictionsCategory.Walls_ext_5_3_1
                Return If(user Is Nothing, U_T_max, user.U_T_max)
            Case ConstructionType.UMaxRestrictionsCategory.WallToUnHeatedSpace_UTU_max, ConstructionType.UMaxRestrictionsCategory.Unheated, ConstructionType.UMaxRestrictionsCategory.WallAgainstUnheatedZone
                Return If(user Is Nothing, U_TU_max, user.U_TU_max)
            Case ConstructionType.UMaxRestrictionsCategory.WallInGround_UTB_max, ConstructionType.UMaxRestrictionsCategory.Ground, ConstructionType.UMaxRestrictionsCategory.Ground_connected_walls
                Return If(user Is Nothing, U_TB_max, user.U_TB_max)
            Case ConstructionType.UMaxRestrictionsCategory.CeilingExterior_UR_max, ConstructionType.UMaxRestrictionsCategory.Roof, ConstructionType.UMaxRestrictionsCategory.Roofs_5_3_2
                Return If(user Is Nothing, U_R_max, user.U_R_max)
            ' An attic ceiling takes the limit for roofs towards unheated spaces and not the limit
            ' for roofs to outside air.
            Case ConstructionType.UMaxRestrictionsCategory.AtticCeiling
                Return If(user Is Nothing, U_RU_max, user.U_RU_max)
            ' Floors on the ground, ground-floor basements and Floor_5_3_3 all use the
            ' ground-contact floor limit U_FB_max.
            Case ConstructionType.UMaxRestrictionsCategory.FloorOnGround_UFB_max, ConstructionType.UMaxRestrictionsCategory.FloorGroundBasement, ConstructionType.UMaxRestrictionsCategory.Floor_5_3_3
                Return If(user Is Nothing, U_FB_max, user.U_FB_max)
            Case ConstructionType.UMaxRestrictionsCategory.ExposedFloor_UFA_max
                Return If(user Is Nothing, U_FA_max, user.U_FA_max)
            Case ConstructionType.UMaxRestrictionsCategory.FloorAboveBasement_UFU_max
                Return If(user Is Nothing, U_FU_max, user.U_FU_max)
            ' Windows_8_4_2 is a construction category but returns the opening limit U_W_max, the
            ' same value GetOpeningTypeUMax gives for Opening_UW_max.
            Case ConstructionType.UMaxRestrictionsCategory.Windows_8_4_2
                Return If(user Is Nothing, U_W_max, user.U_W_max)
            ' The result -1 means no limit. A caller that compares a U-value against it directly
            ' would always find the value over the limit, so it has to test for a negative result
            ' first.
            Case Else
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' The maximum U-value that applies to an opening type of the given category in this zone for
    ''' the project, as GetConstructionTypeUMax.
    ''' </summary>
    Public Function GetOpeningTypeUMax(ByVal category As OpeningType.UMaxOpeningsRestrictionsCategory, ByVal project As IProjectWithClimateData) As Double
        ' Same fallback as GetConstructionTypeUMax: the project's figure when UserLimits returns
        ' an object, else the zone's.
        Dim user As MaximumUValuesDefinedByUser = UserLimits(project)
        Select Case category
            Case OpeningType.UMaxOpeningsRestrictionsCategory.Opening_UW_max
                Return If(user Is Nothing, U_W_max, user.U_W_max)
            Case OpeningType.UMaxOpeningsRestrictionsCategory.Opening_UWU_max
                Return If(user Is Nothing, U_WU_max, user.U_WU_max)
            Case OpeningType.UMaxOpeningsRestrictionsCategory.Glazing_UWG_max
                ' Glazing limits are separate from whole-opening limits. By default glazing to
                ' outside is 2.1, while an opening to outside is 2.8.
                Return If(user Is Nothing, U_Wg_max, user.U_WG_max)
            Case OpeningType.UMaxOpeningsRestrictionsCategory.Glazing_UWGU_max
                Return If(user Is Nothing, U_WgU_max, user.U_WGU_max)
            Case Else
                ' An unknown opening category also gives -1 and not an exception, so new enum
                ' members quietly go unlimited until a Case is added for them.
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' The project's own limits when it chose to define them, otherwise Nothing.
    ''' </summary>
    Private Shared Function UserLimits(ByVal project As IProjectWithClimateData) As MaximumUValuesDefinedByUser
        ' With no project the zone's own limits apply.
        If project Is Nothing Then Return Nothing
        ' Any source other than DefinedByUser gives Nothing, even when the project holds user
        ' values, so those values are ignored until the project switches its source.
        If project.MaximumUValuesSource <> MaximumUValuesDefinedByUser.MaximumUValuesSource.DefinedByUser Then Return Nothing
        ' If the project returns Nothing here, the callers' "user Is Nothing" test still falls
        ' back to the zone's values.
        Return project.MaximumUValuesDefinedByUser
    End Function

    ''' <summary>
    ''' Returns Name, so the zone shows by its name where it is listed; an unnamed zone shows as an
    ''' empty text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class
