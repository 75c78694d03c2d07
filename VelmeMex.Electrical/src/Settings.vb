' Holds an electrical project's configuration: supply, voltages, transformer and grid data,
' protective-device and cable rules, drawing and label options, and photovoltaic layout choices.
' Each value lives in a typed wrapper field (TInteger, TDoubleU, TDouble, TBoolean, TString), and
' a public property reads or writes that wrapper's Value, casting stored integers to enums where
' needed. A few read-only properties compute from these values: TrafoReactance and
' GridReactanceMax feed Ik, a fault-current estimate on the low-voltage side. Default product
' tables sit in a dictionary keyed by equipment name, and the default-model properties take models
' from them, falling back to the project's own transformer or generator tables by voltage.
' Initialize attaches the project and fills in or migrates values left unset, and the transformer
' and generator properties read Project, so it must be set before they are used.
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Geometry
Imports VelmeMex.Applications

''' <summary>
''' Implements ISerializable through the guid property, which gives each settings object its own
''' identity.
''' </summary>
Public Class Settings
    Implements ISerializable
    ''' <summary>
    ''' The enum default is stored as an integer; ModulePosition casts it back to PVModulePosition
    ''' on every read.
    ''' </summary>
    Private _ModulePosition As TInteger = New TInteger(defaultValue:=Elements.PVArray_Symbol.PVModulePosition.Vertical, autoRange:=False, format:="", editFormat:="", minValue:=0)
    ''' <summary>
    ''' Row and module counts are built with a minimum of 1 and a step of 1, so editors of these
    ''' wrappers start from one row of one module.
    ''' </summary>
    Private _NoOfRows As TInteger = New TInteger(defaultValue:=1, autoRange:=False, format:="N2", editFormat:="N0", minValue:=1, maxValue:=Nothing, step:=1)
    Private _NoOfModulesPerRow As TInteger = New TInteger(1, autoRange:=False, format:="N1", editFormat:="N0", minValue:=1, maxValue:=Nothing, step:=1)
    ''' <summary>
    ''' By default 25 modules make up one PV string.
    ''' </summary>
    Private _NoOfModulesPerPVString As TInteger = New TInteger(25, autoRange:=False, format:="N1", editFormat:="N0", minValue:=1, maxValue:=Nothing, step:=1)
    Private _PVArrayCorridorWidth As TDoubleU = New TDoubleU(3, unit:=801, format:="N2", Min:=1, Increment:=0.1)
    Private _PVArrayHeightMultiplierToAvoidShading As TDouble = New TDouble(3, symbol:="k", format:="N2", Min:=1, Increment:=0.01)
    ''' <summary>
    ''' Clearance between modules is bounded to 0..1.0 in the wrapper, with a fine 0.001 step to
    ''' match its three-decimal format.
    ''' </summary>
    Private _PVModulesClearance As TDoubleU = New TDoubleU(0.01, unit:=801, format:="N3", Min:=0, Max:=1.0, Increment:=0.001)
    ''' <summary>
    ''' Default installation kind is PhotoVoltaicPark; the enum value is stored as an integer and
    ''' cast back by PhotoVoltaicInstallation.
    ''' </summary>
    Private _PhotoVoltaicInstallation As TInteger = New TInteger(defaultValue:=PhotoVoltaicInstallationKind.PhotoVoltaicPark, autoRange:=False, format:="", editFormat:="", minValue:=0)
    ''' <summary>
    ''' Empty until a package is chosen; while empty, the PVNetMeteringPackage getter matches no
    ''' library entry and returns Nothing.
    ''' </summary>
    Private _PVNetMeteringPackageGUID As TString = New TString(value:="")
    Private _DefaultlibPVModuleModelGUID As TString = New TString(value:="4e21244d-15c4-4dd1-9a2d-97f3c2c32f3a")
    Private _DefaultlibInverterModelGUID As TString = New TString(value:="d876cfc4-e476-4d4a-b27c-dff48b9080b0")
    ''' <summary>
    ''' Read by DefaultLibSolarCableModel, which parses this string with New Guid and looks the
    ''' cable up in the shared cable library.
    ''' </summary>
    Private _DefaultlibSolarCableModelGUID As TString = New TString(value:="cb3a30b4-d5a1-4567-9341-43921c41eebe")
    ''' <summary>
    ''' PV module, inverter and battery defaults are held through ObjectReference wrappers; the
    ''' matching properties read and write their Obj member.
    ''' </summary>
    Private _PVModuleModel As ObjectReference = New ObjectReference
    Private _DefaultPVInverterModel As ObjectReference = New ObjectReference
    Private _DefaultBatteryModel As ObjectReference = New ObjectReference
    ''' <summary>
    ''' Maps an equipment or category name to a reference to its default model table; SetAsDefault
    ''' keeps one entry per name, and DefaultTableChanges edits the references in place.
    ''' </summary>
    Private _DefaultProductTables As TDictionary(Of String, ObjectReference) = New TDictionary(Of String, ObjectReference)


    Private _DefaultLibTransfomerDetailGUID As TString = New TString(value:="a23bc91c-195a-48c8-8f24-9d388842127a")
    Private _DefaultLibLowVoltTransfomerDetailGUID As TString = New TString(value:="56776b75-6b8a-4ea8-9415-758a687fa157")

    Private _MediumVoltageULL As TDoubleU = New TDoubleU(20, -1, "", "N2", 1, 100, 1, "", "Πολική Τάση Μέσης Τάσης")
    ''' <summary>
    ''' GridMVAmax is the divisor in GridReactanceMax, so the default 250 sets the grid's share of
    ''' the fault-loop reactance.
    ''' </summary>
    Private _GridMVAmax As TDoubleU = New TDoubleU(250, -1, "", "N0", 0, 10000, 10, "GRID_MVA", "Ισχύς δικτύου ΔΕΗ σε MVA")
    Private _GridMVAmin As TDoubleU = New TDoubleU(100, -1, "", "N0", 0, 10000, 10)

    Private _Minmm2_20kv As TDoubleU = New TDoubleU(50, -1, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "CABLE_20KV_MIN_MM2", "TA καλώδια Μ.Τ έχουν ελάχιστη διατομή = 35 mm2 ")

    ''' <summary>
    ''' TrafoKVA and TrafoUT feed TrafoReactance; the kVA wrapper has a lower bound of 100.
    ''' </summary>
    Private _TrafoKVA As TDoubleU = New TDoubleU(400, -1, "", "N0", 100, Decimal.MaxValue, 10, "TRAFO_KVA", "Oνομ.ισχύς Μ/Σ")
    Private _TrafoUT As TDoubleU = New TDoubleU(5, -1, "", "N1", 1, 100, 0.1, "TRAFO_UT", "Τάση βραχυκύκλωσης %")
    Private _TrafoParallelOperation_Check As TBoolean = New TBoolean(value:=False)
    ''' <summary>
    ''' LowVoltageULL is squared in both TrafoReactance and GridReactanceMax, while LowVoltageULN is
    ''' the numerator of Ik.
    ''' </summary>
    Private _LowVoltageULL As TDoubleU = New TDoubleU(400, 4001, "", "N0", 0, 1000, 1, "", "To Voltage των τριφασικών πινάκων")
    Private _LowVoltageULN As TDoubleU = New TDoubleU(230, 4001, "", "N0", 0, 1000, 1, "", "To Voltage των μονοφασικών πινάκων")
    Private _HZ As TDoubleU = New TDoubleU(50, -1, "", "N1", 0, 100, 1)
    Private _PermissibleTouchVoltage As TDoubleU = New TDoubleU(50, 4001, "", "N1", 0, 100, 1)
    Private _AmbientTemperatureofDevice As TDoubleU = New TDoubleU(45, 201, "", "N1", 0, 100, 1)
    Private _DUmaxTotal As TDoubleU = New TDoubleU(5, 5001, "", "N1", 0.1, 100, 1, "DUPC_max")
    Private _DUmaxTotal_light As TDoubleU = New TDoubleU(3, 5001, "", "N1", 0.1, 100, 1, "DUPC_max")
    Private _Minmm2Incomer As TDoubleU = New TDoubleU(4, -1, "", "N1", 1, Decimal.MaxValue, 0.5, "MIN_MM2_IN")
    Private _Minmm2Feeder As TDoubleU = New TDoubleU(1.5, -1, "", "N1", 1, Decimal.MaxValue, 0.5, "MIN_MM2_L")
    ''' <summary>
    ''' Initialize reads this boolean only to fill _ReducedNeutralConductorIndex when the index is
    ''' still 0 (NotDefined).
    ''' </summary>
    Private _ReducedNeutralCheck As TBoolean = New TBoolean(value:=True)
    ''' <summary>
    ''' Built with the default constructor, so an unset value reads as 0, which the
    ''' ReducedNeutralConductorIsAppliedTo enum names NotDefined.
    ''' </summary>
    Private _ReducedNeutralConductorIndex As TInteger = New TInteger()
    ''' <summary>
    ''' Empty until Initialize fills it with the first supply of the shared library, or until
    ''' PPCSupply is assigned.
    ''' </summary>
    Private _SupplyGUID As TString = New TString
    ''' <summary>
    ''' Assigned directly here rather than through the DefaultGrouping setter, so this field does
    ''' not go through GetCopy; Initialize later calls Initialize on this same object.
    ''' </summary>
    Private _DefaultGrouping As Elements.GroupingBase = Elements.GroupingHD384.LowVoltageGrouping
    Private _IncomingMinFuse As TDoubleU = New TDoubleU(0, -1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "MIN_FUSE")

    ''' <summary>
    ''' Earthing system and installation category are kept as integer indices with tags, and the
    ''' properties cast them to EarthingSystem and InstallationCategory.
    ''' </summary>
    Private _EarthingSystemIndex As TInteger = New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "SYSTEM_TYP")
    Private _InstallationIndex As TInteger = New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "NAVAL_INST")
    Private _MaterialsManufacturer As TInteger = New TInteger()
    Private _ProjectScope As TInteger = New TInteger()
    Private _Standard As TInteger = New TInteger()
    Private _MVStandard As TInteger = New TInteger()
    Private _Voltage As TInteger = New TInteger()

    ''' <summary>
    ''' Brand participation flags; each defaults to true or false here and is exposed through its
    ''' own Boolean property.
    ''' </summary>
    Private _Brand_ΑΒΒ_Participates_Check As TBoolean = New TBoolean(value:=True)
    Private _Brand_CHINT_Participates_Check As TBoolean = New TBoolean(value:=True)
    Private _Brand_EATON_Participates_Check As TBoolean = New TBoolean(value:=False)
    Private _Brand_GEYER_Participates_Check As TBoolean = New TBoolean(value:=False)
    Private _Brand_GEWISS_Participates_Check As TBoolean = New TBoolean(value:=False)
    Private _Brand_HAGER_Participates_Check As TBoolean = New TBoolean(value:=True)
    Private _Brand_LEGRAND_Participates_Check As TBoolean = New TBoolean(value:=True)
    Private _Brand_SCHNEIDER_Participates_Check As TBoolean = New TBoolean(value:=True)
    Private _Brand_SCHRACK_Participates_Check As TBoolean = New TBoolean(value:=False)
    Private _Brand_SIEMENS_Participates_Check As TBoolean = New TBoolean(value:=True)
    Private _Brand_Bravotix_Participates_Check As TBoolean = New TBoolean(value:=True)

    ''' <summary>
    ''' Options for miniature and moulded-case breakers; the minimum breaking capacities below have
    ''' a lower bound of 3 in their wrappers.
    ''' </summary>
    Private _Permitted13AMCBCheck As TBoolean = New TBoolean(value:=False)
    Private _ShowMCBTrippingCurveLetterCheck As TBoolean = New TBoolean(value:=True)
    Private _ShowMCBBreakingCapacity As TBoolean = New TBoolean(value:=False)
    Private _DefaultMCBProperties As TInteger = New TInteger()

    Private _SocketsMCBMinInEquals16ACheck As TBoolean = New TBoolean(value:=True)
    Private _MCB_Icn_min As TDoubleU = New TDoubleU(6, 4801, "", "N1", 3, 100, 1)
    Private _MCCB_Icu_min As TDoubleU = New TDoubleU(16, 4801, "", "N1", 3, 100, 1)
    ''' <summary>
    ''' MCB_NoOfPoles_option derives its 0/1 value from this flag, so the two views always agree.
    ''' </summary>
    Private _MCB_NEUTRAL_POLE_Check As TBoolean = New TBoolean(value:=False)
    Private _ShowMCCBSetingsCheck As TBoolean = New TBoolean(value:=True)
    Private _ShowMCCBBreakingCapacity As TBoolean = New TBoolean(value:=False)
    Private _MCCBDesignationLetter_Q As TBoolean = New TBoolean(value:=False)
    Private _Permitted_25A_RCDCheck As TBoolean = New TBoolean(value:=True)
    Private _NYY_instead_E1VVCheck As TBoolean = New TBoolean(value:=False)
    ''' <summary>
    ''' Visibility flags choose which cable and load values are shown; only cable length and load
    ''' power are shown by default.
    ''' </summary>
    Private _CableLengthVisible As TBoolean = New TBoolean(value:=True)
    Private _CableDUVisible As TBoolean = New TBoolean(value:=False)
    Private _IbVisible As TBoolean = New TBoolean(value:=False)
    Private _IzVisible As TBoolean = New TBoolean(value:=False)
    Private _IrVisible As TBoolean = New TBoolean(value:=False)
    Private _LoadBlockVisible As TBoolean = New TBoolean(value:=False)
    Private _LoadPowerVisible As TBoolean = New TBoolean(value:=True)
    Private _LoadcosfVisible As TBoolean = New TBoolean(value:=False)
    Private _LoadDUtotalVisible As TBoolean = New TBoolean(value:=False)
    Private _AutoCreateConnectionCircuit As TBoolean = New TBoolean(value:=False)


    ''' <summary>
    ''' Busbar and connection drawing dimensions with unbounded wrappers, so any value passes
    ''' through them.
    ''' </summary>
    Private _BusBarElementsPositionNorm As TDoubleU = New TDoubleU(10, -1, "", "", Decimal.MinValue, Decimal.MaxValue, 1)
    Private _BusBarOffset As TDoubleU = New TDoubleU(10, -1, "", "", Decimal.MinValue, Decimal.MaxValue, 1)
    Private _ConnectgionRadius As TDoubleU = New TDoubleU(1.5, -1, "", "", Decimal.MinValue, Decimal.MaxValue, 1)

    ''' <summary>
    ''' Text heights and frame options for the single-line drawing; _SingleLineForm starts as an
    ''' empty TString.
    ''' </summary>
    Private _SingleLineTextHeight As TDoubleU = New TDoubleU(2, -1, "", "", Decimal.MinValue, Decimal.MaxValue, 1)
    Private _SingleLineLoadNoTextHeight As TDoubleU = New TDoubleU(2, -1, "", "", Decimal.MinValue, Decimal.MaxValue, 1)
    Private _SingleLineForm As New TString
    Private _SingleLineWithForm As TBoolean = New TBoolean(value:=True)

    ''' <summary>
    ''' Transformer short-circuit reactance in ohms from uk% and rated power: (UT/100) * ULL² / (kVA
    ''' * 1000). With the defaults 5 %, 400 V and 400 kVA: 0.05 * 160000 / 400000 = 0.02 Ω. A rating
    ''' of 0 or less returns 0 instead of dividing by zero, which leaves only the grid term in Ik.
    ''' </summary>
    Public ReadOnly Property TrafoReactance As Double
        Get
            If Me.TrafoKVA > 0 Then
                Return (Me.TrafoUT / 100) * (Me.LowVoltageULL ^ 2) / (Me.TrafoKVA * 1000)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Run after loading or creation: stores the project, gives a missing supply a default,
    ''' initializes the grouping and migrates older stored values. Each step checks for an unset
    ''' value first, so a second call on already initialized settings leaves the supply and neutral
    ''' index alone.
    ''' </summary>
    Public Sub Initialize(p As ElectricalProject)
        Me._Project = p

        ' Supplies(0) is taken as the default, so the shared supply library must hold at least one
        ' entry when this runs.
        If Me._SupplyGUID.Value = "" Then
            Me._SupplyGUID.Value = VelmeMex.Electrical.Libraries.PPCSupplies.SharedLib.Supplies(0).guid.ToString
        End If
        ' Called on the stored field itself, not on the copy the DefaultGrouping getter would
        ' return, so its effect stays in the settings.
        Me._DefaultGrouping.Initialize()
        ' 0 is NotDefined: settings saved before the index existed get it from the older boolean,
        ' true giving AllCircuits and false NoneCircuit.
        If Me._ReducedNeutralConductorIndex.Value = 0 Then
            If Me._ReducedNeutralCheck.Value Then
                Me._ReducedNeutralConductorIndex.Value = Settings.ReducedNeutralConductorIsAppliedTo.AllCircuits
            Else
                Me._ReducedNeutralConductorIndex.Value = Settings.ReducedNeutralConductorIsAppliedTo.NoneCircuit
            End If
        End If
        ' Exact type test: only an object whose runtime type is Grouping itself is converted;
        ' subclasses such as the HD384, IEC60364 and BS7671 groupings are left alone.
        If GetType(Elements.Grouping) Is DefaultGrouping.GetType Then
            ' Assigning through the property stores a copy of the converted grouping in
            ' _DefaultGrouping.
            DefaultGrouping = Elements.GroupingHD384.FromOldGrouping(DefaultGrouping)
            ' Cable is cleared on the field, because setting it on the getter's result would only
            ' change a throwaway copy.
            Me._DefaultGrouping.Cable = Nothing
        End If

    End Sub


    ''' <summary>
    ''' Stored as Object; the property converts it to ElectricalProject on read.
    ''' </summary>
    Private _Project As Object
    Public Property Project As ElectricalProject
        Get
            Return _Project
        End Get
        Set(value As ElectricalProject)
            _Project = value
        End Set
    End Property
    ''' <summary>
    ''' Writing the standard also resets DefaultGrouping to that standard's low-voltage grouping, so
    ''' any custom grouping set earlier is replaced. IEC60364 and ELOT60364 share one grouping, and
    ''' any other value falls back to HD384.
    ''' </summary>
    Public Property Standard As ElectricalStandard
        Get
            Return _Standard.Value
        End Get
        Set(value As ElectricalStandard)
            _Standard.Value = value
            ' Selects on the Standard getter, which reads back the value just stored in _Standard.
            Select Case Standard
                Case ElectricalStandard.HD384
                    DefaultGrouping = Elements.GroupingHD384.LowVoltageGrouping
                Case ElectricalStandard.IEC60364, ElectricalStandard.ELOT60364
                    DefaultGrouping = Elements.GroupingIEC60364.LowVoltageGrouping
                Case ElectricalStandard.BS7671
                    DefaultGrouping = Elements.GroupingBS7671.LowVoltageGrouping
                Case Else
                    DefaultGrouping = Elements.GroupingHD384.LowVoltageGrouping
            End Select
        End Set
    End Property
    Public Property MVStandard As Elements.MediumVoltageStandard
        Get
            Return _MVStandard.Value
        End Get
        Set(value As Elements.MediumVoltageStandard)
            _MVStandard.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Diagram settings objects are held by reference; the setters replace the whole object rather
    ''' than copying it.
    ''' </summary>
    Private _BlockDiagram As BlockDiagramSettings = New BlockDiagramSettings
    Public Property BlockDiagramSettings As BlockDiagramSettings
        Get
            Return _BlockDiagram
        End Get
        Set(value As BlockDiagramSettings)
            _BlockDiagram = value
        End Set
    End Property

    Private _InverterDiagram As InverterDiagramSettings = New InverterDiagramSettings
    Public Property InverterDiagramSettings As InverterDiagramSettings
        Get
            Return _InverterDiagram
        End Get
        Set(value As InverterDiagramSettings)
            _InverterDiagram = value
        End Set
    End Property


    Public Property ProjectScope As Elements.ScopeOfProject
        Get
            Return _ProjectScope.Value
        End Get
        Set(value As Elements.ScopeOfProject)
            _ProjectScope.Value = value
        End Set
    End Property


    Public Property MaterialsManufacturer As Libraries.Material.Manufacturers
        Get
            Return _MaterialsManufacturer.Value
        End Get
        Set(value As Libraries.Material.Manufacturers)
            _MaterialsManufacturer.Value = value
        End Set
    End Property


    ''' <summary>
    ''' Both accessors go through GetCopy, so a caller that changes the returned grouping changes
    ''' nothing here until it assigns the grouping back.
    ''' </summary>
    Public Property DefaultGrouping() As Elements.GroupingBase
        Get
            Return _DefaultGrouping.GetCopy
        End Get
        Set(ByVal value As Elements.GroupingBase)
            _DefaultGrouping = value.GetCopy
        End Set
    End Property

    ''' <summary>
    ''' A fresh Guid per instance; the setter lets a loaded object take back its saved identity.
    ''' </summary>
    Private _GUID As Guid = Guid.NewGuid
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(value As Guid)
            _GUID = value
        End Set
    End Property

    Public Property ReducedNeutralCheck As Boolean
        Set(ByVal value As Boolean)
            _ReducedNeutralCheck.Value = value
        End Set
        Get
            Return _ReducedNeutralCheck.Value
        End Get
    End Property

    Public Property NYY_instead_E1VVCheck As Boolean
        Set(ByVal value As Boolean)
            _NYY_instead_E1VVCheck.Value = value
        End Set
        Get
            Return _NYY_instead_E1VVCheck.Value
        End Get
    End Property

    Public Property AutoCreateConnectionCircuit As Boolean
        Set(ByVal value As Boolean)
            _AutoCreateConnectionCircuit.Value = value
        End Set
        Get
            Return _AutoCreateConnectionCircuit.Value
        End Get
    End Property

    ''' <summary>
    ''' Voltage is kept as an integer and cast to NodeTypeID on read.
    ''' </summary>
    Public Property Voltage As NodeTypeID
        Set(ByVal value As NodeTypeID)
            _Voltage.Value = value
        End Set
        Get
            Return _Voltage.Value
        End Get
    End Property

    ''' <summary>
    ''' Stored as a GUID string only. The setter reads value.guid, so value must not be Nothing. The
    ''' getter searches the shared supply library on every read, comparing lower-cased GUID strings
    ''' so letter case in the saved text does not matter, and returns Nothing when no supply
    ''' matches.
    ''' </summary>
    Public Property PPCSupply As Libraries.PPCSupply
        Set(ByVal value As Libraries.PPCSupply)
            _SupplyGUID.Value = value.guid.ToString
        End Set
        Get
            For Each supply In Libraries.PPCSupplies.SharedLib.Supplies
                If supply.guid.ToString.ToLowerInvariant = _SupplyGUID.Value.ToLowerInvariant Then
                    Return supply
                End If
            Next
            Return Nothing
        End Get
    End Property


    Public Property CableLengthVisible As Boolean
        Set(ByVal value As Boolean)
            _CableLengthVisible.Value = value
        End Set
        Get
            Return _CableLengthVisible.Value
        End Get
    End Property

    Public Property CableDUVisible As Boolean
        Set(ByVal value As Boolean)
            _CableDUVisible.Value = value
        End Set
        Get
            Return _CableDUVisible.Value
        End Get
    End Property

    Public Property IbVisible As Boolean
        Set(ByVal value As Boolean)
            _IbVisible.Value = value
        End Set
        Get
            Return _IbVisible.Value
        End Get
    End Property

    Public Property IzVisible As Boolean
        Set(ByVal value As Boolean)
            _IzVisible.Value = value
        End Set
        Get
            Return _IzVisible.Value
        End Get
    End Property

    Public Property IrVisible As Boolean
        Set(ByVal value As Boolean)
            _IrVisible.Value = value
        End Set
        Get
            Return _IrVisible.Value
        End Get
    End Property

    Public Property LoadBlockVisible As Boolean
        Set(ByVal value As Boolean)
            _LoadBlockVisible.Value = value
        End Set
        Get
            Return _LoadBlockVisible.Value
        End Get
    End Property

    Public Property LoadPowerVisible As Boolean
        Set(ByVal value As Boolean)
            _LoadPowerVisible.Value = value
        End Set
        Get
            Return _LoadPowerVisible.Value
        End Get
    End Property

    Public Property LoadcosfVisible As Boolean
        Set(ByVal value As Boolean)
            _LoadcosfVisible.Value = value
        End Set
        Get
            Return _LoadcosfVisible.Value
        End Get
    End Property

    Public Property LoadDUtotalVisible As Boolean
        Set(ByVal value As Boolean)
            _LoadDUtotalVisible.Value = value
        End Set
        Get
            Return _LoadDUtotalVisible.Value
        End Get
    End Property

    ''' <summary>
    ''' Compares by guid rather than by reference, so a different instance of the same table still
    ''' counts as a default; a table registered under several names gives true once.
    ''' </summary>
    Public Function IsDefault(table As VelmeMex.Products.ModelTable) As Boolean
        Return _DefaultProductTables.Values.Any(Function(objref) objref.Obj.guid.Equals(table.guid))
    End Function

    ''' <summary>
    ''' Returns Nothing when no default is registered under equipmentTypeName; GetDefaultModel does
    ''' not check for that.
    ''' </summary>
    Public Function GetDefaultTable(equipmentTypeName As String) As VelmeMex.Products.ModelTable
        If _DefaultProductTables.ContainsKey(equipmentTypeName) Then
            Return _DefaultProductTables(equipmentTypeName).Obj
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Removing the old entry before Add keeps one entry per equipment name, and each call wraps
    ''' the table in a new ObjectReference.
    ''' </summary>
    Public Sub SetAsDefault(equipmentName As String, table As VelmeMex.Products.ModelTable)
        _DefaultProductTables.Remove(equipmentName)
        _DefaultProductTables.Add(equipmentName, New ObjectReference With {.Obj = table})
    End Sub

    ''' <summary>
    ''' The undoable changes that make newTable the default where oldTable is (a family reset to its library copy).
    ''' </summary>
    Public Function DefaultTableChanges(oldTable As VelmeMex.Products.ModelTable, newTable As VelmeMex.Products.ModelTable) As List(Of Undo.UndoableChange)
        ' Matches by reference identity (Is), unlike IsDefault's guid test, and builds one change
        ' per dictionary entry that points at oldTable, each setting that reference's Obj from
        ' oldTable to newTable. If several names share oldTable there are several changes; if none
        ' do, the list is empty.
        Return _DefaultProductTables.Values.Where(Function(r) r.Obj Is oldTable).Select(Function(r) New Undo.UndoableChange(r, "Obj", newTable, oldTable)).ToList
    End Function
    ''' <summary>
    ''' Returns a new list on each read, so callers cannot change the dictionary through it; Cast
    ''' fails if a stored Obj is not a ModelTable.
    ''' </summary>
    Public ReadOnly Property DefaultProductTables As IEnumerable(Of VelmeMex.Products.ModelTable)
        Get
            Return _DefaultProductTables.Values.Select(Function(o) o.Obj).Cast(Of VelmeMex.Products.ModelTable).ToList
        End Get
    End Property
    ''' <summary>
    ''' Needs a table registered under equipmentName: when GetDefaultTable returns Nothing, the call
    ''' on table throws a NullReferenceException.
    ''' </summary>
    Public Function GetDefaultModel(equipmentName As String) As VelmeMex.Products.Model
        Dim table As VelmeMex.Products.ModelTable = GetDefaultTable(equipmentName)
        Return table.GetDefaultModel
    End Function

    ''' <summary>
    ''' Gives the default transformer model when its table has V1 above 1; otherwise it takes the
    ''' first project transformer table with V1 above 1. If the project has none, it still returns
    ''' the original low-side model, so callers may get a table with V1 of 1 or less.
    ''' </summary>
    Public ReadOnly Property DefaultMediumVoltTransformerModel As TransformerModel
        Get
            Dim model As TransformerModel = GetDefaultModel(VelmeMex.Products.Categories.Transformers.ToString)
            ' V1 of 1 or less counts as a low-voltage table, the same split as in
            ' DefaultLowVoltTransformerModel, so every table falls on exactly one side.
            If model.TransformerTable.V1 <= 1 Then
                ' Needs Project set; ToList takes a snapshot, and FirstOrDefault gives Nothing
                ' when no table qualifies, which falls through to the default model.
                Dim mTable As Electrical.Products.TransformerTable = Me.Project.Transformers.ToList.FirstOrDefault(Function(t As TransformerTable) t.V1 > 1)
                If mTable IsNot Nothing Then
                    Return mTable.GetDefaultModel
                End If
            End If
            Return model
        End Get
    End Property
    ''' <summary>
    ''' Mirror of DefaultMediumVoltTransformerModel: a default table with V1 above 1 is swapped for
    ''' the first project table with V1 of 1 or less. Example: a default table with V1 = 20 is
    ''' passed over, and the project's first table with V1 = 0.4 supplies the model; with no such
    ''' table the V1 = 20 model is returned.
    ''' </summary>
    Public ReadOnly Property DefaultLowVoltTransformerModel As TransformerModel
        Get
            Dim model As TransformerModel = GetDefaultModel(VelmeMex.Products.Categories.Transformers.ToString)
            If model.TransformerTable.V1 > 1 Then
                Dim mTable As Electrical.Products.TransformerTable = Me.Project.Transformers.ToList.FirstOrDefault(Function(t As TransformerTable) t.V1 <= 1)
                If mTable IsNot Nothing Then
                    Return mTable.GetDefaultModel
                End If
            End If
            Return model
        End Get
    End Property

    ''' <summary>
    ''' Splits generator tables at a rated voltage of 1000: a default with RatedVoltage 400 is
    ''' returned as is, while one with 6000 is replaced by the first project generator table at 1000
    ''' or below, or kept if there is none.
    ''' </summary>
    Public ReadOnly Property DefaultLowVoltDieselGeneratorModel As DieselGeneratorModel
        Get
            Dim model As DieselGeneratorModel = GetDefaultModel(VelmeMex.Products.Categories.DieselGeneratorSets.ToString)
            If model.GeneratorTable.RatedVoltage > 1000 Then
                Dim mTable As Electrical.Products.DieselGeneratorTable = Me.Project.DieselGeneratorSets.ToList.FirstOrDefault(Function(t As DieselGeneratorTable) t.RatedVoltage <= 1000)
                If mTable IsNot Nothing Then
                    Return mTable.GetDefaultModel
                End If
            End If
            Return model
        End Get
    End Property

    ''' <summary>
    ''' Opposite side of the same 1000 split: a default at 1000 or below is swapped for the first
    ''' project generator table above 1000, so the two properties never both search the same side.
    ''' </summary>
    Public ReadOnly Property DefaultMediumVoltDieselGeneratorModel As DieselGeneratorModel
        Get
            Dim model As DieselGeneratorModel = GetDefaultModel(VelmeMex.Products.Categories.DieselGeneratorSets.ToString)
            If model.GeneratorTable.RatedVoltage <= 1000 Then
                Dim mTable As Electrical.Products.DieselGeneratorTable = Me.Project.DieselGeneratorSets.ToList.FirstOrDefault(Function(t As DieselGeneratorTable) t.RatedVoltage > 1000)
                If mTable IsNot Nothing Then
                    Return mTable.GetDefaultModel
                End If
            End If
            Return model
        End Get
    End Property

    ''' <summary>
    ''' These three models are kept directly as ObjectReference objects rather than through the
    ''' default-table dictionary.
    ''' </summary>
    Public Property DefaultPVInverterModel As PVInverterModel
        Get
            Return _DefaultPVInverterModel.Obj
        End Get
        Set(value As PVInverterModel)
            _DefaultPVInverterModel.Obj = value
        End Set
    End Property

    Public Property DefaultBatteryModel As BatteryModel
        Get
            Return _DefaultBatteryModel.Obj
        End Get
        Set(value As BatteryModel)
            _DefaultBatteryModel.Obj = value
        End Set
    End Property
    Public Property PVModuleModel As Products.PVModuleModel
        Get
            Return _PVModuleModel.Obj
        End Get
        Set(value As Products.PVModuleModel)
            _PVModuleModel.Obj = value
        End Set
    End Property


    ''' <summary>
    ''' Takes the model straight from the default table registered under the category name, with no
    ''' voltage fallback; it throws if that category has no default table.
    ''' </summary>
    Public ReadOnly Property DefaultElectricMororModel As Products.ElectricMotorModel
        Get
            Return GetDefaultModel(VelmeMex.Products.Categories.ElectricMotors.ToString)
        End Get
    End Property
    Public ReadOnly Property DefaultUPSModel As Products.UPSModel
        Get
            Return GetDefaultModel(VelmeMex.Products.Categories.UninteruptedPowerSupplies.ToString)
        End Get
    End Property
    Public ReadOnly Property DefaultLuminaireModel As Products.LuminaireModel
        Get
            Return GetDefaultModel(VelmeMex.Products.Categories.Luminaires.ToString)
        End Get
    End Property

    ''' <summary>
    ''' Parses the stored GUID string on every read and indexes the shared cable library with it; a
    ''' string that is not a valid GUID makes New Guid throw. The setter stores value.guid as text,
    ''' so value must not be Nothing.
    ''' </summary>
    Public Property DefaultLibSolarCableModel() As Electrical.Libraries.Cable
        Get
            Return Electrical.Libraries.Cables.SharedLib()(New System.Guid(_DefaultlibSolarCableModelGUID.Value))
        End Get
        Set(ByVal value As Electrical.Libraries.Cable)
            _DefaultlibSolarCableModelGUID.Value = value.guid.ToString
        End Set
    End Property


    ''' <summary>
    ''' Enum for the building location used when choosing surge protection; its members count from
    ''' 0.
    ''' </summary>
    Public Enum BuilingLocationForSPDType
        UrbanWithHighBuildings
        UrbanWithManySupplyPoints
        UrbanUnderGroundCable
        SemiUrbanWithFewConnections
        RuralWithFewConnections
    End Enum

    Public Enum EnviromentalFactor
        SemiUrbanEnvironment
        UrbanEnvironment
    End Enum
    ''' <summary>
    ''' ModulePosition and the counts below pass straight through to their wrappers; any bounds are
    ''' left to the wrapper types.
    ''' </summary>
    Public Property ModulePosition As Elements.PVArray_Symbol.PVModulePosition
        Set(ByVal value As Elements.PVArray_Symbol.PVModulePosition)
            _ModulePosition.Value = value
        End Set
        Get
            Return _ModulePosition.Value
        End Get
    End Property

    Public Property NoOfRows() As Integer
        Get
            Return _NoOfRows.Value
        End Get
        Set(ByVal value As Integer)
            _NoOfRows.Value = value
        End Set
    End Property
    Public Property NoOfModulesPerRow() As Integer
        Get
            Return _NoOfModulesPerRow.Value
        End Get
        Set(ByVal value As Integer)
            _NoOfModulesPerRow.Value = value
        End Set
    End Property
    Public Property NoOfModulesPerPVString() As Integer
        Get
            Return _NoOfModulesPerPVString.Value
        End Get
        Set(ByVal value As Integer)
            _NoOfModulesPerPVString.Value = value
        End Set
    End Property
    Public Property PVArrayHeightMultiplierToAvoidShading As Double
        Get
            Return _PVArrayHeightMultiplierToAvoidShading.Value
        End Get
        Set(value As Double)
            _PVArrayHeightMultiplierToAvoidShading.Value = value
        End Set
    End Property
    Public Property PVModulesClearance() As Double
        Get
            Return _PVModulesClearance.Value
        End Get
        Set(ByVal value As Double)
            _PVModulesClearance.Value = value
        End Set
    End Property
    Public Property PVArrayCorridorWidth As Double
        Get
            Return _PVArrayCorridorWidth.Value
        End Get
        Set(value As Double)
            _PVArrayCorridorWidth.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Loads the shading-distance illustration on each read through Imaging.Utils.GetImage; nothing
    ''' is cached in this class.
    ''' </summary>
    Public ReadOnly Property DistanceToAvoidShading As Image
        Get
            Return Imaging.Utils.GetImage("Electrical\solar-panels-avoiding-inter-row-shading.jpg")
        End Get
    End Property
    ''' <summary>
    ''' NetMetering and the pre-assembled package have their own images; PhotoVoltaicPark and any
    ''' other stored value fall through to the park image.
    ''' </summary>
    Public ReadOnly Property PVInstallationKindImage As Image
        Get
            Select Case PhotoVoltaicInstallation
                Case PhotoVoltaicInstallationKind.NetMetering
                    Return Imaging.Utils.GetImage("Electrical\net-metering.jpg")
                Case PhotoVoltaicInstallationKind.NetMeteringPreAssembedPackage
                    Return Imaging.Utils.GetImage("Electrical\net-metering-pre-assembed-package.jpg")
                Case Else
                    Return Imaging.Utils.GetImage("Electrical\pv-park.jpg")
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Same pattern as PPCSupply: the GUID string is stored, and every read searches the shared
    ''' net-metering library case-insensitively, returning Nothing if none matches, including while
    ''' the GUID is still empty.
    ''' </summary>
    Public Property PVNetMeteringPackage As Libraries.NetMeteringPackage
        Set(ByVal value As Libraries.NetMeteringPackage)
            _PVNetMeteringPackageGUID.Value = value.guid.ToString
        End Set
        Get
            For Each Package In Libraries.NetMeteringPackages.SharedLib.NetMeteringPackages
                If Package.guid.ToString.ToLowerInvariant = _PVNetMeteringPackageGUID.Value.ToLowerInvariant Then
                    Return Package
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Each text property below reads PVNetMeteringPackage, and so searches the library, up to
    ''' three times per call. A missing package shows as "???" here.
    ''' </summary>
    Public ReadOnly Property PVNetMeteringPackageManufacturerName As String
        Get
            Dim mValue As String = If(PVNetMeteringPackage IsNot Nothing, PVNetMeteringPackage.ManufacturerName, "???")
            ' SimpleLocalization.L gets an English and a Greek label, and the value follows a
            ' colon.
            Return $"{Applications.SimpleLocalization.L("Supplier", "Προμηθευτής")} : {mValue}"
        End Get
    End Property
    Public ReadOnly Property PVNetMeteringPackageRatedPower As String
        Get
            ' RatedPower is formatted with two decimals plus "kWp"; with no package the label ends
            ' with an empty value.
            Dim mValue As String = If(PVNetMeteringPackage IsNot Nothing, $"{PVNetMeteringPackage.RatedPower:N2} kWp", "")
            Return $"{Applications.SimpleLocalization.L("Rated power", "Ονομαστική ισχύς ")} : {mValue}"
        End Get
    End Property
    Public ReadOnly Property PVNetMeteringPackagePhases As String
        Get
            If PVNetMeteringPackage IsNot Nothing Then
                ' A package with Phases = 1 gets the single-phase label; any other count gets the
                ' three-phase label.
                Return If(PVNetMeteringPackage.Phases = 1, "Μονοφασικό", "Τριφασικό")
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Lines such as "25 x &lt;module name&gt;" come from the package's module count and model
    ''' name; with no package the text is empty, not a labelled blank.
    ''' </summary>
    Public ReadOnly Property PVNetMeteringPackageNoOfPVModules As String
        Get
            If PVNetMeteringPackage IsNot Nothing Then
                Return $"Φωτοβολταικά πάνελ : {PVNetMeteringPackage.NoOfPVModules} x {PVNetMeteringPackage.PVModuleModelName}"
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property PVNetMeteringPackageNoOfPVInverters As String
        Get
            If PVNetMeteringPackage IsNot Nothing Then
                Return $"Αντιστροφέας : {PVNetMeteringPackage.NoOfPVInverters} x {PVNetMeteringPackage.PVInverterModelName}"
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Like the name and power lines, the catalogue line keeps its localized label even when no
    ''' package is set.
    ''' </summary>
    Public ReadOnly Property PVNetMeteringPackageCatalogueNo As String
        Get
            Dim mValue As String = If(PVNetMeteringPackage IsNot Nothing, PVNetMeteringPackage.CatalogueNo, "")
            Return $"{Applications.SimpleLocalization.L("Package No", "Αριθμός πακέτου")} : {mValue}"
        End Get
    End Property

    ''' <summary>
    ''' The brand properties each map one Boolean to its TBoolean field; the flag names are kept as
    ''' written.
    ''' </summary>
    Public Property Brand_ABB_Participates_Check As Boolean
        Set(ByVal value As Boolean)
            _Brand_ΑΒΒ_Participates_Check.Value = value
        End Set
        Get
            Return _Brand_ΑΒΒ_Participates_Check.Value
        End Get
    End Property
    Public Property Brand_CHINT_Participates_Check As Boolean
        Set(ByVal value As Boolean)
            _Brand_CHINT_Participates_Check.Value = value
        End Set
        Get
            Return _Brand_CHINT_Participates_Check.Value
        End Get
    End Property
    Public Property Brand_EATON_Participates_Check As Boolean
        Set(ByVal value As Boolean)
            _Brand_EATON_Participates_Check.Value = value
        End Set
        Get
            Return _Brand_EATON_Participates_Check.Value
        End Get
    End Property

    Public Property Brand_GEYER_Participates_Check As Boolean
        Set(ByVal value As Boolean)
            _Brand_GEYER_Participates_Check.Value = value
        End Set
        Get
            Return _Brand_GEYER_Participates_Check.Value
        End Get
    End Property
    Public Property Brand_GEWISS_Participates_Check As Boolean
        Set(ByVal value As Boolean)
            _Brand_GEWISS_Participates_Check.Value = value
        End Set
        Get
            Return _Brand_GEWISS_Participates_Check.Value
        End Get
    End Property
    Public Property Brand_HAGER_Participates_Check As Boolean
        Set(ByVal value As Boolean)
            _Brand_HAGER_Participates_Check.Value = value
        End Set
        Get
            Return _Brand_HAGER_Participates_Check.Value
        End Get
    End Property
    Public Property Brand_LEGRAND_Participates_Check As Boolean
        Set(ByVal value As Boolean)
            _Brand_LEGRAND_Participates_Check.Value = value
        End Set
        Get
            Return _Brand_LEGRAND_Participates_Check.Value
        End Get
    End Property
    Public Property Brand_SCHNEIDER_Participates_Check As Boolean
        Set(ByVal value As Boolean)
            _Brand_SCHNEIDER_Participates_Check.Value = value
        End Set
        Get
            Return _Brand_SCHNEIDER_Participates_Check.Value
        End Get
    End Property
    Public Property Brand_SCHRACK_Participates_Check As Boolean
        Set(ByVal value As Boolean)
            _Brand_SCHRACK_Participates_Check.Value = value
        End Set
        Get
            Return _Brand_SCHRACK_Participates_Check.Value
        End Get
    End Property
    Public Property Brand_SIEMENS_Participates_Check As Boolean
        Set(ByVal value As Boolean)
            _Brand_SIEMENS_Participates_Check.Value = value
        End Set
        Get
            Return _Brand_SIEMENS_Participates_Check.Value
        End Get
    End Property
    Public Property Brand_Bravotix_Participates_Check As Boolean
        Set(ByVal value As Boolean)
            _Brand_Bravotix_Participates_Check.Value = value
        End Set
        Get
            Return _Brand_Bravotix_Participates_Check.Value
        End Get
    End Property

    ''' <summary>
    ''' Medium-voltage and grid values pass straight through to their wrappers; only GridMVAmax and
    ''' the transformer values are used in this class's calculations.
    ''' </summary>
    Public Property MediumVoltageULL As Double
        Set(ByVal value As Double)
            _MediumVoltageULL.Value = value
        End Set
        Get
            Return _MediumVoltageULL.Value
        End Get
    End Property
    Public Property GridMVAmax As Double
        Set(ByVal value As Double)
            _GridMVAmax.Value = value
        End Set
        Get
            Return _GridMVAmax.Value
        End Get
    End Property
    Public Property Minmm2_20kv As Double
        Set(ByVal value As Double)
            _Minmm2_20kv.Value = value
        End Set
        Get
            Return _Minmm2_20kv.Value
        End Get
    End Property

    ''' <summary>
    ''' Always 0, so the grid adds no resistance to r in Ik.
    ''' </summary>
    Public ReadOnly Property GridResistanceMax As Double
        Get
            Return 0.0
        End Get
    End Property
    Public Property GridMVAmin As Double
        Set(ByVal value As Double)
            _GridMVAmin.Value = value
        End Set
        Get
            Return _GridMVAmin.Value
        End Get
    End Property

    ''' <summary>
    ''' Changing TrafoKVA or TrafoUT changes TrafoReactance and so Ik on the next read, since
    ''' nothing is cached.
    ''' </summary>
    Public Property TrafoKVA As Double
        Set(ByVal value As Double)
            _TrafoKVA.Value = value
        End Set
        Get
            Return _TrafoKVA.Value
        End Get
    End Property
    Public Property TrafoUT As Double
        Set(ByVal value As Double)
            _TrafoUT.Value = value
        End Set
        Get
            Return _TrafoUT.Value
        End Get
    End Property
    Public Property TrafoParallelOperation_Check As Boolean
        Set(ByVal value As Boolean)
            _TrafoParallelOperation_Check.Value = value
        End Set
        Get
            Return _TrafoParallelOperation_Check.Value
        End Get
    End Property


    ''' <summary>
    ''' Fault current in kA on the low-voltage side: ULN divided by the loop impedance in ohms,
    ''' divided by 1000. With the defaults, x = 0.00064 + 0.02 = 0.02064 Ω and r = 0, so Ik = 230 /
    ''' 0.02064 / 1000 ≈ 11.14 kA.
    ''' </summary>
    Public ReadOnly Property Ik As Double
        Get
            ' Both resistance terms return 0.0, so r is always 0 and z comes out equal to x.
            Dim r As Double = GridResistanceMax + TrafoResistance
            Dim x As Double = GridReactanceMax + TrafoReactance
            ' If both reactances are 0 (no transformer rating and no grid power), z is 0 and the
            ' Double division below gives positive infinity rather than an exception.
            Dim z As Double = System.Math.Sqrt(r ^ 2 + x ^ 2)
            Return Me.LowVoltageULN / z / 1000
        End Get
    End Property
    ''' <summary>
    ''' Always 0, so the transformer adds no resistance to the loop.
    ''' </summary>
    Public ReadOnly Property TrafoResistance As Double
        Get
            Return 0.0
        End Get
    End Property

    ''' <summary>
    ''' Grid reactance in ohms from kV² / MVA: with 400 V and 250 MVA, 0.4² / 250 = 0.00064 Ω. A
    ''' value of 0 or less returns 0 and avoids dividing by zero.
    ''' </summary>
    Public ReadOnly Property GridReactanceMax As Double
        Get
            If Me.GridMVAmax > 0 Then
                Return (LowVoltageULL / 1000) ^ 2 / GridMVAmax
            Else
                Return 0
            End If
        End Get
    End Property
    Public Property LowVoltageULL As Double
        Set(ByVal value As Double)
            _LowVoltageULL.Value = value
        End Set
        Get
            Return _LowVoltageULL.Value
        End Get
    End Property
    Public Property LowVoltageULN As Double
        Set(ByVal value As Double)
            _LowVoltageULN.Value = value
        End Set
        Get
            Return _LowVoltageULN.Value
        End Get
    End Property
    Public Property Hz As Double
        Set(ByVal value As Double)
            _HZ.Value = value
        End Set
        Get
            Return _HZ.Value
        End Get
    End Property
    ''' <summary>
    ''' Stored indices are cast to the EarthingSystem and InstallationCategory enums on read; the
    ''' defaults are 0 and 1.
    ''' </summary>
    Public Property EarthingSystemIndex As EarthingSystem
        Set(ByVal value As EarthingSystem)
            _EarthingSystemIndex.Value = value
        End Set
        Get
            Return _EarthingSystemIndex.Value
        End Get
    End Property
    Public Property InstallationIndex As InstallationCategory
        Set(ByVal value As InstallationCategory)
            _InstallationIndex.Value = value
        End Set
        Get
            Return _InstallationIndex.Value
        End Get
    End Property

    Public Property PhotoVoltaicInstallation As PhotoVoltaicInstallationKind
        Set(ByVal value As PhotoVoltaicInstallationKind)
            _PhotoVoltaicInstallation.Value = value
        End Set
        Get
            Return _PhotoVoltaicInstallation.Value
        End Get
    End Property

    ''' <summary>
    ''' Member order sets the stored integers: NetMetering 0, PhotoVoltaicPark 1,
    ''' NetMeteringPreAssembedPackage 2, so reordering would change what saved values mean.
    ''' </summary>
    Public Enum PhotoVoltaicInstallationKind
        NetMetering
        PhotoVoltaicPark
        NetMeteringPreAssembedPackage
    End Enum
    ''' <summary>
    ''' NotDefined must stay 0: Initialize treats a stored 0 as "not yet chosen" and replaces it
    ''' from ReducedNeutralCheck.
    ''' </summary>
    Public Enum ReducedNeutralConductorIsAppliedTo
        NotDefined
        AllCircuits
        NoneCircuit
        PerCircuit
    End Enum
    ''' <summary>
    ''' PerCircuit is only reached by setting this property; the Initialize migration only produces
    ''' AllCircuits or NoneCircuit.
    ''' </summary>
    Public Property ReducedNeutralConductorIndex As ReducedNeutralConductorIsAppliedTo
        Set(ByVal value As ReducedNeutralConductorIsAppliedTo)
            _ReducedNeutralConductorIndex.Value = value
        End Set
        Get
            Return _ReducedNeutralConductorIndex.Value
        End Get
    End Property

    ''' <summary>
    ''' Built with unbounded limits and an empty format, so any double, including 0, is kept as
    ''' given.
    ''' </summary>
    Public Property IncomingMinFuse As Double
        Set(ByVal value As Double)
            _IncomingMinFuse.Value = value
        End Set
        Get
            Return _IncomingMinFuse.Value
        End Get
    End Property


    Public Property Minmm2Feeder As Double
        Set(ByVal value As Double)
            _Minmm2Feeder.Value = value
        End Set
        Get
            Return _Minmm2Feeder.Value
        End Get
    End Property
    Public Property PermissibleTouchVoltage As Double
        Set(ByVal value As Double)
            _PermissibleTouchVoltage.Value = value
        End Set
        Get
            Return _PermissibleTouchVoltage.Value
        End Get
    End Property

    Public Property AmbientTemperatureofDevice As Double
        Set(ByVal value As Double)
            _AmbientTemperatureofDevice.Value = value
        End Set
        Get
            Return _AmbientTemperatureofDevice.Value
        End Get
    End Property

    Public Property Minmm2Incomer As Double
        Set(ByVal value As Double)
            _Minmm2Incomer.Value = value
        End Set
        Get
            Return _Minmm2Incomer.Value
        End Get
    End Property

    ''' <summary>
    ''' Backed by _DUmaxTotal under a different name; DUmaxTotal_light has its own field with a
    ''' lower default of 3 against 5.
    ''' </summary>
    Public Property DUmaxTotal_other As Double
        Set(ByVal value As Double)
            _DUmaxTotal.Value = value
        End Set
        Get
            Return _DUmaxTotal.Value
        End Get
    End Property

    Public Property DUmaxTotal_light As Double
        Set(ByVal value As Double)
            _DUmaxTotal_light.Value = value
        End Set
        Get
            Return _DUmaxTotal_light.Value
        End Get
    End Property

    ''' <summary>
    ''' Busbar, connection and single-line properties pass through to their wrappers unchanged.
    ''' </summary>
    Public Property BusBarElementsPositionNorm As Double
        Set(ByVal value As Double)
            _BusBarElementsPositionNorm.Value = value
        End Set
        Get
            Return _BusBarElementsPositionNorm.Value
        End Get
    End Property

    Public Property BusBarOffset As Double
        Set(ByVal value As Double)
            _BusBarOffset.Value = value
        End Set
        Get
            Return _BusBarOffset.Value
        End Get
    End Property

    Public Property ConnectgionRadius As Double
        Set(ByVal value As Double)
            _ConnectgionRadius.Value = value
        End Set
        Get
            Return _ConnectgionRadius.Value
        End Get
    End Property

    Public Property SingleLineTextHeight As Double
        Set(ByVal value As Double)
            _SingleLineTextHeight.Value = value
        End Set
        Get
            Return _SingleLineTextHeight.Value
        End Get
    End Property

    Public Property SingleLineLoadNoTextHeight As Double
        Set(ByVal value As Double)
            _SingleLineLoadNoTextHeight.Value = value
        End Set
        Get
            Return _SingleLineLoadNoTextHeight.Value
        End Get
    End Property

    Public Property SingleLineForm As String
        Set(ByVal value As String)
            _SingleLineForm.Value = value
        End Set
        Get
            Return _SingleLineForm.Value
        End Get
    End Property

    Public Property SingleLineWithForm As Boolean
        Set(ByVal value As Boolean)
            _SingleLineWithForm.Value = value
        End Set
        Get
            Return _SingleLineWithForm.Value
        End Get
    End Property


    ''' <summary>
    ''' Minimum MCB and MCCB breaking capacities are plain pass-throughs; the wrappers were built
    ''' with a lower bound of 3.
    ''' </summary>
    Public Property MCB_Icn_min As Double
        Set(ByVal value As Double)
            _MCB_Icn_min.Value = value
        End Set
        Get
            Return _MCB_Icn_min.Value
        End Get
    End Property

    Public Property Permitted13AMCBCheck As Boolean
        Set(ByVal value As Boolean)
            _Permitted13AMCBCheck.Value = value
        End Set
        Get
            Return _Permitted13AMCBCheck.Value
        End Get
    End Property
    Public Property SocketsMCBMinInEquals16ACheck As Boolean
        Set(ByVal value As Boolean)
            _SocketsMCBMinInEquals16ACheck.Value = value
        End Set
        Get
            Return _SocketsMCBMinInEquals16ACheck.Value
        End Get
    End Property

    Public Property ShowMCBTrippingCurveLetterCheck As Boolean
        Set(ByVal value As Boolean)
            _ShowMCBTrippingCurveLetterCheck.Value = value
        End Set
        Get
            Return _ShowMCBTrippingCurveLetterCheck.Value
        End Get
    End Property
    Public Property ShowMCBBreakingCapacity As Boolean
        Set(ByVal value As Boolean)
            _ShowMCBBreakingCapacity.Value = value
        End Set
        Get
            Return _ShowMCBBreakingCapacity.Value
        End Get
    End Property

    ''' <summary>
    ''' Stored as an integer and cast to DefaultMCB on read.
    ''' </summary>
    Public Property DefaultMCBProperties As DefaultMCB
        Set(ByVal value As DefaultMCB)
            _DefaultMCBProperties.Value = value
        End Set
        Get
            Return _DefaultMCBProperties.Value
        End Get
    End Property


    Public Property MCB_NEUTRAL_POLE_Check As Boolean
        Set(ByVal value As Boolean)
            _MCB_NEUTRAL_POLE_Check.Value = value
        End Set
        Get
            Return _MCB_NEUTRAL_POLE_Check.Value
        End Get
    End Property
    ''' <summary>
    ''' A numeric view of MCB_NEUTRAL_POLE_Check: 0 clears it and any other number sets it, so
    ''' writing 2 and reading back gives 1.
    ''' </summary>
    Public Property MCB_NoOfPoles_option As Integer
        Set(ByVal value As Integer)
            If value = 0 Then
                MCB_NEUTRAL_POLE_Check = False
            Else
                MCB_NEUTRAL_POLE_Check = True
            End If
        End Set
        Get
            ' Returns only 0 or 1, whatever number was written.
            If MCB_NEUTRAL_POLE_Check = True Then Return 1 Else Return 0
        End Get
    End Property

    ''' <summary>
    ''' The remaining breaker and display flags pass their Boolean straight to the wrapper with no
    ''' side effects.
    ''' </summary>
    Public Property Permitted_25A_RCDCheck As Boolean
        Set(ByVal value As Boolean)
            _Permitted_25A_RCDCheck.Value = value
        End Set
        Get
            Return _Permitted_25A_RCDCheck.Value
        End Get
    End Property
    Public Property ShowMCCBSetingsCheck As Boolean
        Set(ByVal value As Boolean)
            _ShowMCCBSetingsCheck.Value = value
        End Set
        Get
            Return _ShowMCCBSetingsCheck.Value
        End Get
    End Property

    Public Property MCCB_Icu_min As Double
        Set(ByVal value As Double)
            _MCCB_Icu_min.Value = value
        End Set
        Get
            Return _MCCB_Icu_min.Value
        End Get
    End Property

    Public Property ShowMCCBBreakingCapacity As Boolean
        Set(ByVal value As Boolean)
            _ShowMCCBBreakingCapacity.Value = value
        End Set
        Get
            Return _ShowMCCBBreakingCapacity.Value
        End Get
    End Property

    Public Property MCCBDesignationLetter_Q As Boolean
        Set(ByVal value As Boolean)
            _MCCBDesignationLetter_Q.Value = value
        End Set
        Get
            Return _MCCBDesignationLetter_Q.Value
        End Get
    End Property

End Class
