' Models a cable catalogue entry and a rated-voltage entry that owns a list of cable types. Each
' Cable keeps its data in typed wrapper fields whose Value the public properties read and write.
' It links to its CableType through an object reference, and its datasheet and dummy status come
' from that type. Shared helpers turn boolean or phase-count choices into filter enum values,
' which MatchesFourPolesFilter and MatchesThreePolesFilter then test against the cable's poles,
' phase and neutral cross-sections and yellow-green conductor flag. CableRatedVoltage uses list
' add and remove events to keep each listed CableType pointing back to itself.
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization
Imports VelmeMex.TSystem.ComponentModel

Namespace Libraries

''' <summary>
''' One catalogue cable; the filter enums and helper functions below are shared and use no instance
''' state.
''' </summary>
Public Class Cable
    Implements ISerializable

    Public Enum FourPolesCablesFilter
        All
        ReducedNeutralConductorWithoutProtectiveConductor
        NonReducedNeutralConductorWithoutProtectiveConductor
        ReducedNeutralConductorWithProtectiveConductor
        NonReducedNeutralConductorWithProtectiveConductor
    End Enum

    Public Enum ThreePolesCablesFilter
        All
        WithProtectiveConductor
        WithoutProtectiveConductor
    End Enum

    ''' <summary>
    ''' Maps the two choices onto a four-pole filter using Select Case True, which takes the first
    ''' Case whose expression is True; for example, ReducedNeutral True and YellowGreen False gives
    ''' ReducedNeutralConductorWithoutProtectiveConductor.
    ''' </summary>
    Public Shared Function GetFourPolesCablesFilter(
            ReducedNeutral As Boolean,
            YellowGreen As Boolean
        ) As FourPolesCablesFilter

        Dim t As Boolean = True
        Select Case t
            Case (ReducedNeutral And YellowGreen)
                Return FourPolesCablesFilter.ReducedNeutralConductorWithProtectiveConductor
            Case (ReducedNeutral And Not YellowGreen)
                Return FourPolesCablesFilter.ReducedNeutralConductorWithoutProtectiveConductor
            Case (Not ReducedNeutral And YellowGreen)
                Return FourPolesCablesFilter.NonReducedNeutralConductorWithProtectiveConductor
            Case (Not ReducedNeutral And Not YellowGreen)
                Return FourPolesCablesFilter.NonReducedNeutralConductorWithoutProtectiveConductor
            Case Else
                Return FourPolesCablesFilter.All
        End Select
    End Function

    ''' <summary>
    ''' Uses the same Select Case True pattern with one flag: True gives WithProtectiveConductor and
    ''' False gives WithoutProtectiveConductor, so this overload never returns All.
    ''' </summary>
    Public Shared Function GetThreePolesCablesFilter(
            YellowGreen As Boolean
        ) As ThreePolesCablesFilter

        Dim t As Boolean = True
        Select Case t
            Case YellowGreen
                Return ThreePolesCablesFilter.WithProtectiveConductor
            Case Else
                Return ThreePolesCablesFilter.WithoutProtectiveConductor
        End Select
    End Function

    ''' <summary>
    ''' Picks a filter from a phase count: 1 gives WithProtectiveConductor and 3 gives
    ''' WithoutProtectiveConductor. Any other count, such as 0 or 2, gives All, which
    ''' MatchesThreePolesFilter treats as matching every cable.
    ''' </summary>
    Public Shared Function GetThreePolesCablesFilter(
            phases As Integer
        ) As ThreePolesCablesFilter

        Select Case phases
            Case 1
                Return ThreePolesCablesFilter.WithProtectiveConductor
            Case 3
                Return ThreePolesCablesFilter.WithoutProtectiveConductor
            Case Else
                Return ThreePolesCablesFilter.All
        End Select
    End Function

    ''' <summary>
    ''' Each new Cable starts with a fresh identifier, and the guid setter lets it be replaced after
    ''' construction.
    ''' </summary>
    Private _GUID As Guid = Guid.NewGuid()
    ''' <summary>
    ''' Holds the link to the CableType; Type reads and writes its Obj, and IsDummy and
    ''' ProductDataSheet both go through Type.
    ''' </summary>
    Private _CableType As New ObjectReference()

    ''' <summary>
    ''' Each stored value lives in a typed wrapper built with SchemaInfo property-type metadata, and
    ''' the public property of the same name reads and writes only the wrapper's Value.
    ''' </summary>
    Private _ID As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, "")
    Private _Poles As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, "")
    Private _Form As New TString("", True, "", "", "", SchemaInfo.PropType.Text, "")
    Private _ElotForm As New TString("", True, "", "", "", SchemaInfo.PropType.Text, "")
    Private _mm2 As New TDoubleU(1, -1, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
    Private _Nmm2 As New TDoubleU(0, -1, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
    Private _cpcmm2 As New TDoubleU(0, -1, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
    Private _Shape As New TString("", True, "", "", "", SchemaInfo.PropType.Text, "")
    Private _HasYellowGreenConductor As New TBoolean(True, True, "", "", "Cat_permitted_1phase", SchemaInfo.PropType.Bool, "YesNo", "")
    Private _Diameter As New TDoubleU(0, 2001, "D", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
    Private _Weight As New TDoubleU(0, 6001, "Wt", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
    Private _Capacity As New TDoubleU(0, 6101, "C", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
    Private _AtheNO As New TString("", True, "", "", "", SchemaInfo.PropType.Text, "")
    Private _Imax As New TDoubleU(1, 4101, "Imax", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
    Private _Resistance As New TDoubleU(0, 6201, "R", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
    Private _Reactance As New TDoubleU(0, 6201, "X", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
    Private _Ground_Amps As New TDoubleU(0, 4101, "Ir", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
    Private _Air_Amps As New TDoubleU(0, 4101, "Ir", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(ByVal Value As Guid)
            _GUID = Value
        End Set
    End Property

    ''' <summary>
    ''' Delegates to the linked CableType, so it depends on Type having been set.
    ''' </summary>
    Public ReadOnly Property IsDummy As Boolean
        Get
            Return Type.IsDummy
        End Get
    End Property

    Public Property ID As Integer
        Get
            Return _ID.Value
        End Get
        Set(ByVal Value As Integer)
            _ID.Value = Value
        End Set
    End Property

    Public Property Poles As Integer
        Get
            Return _Poles.Value
        End Get
        Set(ByVal Value As Integer)
            _Poles.Value = Value
        End Set
    End Property

    Public Property Form As String
        Get
            Return _Form.Value
        End Get
        Set(ByVal Value As String)
            _Form.Value = Value
        End Set
    End Property

    Public Property ElotForm As String
        Get
            Return _ElotForm.Value
        End Get
        Set(ByVal Value As String)
            _ElotForm.Value = Value
        End Set
    End Property

    Public Property mm2 As Double
        Get
            Return _mm2.Value
        End Get
        Set(ByVal Value As Double)
            _mm2.Value = Value
        End Set
    End Property

    Public Property Nmm2 As Double
        Get
            Return _Nmm2.Value
        End Get
        Set(ByVal Value As Double)
            _Nmm2.Value = Value
        End Set
    End Property

    Public Property cpcmm2 As Double
        Get
            Return _cpcmm2.Value
        End Get
        Set(ByVal Value As Double)
            _cpcmm2.Value = Value
        End Set
    End Property

    Public Property Shape As String
        Get
            Return _Shape.Value
        End Get
        Set(ByVal Value As String)
            _Shape.Value = Value
        End Set
    End Property

    Public Property HasYellowGreenConductor As Boolean
        Get
            Return _HasYellowGreenConductor.Value
        End Get
        Set(ByVal Value As Boolean)
            _HasYellowGreenConductor.Value = Value
        End Set
    End Property

    Public Property Imax As Double
        Get
            Return _Imax.Value
        End Get
        Set(ByVal Value As Double)
            _Imax.Value = Value
        End Set
    End Property

    Public Property Ground_Amps As Double
        Get
            Return _Ground_Amps.Value
        End Get
        Set(ByVal Value As Double)
            _Ground_Amps.Value = Value
        End Set
    End Property

    Public Property Air_Amps As Double
        Get
            Return _Air_Amps.Value
        End Get
        Set(ByVal Value As Double)
            _Air_Amps.Value = Value
        End Set
    End Property

    Public Property Weight As Double
        Get
            Return _Weight.Value
        End Get
        Set(ByVal Value As Double)
            _Weight.Value = Value
        End Set
    End Property

    Public Property Resistance As Double
        Get
            Return _Resistance.Value
        End Get
        Set(ByVal Value As Double)
            _Resistance.Value = Value
        End Set
    End Property

    Public Property Reactance As Double
        Get
            Return _Reactance.Value
        End Get
        Set(ByVal Value As Double)
            _Reactance.Value = Value
        End Set
    End Property

    Public Property Capacity As Double
        Get
            Return _Capacity.Value
        End Get
        Set(ByVal Value As Double)
            _Capacity.Value = Value
        End Set
    End Property

    Public Property AtheNO As String
        Get
            Return _AtheNO.Value
        End Get
        Set(ByVal Value As String)
            _AtheNO.Value = Value
        End Set
    End Property

    Public Property Diameter As Double
        Get
            Return _Diameter.Value
        End Get
        Set(ByVal Value As Double)
            _Diameter.Value = Value
        End Set
    End Property

    Public Property Type As CableType
        Get
            Return _CableType.Obj
        End Get
        Set(ByVal Value As CableType)
            _CableType.Obj = Value
        End Set
    End Property

    ''' <summary>
    ''' Tests this cable against a four-pole filter. Every specific filter first requires Poles = 4,
    ''' while All or any other value returns True without checking poles.
    ''' </summary>
    Public ReadOnly Property MatchesFourPolesFilter(Filter As FourPolesCablesFilter) As Boolean
        Get
            Select Case Filter
                Case FourPolesCablesFilter.ReducedNeutralConductorWithoutProtectiveConductor
                    ' VB's And binds tighter than Or, so the middle test reads mm2 <= 16 Or (mm2 >
                    ' 16 And Nmm2 < mm2). A 25 mm2 cable with a 16 mm2 neutral therefore counts as
                    ' reduced, and so does any cable of 16 mm2 or less whatever its neutral size.
                    Return (
                        Poles = 4 AndAlso (mm2 <= 16.0 Or mm2 > 16.0 And Nmm2 < mm2) AndAlso
                        Not HasYellowGreenConductor
                    )
                ' Non-reduced means the neutral cross-section equals the phase cross-section
                ' exactly. A 10 mm2 cable with a 10 mm2 neutral therefore matches both this filter
                ' and the reduced filter with the same protective-conductor setting.
                Case FourPolesCablesFilter.NonReducedNeutralConductorWithoutProtectiveConductor
                    Return (
                        Poles = 4 AndAlso Nmm2 = mm2 And
                        Not HasYellowGreenConductor
                    )
                Case FourPolesCablesFilter.ReducedNeutralConductorWithProtectiveConductor
                    Return (
                        Poles = 4 AndAlso (mm2 <= 16.0 Or mm2 > 16.0 And Nmm2 < mm2) AndAlso
                        HasYellowGreenConductor
                    )
                Case FourPolesCablesFilter.NonReducedNeutralConductorWithProtectiveConductor
                    Return (
                        Poles = 4 AndAlso Nmm2 = mm2 AndAlso
                        HasYellowGreenConductor
                   )
                Case Else
                    Return True
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Works like the four-pole test: both specific filters require Poles = 3 and differ only in
    ''' the yellow-green flag, while All returns True for cables of any pole count.
    ''' </summary>
    Public ReadOnly Property MatchesThreePolesFilter(Filter As ThreePolesCablesFilter) As Boolean
        Get
            Select Case Filter
                Case ThreePolesCablesFilter.WithProtectiveConductor
                    Return (
                        Poles = 3 AndAlso
                        HasYellowGreenConductor
                    )
                Case ThreePolesCablesFilter.WithoutProtectiveConductor
                    Return (
                        Poles = 3 AndAlso
                        Not HasYellowGreenConductor
                    )
                Case Else
                    Return True
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Uses the target of the first URL attached to the cable type as the datasheet link, and
    ''' returns an empty string when the type has no URLs.
    ''' </summary>
    Public ReadOnly Property ProductDataSheet As String
        Get
            Return If(Type.URLs.Count > 0, Type.URLs()(0).Target, "")
        End Get
    End Property

    ''' <summary>
    ''' Lists and text displays show the cable by its ElotForm value.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return ElotForm
    End Function
End Class

''' <summary>
''' Holds two voltage values, a caption and the cable types that belong to this voltage entry.
''' </summary>
Public Class CableRatedVoltage
    Implements ISerializable, IHasResources

    Private _GUID As Guid = Guid.NewGuid()
    Private _ID As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, "")
    Private _V1 As New TDouble(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
    Private _V2 As New TDouble(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
    Private _Caption As New TString("", True, "", "", "Cat_General", SchemaInfo.PropType.Text, "")
    Private _CableTypes As New TList(Of CableType)

    ''' <summary>
    ''' Subscribes to the list's add and remove events so that each CableType's back-reference stays
    ''' in step with list membership, whichever code adds or removes the item.
    ''' </summary>
    Public Sub New()
        AddHandler _CableTypes.AddedItem, AddressOf CableTypes_AddedItem
        AddHandler _CableTypes.RemovedItem, AddressOf CableTypes_RemovedItem
    End Sub

    ''' <summary>
    ''' Adding a type moves its back-reference here even if it was pointing at another voltage
    ''' entry, and that other entry's list is left unchanged.
    ''' </summary>
    Private Sub CableTypes_AddedItem(Sender As IList(Of CableType), Item As CableType)
        Item.CableRatedVoltage = Me
    End Sub
    Private Sub CableTypes_RemovedItem(Sender As IList(Of CableType), Item As CableType)
        ' A removed type that still points at this voltage loses its back-reference and is left with Nothing.
        If Item.CableRatedVoltage Is Me Then Item.CableRatedVoltage = Nothing
    End Sub

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(ByVal Value As Guid)
            _GUID = Value
        End Set
    End Property

    Public Property ID As Integer
        Get
            Return _ID.Value
        End Get
        Set(ByVal Value As Integer)
            _ID.Value = Value
        End Set
    End Property
    Public Property V1 As Double
        Get
            Return _V1.Value
        End Get
        Set(ByVal Value As Double)
            _V1.Value = Value
        End Set
    End Property
    Public Property V2 As Double
        Get
            Return _V2.Value
        End Get
        Set(ByVal Value As Double)
            _V2.Value = Value
        End Set
    End Property
    Public Property Caption As String
        Get
            Return _Caption.Value
        End Get
        Set(ByVal Value As String)
            _Caption.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the internal list itself, so additions and removals made through this property fire
    ''' the handlers above.
    ''' </summary>
    Public ReadOnly Property CableTypes As ExtendedList(Of CableType)
        Get
            Return _CableTypes
        End Get
    End Property

#Region "IHasResources Interface Implementation"
    ''' <summary>
    ''' Gives IHasResources callers a fixed resource name that is the same for every instance.
    ''' </summary>
    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Electrical.LibraryObjects.CableRatedVoltage"
        End Get
    End Property
#End Region '"IHasResources Interface Implementation"

End Class

End Namespace
