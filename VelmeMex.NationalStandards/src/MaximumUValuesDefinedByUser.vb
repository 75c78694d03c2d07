' Holds thirteen user-set maximum U-values, one per property, each in a TDoubleU wrapper tagged
' with the HeatTransferCoeff unit kind, plus a Guid for ISerializable. The properties do no
' checking of their own: a get returns the wrapper's Value and a set writes it, so any rounding,
' range or unit handling is whatever TDoubleU applies. The fields are independent of each other,
' and no call order is needed between them.
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel

Public Class MaximumUValuesDefinedByUser
    Implements ISerializable

    Private _guid As Guid = Guid.NewGuid
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property

    ''' <summary>
    ''' Members are numbered from 1, so a MaximumUValuesSource variable left at its default of 0
    ''' matches neither NationalStandards nor DefinedByUser. Code that tests the source should
    ''' therefore assign it explicitly rather than rely on the default.
    ''' </summary>
    Public Enum MaximumUValuesSource
        NationalStandards = 1
        DefinedByUser = 2
    End Enum

    ''' <summary>
    ''' All thirteen wrappers share the same argument list except the leading number, which is 0.45
    ''' here, 1.1 for the next two and as high as 5 for _U_WU_max. Changing any shared argument
    ''' means editing every one of these lines to keep them consistent.
    ''' </summary>
    Private _U_R_max As New TDoubleU(0.45, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_RU_max As New TDoubleU(1.1, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_RB_max As New TDoubleU(1.1, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_T_max As New TDoubleU(0.55, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_TU_max As New TDoubleU(1.3, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_TB_max As New TDoubleU(1.3, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_FA_max As New TDoubleU(0.45, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_FU_max As New TDoubleU(1.1, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_FB_max As New TDoubleU(1.1, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_W_max As New TDoubleU(2.8, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_WU_max As New TDoubleU(5, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_WG_max As New TDoubleU(2.1, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)
    Private _U_WGU_max As New TDoubleU(3.8, TSystem.Physics.Enums.u.HeatTransferCoeff, "", "N3", 0.01, 10, 0.05, "", "", True, "", SchemaInfo.PropType.Optional_Normal, True)

    ''' <summary>
    ''' Every U_*_max property follows this same pass-through pattern. Adding another limit takes
    ''' one more field line above and a matching property like this one, with nothing else in the
    ''' class to update.
    ''' </summary>
    Public Property U_R_max As Double
        Get
            Return _U_R_max.Value
        End Get
        Set(Value As Double)
            _U_R_max.Value = Value
        End Set
    End Property

    Public Property U_RU_max As Double
        Get
            Return _U_RU_max.Value
        End Get
        Set(Value As Double)
            _U_RU_max.Value = Value
        End Set
    End Property

    Public Property U_RB_max As Double
        Get
            Return _U_RB_max.Value
        End Get
        Set(Value As Double)
            _U_RB_max.Value = Value
        End Set
    End Property

    Public Property U_T_max As Double
        Get
            Return _U_T_max.Value
        End Get
        Set(Value As Double)
            _U_T_max.Value = Value
        End Set
    End Property

    Public Property U_TU_max As Double
        Get
            Return _U_TU_max.Value
        End Get
        Set(Value As Double)
            _U_TU_max.Value = Value
        End Set
    End Property

    Public Property U_TB_max As Double
        Get
            Return _U_TB_max.Value
        End Get
        Set(Value As Double)
            _U_TB_max.Value = Value
        End Set
    End Property

    Public Property U_FA_max As Double
        Get
            Return _U_FA_max.Value
        End Get
        Set(Value As Double)
            _U_FA_max.Value = Value
        End Set
    End Property

    Public Property U_FU_max As Double
        Get
            Return _U_FU_max.Value
        End Get
        Set(Value As Double)
            _U_FU_max.Value = Value
        End Set
    End Property

    Public Property U_FB_max As Double
        Get
            Return _U_FB_max.Value
        End Get
        Set(Value As Double)
            _U_FB_max.Value = Value
        End Set
    End Property

    Public Property U_W_max As Double
        Get
            Return _U_W_max.Value
        End Get
        Set(Value As Double)
            _U_W_max.Value = Value
        End Set
    End Property

    Public Property U_WU_max As Double
        Get
            Return _U_WU_max.Value
        End Get
        Set(Value As Double)
            _U_WU_max.Value = Value
        End Set
    End Property

    Public Property U_WG_max As Double
        Get
            Return _U_WG_max.Value
        End Get
        Set(Value As Double)
            _U_WG_max.Value = Value
        End Set
    End Property

    Public Property U_WGU_max As Double
        Get
            Return _U_WGU_max.Value
        End Get
        Set(Value As Double)
            _U_WGU_max.Value = Value
        End Set
    End Property

End Class
