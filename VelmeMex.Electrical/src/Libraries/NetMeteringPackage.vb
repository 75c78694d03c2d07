' Describes a photovoltaic net-metering package: a manufacturer, a phase count, counts of PV
' modules, strings and inverters, and one chosen PV module model and one PV inverter model. Each
' model setter also stores the model's GUID as a string. Initialize later resolves both GUIDs into
' model objects from the cached standard PV module and PV inverter libraries, so it must run after
' those strings are filled and before any model-based value is read. The read-only properties
' recompute on every read from the counts and models, and fall back to 0, 1, "" or "!!!" when a
' model is absent. The SchemaInfo fields beside them carry a display category, a format string and
' sometimes a symbol such as "Pmax" or "Aroof".
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Electrical.Products

Namespace Libraries
Public Class NetMeteringPackage
    Implements DataTypes.ISerializable, DataTypes.IHasResources,  DataTypes.INeedsInitialization


#Region " Constructors "
    ''' <summary>
    ''' Leaves every value at its field default: 1 phase, 5 modules, 1 string, 1 inverter, no
    ''' manufacturer, no models and a freshly generated GUID.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Models stay Nothing here, so every module- or inverter-based property returns its fallback
    ''' until a model is assigned or Initialize resolves one.
    ''' </summary>
    Public Sub New(ByVal man As VelmeMex.Libraries.Manufacturer, NoOfphases As Integer)
        Me.Manufacturer = man
        Me.Phases = NoOfphases
    End Sub

    ''' <summary>
    ''' Assigns through the model properties rather than the backing fields so that both stored GUID
    ''' strings are filled in at the same time.
    ''' </summary>
    Public Sub New(ByVal man As VelmeMex.Libraries.Manufacturer, NoOfphases As Integer, modulemodel As PVModuleModel, invertermodel As PVInverterModel)
        Me.Manufacturer = man
        Me.Phases = NoOfphases
        Me.libPVModuleModel = modulemodel
        Me.libPVinverterModel = invertermodel
    End Sub

#End Region


#Region " INeedsInitialization Interface Implementation "

    ''' <summary>
    ''' Replaces both model references with whatever the libraries return for the stored GUIDs, in
    ''' order: module first, then inverter. If a lookup yields Nothing while a model was held, the
    ''' setter clears that GUID string to "", so the link is lost for later calls. The result of
    ''' GetCachedLibrary is used without a Nothing check.
    ''' </summary>
    Public Sub Initialize() Implements DataTypes.INeedsInitialization.Initialize
        Dim [lib] As VelmeMex.Products.ProductsLibrary
        [lib] = VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PVModules, VelmeMex.Libraries.LibraryType.Standard)
        libPVModuleModel = [lib].GetModel(libPVModuleModelGUID)
        ' The same local is reused for the inverter library; the module model has already been
        ' taken from the previous library.
        [lib] = VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PVInverters, VelmeMex.Libraries.LibraryType.Standard)
        libPVinverterModel = [lib].GetModel(libPVinverterModelGUID)
    End Sub

#End Region


#Region " ISerializer Interface Implementation "

    ''' <summary>
    ''' Each instance starts with its own new GUID; the setter lets a loader restore a saved
    ''' identity.
    ''' </summary>
    Private _GUID As System.Guid = System.Guid.NewGuid
    Public Property guid() As System.Guid Implements DataTypes.ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(ByVal Value As System.Guid)
            _GUID = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The manufacturer is kept inside an ObjectReference wrapper; the property only reads and
    ''' writes its Obj member.
    ''' </summary>
    Protected _Manufacturer As New ObjectReference
    Public Property Manufacturer As VelmeMex.Libraries.Manufacturer
        Set(value As VelmeMex.Libraries.Manufacturer)
            _Manufacturer.Obj = value
        End Set
        Get
            Return _Manufacturer.Obj
        End Get
    End Property
    Private _ManufacturerNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Basic", SchemaInfo.PropType.Calculated, False, "")
    ''' <summary>
    ''' Calculated display value: returns "!!!" when no manufacturer is set. The empty setter
    ''' silently discards assignments.
    ''' </summary>
    Public Property ManufacturerName As String
        Get
            If Manufacturer Is Nothing Then Return "!!!"
            Return Manufacturer.Name
        End Get
        Set(value As String)
            'do nothing
        End Set
    End Property


    Public ReadOnly Property ResourceFile As String Implements DataTypes.IHasResources.ResourceFile
        Get
            Return "Electrical.LibraryObjects.NetMeteringPackage"
        End Get
    End Property

    ''' <summary>
    ''' URL and CatalogueNo are plain pass-throughs to their TString wrappers, with no validation
    ''' here.
    ''' </summary>
    Protected _URL As New TString("", True, "", "", "Cat_Basic", SchemaInfo.PropType.Default, "")
    Public Property URL As String
        Get
            Return _URL.Value
        End Get
        Set(value As String)
            _URL.Value = value
        End Set
    End Property

    Private _Phases As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Basic", SchemaInfo.PropType.Numeric, "")
    Private _RatedPower As New TDouble(0, "", "N2", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_Basic", SchemaInfo.PropType.Numeric, False, "")
    Private _CatalogueNo As New TString("", True, "", "", "Cat_Basic", SchemaInfo.PropType.Default, "")
    Public Property CatalogueNo As String
        Get
            Return _CatalogueNo.Value
        End Get
        Set(value As String)
            _CatalogueNo.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Computes the package size from the module count and the module's P_MPP_STC divided by 1000,
    ''' e.g. 5 modules at 300 give 1.5. Without a module model the per-module value is 0, so the
    ''' result is 0.
    ''' </summary>
    Public ReadOnly Property RatedPower As Double
        Get
            Return NoOfPVModules * _
                PVModule_P_MPP_STC / 1000
        End Get
    End Property

    Public ReadOnly Property FullName As String
        Get
            ' The value has two decimals and culture-dependent separators. A default-constructed
            ' package with no models yields "P = 0.00 kWp, 5 x !!!, 1 x !!!".
            Return String.Format("P = {0:N2} kWp, {1} x {2}, {3} x {4}",
                RatedPower, NoOfPVModules, PVModuleModelName, NoOfPVInverters, PVInverterModelName)
        End Get
    End Property

    Private _MaxAnnualProductionSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Miscellaneous", SchemaInfo.PropType.Calculated, False, "")
    ''' <summary>
    ''' Returns a constant 0 whatever the counts or models are.
    ''' </summary>
    Public ReadOnly Property MaxAnnualProduction As Double
        Get
            Return 0
        End Get
    End Property

    Private _MinRequiredRoofAreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Aroof", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Miscellaneous", SchemaInfo.PropType.Calculated, False, "")
    Private _MinRequiredRoofAreaUnit As Integer = 2101
    ''' <summary>
    ''' Derived from the ceiling area times the cosine of Angle.DToR(35, False), so it is 0 whenever
    ''' the ceiling area is 0.
    ''' </summary>
    Public ReadOnly Property MinRequiredRoofArea As Double
        Get
            Return MinRequiredCeilingArea * Math.Cos(Angle.DToR(35, False))
        End Get
    End Property
    Private _MinRequiredCeilingAreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Aceiling", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Miscellaneous", SchemaInfo.PropType.Calculated, False, "")
    Private _MinRequiredCeilingAreaUnit As Integer = 2101
    ''' <summary>
    ''' Multiplies the module count by the module table's height and width, each divided by 1000.
    ''' For example, 5 modules with height 1700 and width 1000 give 5 × 1.7 × 1.0 = 8.5.
    ''' </summary>
    Public ReadOnly Property MinRequiredCeilingArea As Double
        Get
            ' Without a module model the area is 0, and so is MinRequiredRoofArea.
            If libPVModuleModel Is Nothing Then Return 0
            Return NoOfPVModules * (libPVModuleModel.PVModuleTable.Height / 1000) * (libPVModuleModel.PVModuleTable.Width / 1000)
        End Get
    End Property

    Public Property Phases As Integer
        Get
            Return _Phases.Value
        End Get
        Set(value As Integer)
            _Phases.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 5 modules. This count feeds RatedPower, FullName and the area calculations.
    ''' </summary>
    Private _NoOfPVModules As New TInteger(5, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_PVModule", SchemaInfo.PropType.Numeric, "")
    Public Property NoOfPVModules As Integer
        Get
            Return _NoOfPVModules.Value
        End Get
        Set(value As Integer)
            _NoOfPVModules.Value = value
        End Set
    End Property
    Private _NoOfPVStrings As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_PVModule", SchemaInfo.PropType.Numeric, "")
    Public Property NoOfPVStrings As Integer
        Get
            Return _NoOfPVStrings.Value
        End Get
        Set(value As Integer)
            _NoOfPVStrings.Value = value
        End Set
    End Property

    Private _NoOfPVInverters As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_PVInverter", SchemaInfo.PropType.Numeric, "")
    Public Property NoOfPVInverters As Integer
        Get
            Return _NoOfPVInverters.Value
        End Get
        Set(value As Integer)
            _NoOfPVInverters.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Object and converted to PVModuleModel when the getter returns it.
    ''' </summary>
    Protected _libPVModuleModel As Object = Nothing
    Public Property libPVModuleModel As PVModuleModel
        Set(value As PVModuleModel)
            ' The reference comparison skips the GUID rewrite when the same instance is assigned
            ' again. Assigning Nothing stores "", which libPVModuleModelGUID reports as
            ' Guid.Empty.
            If _libPVModuleModel IsNot value Then
                _libPVModuleModelGUID.Value = If(value Is Nothing, "", value.guid.ToString)
                _libPVModuleModel = value
            End If
        End Set
        Get
            Return _libPVModuleModel
        End Get
    End Property
    ''' <summary>
    ''' String form of the module model GUID. The setter keeps it in step with the model, and
    ''' Initialize reads it back through libPVModuleModelGUID.
    ''' </summary>
    Protected _libPVModuleModelGUID As New TString("", True, "", "", "", SchemaInfo.PropType.Default, "")
    Public ReadOnly Property libPVModuleModelGUID As System.Guid
        Get
            ' A non-empty string that is not in a valid GUID format makes the Guid constructor
            ' throw a FormatException.
            Return If(_libPVModuleModelGUID.Value = "", System.Guid.Empty, New System.Guid(_libPVModuleModelGUID.Value))
        End Get
    End Property
    ''' <summary>
    ''' Returns "!!!" when no module model is set; the empty setter ignores writes.
    ''' </summary>
    Public Property PVModuleModelName As String
        Get
            If libPVModuleModel Is Nothing Then Return "!!!"
            Return libPVModuleModel.Name
        End Get
        Set(value As String)
            'do nothing
        End Set
    End Property

    Private _PVModuleModelNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_PVModule", SchemaInfo.PropType.Calculated, False, "")

    Private _PVModule_P_MPP_STCSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pmax", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_PVModule", SchemaInfo.PropType.Calculated, False, "")
    Private _PVModule_P_MPP_STCUnit As Integer = 4201
    ''' <summary>
    ''' The per-module value that RatedPower multiplies by the module count; 0 when no model is set.
    ''' </summary>
    Public ReadOnly Property PVModule_P_MPP_STC As Double
        Get
            If libPVModuleModel Is Nothing Then Return 0
            Return libPVModuleModel.P_MPP_STC
        End Get
    End Property

    Private _PVModule_U_MPP_STCSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Ump", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_PVModule", SchemaInfo.PropType.Calculated, False, "")
    Private _PVModule_U_MPP_STCUnit As Integer = 4001
    Public ReadOnly Property PVModule_U_MPP_STC As Double
        Get
            If libPVModuleModel Is Nothing Then Return 0
            Return libPVModuleModel.U_MPP_STC
        End Get
    End Property

    Private _PVModule_I_MPP_STCSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Imp", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_PVModule", SchemaInfo.PropType.Calculated, False, "")
    Private _PVModule_I_MPP_STCUnit As Integer = 4101
    Public ReadOnly Property PVModule_I_MPP_STC As Double
        Get
            If libPVModuleModel Is Nothing Then Return 0
            Return libPVModuleModel.I_MPP_STC
        End Get
    End Property

    Private _PVModuleBrandNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_PVModule", SchemaInfo.PropType.Calculated, False, "")
    ''' <summary>
    ''' Unlike the name properties, the brand and dimension properties fall back to an empty string
    ''' rather than "!!!".
    ''' </summary>
    Public ReadOnly Property PVModuleBrandName As String
        Get
            If libPVModuleModel Is Nothing Then Return ""
            Return libPVModuleModel.PVModuleTable.ManufacturerName
        End Get
    End Property
    Private _PVModuleDimensionsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_PVModule", SchemaInfo.PropType.Calculated, False, "")
    Public ReadOnly Property PVModuleDimensions As String
        Get
            If libPVModuleModel Is Nothing Then Return ""
            Return libPVModuleModel.DimensionsOnly
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as the module model: stored as Object, with its GUID string updated only when a
    ''' different instance is assigned.
    ''' </summary>
    Protected _libPVInverterModel As Object = Nothing
    Public Property libPVinverterModel As PVInverterModel
        Set(value As PVInverterModel)
            If _libPVInverterModel IsNot value Then
                _libPVInverterModelGUID.Value = If(value Is Nothing, "", value.guid.ToString)
                _libPVInverterModel = value
            End If
        End Set
        Get
            Return _libPVInverterModel
        End Get
    End Property
    Protected _libPVInverterModelGUID As New TString("", True, "", "", "", SchemaInfo.PropType.Default, "")
    Public ReadOnly Property libPVinverterModelGUID As System.Guid
        Get
            ' Throws a FormatException on a malformed non-empty GUID string, like the module
            ' variant.
            Return If(_libPVInverterModelGUID.Value = "", System.Guid.Empty, New System.Guid(_libPVInverterModelGUID.Value))
        End Get
    End Property
    ''' <summary>
    ''' Returns "!!!" when no inverter model is set; assignments are discarded.
    ''' </summary>
    Public Property PVInverterModelName As String
        Get
            If libPVinverterModel Is Nothing Then Return "!!!"
            Return libPVinverterModel.Name
        End Get
        Set(value As String)
            'do nothing
        End Set
    End Property
    Private _PVInverterModelNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_PVInverter", SchemaInfo.PropType.Calculated, False, "")
    Private _PVInverterBrandNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_PVInverter", SchemaInfo.PropType.Calculated, False, "")
    Public ReadOnly Property PVInverterBrandName As String
        Get
            If libPVinverterModel Is Nothing Then Return ""
            Return libPVinverterModel.PVInverterTable.ManufacturerName
        End Get
    End Property

    Private _PVInverterNumberOfMPPTsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_PVInverter", SchemaInfo.PropType.Calculated, False, "")
    ''' <summary>
    ''' The MPPT count, inputs per MPPT and phases fall back to 1 rather than 0 when no inverter
    ''' model is set.
    ''' </summary>
    Public ReadOnly Property PVInverterNumberOfMPPTs As Integer
        Get
            If libPVinverterModel Is Nothing Then Return 1
            Return libPVinverterModel.NumberOfMPPTs
        End Get
    End Property

    Private _PVInverterInputsPerMPPTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_PVInverter", SchemaInfo.PropType.Calculated, False, "")
    Public ReadOnly Property PVInverterInputsPerMPPT As Integer
        Get
            If libPVinverterModel Is Nothing Then Return 1
            Return libPVinverterModel.InputsPerMPPT
        End Get
    End Property

    Private _PVInverterMPPT_DCVoltageRangeSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_PVInverter", SchemaInfo.PropType.Calculated, False, "")
    ''' <summary>
    ''' Passes the model's range text through unchanged, or returns "!!!" without a model.
    ''' </summary>
    Public ReadOnly Property PVInverterMPPT_DCVoltageRange As String
        Get
            If libPVinverterModel Is Nothing Then Return "!!!"
            Return libPVinverterModel.MPPT_DCVoltageRange
        End Get
    End Property

    Private _PVInverterSmaxSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Smax", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_PVInverter", SchemaInfo.PropType.Calculated, False, "")
    Private _PVInverterSmaxUnit As Integer = 5201
    ''' <summary>
    ''' Returns 0 without an inverter model; the rating is not scaled by NoOfPVInverters.
    ''' </summary>
    Public ReadOnly Property PVInverterSmax As Double
        Get
            If libPVinverterModel Is Nothing Then Return 0
            Return libPVinverterModel.Smax
        End Get
    End Property

    Private _PVInverterPhasesSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_PVInverter", SchemaInfo.PropType.Calculated, False, "")
    Public ReadOnly Property PVInverterPhases As Integer
        Get
            If libPVinverterModel Is Nothing Then Return 1
            Return libPVinverterModel.PVInverterTable.Phases
        End Get
    End Property

    Private _PVInverterV_acrSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Vacr", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_PVInverter", SchemaInfo.PropType.Calculated, False, "")
    Private _PVInverterV_acrUnit As Integer = 4001
    ''' <summary>
    ''' Returns the inverter model's V_acr, or 0 when no inverter model is set.
    ''' </summary>
    Public ReadOnly Property PVInverterV_acr As Double
        Get
            If libPVinverterModel Is Nothing Then Return 0
            Return libPVinverterModel.V_acr
        End Get
    End Property
End Class
End Namespace
