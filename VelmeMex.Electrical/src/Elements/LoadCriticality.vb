' Models electrical load groups for power-demand totals: LoadKind holds one group tagged with a
' supply category, and LoadCriticality holds the same figures tagged with a criticality level and
' a localized label. Each class keeps its values in typed holders that carry format, symbol and
' range settings, and exposes them as plain properties. CalculateAbsorbedkW derives absorbed kW
' and kVA from installed kW, simultaneity and mean power factor, so those inputs must be set
' before it is called. LoadKind.ToCriticality copies a group's current figures into a new
' LoadCriticality without recalculating them.
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization
Imports VelmeMex.Math

Namespace Elements
''' <summary>
''' The load criticality
''' </summary>
Public Class LoadCriticality
    Implements ISerializable, IHasResources

    ''' <summary>
    ''' Enumerates all load supply types
    ''' </summary>
    Public Enum LoadCriticalities
        ''' <summary>
        ''' The members take the values 0, 1 and 2 in this order, and LoadKind.ToCriticality maps
        ''' supply categories onto them by that number, so reordering either enum changes the
        ''' mapping.
        ''' </summary>
        Normal_Loads       'Normali
        Essential_Loads    'Essenziali
        Critical_Loads     'Critici
    End Enum

    ''' <summary>
    ''' Each new instance gets a fresh identity, and the setter lets a stored identity replace it.
    ''' </summary>
    Private _GUID As Guid = Guid.NewGuid
    ''' <summary>
    ''' Holds the enum as an integer, and the Criticality property converts it in both directions.
    ''' </summary>
    Private ReadOnly _Criticality As New TInteger(PropertyType:=SchemaInfo.PropType.Fix)
    Private ReadOnly _Name As New TString
    ''' <summary>
    ''' Declared with a range of 0 to 1 and a step of 0.01; CalculateAbsorbedkW multiplies installed
    ''' power by it, so 1 means all installed power is absorbed.
    ''' </summary>
    Private ReadOnly _Simultaneity As New TDouble(1, symbol:="ks",
                                                  Format:="N2", min:=0, Max:=1, Increment:=0.01)
    ''' <summary>
    ''' Declared with a lower bound of 0.1; CalculateAbsorbedkW divides absorbed kW by it and still
    ''' guards against a value that is not positive.
    ''' </summary>
    Private ReadOnly _MeanCosF As New TDouble(1, Format:="N2", min:=0.1, Max:=1, Increment:=0.1)
    Private ReadOnly _NoOfLoads As New TInteger(PropertyType:=SchemaInfo.PropType.Fix)
    Private ReadOnly _InstalledKW As New TDoubleU(0, 4301, symbol:="Pins", Format:="N2")
    Private ReadOnly _AbsorbedKW As New TDoubleU(0, 4301, symbol:="P", Format:="N2")
    Private ReadOnly _AbsorbedKVA As New TDoubleU(0, 5201, symbol:="S", Format:="N2")

    Public Property guid() As Guid Implements ISerializable.guid
        Get
            Return Me._GUID
        End Get
        Set(Value As Guid)
            Me._GUID = Value
        End Set
    End Property

    Public Property Criticality() As LoadCriticalities
        Get
            Return _Criticality.Value
        End Get
        Set(value As LoadCriticalities)
            _Criticality.Value = value
        End Set
    End Property

    Public ReadOnly Property CriticalityName() As String
        Get
            ' Loads this class's localized resource table for the current application language and
            ' indexes it by the enum member name, such as "Critical_Loads", so each member name
            ' needs a matching entry there.
            Return ResourceFiles.LoadLocalizedObjectInfo(ResourceFile, Application.Current.Language)(Criticality.ToString)
        End Get
    End Property
    Public Property Name() As String
        Get
            Return _Name.Value
        End Get
        Set(value As String)
            _Name.Value = value
        End Set
    End Property

    Public Property NoOfLoads() As Integer
        Get
            Return _NoOfLoads.Value
        End Get
        Set(value As Integer)
            _NoOfLoads.Value = value
        End Set
    End Property

    Public Property Simultaneity() As Double
        Get
            Return _Simultaneity.Value
        End Get
        Set(value As Double)
            _Simultaneity.Value = value
        End Set
    End Property

    Public Property InstalledKW() As Double
        Get
            Return _InstalledKW.Value
        End Get
        Set(value As Double)
            _InstalledKW.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Potenza Calcolata kW!
    ''' </summary>
    Public Property AbsorbedKW() As Double
        Get
            Return _AbsorbedKW.Value
        End Get
        Set(value As Double)
            _AbsorbedKW.Value = value
        End Set
    End Property

    Public Property AbsorbedKVA() As Double
        Get
            Return _AbsorbedKVA.Value
        End Get
        Set(value As Double)
            _AbsorbedKVA.Value = value
        End Set
    End Property

    Public Property MeancosF() As Double
        Get
            Return _MeanCosF.Value
        End Get
        Set(value As Double)
            _MeanCosF.Value = value
        End Set
    End Property

    Public Sub CalculateAbsorbedkW()
        ' Example: 20 kW installed with simultaneity 0.75 gives 15 kW absorbed, and a mean power
        ' factor of 0.6 then gives 15 / 0.6 = 25 kVA.
        AbsorbedKW = InstalledKW * Simultaneity
        If MeancosF > 0 Then
            AbsorbedKVA = AbsorbedKW / MeancosF
        Else
            AbsorbedKVA = AbsorbedKW
        End If
    End Sub

    Readonly Property ResourceFile() As String Implements IHasResources.ResourceFile
        Get
            ' The key under which CriticalityName finds this class's localized texts.
            Return "Electrical.Elements.LoadCriticality"
        End Get
    End Property
