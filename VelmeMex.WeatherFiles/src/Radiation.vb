' Holds a set of named double values tied to a Location and a Month. Each value sits in a
' VelmeMex.DataTypes wrapper object rather than a plain field, and its public property reads and
' writes that wrapper's Value. The Location is held through an ObjectReference and Month through a
' TInteger. MonthName derives text from Month on each read, and a GUID created per instance
' identifies the object through ISerializable.guid.
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization

Public Class Radiation
    Implements ISerializable

    ''' <summary>
    ''' Protected, unlike the private identity fields in the other classes here, so derived classes
    ''' can read or replace it directly. Each new instance gets a fresh value, and the setter lets a
    ''' caller overwrite it with an existing identity.
    ''' </summary>
    Protected _guid As Guid = Guid.NewGuid
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal value As Guid)
            _guid = value
        End Set
    End Property
#Region "Properties"
    ' #DATATYPES# Properties
    Private _Location As New ObjectReference
    ''' <summary>
    ''' Gets 1 and 12 in the same constructor positions as the Month fields of SHGF and TeAir. Its
    ''' leading 1 matches TeAir's Month, while SHGF's Month starts with 0.
    ''' </summary>
    Private _Month As New TInteger(1, , , 1, 12, , _
                              "MONTH")
    ''' <summary>
    ''' Thita_e and Thita_e_day are the only values here held in TDoubleU rather than TDouble, and
    ''' both pass 201 as their second constructor argument. The other values pass only the leading 0
    ''' and their name.
    ''' </summary>
    Private _Thita_e As New TDoubleU(0, 201, , , , , , _
                                     "Thita_e")
    Private _Thita_e_day As New TDoubleU(0, 201, , , , , , _
                                  "Thita_e_day")
    Private _X_e As New TDouble(0, , , , , , _
                                 "X_e")
    Private _k_t As New TDouble(0, , , , , , _
                                 "k_t")
    Private _H_D As New TDouble(0, , , , , , _
                                  "H_D")
    ''' <summary>
    ''' I_HOR is followed by eight compass-named values (N, NE, E, SE, S, SW, W, NW) for each of the
    ''' suffixes 90 and 45. Every value from here on passes its own field name, minus the leading
    ''' underscore, as its last constructor argument.
    ''' </summary>
    Private _I_HOR As New TDouble(0, , , , , , _
                                  "I_HOR")
    Private _I_N_90 As New TDouble(0, , , , , , _
                              "I_N_90")
    Private _I_NE_90 As New TDouble(0, , , , , , _
                                "I_NE_90")
    Private _I_E_90 As New TDouble(0, , , , , , _
                               "I_E_90")
    Private _I_SE_90 As New TDouble(0, , , , , , _
                                "I_SE_90")
    Private _I_S_90 As New TDouble(0, , , , , , _
                               "I_S_90")
    Private _I_SW_90 As New TDouble(0, , , , , , _
                                "I_SW_90")
    Private _I_W_90 As New TDouble(0, , , , , , _
                               "I_W_90")
    Private _I_NW_90 As New TDouble(0, , , , , , _
                                "I_NW_90")
    Private _I_N_45 As New TDouble(0, , , , , , _
                              "I_N_45")
    Private _I_NE_45 As New TDouble(0, , , , , , _
                                "I_NE_45")
    Private _I_E_45 As New TDouble(0, , , , , , _
                               "I_E_45")
    Private _I_SE_45 As New TDouble(0, , , , , , _
                                "I_SE_45")
    Private _I_S_45 As New TDouble(0, , , , , , _
                               "I_S_45")
    Private _I_SW_45 As New TDouble(0, , , , , , _
                                "I_SW_45")
    Private _I_W_45 As New TDouble(0, , , , , , _
                               "I_W_45")
    Private _I_NW_45 As New TDouble(0, , , , , , _
                                "I_NW_45")

    ' #REGION# Property Accessors      %PROP=DATATYPES
    '-------------------------------- Accessors --------------------------------

    Public Property Location As Location
        Get
            Return _Location.Obj
        End Get
        Set(ByVal value As Location)
            Me._Location.Obj = value
        End Set
    End Property
    ''' <summary>
    ''' Like every accessor in this region, it adds no checks of its own and only forwards to the
    ''' wrapper's Value. Any effect of the 1 and 12 passed for Month therefore comes, if at all,
    ''' from inside TInteger.
    ''' </summary>
    Public Property Month As Integer
        Get
            Return _Month.Value
        End Get
        Set(ByVal value As Integer)
            Me._Month.Value = value
        End Set
    End Property
    Public Property Thita_e As Double
        Get
            Return _Thita_e.Value
        End Get
        Set(ByVal value As Double)
            Me._Thita_e.Value = value
        End Set
    End Property
    Public Property Thita_e_day As Double
        Get
            Return _Thita_e_day.Value
        End Get
        Set(ByVal value As Double)
            Me._Thita_e_day.Value = value
        End Set
    End Property
    Public Property X_e As Double
        Get
            Return _X_e.Value
        End Get
        Set(ByVal value As Double)
            Me._X_e.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The public name K_t maps to the field _k_t. VB identifiers are case-insensitive, so only the
    ''' leading underscore separates the two names.
    ''' </summary>
    Public Property K_t As Double
        Get
            Return _k_t.Value
        End Get
        Set(ByVal value As Double)
            Me._k_t.Value = value
        End Set
    End Property
    Public Property H_D As Double
        Get
            Return _H_D.Value
        End Get
        Set(ByVal value As Double)
            Me._H_D.Value = value
        End Set
    End Property
    Public Property I_HOR As Double
        Get
            Return _I_HOR.Value
        End Get
        Set(ByVal value As Double)
            Me._I_HOR.Value = value
        End Set
    End Property
    Public Property I_N_90 As Double
        Get
            Return _I_N_90.Value
        End Get
        Set(ByVal value As Double)
            Me._I_N_90.Value = value
        End Set
    End Property
    Public Property I_NE_90 As Double
        Get
            Return _I_NE_90.Value
        End Get
        Set(ByVal value As Double)
            Me._I_NE_90.Value = value
        End Set
    End Property
    Public Property I_E_90 As Double
        Get
            Return _I_E_90.Value
        End Get
        Set(ByVal value As Double)
            Me._I_E_90.Value = value
        End Set
    End Property
    Public Property I_SE_90 As Double
        Get
            Return _I_SE_90.Value
        End Get
        Set(ByVal value As Double)
            Me._I_SE_90.Value = value
        End Set
    End Property
    Public Property I_S_90 As Double
        Get
            Return _I_S_90.Value
        End Get
        Set(ByVal value As Double)
            Me._I_S_90.Value = value
        End Set
    End Property
    Public Property I_SW_90 As Double
        Get
            Return _I_SW_90.Value
        End Get
        Set(ByVal value As Double)
            Me._I_SW_90.Value = value
        End Set
    End Property
    Public Property I_W_90 As Double
        Get
            Return _I_W_90.Value
        End Get
        Set(ByVal value As Double)
            Me._I_W_90.Value = value
        End Set
    End Property
    Public Property I_NW_90 As Double
        Get
            Return _I_NW_90.Value
        End Get
        Set(ByVal value As Double)
            Me._I_NW_90.Value = value
        End Set
    End Property
    Public Property I_N_45 As Double
        Get
            Return _I_N_45.Value
        End Get
        Set(ByVal value As Double)
            Me._I_N_45.Value = value
        End Set
    End Property
    Public Property I_NE_45 As Double
        Get
            Return _I_NE_45.Value
        End Get
        Set(ByVal value As Double)
            Me._I_NE_45.Value = value
        End Set
    End Property
    Public Property I_E_45 As Double
        Get
            Return _I_E_45.Value
        End Get
        Set(ByVal value As Double)
            Me._I_E_45.Value = value
        End Set
    End Property
    Public Property I_SE_45 As Double
        Get
            Return _I_SE_45.Value
        End Get
        Set(ByVal value As Double)
            Me._I_SE_45.Value = value
        End Set
    End Property
    Public Property I_S_45 As Double
        Get
            Return _I_S_45.Value
        End Get
        Set(ByVal value As Double)
            Me._I_S_45.Value = value
        End Set
    End Property
    Public Property I_SW_45 As Double
        Get
            Return _I_SW_45.Value
        End Get
        Set(ByVal value As Double)
            Me._I_SW_45.Value = value
        End Set
    End Property
    Public Property I_W_45 As Double
        Get
            Return _I_W_45.Value
        End Get
        Set(ByVal value As Double)
            Me._I_W_45.Value = value
        End Set
    End Property
    Public Property I_NW_45 As Double
        Get
            Return _I_NW_45.Value
        End Get
        Set(ByVal value As Double)
            Me._I_NW_45.Value = value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Computed on every read from the current Month, with a constant second argument of 1 passed
    ''' to Base.GetMonthName. It has no setter or stored value, so it can never lag behind a change
    ''' to Month.
    ''' </summary>
    Public ReadOnly Property MonthName As String
        Get
            Return Base.GetMonthName(Month, 1)
        End Get
    End Property
End Class
