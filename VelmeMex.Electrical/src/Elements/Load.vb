' Describes the load at the end of a circuit and derives most of its electrical figures from the
' owning Circuit, that circuit's Pinakas and an optional linked sub-node instead of only from
' stored values. Getters check in a fixed order: a linked sub-panel's node wins, then incomer
' status, then a motor library model, and the stored wrapper value comes last. The Attributes
' properties turn these derived figures into small string dictionaries keyed "TERMINAL", "LINE_1",
' "LINE_2" and "POWER". Most getters dereference Circuit and Circuit.Pinakas, so the circuit link
' should be set before they are read.
Imports System.Drawing
Imports VelmeMex.TSystem
Imports VelmeMex.DataTypes
Imports VelmeMex.Products
Imports VelmeMex.Localization
Imports VelmeMex.Imaging
Imports VelmeMex.Applications

Namespace Elements
    Public Class Load : Implements ISerializable, IHasResources, INeedsInitialization, IHasProductReferences
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Links both ways by storing the circuit and registering this object as its Load. Settings
        ''' is not used here. A Nothing ParentCircuit throws on the second assignment.
        ''' </summary>
        Public Sub New(ByVal ParentCircuit As Circuit, ByVal Settings As Settings)
            Circuit = ParentCircuit
            Circuit.Load = Me
        End Sub
        ''' <summary>
        ''' Each new instance gets a fresh identity. The setter lets a stored identity replace it.
        ''' </summary>
        Private _GUID As Guid = System.Guid.NewGuid()
        Public Property guid() As Guid Implements ISerializable.guid
            Get
                Return _GUID
            End Get
            Set(ByVal Value As Guid)
                _GUID = Value
            End Set
        End Property
        ''' <summary>
        ''' Setting Circuit through this property does not update Circuit.Load. Only the
        ''' two-argument constructor does that.
        ''' </summary>
        Private _Circuit
        Public Property Circuit() As Circuit
            Get
                Return _Circuit
            End Get
            Set(ByVal value As Circuit)
                _Circuit = value
            End Set
        End Property
        ''' <summary>
        ''' Always returns exactly one reference, built from the motor model slot with Nothing as
        ''' the middle argument. It is returned even when the load is not a motor or no model is
        ''' chosen.
        ''' </summary>
        Public Function GetProductReferences() As System.Collections.Generic.IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
            Dim result As New Generic.List(Of IProductReference)
            result.Add(New ProductReference(Me, Nothing, _MotorModel))
            Return result
        End Function
        ''' <summary>
        ''' Both values are kept in wrappers. The properties below cast them to InstalledkWCategory
        ''' and LoadCriticality on the way out.
        ''' </summary>
        Private _kWCategory As New TInteger(1), _Criticality As New ObjectReference()
        Public Property kWCategory() As InstalledkWCategory
            Get
                Return _kWCategory.Value
            End Get
            Set(ByVal Value As InstalledkWCategory)
                _kWCategory.Value = Value
            End Set
        End Property
        Public Property Criticality() As LoadCriticality
            Get
                Return _Criticality.Obj
            End Get
            Set(ByVal Value As LoadCriticality)
                _Criticality.Obj = Value
            End Set
        End Property
        Private _SubNode As New ObjectReference()
        Public Property SubNode() As DistributionNode
            Get
                ' AndAlso binds tighter than OrElse, so the link is cleared when the load is not a
                ' sub-panel, when Circuit or its Pinakas is missing, or when the node is no longer
                ' in Pinakas.SubNodes on a circuit that is not an ExtraIncomer. For example, after
                ' a node is removed from the panel, the first read on a normal circuit permanently
                ' resets the stored reference to Nothing. Reading this property therefore has a
                ' side effect.
                If Not (LoadType = LoadTypes.SubPanel AndAlso Circuit IsNot Nothing AndAlso Circuit.Pinakas IsNot Nothing) OrElse Not Circuit.Pinakas.SubNodes.Contains(_SubNode.Obj) AndAlso Not Circuit.Role = Circuit.Roles.ExtraIncomer Then _SubNode.Obj = Nothing
                Return _SubNode.Obj
            End Get
            Set(ByVal value As DistributionNode)
                _SubNode.Obj = value
            End Set
        End Property
        Public ReadOnly Property FeedingSource() As Source
            Get
                ' Reads _SubNode directly and so skips the cleanup in the SubNode getter. It
                ' returns Nothing for non-extra-incomer circuits or when the stored object is not
                ' a Source. Circuit must be set.
                If Not Circuit.IsExtraIncomer Then
                    Return Nothing
                Else
                    Return TryCast(_SubNode.Obj, Source)
                End If
            End Get
        End Property
        Private _Name As New TString("")
        Public Property Name() As String
            Get
                ' For an extra-incomer sub-panel with a live link, the node's ShortName is shown
                ' and _Name is ignored. The setter still writes _Name.
                If Circuit.Role = Circuit.Roles.ExtraIncomer AndAlso LoadType = LoadTypes.SubPanel AndAlso SubNode IsNot Nothing Then Return SubNode.ShortName
                Return _Name.Value
            End Get
            Set(ByVal value As String)
                _Name.Value = value
            End Set
        End Property
        Private _TerminalLineName As New TString("")
        Public Property TerminalLineName() As String
            Get
                Return _TerminalLineName.Value
            End Get
            Set(ByVal value As String)
                _TerminalLineName.Value = value
            End Set
        End Property
        Private _SuppliedEquipmentName As New TString("")
        Public Property SuppliedEquipmentName() As String
            Get
                Return _SuppliedEquipmentName.Value
            End Get
            Set(ByVal value As String)
                _SuppliedEquipmentName.Value = value
            End Set
        End Property
        Private _NoOfConductors As New TInteger(3)
        ''' <summary>
        ''' Computed every time from the cable's poles, the circuit's phases and the separate N and
        ''' PE flags. _NoOfConductors is not read. Whenever Circuit is set, its Pinakas must be set
        ''' too.
        ''' </summary>
        Public ReadOnly Property NoOfConductors() As Integer
            Get
                ' With no circuit, or on a medium-voltage panel, the count is fixed at 3 without
                ' looking at the cable.
                If Circuit Is Nothing Then Return 3
                If Circuit.Pinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then Return 3
                Dim result As Integer
                Select Case Circuit.Cable.Poles()
                    ' With one pole, zero phases gives 2. Three phases starts at 5 and drops one
                    ' for each of the N and PE flags that is False: both True gives 5, one False
                    ' gives 4, both False gives 3. Any other phase count gives 3, or 2 when the PE
                    ' flag is False.
                    Case 1
                        If Circuit.Phases = 0 Then
                            result = 2
                        ElseIf Circuit.Phases = 3 Then
                            result = 5
                            Select Case True
                                Case Circuit.Cable.Grouping.NSeparateConductorCheck = False AndAlso Circuit.Cable.Grouping.PESeparateConductorCheck = True
                                    result = 4
                                Case Circuit.Cable.Grouping.NSeparateConductorCheck = True AndAlso Circuit.Cable.Grouping.PESeparateConductorCheck = False
                                    result = 4
                                Case Circuit.Cable.Grouping.NSeparateConductorCheck = False AndAlso Circuit.Cable.Grouping.PESeparateConductorCheck = False
                                    result = 3
                            End Select
                        Else
                            result = 3
                            Select Case True
                                Case Circuit.Cable.Grouping.PESeparateConductorCheck = False
                                    result = 2
                            End Select
                        End If
                    ' With three poles and three phases, the count starts at 3 and adds one per
                    ' flag that is set, so N True with PE False gives 4. Other phase counts give
                    ' 3.
                    Case 3
                        If Circuit.Phases = 3 Then
                            result = 3
                            Select Case True
                                Case Circuit.Cable.Grouping.NSeparateConductorCheck = False AndAlso Circuit.Cable.Grouping.PESeparateConductorCheck = True
                                    result = 4
                                Case Circuit.Cable.Grouping.NSeparateConductorCheck = True AndAlso Circuit.Cable.Grouping.PESeparateConductorCheck = False
                                    result = 4
                                Case Circuit.Cable.Grouping.NSeparateConductorCheck = True AndAlso Circuit.Cable.Grouping.PESeparateConductorCheck = True
                                    result = 5
                            End Select
                        Else
                            result = 3
                        End If
                    ' With four poles and three phases, the count is 4, or 5 when either flag is
                    ' set. Both Case branches assign 5, so their order does not matter.
                    Case 4
                        If Circuit.Phases = 3 Then
                            result = 4
                            Select Case True
                                Case Circuit.Cable.Grouping.PESeparateConductorCheck = True
                                    result = 5
                                Case Circuit.Cable.Grouping.NSeparateConductorCheck = True
                                    result = 5
                            End Select
                        End If
                    Case 5
                        result = 5
                End Select
                Return result

            End Get
        End Property
        Private _Phases As New TInteger(1)
        Public Property Phases() As Integer
            Get
                ' The order decides the result: a linked sub-node's phases win even on an incomer.
                ' Incomers and extra incomers then take the panel's phases, and only other loads
                ' use the stored value.
                If LoadType = LoadTypes.SubPanel AndAlso SubNode IsNot Nothing Then Return SubNode.Phases
                If Circuit IsNot Nothing AndAlso (Circuit.IsIncomer OrElse Circuit.IsExtraIncomer) Then Return Circuit.Pinakas.Phases
                Return _Phases.Value
            End Get
            Set(ByVal value As Integer)
                _Phases.Value = value
            End Set
        End Property
        Private _PhaseNo As New TInteger(1)
        Public Property PhaseNo() As PhaseNos
            Get
                ' On a single-phase panel the load always reports the panel's phase, whatever was
                ' stored. Circuit and its Pinakas must be set.
                If Circuit.Pinakas.Phases = DistributionNodePhases.One Then Return Circuit.Pinakas.PhaseNo
                Return CType(_PhaseNo.Value, PhaseNos)
            End Get
            Set(ByVal value As PhaseNos)
                _PhaseNo.Value = value
            End Set
        End Property
        Private _kW As New TDoubleU(1R, 4301, "", "N2", 0, , 0.1R)
        Public Property kW() As Double
            Get
                ' Incomers report the panel's kWFinalAbsorbed before any other rule is checked.
                ' For a linked sub-panel, a Pinakas gives its kWFinalAbsorbed and a Transformer
                ' gives its kW. A Source throws, and any other node type gives 0. GetType Is
                ' compares exact types, so a subclass of Pinakas or Transformer falls to 0.
                If Not Circuit Is Nothing AndAlso (Circuit.IsIncomer OrElse Circuit.IsExtraIncomer) Then Return Circuit.Pinakas.kWFinalAbsorbed
                If LoadType = LoadTypes.SubPanel AndAlso SubNode IsNot Nothing Then
                    If SubNode.GetType Is GetType(Pinakas) Then
                        Return CType(SubNode, Pinakas).kWFinalAbsorbed
                    ElseIf SubNode.GetType Is GetType(Transformer) Then
                        Return CType(SubNode, Transformer).kW
                    ElseIf SubNode.GetType Is GetType(Source) Then
                        Throw New Exception("kw function in load")
                    Else
                        Return 0R
                    End If
                End If
                ' Capacitors and metering devices always contribute 0 kW, whatever is stored. A
                ' motor uses its library model's kW only when the flag is on and a model is set;
                ' otherwise it falls through to the stored value.
                Select Case LoadType
                    Case LoadTypes.Capacitor, LoadTypes.Metering_Devices
                        Return 0R
                    Case LoadTypes.Motor
                        If MotorFromLibraryFlag Then If MotorModel IsNot Nothing Then Return MotorModel.KW
                End Select
                Return _kW.Value
            End Get
            Set(ByVal Value As Double)
                _kW.Value = Value
            End Set
        End Property
        Private _CosF As New TDoubleU(0.8R, -1, "", "N2", 0.1R, 1, 0.01R)
        Public Property CosF() As Double
            Get
                ' Follows kW for linked sub-panels but has no incomer rule. A node of any other
                ' type does not return 0 here; it falls through to the motor and stored-value
                ' checks.
                If LoadType = LoadTypes.SubPanel AndAlso SubNode IsNot Nothing Then
                    If SubNode.GetType Is GetType(Pinakas) Then
                        Return CType(SubNode, Pinakas).cosf
                    ElseIf SubNode.GetType Is GetType(Transformer) Then
                        Return CType(SubNode, Transformer).cosf
                    ElseIf SubNode.GetType Is GetType(Source) Then
                        Throw New Exception("cosf function in load")
                    End If
                End If
                Select Case LoadType
                    Case LoadTypes.Motor
                        If MotorFromLibraryFlag Then If MotorModel IsNot Nothing Then Return MotorModel.CosF
                End Select
                Return _CosF.Value
            End Get
            Set(ByVal Value As Double)
                _CosF.Value = Value
            End Set
        End Property
        Private _Diversity As New TDoubleU(1R, -1, "", "N2", 0, 1, 1)
        Public Property Diversity() As Double
            Get
                ' A linked sub-panel always reports diversity 1. The stored value is kept but not
                ' used until the link is gone.
                If LoadType = LoadTypes.SubPanel AndAlso SubNode IsNot Nothing Then Return 1R
                Return _Diversity.Value
            End Get
            Set(ByVal value As Double)
                _Diversity.Value = value
            End Set
        End Property
        Private _NoOfDistributedLoads As New TInteger(1)
        Public Property NoOfDistributedLoads() As Integer
            Get
                ' A linked sub-panel counts as a single load whatever was stored.
                If LoadType = LoadTypes.SubPanel AndAlso SubNode IsNot Nothing Then Return 1
                Return _NoOfDistributedLoads.Value
            End Get
            Set(ByVal value As Integer)
                _NoOfDistributedLoads.Value = value
            End Set
        End Property
        Private _LoadType As New TInteger(0)
        Public Property LoadType() As LoadTypes
            Get
                ' Stored as an integer, so a new load starts as whichever LoadTypes member has
                ' value 0.
                Return _LoadType.Value
            End Get
            Set(ByVal Value As LoadTypes)
                _LoadType.Value = Value
            End Set
        End Property
        Public ReadOnly Property LoadTypeName() As String
            Get
                ' Loads the localized dictionary for ResourceFile in the current language on every
                ' call and indexes it by the enum member's name. A missing key throws from the
                ' Dictionary indexer.
                Dim dDictionary As Generic.Dictionary(Of String, String) = ResourceFiles.LoadLocalizedObjectInfo(ResourceFile, Application.Current.Language)
                Return dDictionary(LoadType.ToString)
            End Get
        End Property
        Public ReadOnly Property LoadTypeImage() As Image
            Get
                ' Sub-panels default to the yellow panel icon. A Transformer node replaces it with
                ' the transformer icon, and a medium-voltage Pinakas with the red panel icon. Load
                ' types not listed return Nothing.
                Dim result As Image = Nothing
                Select Case LoadType
                    Case LoadTypes.Lighting
                        result = Utils.GetImage("Common\light-bulb.png")
                    Case LoadTypes.Motor
                        result = Utils.GetImage("Common\motor.png")
                    Case LoadTypes.Sockets
                        result = Utils.GetImage("Common\socket.png")
                    Case LoadTypes.SubPanel
                        result = Utils.GetImage("electrical\panel_yellow.png")
                        If SubNode IsNot Nothing Then
                            If SubNode.GetType Is GetType(Transformer) Then
                                result = Utils.GetImage("common\transformer.png")
                            ElseIf SubNode.GetType Is GetType(Pinakas) Then
                                Dim Panel As Pinakas = SubNode
                                If Panel.NodeVoltageType = NodeTypeID.MediumVoltage Then result = Utils.GetImage("electrical\panel_red.png")
                            End If
                        End If
                    Case LoadTypes.Metering_Devices
                        result = Utils.GetImage("Common\cable_voltage.png")
                    Case LoadTypes.Capacitor
                        result = Utils.GetImage("Common\capacitor.png")
                End Select
                Return result
            End Get
        End Property
        Private _OptionalRCD As New TBoolean(False)
        Public Property OptionalRCD() As Boolean
            Get
                Return _OptionalRCD.Value
            End Get
            Set(ByVal value As Boolean)
                _OptionalRCD.Value = value
            End Set
        End Property
        Private _Kind As New ObjectReference, _MotorModel As New ObjectReference
        ''' <summary>
        ''' Read by kW, CosF and GetProductReferences. It only takes effect in kW and CosF when
        ''' MotorFromLibraryFlag is True.
        ''' </summary>
        Public Property MotorModel() As Electrical.Products.ElectricMotorModel
            Get
                Return _MotorModel.Obj
            End Get
            Set(ByVal value As Electrical.Products.ElectricMotorModel)
                _MotorModel.Obj = value
            End Set
        End Property
        Private _StarterIndex As New TInteger(0)
        Public Property StarterIndex() As Starters
            Get
                Return CType(_StarterIndex.Value, Starters)
            End Get
            Set(ByVal value As Starters)
                _StarterIndex.Value = value
            End Set
        End Property
        Private _MotorFromLibraryFlag As New TBoolean(False)
        ''' <summary>
        ''' When True and MotorModel is set, kW and CosF come from the model instead of the stored
        ''' values.
        ''' </summary>
        Public Property MotorFromLibraryFlag() As Boolean
            Get
                Return _MotorFromLibraryFlag.Value
            End Get
            Set(ByVal value As Boolean)
                _MotorFromLibraryFlag.Value = value
            End Set
        End Property
        Public ReadOnly Property MotorStarterImage() As Image
            Get
                ' Any starter other than DOL, StarDelta or Reverse gets the two-speed picture.
                Select Case StarterIndex
                    Case Starters.DOL
                        Return Utils.GetImage("SwitchgearMaterials\direct_online_starter.jpg")
                    Case Starters.StarDelta
                        Return Utils.GetImage("SwitchgearMaterials\star_delta_starter.jpg")
                    Case Starters.Reverse
                        Return Utils.GetImage("SwitchgearMaterials\reverse_forward_starter.jpg")
                    Case Else
                        Return Utils.GetImage("SwitchgearMaterials\two_speed_starter.jpg")
                End Select
            End Get
        End Property
        Public ReadOnly Property MotorImage() As Image
            Get
                ' Only Phases equal to 1 gets the single-phase picture. Zero and three both get
                ' the other image.
                Select Case Phases
                    Case 1
                        Return Utils.GetImage("SwitchgearMaterials\motor_single_phase.jpg")
                    Case Else
                        Return Utils.GetImage("SwitchgearMaterials\motot cutaway.jpg")
                End Select
            End Get
        End Property
        Public ReadOnly Property MotorRatedVoltage() As Integer
            Get
                ' Without a circuit, or for single-phase motors, the result is 230. Otherwise the
                ' panel voltage is rounded up to the next step: for example, 415 fails the 230 and
                ' 400 tests and returns 500, and anything above 500 returns 660.
                If Circuit Is Nothing Then Return 230
                If Phases = 1 Then Return 230
                Select Case Circuit.Pinakas.Voltage
                    Case Is <= 230
                        Return 230
                    Case Is <= 400
                        Return 400
                    Case Is <= 500
                        Return 500
                    Case Is > 500
                        Return 660
                End Select
            End Get
        End Property
        Private _MotorStartUpFlag As New TBoolean(True)
        Public Property MotorStartupFlag() As Boolean
            Get
                Return _MotorStartUpFlag.Value
            End Get
            Set(ByVal value As Boolean)
                _MotorStartUpFlag.Value = value
            End Set
        End Property
        Private _MotorIStartToInRatio As New TDoubleU(7R, -1, "", "N1", 1, 100, 0.1R)
        Public Property MotorIStartToInRatio() As Double
            Get
                Return _MotorIStartToInRatio.Value
            End Get
            Set(ByVal value As Double)
                _MotorIStartToInRatio.Value = value
            End Set
        End Property
        Private _MotorStartupMaxDUPercent As New TDoubleU(10R, -1, "", "N1", 1, 100, 0.1R)
        Public Property MotorStartupMaxDUPercent() As Double
            Get
                Return _MotorStartupMaxDUPercent.Value
            End Get
            Set(ByVal value As Double)
                _MotorStartupMaxDUPercent.Value = value
            End Set
        End Property
        Private _libMotorDetailGUID As New TString("")
        Private _Capacitor_kVAr As New TDoubleU(5R, 5201, "", "N2", 0, , 0.1R)
        Public Property Capacitor_kVAr() As Double
            Get
                Return _Capacitor_kVAr.Value
            End Get
            Set(ByVal value As Double)
                _Capacitor_kVAr.Value = value
            End Set
        End Property
        Public ReadOnly Property NConst() As Double
            Get
                ' A star-delta motor gives 2, and every other load, including other motor
                ' starters, gives 1.
                If LoadType = LoadTypes.Motor AndAlso StarterIndex = Starters.StarDelta Then Return 2R
                Return 1R
            End Get
        End Property
        Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
            Get
                ' This key names the resource set that LoadTypeName reads.
                Return "Electrical.Elements.Load"
            End Get
        End Property
        ''' <summary>
        ''' Builds one "TERMINAL" entry listing conductor labels. Phases is compared against
        ''' DistributionNodePhases members, so the integer must match those enum values.
        ''' </summary>
        Public ReadOnly Property AttributesTerminals() As Generic.Dictionary(Of String, String)
            Get
                Dim Result As New Generic.Dictionary(Of String, String)
                Select Case Phases
                    Case DistributionNodePhases.Three
                        Select Case Circuit.Cable.Poles
                            ' Three-phase loads: five poles always list N and PE. With four poles,
                            ' PE-flag set lists N and PE, otherwise only PE. With one or three
                            ' poles, N and PE are appended only for the flags that are set.
                            Case 5
                                Result.Add("TERMINAL", "L1,L2,L3,N,PE")
                            Case 4
                                If Circuit.Cable.Grouping.PESeparateConductorCheck Then
                                    Result.Add("TERMINAL", "L1,L2,L3,N,PE")
                                Else
                                    Result.Add("TERMINAL", "L1,L2,L3,PE")
                                End If
                            Case 1, 3
                                If Circuit.Cable.Grouping.PESeparateConductorCheck And Circuit.Cable.Grouping.NSeparateConductorCheck Then
                                    Result.Add("TERMINAL", "L1,L2,L3,N,PE")
                                ElseIf Circuit.Cable.Grouping.PESeparateConductorCheck And Not Circuit.Cable.Grouping.NSeparateConductorCheck Then
                                    Result.Add("TERMINAL", "L1,L2,L3,PE")
                                ElseIf Not Circuit.Cable.Grouping.PESeparateConductorCheck And Circuit.Cable.Grouping.NSeparateConductorCheck Then
                                    Result.Add("TERMINAL", "L1,L2,L3,N")
                                Else
                                    Result.Add("TERMINAL", "L1,L2,L3")
                                End If
                            Case Else
                                ' Pole counts outside 1, 3, 4 and 5 produce the literal marker
                                ' "!!!!" instead of labels.
                                Result.Add("TERMINAL", "!!!!")
                        End Select
                    Case DistributionNodePhases.Continuous
                        Result.Add("TERMINAL", "L+,L-")
                    Case Else
                        ' Single-phase loads on a three-phase panel use the load's own PhaseNo,
                        ' formatted by its enum member name. With three poles they always add N
                        ' and PE; otherwise PE follows the flag. On any other panel, the panel's
                        ' PhaseNo is used with N and PE.
                        If Circuit.Pinakas.Phases = DistributionNodePhases.Three Then
                            Select Case Circuit.Cable.Poles
                                Case 3
                                    Result.Add("TERMINAL", String.Format("{0},N,PE", PhaseNo))
                                Case Else
                                    If Circuit.Cable.Grouping.PESeparateConductorCheck Then
                                        Result.Add("TERMINAL", String.Format("{0},N,PE", PhaseNo))
                                    Else
                                        Result.Add("TERMINAL", String.Format("{0},N", PhaseNo))
                                    End If
                            End Select
                        Else
                            Result.Add("TERMINAL", String.Format("{0},N,PE", Circuit.Pinakas.PhaseNo))
                        End If
                End Select
                Return Result
            End Get
        End Property
        ''' <summary>
        ''' Depends only on the phase count: 0 gives DC labels, 1 gives single-phase labels with N
        ''' and PE, and any other value gives the full three-phase set.
        ''' </summary>
        Public ReadOnly Property AttributesSecondIncomerTerminals() As Generic.Dictionary(Of String, String)
            Get
                Dim Result As New Generic.Dictionary(Of String, String)
                Select Case Phases
                    Case 0 '0
                        Result.Add("TERMINAL", "L+,L-")
                    Case 1 '1
                        Result.Add("TERMINAL", "L1,N,PE")
                    Case Else '3
                        Result.Add("TERMINAL", "L1,L2,L3,N,PE")
                End Select
                Return Result
            End Get
        End Property
        ''' <summary>
        ''' Returns an empty dictionary unless the load is a star-delta motor. Callers must handle
        ''' the missing "TERMINAL" key.
        ''' </summary>
        Public ReadOnly Property AttributesMotorStarDeltaExtraTerminals() As Generic.Dictionary(Of String, String)
            Get
                Dim Result As New Generic.Dictionary(Of String, String)
                If LoadType = LoadTypes.Motor AndAlso StarterIndex = Starters.StarDelta Then Result.Add("TERMINAL", "L1,L2,L3")
                Return Result
            End Get
        End Property
        Public ReadOnly Property AttributesComments() As Generic.Dictionary(Of String, String)
            Get
                Dim Result As New Generic.Dictionary(Of String, String)
                ' A sub-panel load must have a live SubNode here, because GetType is called on it.
                ' A transformer leaves POWER empty, while other nodes show Name and kW with two
                ' decimals. For example, 12.5 kW gives "P = 12.50 kW" with the current culture's
                ' separator.
                If LoadType = LoadTypes.SubPanel Then
                    If SubNode.GetType Is GetType(Transformer) Then
                        Dim Tra As Transformer = CType(SubNode, Transformer)
                        Result.Add("LINE_1", "To Power transformer")
                        Result.Add("LINE_2", Tra.NameWithData)
                        Result.Add("POWER", "")
                    Else
                        Result.Add("LINE_1", "ToDistributionSwitchBoard")
                        Result.Add("LINE_2", Name)
                        Result.Add("POWER", String.Format("P = {0:N2} kW", kW))
                    End If
                Else
                    ' Other loads split Name into two chunks using 25 as the limit. The result
                    ' must have at least two elements, since both indexes are read.
                    Dim arr() As String = StringFunctions.SplitInto2Chunks(Name, 25)
                    Result.Add("LINE_1", arr(0))
                    Result.Add("LINE_2", arr(1))
                    Result.Add("POWER", String.Format("P = {0:N2} kW", kW))
                End If
                Return Result
            End Get
        End Property
        ''' <summary>
        ''' Load needs no setup, so the interface method does nothing.
        ''' </summary>
        Public Sub Initialize() Implements INeedsInitialization.Initialize
        End Sub

    End Class
End Namespace