End Class

''' <summary>
''' Tipi Carico
''' </summary>
Public Class LoadKind
    Implements ISerializable

    ''' <summary>
    ''' Enumerates the systems of generation available
    ''' </summary>
    Public Enum SupplyCategories
        ''' <summary>
        ''' Ordered so that each value lines up by number with LoadCriticalities, which
        ''' ToCriticality relies on.
        ''' </summary>
        Normal_Power
        Emergency_Power
        UnInterruptible_Power
    End Enum

    Private _GUID As Guid = Guid.NewGuid
    Private ReadOnly _SupplyCategory As New TInteger(PropertyType:=SchemaInfo.PropType.Fix)
    ''' <summary>
    ''' Neither this sort number nor Locked is carried over by ToCriticality.
    ''' </summary>
    Private ReadOnly _SortNo As New TInteger(PropertyType:=SchemaInfo.PropType.Fix)
    Private ReadOnly _Name As New TString
    Private ReadOnly _Simultaneity As New TDouble(1, symbol:="g",
                                                  Format:="N2", min:=0, Max:=1, Increment:=0.01)
    Private ReadOnly _MeanCosF As New TDouble(1, Format:="N2", min:=0.1, Max:=1, Increment:=0.1)
    Private ReadOnly _NoOfLoads As New TInteger(PropertyType:=SchemaInfo.PropType.Fix)
    ''' <summary>
    ''' Same quantities as in LoadCriticality, but formatted with one decimal instead of two.
    ''' </summary>
    Private ReadOnly _InstalledKW As New TDoubleU(0, 4301, symbol:="Pins", Format:="N1")
    Private ReadOnly _AbsorbedKW As New TDoubleU(0, 4301, symbol:="P", Format:="N1")
    Private ReadOnly _AbsorbedKVA As New TDoubleU(0, 5201, symbol:="S", Format:="N1")
    ''' <summary>
    ''' Stored and exposed only through Locked; no calculation here reads it.
    ''' </summary>
    Private ReadOnly _Locked As New TBoolean(False, PropertyType:=SchemaInfo.PropType.YESNO)

    Public Property guid() As Guid Implements ISerializable.guid
        Get
            Return Me._GUID
        End Get
        Set(value As Guid)
            Me._GUID = value
        End Set
    End Property

    Public Property SupplyCategory() As SupplyCategories
        Get
            Return _SupplyCategory.Value
        End Get
        Set(value As SupplyCategories)
            _SupplyCategory.Value = value
        End Set
    End Property

    Public Property SortNo() As Integer
        Get
            Return _SortNo.Value
        End Get
        Set(value As Integer)
            _SortNo.Value = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name.Value
        End Get
        Set(value As String)
            _Name.Value = value
        End Set
    End Property

    Public Property NoOfLoads() As Integer
        Get
            Return _NoOfLoads.Value
        End Get
        Set(value As Integer)
            _NoOfLoads.Value = value
        End Set
    End Property

    Public Property Simultaneity() As Double
        Get
            Return _Simultaneity.Value
        End Get
        Set(value As Double)
            _Simultaneity.Value = value
        End Set
    End Property

    Public Property InstalledKW() As Double
        Get
            Return _InstalledKW.Value
        End Get
        Set(value As Double)
            _InstalledKW.Value = value
        End Set
    End Property

    Public Property AbsorbedKW() As Double
        Get
            Return _AbsorbedKW.Value
        End Get
        Set(value As Double)
            _AbsorbedKW.Value = value
        End Set
    End Property

    Public Property AbsorbedKVA() As Double
        Get
            Return _AbsorbedKVA.Value
        End Get
        Set(value As Double)
            _AbsorbedKVA.Value = value
        End Set
    End Property

    Public Property MeancosF() As Double
        Get
            Return _MeanCosF.Value
        End Get
        Set(value As Double)
            _MeanCosF.Value = value
        End Set
    End Property


    Public Property Locked() As Boolean
        Get
            Return _Locked.Value
        End Get
        Set(value As Boolean)
            _Locked.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Same derivation as LoadCriticality.CalculateAbsorbedkW: absorbed kW is installed kW times
    ''' simultaneity, and kVA is kW divided by the mean power factor, or kW itself when the factor
    ''' is not positive.
    ''' </summary>
    Public Sub CalculateAbsorbedkW()
        AbsorbedKW = InstalledKW * Simultaneity
        If MeancosF > 0 Then
            AbsorbedKVA = AbsorbedKW / MeancosF
        Else
            AbsorbedKVA = AbsorbedKW
        End If
    End Sub

    ''' <summary>
    ''' Empty constructor: every value starts from its field initializer and is filled in afterward
    ''' through the properties.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Function ToCriticality() As LoadCriticality
        ' The new object gets its own fresh GUID, so the copy is a separate element and does not
        ' share this group's identity.
        Dim Criticality As New LoadCriticality()

        ' Converts by numeric enum value, so Normal_Power (0) becomes Normal_Loads,
        ' Emergency_Power (1) becomes Essential_Loads, and UnInterruptible_Power (2) becomes
        ' Critical_Loads.
        Criticality.Criticality = SupplyCategory
        Criticality.Name = Name
        Criticality.Simultaneity = Simultaneity
        Criticality.MeancosF = MeancosF
        Criticality.NoOfLoads = NoOfLoads
        Criticality.InstalledKW = InstalledKW
        ' Copied as stored, not recomputed; call CalculateAbsorbedkW first if the inputs have
        ' changed since the last calculation.
        Criticality.AbsorbedKW = AbsorbedKW
        Criticality.AbsorbedKVA = AbsorbedKVA

        Return Criticality
    End Function
End Class
End Namespace
