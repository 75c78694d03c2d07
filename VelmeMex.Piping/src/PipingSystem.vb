' Describes a piping system by its SystemType and derives from it what is needed to choose pipes
' and fittings: the tube type, compatible pipe materials, the fitting types that apply and, for
' each fitting type, a PipeFittingsFilter built from material, connection, thread, shape and
' function rules. PipeTypeFromSystemType turns SystemType into a tube type, which then picks the
' product category, the fitting list and the drainage use fields. Chosen fitting families live in
' ObjectReference fields that the constructor registers in _FittingTypeMap by FittingTypes key.
' FittingFamily, FittingFamilyRef, GetProductReferences and GetCombatibleFamilies all read that
' shared map. GetCombatibleFamilies prefers an assigned family and otherwise queries the cached
' pipe-accessories library with the filter.
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products

''' <summary>
''' The debugger label uses Name, so an unnamed system shows its localized description.
''' </summary>
<DebuggerDisplay("{Name}")>
Public Class PipingSystem
    Implements VelmeMex.Products.IHasProductReferences
    Implements DataTypes.ISerializable
    Implements DataTypes.IHasResources

#Region " Constructors "

    ''' <summary>
    ''' Registers each of the 27 non-alias FittingTypes values with its own ObjectReference; the
    ''' field initializers for those references run before this body, so none is Nothing when added.
    ''' Dictionary.Add throws on a repeated key, so each value can be registered once, and every
    ''' lookup through FittingFamily and FittingFamilyRef relies on all values being present here.
    ''' </summary>
    Public Sub New()
        _FittingTypeMap.Add(FittingTypes.Coupling, _Coupling)
        _FittingTypeMap.Add(FittingTypes.CouplingXLForPressedCopperOrSteel, _CouplingXL)
        _FittingTypeMap.Add(FittingTypes.StopEnd, _StopEnd)
        _FittingTypeMap.Add(FittingTypes.StopEndXLForPressedCopperOrSteel, _StopEndXL)
        _FittingTypeMap.Add(FittingTypes.Reducer, _Reducer)
        _FittingTypeMap.Add(FittingTypes.ReducerXLForPressedCopperOrSteel, _ReducerXL)
        _FittingTypeMap.Add(FittingTypes.Elbow105ForDrainage, _Elbow15)
        _FittingTypeMap.Add(FittingTypes.Elbow120ForDrainage, _Elbow30)
        _FittingTypeMap.Add(FittingTypes.Elbow135, _Elbow45)
        _FittingTypeMap.Add(FittingTypes.Elbow135XLForPressedCopperOrSteel, _Elbow45XL)
        _FittingTypeMap.Add(FittingTypes.Elbow157ForDrainage, _Elbow67)
        _FittingTypeMap.Add(FittingTypes.Elbow87ForDrainage, _Elbow87)
        _FittingTypeMap.Add(FittingTypes.Elbow90, _Elbow90)
        _FittingTypeMap.Add(FittingTypes.Elbow90XLForPressedCopperOrSteel, _Elbow90XL)
        _FittingTypeMap.Add(FittingTypes.Taf, _Taf)
        _FittingTypeMap.Add(FittingTypes.TafXLForPressedCopperOrSteel, _TafXL)
        _FittingTypeMap.Add(FittingTypes.Taf135ForDrainage, _Taf45)
        _FittingTypeMap.Add(FittingTypes.Taf157ForDrainage, _Taf67)
        _FittingTypeMap.Add(FittingTypes.Taf87ForDrainage, _Taf87)
        _FittingTypeMap.Add(FittingTypes.Cross67ForDrainage, _Cross67)
        _FittingTypeMap.Add(FittingTypes.Cross67CornerForDrainage, _Cross67Corner)
        _FittingTypeMap.Add(FittingTypes.AdapterFemaleThread, _AdapterFemaleThread)
        _FittingTypeMap.Add(FittingTypes.AdapterFemaleThreadXLForPressedCopperOrSteel, _AdapterFemaleThreadXL)
        _FittingTypeMap.Add(FittingTypes.AdapterMaleThread, _AdapterMaleThread)
        _FittingTypeMap.Add(FittingTypes.AdapterMaleThreadXLForPressedCopperOrSteel, _AdapterMaleThreadXL)
        _FittingTypeMap.Add(FittingTypes.CompressionFemaleThread, _CompressionFemaleThread)
        _FittingTypeMap.Add(FittingTypes.CompressionMaleThread, _CompressionMaleThread)
    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor first so the fitting map exists, then sets the type.
    ''' XL fittings default to on and are switched off for threaded steel, welded PPR and pressed
    ''' multi-layer; for example New PipingSystem(Types.PPRPipe_Welded) leaves HasXLFittings False,
    ''' while Types.CopperPipe_Pressed keeps it True.
    ''' </summary>
    Sub New(ByVal SystemType As Types)
        Me.New()
        Me.SystemType = SystemType
        If Array.IndexOf({Types.SteelPipe_Threaded, Types.PPRPipe_Welded, Types.MultiLayerPipe_Pressed}, Me.SystemType) > -1 Then HasXLFittings = False
    End Sub

#End Region

#Region " Properties "

#Region " Identification "

    ''' <summary>
    ''' Each new instance gets a fresh identifier; the setter lets the ISerializable contract
    ''' overwrite it.
    ''' </summary>
    Protected _guid As Guid = Guid.NewGuid
    Property guid As Guid Implements DataTypes.ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal Value As Guid)
            _guid = Value
        End Set
    End Property

    Private ReadOnly _Name As New DataTypes.TString("", True)

    ''' <summary>
    ''' An empty or whitespace-only stored name makes the getter fall back to the localized
    ''' Description; setting an empty string brings that fallback back.
    ''' </summary>
    Property Name As String
        Get
            If _Name.Value.Trim = "" Then
                Return Description
            Else
                Return _Name.Value
            End If
        End Get
        Set(ByVal value As String)
            _Name.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Stored through an ObjectReference, like the pipe model and the fitting families.
    ''' </summary>
    Private ReadOnly _Category As New DataTypes.ObjectReference

    Public Property Category As Models.Category
        Get
            Return _Category.Obj
        End Get
        Set(ByVal value As Models.Category)
            _Category.Obj = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Resource key set that Description uses to load the localized system-type names.
    ''' </summary>
    ReadOnly Property ResourceFile() As String Implements DataTypes.IHasResources.ResourceFile
        Get
            Return "Heating.PipingSystem"
        End Get
    End Property


    ''' <summary>
    ''' Loads the localized strings for ResourceFile in the current application language and looks
    ''' up the key formed from the enum name; for example SystemType CopperPipe_Pressed gives the
    ''' key "SystemTypes.CopperPipe_Pressed". The resources are loaded again on each read.
    ''' </summary>
    ReadOnly Property Description() As String
        Get
            '--#-- --#-- retrieve localized string
            Dim locStr As New Localization.LocalizedStrings(Localization.ResourceFiles.LoadLocalizedObjectInfo(Me.ResourceFile, Applications.Application.Current.Language), Me.ResourceFile)
            Dim mainLangStr As String = locStr.LocalizedString(String.Format("SystemTypes.{0}", SystemType))
            Dim evalRetval As String = locStr.LocalizedString(String.Format("SystemTypes.{0}", SystemType))
            Return evalRetval
        End Get
    End Property


    ''' <summary>
    ''' Derived on each read from SystemType, so it changes as soon as SystemType does and needs no
    ''' PipeModel.
    ''' </summary>
    Public ReadOnly Property PipeType As Piping.Products.PipeTable.tubeType
        Get
            Return PipeTypeFromSystemType(Me.SystemType)
        End Get
    End Property

    ''' <summary>
    ''' SystemType keeps these in a TInteger, so the numeric values are what that field holds;
    ''' related members share a hundreds digit, as with 200 and 201 for the two copper systems.
    ''' </summary>
    Public Enum Types
        Undefined = 0

        SteelPipe_Threaded = 100

        SteelPipe_Pressed = 101

        CopperPipe_Soldered = 200 '' A metal piping system, used  to convey fluids such as hot water.

        CopperPipe_Pressed = 201

        InoxPipe_Pressed = 300

        PPRPipe_Welded = 400

        MultiLayerPipe_Pressed = 500

        PVCPipe_Glue_Plumbing = 601

        PolypropylenePipe_Push_Fit_Plumbing = 602

        FlexiblePipe_Copper = 900

        FlexiblePipe_PEX = 901

        FlexiblePipe_ALUPEX = 902

        FlexibleAirDuct = 911

        ''' <summary>A rigid HVAC air duct system (the default rigid system of a heating project).</summary>
        HVACDuct = 912

        ''' <summary>
        ''' Systems named by the service they carry rather than by pipe material: heating and
        ''' cooling flow and return, domestic hot and cold water, drainage.
        ''' </summary>
        HeatingSupply = 1000
        HeatingReturn = 1001
        CoolingSupply = 1002
        CoolingReturn = 1003
        DomesticHotWater = 1004
        DomesticColdWater = 1005
        Drainage = 1006

    End Enum

    ''' <summary>
    ''' Most derived properties read this and none caches a result, so changing it alters PipeType,
    ''' materials, fitting lists and filters on their next read; HasXLFittings is adjusted only by
    ''' the typed constructor, not by this setter.
    ''' </summary>
    Public Property SystemType() As Types
        Get
            Return _SystemType.Value
        End Get
        Set(ByVal Value As Types)
            _SystemType.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to CopperPipe_Pressed, so a system made with the parameterless constructor behaves
    ''' as pressed copper until SystemType is set.
    ''' </summary>
    Private ReadOnly _SystemType As New DataTypes.TInteger(Types.CopperPipe_Pressed)


    ''' <summary>
    ''' Held through an ObjectReference; GetProductReferences exposes this same reference as the
    ''' pipe entry, and IsRigid and PipeTable dereference it.
    ''' </summary>
    Public Property PipeModel As Piping.Products.PipeModel
        Get
            Return _PipeModel.Obj
        End Get
        Set(ByVal value As Piping.Products.PipeModel)
            _PipeModel.Obj = value
        End Set
    End Property

    Private ReadOnly _PipeModel As New DataTypes.ObjectReference

    Public Property HasXLFittings As Boolean
        Get
            Return _HasXLFittings.Value
        End Get
        Set(value As Boolean)
            _HasXLFittings.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Starts True; only the typed constructor turns it off.
    ''' </summary>
    Private ReadOnly _HasXLFittings As New DataTypes.TBoolean(True, True)

    ''' <summary>
    ''' Each read returns a new array, so callers may change it without affecting later reads. Any
    ''' type without its own case, such as Undefined, HVACDuct, FlexibleAirDuct or the service
    ''' types, gets Copper; pressed multi-layer and ALUPEX share the same five layered materials.
    ''' </summary>
    Public ReadOnly Property CompatiblePipeMaterials As Piping.Products.PipeTable.tubeMaterial()
        Get
            Select Case SystemType
                Case Types.MultiLayerPipe_Pressed : Return New Piping.Products.PipeTable.tubeMaterial() {
                            Products.PipeTable.tubeMaterial.PE_Xa_Al_PE_Xa, Products.PipeTable.tubeMaterial.PE_Xb_Al_PE_Xb,
                            Products.PipeTable.tubeMaterial.PE_Xc_Al_PE_Xb, Products.PipeTable.tubeMaterial.PE_Xc_Al_PE_Xc,
                            Products.PipeTable.tubeMaterial.PE_RT_Al_PE_RT}
                Case Types.CopperPipe_Soldered, Types.CopperPipe_Pressed, Types.FlexiblePipe_Copper : Return New Products.PipeTable.tubeMaterial() {Products.PipeTable.tubeMaterial.Copper}
                Case Types.SteelPipe_Threaded : Return New Products.PipeTable.tubeMaterial() {Products.PipeTable.tubeMaterial.Steel_Threaded_Connection}
                Case Types.SteelPipe_Pressed : Return New Products.PipeTable.tubeMaterial() {Products.PipeTable.tubeMaterial.Non_Alloyed_Steel}
                Case Types.InoxPipe_Pressed : Return New Products.PipeTable.tubeMaterial() {Products.PipeTable.tubeMaterial.Stainless_Steel}
                Case Types.PPRPipe_Welded : Return New Products.PipeTable.tubeMaterial() {Products.PipeTable.tubeMaterial.PP_R}
                Case Types.FlexiblePipe_PEX : Return New Products.PipeTable.tubeMaterial() {Products.PipeTable.tubeMaterial.PEX, Products.PipeTable.tubeMaterial.PE_RT, Products.PipeTable.tubeMaterial.PE_Xa, Products.PipeTable.tubeMaterial.PE_Xb, Products.PipeTable.tubeMaterial.PE_Xc}
                Case Types.FlexiblePipe_ALUPEX : Return New Products.PipeTable.tubeMaterial() {
                            Products.PipeTable.tubeMaterial.PE_Xa_Al_PE_Xa, Products.PipeTable.tubeMaterial.PE_Xb_Al_PE_Xb,
                            Products.PipeTable.tubeMaterial.PE_Xc_Al_PE_Xb, Products.PipeTable.tubeMaterial.PE_Xc_Al_PE_Xc,
                            Products.PipeTable.tubeMaterial.PE_RT_Al_PE_RT}
                Case Types.PVCPipe_Glue_Plumbing, Types.PolypropylenePipe_Push_Fit_Plumbing : Return New Products.PipeTable.tubeMaterial() {Products.PipeTable.tubeMaterial.PVC_U}
                Case Else : Return New Products.PipeTable.tubeMaterial() {Products.PipeTable.tubeMaterial.Copper}
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The map covers all four tube types that PipeTypeFromSystemType can return, so the lookup
    ''' cannot miss; for example FlexiblePipe_PEX gives Flexible and so FlexiblePipe.
    ''' </summary>
    Public ReadOnly Property PipeCategory As VelmeMex.Products.Categories
        Get
            Dim categoryMap As New Dictionary(Of Piping.Products.PipeTable.tubeType, VelmeMex.Products.Categories) From {
                {Products.PipeTable.tubeType.Rigid, VelmeMex.Products.Categories.RigidPipe},
                {Products.PipeTable.tubeType.Flexible, VelmeMex.Products.Categories.FlexiblePipe},
                {Products.PipeTable.tubeType.Drainage, VelmeMex.Products.Categories.DrainagePipe},
                {Products.PipeTable.tubeType.FlexibleAirDuct, VelmeMex.Products.Categories.FlexibleDuct}
                }
            Return categoryMap(PipeType)
        End Get
    End Property

    ''' <summary>
    ''' Membership test on CompatiblePipeMaterials; Copper is accepted by the copper types and by
    ''' any type that falls to the Copper default case, while Steel_Threaded_Connection is accepted
    ''' only by SteelPipe_Threaded.
    ''' </summary>
    Public Function IsPipeMaterialCompatible(ByVal pipeMat As Piping.Products.PipeTable.tubeMaterial) As Boolean
        Return Array.IndexOf(CompatiblePipeMaterials, pipeMat) > -1
    End Function

#Region " Fittings "

    ''' <summary>
    ''' Members without explicit values are numbered 0 to 26 in declaration order, so inserting one
    ''' shifts every later value. The four aliases share the values of the thread adapters and
    ''' compression fittings, so they need no map entry of their own.
    ''' </summary>
    Public Enum FittingTypes
        Coupling

        CouplingXLForPressedCopperOrSteel

        StopEnd

        StopEndXLForPressedCopperOrSteel

        Reducer

        ReducerXLForPressedCopperOrSteel

        Elbow105ForDrainage

        Elbow120ForDrainage

        Elbow135

        Elbow135XLForPressedCopperOrSteel

        Elbow157ForDrainage

        Elbow87ForDrainage

        Elbow90

        Elbow90XLForPressedCopperOrSteel

        Taf

        TafXLForPressedCopperOrSteel

        Taf135ForDrainage

        Taf157ForDrainage

        Taf87ForDrainage

        Cross67ForDrainage

        Cross67CornerForDrainage

        AdapterFemaleThread

        AdapterFemaleThreadXLForPressedCopperOrSteel

        AdapterMaleThread

        AdapterMaleThreadXLForPressedCopperOrSteel

        CompressionFemaleThread

        CompressionMaleThread

        ''' <summary>Other names: male and female adapters and union fittings are the thread adapters and the compression (union) fittings.</summary>
        MaleAdapter = AdapterMaleThread
        FemaleAdapter = AdapterFemaleThread
        MaleUnivFitting = CompressionMaleThread
        FemaleUnivFitting = CompressionFemaleThread
    End Enum

    ''' <summary>
    ''' Flexible systems take only the two compression fittings; FittingTypeIsCompatibleWith applies
    ''' the same rule.
    ''' </summary>
    Private ReadOnly Property FlexibleFittingTypes As Generic.IEnumerable(Of FittingTypes)
        Get
            Return New List(Of FittingTypes) From {
                FittingTypes.CompressionFemaleThread, FittingTypes.CompressionMaleThread
                }
        End Get
    End Property

    ''' <summary>
    ''' Air-duct systems get an empty list, so GetCombatibleFamilies returns nothing for them when
    ''' given CompatibleFittingTypes.
    ''' </summary>
    Private ReadOnly Property FlexibleAirDuctFittingTypes As Generic.IEnumerable(Of FittingTypes)
        Get
            Return New List(Of FittingTypes)
        End Get
    End Property

    ''' <summary>
    ''' Picks one of three lists by SystemType: threaded steel first, then the pressed copper, steel
    ''' and stainless types. Every other rigid type (soldered copper, welded PPR, pressed
    ''' multi-layer, HVACDuct, the service types, Undefined) falls to the general list.
    ''' </summary>
    Private ReadOnly Property RigidFittingTypes As Generic.IEnumerable(Of FittingTypes)
        Get
            If SystemType = Types.SteelPipe_Threaded Then Return RigidFittingTypesForSteelThreaded

            Dim copperOrSteelTypes As New List(Of Types) From {Types.CopperPipe_Pressed, Types.SteelPipe_Pressed, Types.InoxPipe_Pressed}

            If copperOrSteelTypes.Contains(Me.SystemType) Then Return RigidFittingTypesForCopperAndSteel


            Return RigidFittingTypesForOtherSystemTypes
        End Get
    End Property

    ''' <summary>
    ''' Threaded steel gets only the six basic shapes, without XL variants or thread adapters.
    ''' </summary>
    Private ReadOnly Property RigidFittingTypesForSteelThreaded As Generic.IEnumerable(Of FittingTypes)
        Get
            Return New List(Of FittingTypes) From {
                FittingTypes.Coupling,
                FittingTypes.StopEnd,
                FittingTypes.Reducer,
                FittingTypes.Elbow135,
                FittingTypes.Elbow90,
                FittingTypes.Taf
                }
        End Get
    End Property

    ''' <summary>
    ''' Pressed copper, steel and stainless get each basic shape and adapter paired with its XL
    ''' variant, sixteen types in all.
    ''' </summary>
    Private ReadOnly Property RigidFittingTypesForCopperAndSteel As Generic.IEnumerable(Of FittingTypes)
        Get
            Return New List(Of FittingTypes) From {
                FittingTypes.Coupling,
                FittingTypes.CouplingXLForPressedCopperOrSteel,
                FittingTypes.StopEnd,
                FittingTypes.StopEndXLForPressedCopperOrSteel,
                FittingTypes.Reducer,
                FittingTypes.ReducerXLForPressedCopperOrSteel,
                FittingTypes.Elbow135,
                FittingTypes.Elbow135XLForPressedCopperOrSteel,
                FittingTypes.Elbow90,
                FittingTypes.Elbow90XLForPressedCopperOrSteel,
                FittingTypes.Taf,
                FittingTypes.TafXLForPressedCopperOrSteel,
                FittingTypes.AdapterFemaleThread,
                FittingTypes.AdapterFemaleThreadXLForPressedCopperOrSteel,
                FittingTypes.AdapterMaleThread,
                FittingTypes.AdapterMaleThreadXLForPressedCopperOrSteel
                }
        End Get
    End Property

    ''' <summary>
    ''' The general rigid list: the six basic shapes plus the two thread adapters, with no XL
    ''' variants.
    ''' </summary>
    Private ReadOnly Property RigidFittingTypesForOtherSystemTypes As Generic.IEnumerable(Of FittingTypes)
        Get
            Return New List(Of FittingTypes) From {
                FittingTypes.Coupling,
                FittingTypes.StopEnd,
                FittingTypes.Reducer,
                FittingTypes.Elbow135,
                FittingTypes.Elbow90,
                FittingTypes.Taf,
                FittingTypes.AdapterFemaleThread,
                FittingTypes.AdapterMaleThread
                }
        End Get
    End Property

    ''' <summary>
    ''' Drainage shapes: the three straight fittings, five elbows counting Elbow135, three branches
    ''' and two crosses; Elbow90 and Taf are not included.
    ''' </summary>
    Private ReadOnly Property DrainageFittingTypes As Generic.IEnumerable(Of FittingTypes)
        Get
            Return New List(Of FittingTypes) From {
                FittingTypes.Coupling,
                FittingTypes.StopEnd,
                FittingTypes.Reducer,
                FittingTypes.Elbow105ForDrainage,
                FittingTypes.Elbow120ForDrainage,
                FittingTypes.Elbow135,
                FittingTypes.Elbow157ForDrainage,
                FittingTypes.Elbow87ForDrainage,
                FittingTypes.Taf135ForDrainage,
                FittingTypes.Taf157ForDrainage,
                FittingTypes.Taf87ForDrainage,
                FittingTypes.Cross67ForDrainage,
                FittingTypes.Cross67CornerForDrainage
                }
        End Get
    End Property

    ''' <summary>
    ''' Chooses the list by PipeType. The dictionary is rebuilt on each read and evaluates all four
    ''' lists, and its keys cover every tube type PipeTypeFromSystemType returns. For example
    ''' PVCPipe_Glue_Plumbing maps to Drainage and gets the drainage list.
    ''' </summary>
    Public ReadOnly Property CompatibleFittingTypes As Generic.IEnumerable(Of FittingTypes)
        Get
            Dim typeMap As New Dictionary(Of Products.PipeTable.tubeType, Generic.IEnumerable(Of FittingTypes)) From {
                {Products.PipeTable.tubeType.Drainage, DrainageFittingTypes},
                {Products.PipeTable.tubeType.Flexible, FlexibleFittingTypes},
                {Products.PipeTable.tubeType.Rigid, RigidFittingTypes},
                {Products.PipeTable.tubeType.FlexibleAirDuct, FlexibleAirDuctFittingTypes}
                }
            Return typeMap(PipeType)
        End Get
    End Property

    ''' <summary>
    ''' Compression fittings are matched by the pipe kind they clamp: multi-layer, PPR and PEX take
    ''' the PEX function, ALUPEX its own, and anything else the Cu/St function. Every other fitting
    ''' type is a plain pipe fitting.
    ''' </summary>
    Private ReadOnly Property CompatibleFittingFunction(ByVal fitType As FittingTypes) As Piping.Products.PipeAccessoryTable.PrimaryFunction
        Get
            If Array.IndexOf({FittingTypes.CompressionFemaleThread, FittingTypes.CompressionMaleThread}, fitType) > -1 Then
                Select Case Me.SystemType
                    Case Types.MultiLayerPipe_Pressed, Types.PPRPipe_Welded, Types.FlexiblePipe_PEX : Return Products.PipeAccessoryTable.PrimaryFunction.CompressionFittings_PEX_pipes
                    Case Types.FlexiblePipe_ALUPEX : Return Products.PipeAccessoryTable.PrimaryFunction.CompressionFittings_ALUPEX_pipes
                    Case Else : Return Products.PipeAccessoryTable.PrimaryFunction.CompressionFittings_Cu_St_pipes
                End Select
            Else
                Return Products.PipeAccessoryTable.PrimaryFunction.PipeFittings
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the accessory materials a fitting of the given type may be made of. Compression
    ''' fittings are brass on every system. Otherwise the system type decides, with copper and PPR
    ''' varying by fitting: for CopperPipe_Pressed a coupling may be copper or gunmetal, a thread
    ''' adapter brass or copper, and any other shape copper. Types with no case, such as PVC,
    ''' flexible and duct systems, get an empty array.
    ''' </summary>
    Private ReadOnly Property CompatibleFittingMaterials(Optional ByVal fitType As FittingTypes = FittingTypes.Coupling) As Piping.Products.PipeAccessoryTable.AccessoryMaterial()
        Get
            If Array.IndexOf({FittingTypes.CompressionFemaleThread, FittingTypes.CompressionMaleThread}, fitType) > -1 Then
                Return New Piping.Products.PipeAccessoryTable.AccessoryMaterial() {Products.PipeAccessoryTable.AccessoryMaterial.Brass}
            Else
                Select Case Me.SystemType
                    Case Types.MultiLayerPipe_Pressed : Return New Piping.Products.PipeAccessoryTable.AccessoryMaterial() {Products.PipeAccessoryTable.AccessoryMaterial.GunMetal}
                    Case Types.CopperPipe_Soldered, Types.CopperPipe_Pressed
                        If fitType = FittingTypes.Coupling Then
                            Return New Piping.Products.PipeAccessoryTable.AccessoryMaterial() {Products.PipeAccessoryTable.AccessoryMaterial.Copper, Piping.Products.PipeAccessoryTable.AccessoryMaterial.GunMetal}
                        ElseIf Array.IndexOf({FittingTypes.AdapterFemaleThread, FittingTypes.AdapterFemaleThreadXLForPressedCopperOrSteel, FittingTypes.AdapterMaleThread, FittingTypes.AdapterMaleThreadXLForPressedCopperOrSteel}, fitType) > -1 Then
                            Return New Piping.Products.PipeAccessoryTable.AccessoryMaterial() {Products.PipeAccessoryTable.AccessoryMaterial.Brass, Piping.Products.PipeAccessoryTable.AccessoryMaterial.Copper}
                        Else
                            Return New Piping.Products.PipeAccessoryTable.AccessoryMaterial() {Products.PipeAccessoryTable.AccessoryMaterial.Copper}
                        End If
                    Case Types.InoxPipe_Pressed : Return New Piping.Products.PipeAccessoryTable.AccessoryMaterial() {Products.PipeAccessoryTable.AccessoryMaterial.Stainless_Steel}
                    Case Types.PPRPipe_Welded
                        ' For PPRPipe_Welded, AdapterMaleThread gives only PP-R with brass, while
                        ' Elbow90 gives plain PP-R.
                        If fitType = FittingTypes.Coupling Then
                            Return New Piping.Products.PipeAccessoryTable.AccessoryMaterial() {Products.PipeAccessoryTable.AccessoryMaterial.Polypropylene_PP_R, Piping.Products.PipeAccessoryTable.AccessoryMaterial.Polypropylene_PP_R_And_Brass}
                        ElseIf Array.IndexOf({FittingTypes.AdapterFemaleThread, FittingTypes.AdapterFemaleThreadXLForPressedCopperOrSteel, FittingTypes.AdapterMaleThread, FittingTypes.AdapterMaleThreadXLForPressedCopperOrSteel}, fitType) > -1 Then
                            Return New Piping.Products.PipeAccessoryTable.AccessoryMaterial() {Products.PipeAccessoryTable.AccessoryMaterial.Polypropylene_PP_R_And_Brass}
                        Else
                            Return New Piping.Products.PipeAccessoryTable.AccessoryMaterial() {Products.PipeAccessoryTable.AccessoryMaterial.Polypropylene_PP_R}
                        End If

                    ' Threaded steel fittings may be galvanised steel, gunmetal or brass, whatever
                    ' the fitting type.
                    Case Types.SteelPipe_Threaded : Return New Piping.Products.PipeAccessoryTable.AccessoryMaterial() {Products.PipeAccessoryTable.AccessoryMaterial.Galvanised_Non_Alloyed_Steel, Products.PipeAccessoryTable.AccessoryMaterial.GunMetal, Products.PipeAccessoryTable.AccessoryMaterial.Brass}
                    Case Types.SteelPipe_Pressed : Return New Piping.Products.PipeAccessoryTable.AccessoryMaterial() {Products.PipeAccessoryTable.AccessoryMaterial.Galvanised_Non_Alloyed_Steel}
                    Case Else : Return New Piping.Products.PipeAccessoryTable.AccessoryMaterial() {}
                End Select
            End If
        End Get
    End Property

    ''' <summary>
    ''' Connection on the first end of a fitting. Compression fittings use a compression connection
    ''' whatever the system; other fittings take the system's jointing method, for example
    ''' InoxPipe_Pressed gives Press_Connection. Flexible, PVC, duct and service types give None.
    ''' With no argument it answers for a coupling, which is how FittingFilters calls it.
    ''' </summary>
    Public ReadOnly Property CompatibleConnectionType(Optional ByVal fitType As FittingTypes = FittingTypes.Coupling) As Products.ModelConnection.Connections
        Get
            If Array.IndexOf({FittingTypes.CompressionFemaleThread, FittingTypes.CompressionMaleThread}, fitType) > -1 Then
                Return Products.ModelConnection.Connections.Compression_Connection
            Else
                Select Case Me.SystemType
                    Case Types.SteelPipe_Pressed, Types.CopperPipe_Pressed, Types.InoxPipe_Pressed, Types.MultiLayerPipe_Pressed : Return Products.ModelConnection.Connections.Press_Connection
                    Case Types.CopperPipe_Soldered : Return Products.ModelConnection.Connections.Solder_Connection
                    Case Types.PPRPipe_Welded : Return Products.ModelConnection.Connections.Weld_Connection
                    Case Types.SteelPipe_Threaded : Return Products.ModelConnection.Connections.Thread_Connection
                    Case Types.PolypropylenePipe_Push_Fit_Plumbing
                        Return Products.ModelConnection.Connections.Push_Fit
                    Case Else : Return Products.ModelConnection.Connections.None
                End Select
            End If
        End Get
    End Property

    ''' <summary>
    ''' Thread on the first end: only a thread adapter on a threaded steel system has one, female or
    ''' male by the adapter. On every other system the first end joins the pipe and has no thread.
    ''' </summary>
    Private ReadOnly Property CompatibleThreadType1(ByVal fitType As FittingTypes) As Products.ModelConnection.TypeOfThread
        Get
            If Me.SystemType = Types.SteelPipe_Threaded Then
                Dim lestFtls As New List(Of FittingTypes) From {FittingTypes.AdapterFemaleThread, FittingTypes.AdapterFemaleThreadXLForPressedCopperOrSteel}
                If lestFtls.Contains(fitType) Then Return Products.ModelConnection.TypeOfThread.Female
                Dim lestMtls As New List(Of FittingTypes) From {FittingTypes.AdapterMaleThread, FittingTypes.AdapterMaleThreadXLForPressedCopperOrSteel}
                If lestMtls.Contains(fitType) Then Return Products.ModelConnection.TypeOfThread.Male

            End If
            Return Products.ModelConnection.TypeOfThread.None
        End Get
    End Property

    ''' <summary>
    ''' Connection on the second end. Stop ends have no second end, so they get None. Thread
    ''' adapters and compression fittings end in a thread. Any other fitting repeats the system's
    ''' jointing method, the same mapping as CompatibleConnectionType. For example, on
    ''' CopperPipe_Soldered an Elbow90 is solder at both ends, while AdapterMaleThread is solder
    ''' then thread.
    ''' </summary>
    Private ReadOnly Property CombatibleConnectionType2(ByVal fitType As FittingTypes) As Products.ModelConnection.Connections
        Get
            Select Case fitType
                Case FittingTypes.StopEnd, FittingTypes.StopEndXLForPressedCopperOrSteel : Return Products.ModelConnection.Connections.None
                Case Else
                    If Array.IndexOf({FittingTypes.AdapterFemaleThread, FittingTypes.AdapterFemaleThreadXLForPressedCopperOrSteel, FittingTypes.AdapterMaleThread, FittingTypes.AdapterMaleThreadXLForPressedCopperOrSteel, FittingTypes.CompressionFemaleThread, FittingTypes.CompressionMaleThread}, fitType) > -1 Then
                        Return Products.ModelConnection.Connections.Thread_Connection
                    Else
                        Select Case Me.SystemType
                            Case Types.SteelPipe_Pressed, Types.CopperPipe_Pressed, Types.InoxPipe_Pressed, Types.MultiLayerPipe_Pressed : Return Products.ModelConnection.Connections.Press_Connection
                            Case Types.CopperPipe_Soldered : Return Products.ModelConnection.Connections.Solder_Connection
                            Case Types.PPRPipe_Welded : Return Products.ModelConnection.Connections.Weld_Connection
                            Case Types.SteelPipe_Threaded : Return Products.ModelConnection.Connections.Thread_Connection
                            Case Types.PolypropylenePipe_Push_Fit_Plumbing : Return Products.ModelConnection.Connections.Push_Fit
                            Case Else : Return Products.ModelConnection.Connections.None
                        End Select
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The thread gender of the second end depends on the fitting type alone; together with
    ''' CombatibleConnectionType2, a male adapter on soldered copper ends in a male thread.
    ''' </summary>
    Private ReadOnly Property CombatibleThreadType2(ByVal fitType As FittingTypes) As Products.ModelConnection.TypeOfThread
        Get
            Select Case fitType
                Case FittingTypes.AdapterFemaleThread, FittingTypes.AdapterFemaleThreadXLForPressedCopperOrSteel, FittingTypes.CompressionFemaleThread : Return Products.ModelConnection.TypeOfThread.Female
                Case FittingTypes.AdapterMaleThread, FittingTypes.AdapterMaleThreadXLForPressedCopperOrSteel, FittingTypes.CompressionMaleThread : Return Products.ModelConnection.TypeOfThread.Male
                Case Else : Return Products.ModelConnection.TypeOfThread.None
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Maps a fitting type to its shape and number of ends. A thread adapter on threaded steel
    ''' joins thread to thread, so it is treated as a straight reducer; on other systems it is a
    ''' straight adapter. Compression fittings count as equal straight two-way fittings. Every enum
    ''' member has a case, so None comes back only for a value outside the enum.
    ''' </summary>
    Public Function GetFittingNoOfWays(ByVal fitType As FittingTypes) As Products.PipeAccessoryTable.NoOfWaysAndShape
        Select Case fitType
            Case FittingTypes.Coupling, FittingTypes.CouplingXLForPressedCopperOrSteel : Return Products.PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_EQUAL
            Case FittingTypes.Elbow105ForDrainage : Return Products.PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_105deg
            Case FittingTypes.Elbow120ForDrainage : Return Products.PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_120deg
            Case FittingTypes.Elbow135, FittingTypes.Elbow135XLForPressedCopperOrSteel : Return Products.PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_135deg
            Case FittingTypes.Elbow157ForDrainage : Return Products.PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_157deg
            Case FittingTypes.Elbow87ForDrainage : Return Products.PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_87deg
            Case FittingTypes.Elbow90, FittingTypes.Elbow90XLForPressedCopperOrSteel : Return Products.PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg
            Case FittingTypes.Reducer, FittingTypes.ReducerXLForPressedCopperOrSteel : Return Products.PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_REDUCER
            Case FittingTypes.StopEnd, FittingTypes.StopEndXLForPressedCopperOrSteel : Return Products.PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY
            Case FittingTypes.Taf, FittingTypes.TafXLForPressedCopperOrSteel : Return Products.PipeAccessoryTable.NoOfWaysAndShape.THREE_WAY
            Case FittingTypes.Taf135ForDrainage : Return Products.PipeAccessoryTable.NoOfWaysAndShape.THREE_WAY_135deg
            Case FittingTypes.Taf157ForDrainage : Return Products.PipeAccessoryTable.NoOfWaysAndShape.THREE_WAY_157deg
            Case FittingTypes.Taf87ForDrainage : Return Products.PipeAccessoryTable.NoOfWaysAndShape.THREE_WAY_87deg
            Case FittingTypes.Cross67ForDrainage : Return Products.PipeAccessoryTable.NoOfWaysAndShape.FOUR_WAY_67deg
            Case FittingTypes.Cross67CornerForDrainage : Return Products.PipeAccessoryTable.NoOfWaysAndShape.FOUR_WAY_CORNER_67deg
            Case FittingTypes.AdapterFemaleThread, FittingTypes.AdapterFemaleThreadXLForPressedCopperOrSteel, FittingTypes.AdapterMaleThread, FittingTypes.AdapterMaleThreadXLForPressedCopperOrSteel
                If Me.SystemType = Types.SteelPipe_Threaded Then
                    Return Products.PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_REDUCER
                Else
                    Return Products.PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_ADAPTER
                End If
            Case FittingTypes.CompressionFemaleThread, FittingTypes.CompressionMaleThread
                Return Products.PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_EQUAL
            Case Else : Return Products.PipeAccessoryTable.NoOfWaysAndShape.None
        End Select
    End Function

    ''' <summary>
    ''' Combines the per-end connection, thread, material, shape and function rules for one fitting
    ''' type into the filter that GetCombatibleFamilies passes to the library, in the argument order
    ''' the PipeFittingsFilter constructor takes.
    ''' </summary>
    Public Function GetPipeFittingsFilter(ByVal fitType As FittingTypes) As PipeFittingsFilter
        Dim useFields As List(Of Products.PipeAccessoryTable.UseField) = Nothing
        ' Only drainage systems restrict by use field; for other tube types useFields stays
        ' Nothing.
        If PipeType = Products.PipeTable.TubeType.Drainage Then useFields = New List(Of Products.PipeAccessoryTable.UseField)({Products.PipeAccessoryTable.UseField.Drainage_Systems})
        ' XL size is read from the enum name: CouplingXLForPressedCopperOrSteel lower-cases to a
        ' string containing "xl" and gives Size.XL, while Coupling and the other names without
        ' those letters give Size.Undefined. A new member whose name contains "xl" would also be
        ' treated as XL.
        Dim size = If(fitType.ToString.ToLowerInvariant.Contains("xl"), Elements.PipeFitting.Size.XL, Elements.PipeFitting.Size.Undefined)

        Return New PipeFittingsFilter(CompatibleFittingMaterials(fitType), CompatibleConnectionType(fitType),
                                      CompatibleThreadType1(fitType), GetFittingNoOfWays(fitType), CombatibleConnectionType2(fitType),
                                      CombatibleThreadType2(fitType), CompatibleFittingFunction(fitType), useFields, size)
    End Function

    ''' <summary>
    ''' A broader filter for the whole system. Material and first-end connection are those of a
    ''' coupling and the function is plain pipe fittings. Shape, threads, second end, use fields and
    ''' size are left at None, Nothing or Undefined. A new filter is built on each read.
    ''' </summary>
    Public ReadOnly Property FittingFilters As PipeFittingsFilter
        Get
            Return New PipeFittingsFilter(CompatibleFittingMaterials(), CompatibleConnectionType(),
                                          Products.ModelConnection.TypeOfThread.None, Products.PipeAccessoryTable.NoOfWaysAndShape.None, Products.ModelConnection.Connections.None,
                                          Products.ModelConnection.TypeOfThread.None, Products.PipeAccessoryTable.PrimaryFunction.PipeFittings, Nothing, Elements.PipeFitting.Size.Undefined)
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the family held in the shared ObjectReference for that fitting type, so a
    ''' value set here is seen by FittingFamilyRef, GetProductReferences and GetCombatibleFamilies.
    ''' An alias such as MaleAdapter reaches the same reference as AdapterMaleThread.
    ''' </summary>
    Public Property FittingFamily(fittingType As FittingTypes) As Products.PipeAccessoryTable
        Get
            Return _FittingTypeMap(fittingType).Obj
        End Get
        Set(value As Products.PipeAccessoryTable)
            _FittingTypeMap(fittingType).Obj = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the reference object itself rather than its target, so the caller shares it with
    ''' this system.
    ''' </summary>
    Public ReadOnly Property FittingFamilyRef(fittingType As FittingTypes) As DataTypes.ObjectReference
        Get
            Return _FittingTypeMap(fittingType)
        End Get
    End Property

    ''' <summary>
    ''' The constructor fills this with one entry per non-alias FittingTypes value, keyed to the
    ''' fields declared below.
    ''' </summary>
    Private ReadOnly _FittingTypeMap As New Dictionary(Of FittingTypes, DataTypes.ObjectReference)

    Private ReadOnly _Coupling As New DataTypes.ObjectReference
    Private ReadOnly _CouplingXL As New DataTypes.ObjectReference
    Private ReadOnly _StopEnd As New DataTypes.ObjectReference
    Private ReadOnly _StopEndXL As New DataTypes.ObjectReference
    Private ReadOnly _Reducer As New DataTypes.ObjectReference
    Private ReadOnly _ReducerXL As New DataTypes.ObjectReference
    Private ReadOnly _Elbow15 As New DataTypes.ObjectReference
    Private ReadOnly _Elbow30 As New DataTypes.ObjectReference
    Private ReadOnly _Elbow45 As New DataTypes.ObjectReference
    Private ReadOnly _Elbow45XL As New DataTypes.ObjectReference
    Private ReadOnly _Elbow67 As New DataTypes.ObjectReference
    Private ReadOnly _Elbow87 As New DataTypes.ObjectReference
    Private ReadOnly _Elbow90 As New DataTypes.ObjectReference
    Private ReadOnly _Elbow90XL As New DataTypes.ObjectReference
    Private ReadOnly _Taf As New DataTypes.ObjectReference
    Private ReadOnly _TafXL As New DataTypes.ObjectReference
    Private ReadOnly _Taf45 As New DataTypes.ObjectReference
    Private ReadOnly _Taf67 As New DataTypes.ObjectReference
    Private ReadOnly _Taf87 As New DataTypes.ObjectReference

    Private ReadOnly _Cross67 As New DataTypes.ObjectReference
    Private ReadOnly _Cross67Corner As New DataTypes.ObjectReference

    Private ReadOnly _AdapterFemaleThread As New DataTypes.ObjectReference
    Private ReadOnly _AdapterFemaleThreadXL As New DataTypes.ObjectReference
    Private ReadOnly _AdapterMaleThread As New DataTypes.ObjectReference
    Private ReadOnly _AdapterMaleThreadXL As New DataTypes.ObjectReference

    Private ReadOnly _CompressionFemaleThread As New DataTypes.ObjectReference
    Private ReadOnly _CompressionMaleThread As New DataTypes.ObjectReference


#End Region

#End Region

#Region " Members "

    ''' <summary>
    ''' Lists the pipe model reference first, then one entry per FittingTypes name as returned by
    ''' Enum.GetValues. The four alias names repeat the values of the thread adapters and
    ''' compression fittings, so those four references appear twice.
    ''' </summary>
    Public Function GetProductReferences() As IList(Of VelmeMex.Products.IProductReference) Implements VelmeMex.Products.IHasProductReferences.GetProductReferences

        Dim retVal As New List(Of VelmeMex.Products.IProductReference) From {New VelmeMex.Products.ProductReference(Me, Nothing, _PipeModel)}

        For Each fitType As FittingTypes In [Enum].GetValues(GetType(FittingTypes))
            retVal.Add(New VelmeMex.Products.ProductReference(Me, FittingFamilyRef(fitType), Nothing))
        Next

        Return retVal

    End Function

    ''' <summary>
    ''' Builds the family list for the given fitting types. An assigned family is added once, with
    ''' duplicates skipped; a fitting type with no family assigned adds every library match for its
    ''' GetPipeFittingsFilter, without a duplicate check. For example, with Coupling assigned family
    ''' F and Elbow90 unassigned, the result is F followed by the library's Elbow90 matches.
    ''' </summary>
    Function GetCombatibleFamilies(ByVal fitTypes As IEnumerable(Of FittingTypes), ByVal units As Units) As TSystem.ComponentModel.ExtendedList(Of Products.PipeAccessoryTable)
        Dim retVal As New TSystem.ComponentModel.ExtendedList(Of Products.PipeAccessoryTable)

        ' Pipe-accessory standard components come from the manager's cache for the given units;
        ' the result is cast to PipeAccessoriesLibrary, so the cached library must be of that
        ' type.
        Dim pipeAccessoriesLib = CType(VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.StandardComponent, units), Products.PipeAccessoriesLibrary)

        For Each fitType In fitTypes

            Dim fam As Products.PipeAccessoryTable = FittingFamily(fitType)

            If fam Is Nothing Then
                Dim pfF = GetPipeFittingsFilter(fitType)
                Dim pipeFittingsFamilies = pipeAccessoriesLib.FindAccessories(pfF)

                retVal.AddRange(pipeFittingsFamilies)
            ElseIf Not retVal.Contains(fam) Then
                retVal.Add(fam)
            End If
        Next

        Return retVal
    End Function

#Region " Type methods "

    ''' <summary>
    ''' Checks flexible types, then plastic plumbing, then air duct. Every other value, including
    ''' Undefined, HVACDuct and the service types, falls through to Rigid. For example
    ''' PolypropylenePipe_Push_Fit_Plumbing gives Drainage and HeatingSupply gives Rigid.
    ''' </summary>
    Public Shared Function PipeTypeFromSystemType(systemType As Types) As Piping.Products.PipeTable.tubeType

        Dim valuesOfFlexibleTipe = New List(Of Types)({Types.FlexiblePipe_ALUPEX, Types.FlexiblePipe_Copper, Types.FlexiblePipe_PEX})

        If valuesOfFlexibleTipe.Contains(systemType) Then Return Piping.Products.PipeTable.tubeType.Flexible
        If {Types.PVCPipe_Glue_Plumbing, Types.PolypropylenePipe_Push_Fit_Plumbing}.Contains(systemType) Then Return Piping.Products.PipeTable.tubeType.Drainage
        If {Types.FlexibleAirDuct}.Contains(systemType) Then Return Piping.Products.PipeTable.tubeType.FlexibleAirDuct
        Return Piping.Products.PipeTable.tubeType.Rigid
    End Function


    ''' <summary>
    ''' This check looks only at the tube type, not at CompatibleFittingTypes. Drainage accepts
    ''' only the drainage fitting types. Rigid and air-duct systems accept every
    ''' type except the two compression fittings, XL and drainage types included. Flexible systems
    ''' accept only those two.
    ''' </summary>
    Public Shared Function FittingTypeIsCompatibleWith(systemType As Types, fitType As FittingTypes) As Boolean

        ' A branch that does not return leaves the Select and reaches the final False; for example
        ' PVCPipe_Glue_Plumbing with Elbow90 is Drainage but not in the list, so the result is
        ' False.
        Select Case PipeTypeFromSystemType(systemType)
            Case Piping.Products.PipeTable.tubeType.Drainage
                If Array.IndexOf({FittingTypes.Coupling, FittingTypes.StopEnd, FittingTypes.Reducer, FittingTypes.Elbow105ForDrainage, FittingTypes.Elbow120ForDrainage, FittingTypes.Elbow135, FittingTypes.Elbow157ForDrainage, FittingTypes.Elbow87ForDrainage, FittingTypes.Taf135ForDrainage, FittingTypes.Taf157ForDrainage, FittingTypes.Taf87ForDrainage, FittingTypes.Cross67ForDrainage, FittingTypes.Cross67CornerForDrainage}, fitType) > -1 Then Return True
            Case Piping.Products.PipeTable.tubeType.Flexible
                If Array.IndexOf({FittingTypes.CompressionFemaleThread, FittingTypes.CompressionMaleThread}, fitType) > -1 Then Return True
            Case Else
                If Array.IndexOf({FittingTypes.CompressionFemaleThread, FittingTypes.CompressionMaleThread}, fitType) = -1 Then Return True
        End Select
        Return False

    End Function

    ''' <summary>
    ''' Reads the tube type from the assigned pipe model's table rather than from SystemType, so it
    ''' can disagree with PipeType, and PipeModel must be set before it is read.
    ''' </summary>
    Public ReadOnly Property IsRigid As Boolean
        Get
            Return Me.PipeModel.PipeTable.Type = PipeTable.TubeType.Rigid

        End Get
    End Property

    ''' <summary>
    ''' True for a flexible (spiral aluminium) air duct system, read from SystemType alone, so it
    ''' needs no PipeModel.
    ''' </summary>
    Public ReadOnly Property IsFlexibleAluminiumDuctType As Boolean
        Get
            Return Me.SystemType = Types.FlexibleAirDuct
        End Get
    End Property

    ''' <summary>
    ''' Passes through to the pipe model's table; like IsRigid, it dereferences PipeModel.
    ''' </summary>
    Public ReadOnly Property PipeTable As Products.PipeTable
        Get
            Return Me.PipeModel.PipeTable
        End Get
    End Property

#End Region


#End Region


End Class
