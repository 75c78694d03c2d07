' Circuit models one line of a distribution board (Pinakas): a feeder, the board's incomer, or an
' extra incomer fed from another source. Each circuit owns a cable, a load, a measurement record
' and a list of switchgear materials. The shared functions NewFeeder, NewIncomer and
' NewExtraIncomer build circuits and pick default materials from the shared switchgear library
' according to the board's node voltage type. Initialize re-links the owned objects and prepares
' them with settings. Most read-only properties branch on Role, which is worked out from the board
' on every read, and walk the parent busbar tree to find residual-current devices, transformers,
' single-line numbers and upstream elements. Electrical values come from the cable or the board,
' and the display helpers turn them into labelled strings and dictionaries.
Imports VelmeMex.Applications, VelmeMex.DataTypes, VelmeMex.Localization, VelmeMex.TSystem, VelmeMex.Math, VelmeMex.Reflection, VelmeMex.FileSystem, VelmeMex.Serialization, VelmeMex.StringFunctions
Imports VelmeMex.Math.Util, VelmeMex.TSystem.ComponentModel
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Elements
<System.Diagnostics.DebuggerDisplay("{ToString}")>
Public Class Circuit : Inherits BusbarElement : Implements IHasResources
    ''' <summary>
    ''' Holds the Roles value that the factory functions assign; its initial 0 equals Roles.Feeder.
    ''' </summary>
    Private _Role As New TInteger(0)

    ''' <summary>
    ''' The field initializers create a Cable and a Load before this body runs, so both
    ''' back-references point to this circuit from construction onward.
    ''' </summary>
    Public Sub New()
        Me._Cable.Circuit = Me
        Me._Load.Circuit = Me
    End Sub

    ''' <summary>
    ''' The settings and the board are assigned before anything else, because the material selection
    ''' below reads i.Pinakas.NodeVoltageType. The cable is built as a feeder cable and calculated
    ''' at once. Materials depend on the node type. Low voltage gets either one 3-pole MCCB, or an
    ''' optional 2-pole disconnector plus an MCB. Medium voltage gets a fuse-disconnector and a
    ''' voltage-presence unit. A DC box gets a 2-pole cylindrical fuse. An AC box gets an MCB, a
    ''' type A 2-pole RCD and a 2-pole disconnector. Any other node type gets no materials.
    ''' </summary>
    Public Shared Function NewFeeder(ByVal pinakas As Pinakas, ByVal settings As Settings, Optional ByVal WithMCCB As Boolean = False, Optional ByVal WithSwitch As Boolean = False) As Circuit

        Dim i As New Circuit
        i._Role = New TInteger(Roles.Feeder)

        i._ElectricalSettings = settings

        i._Pinakas = pinakas

        'cable
        i.Cable = New Cable(i, Roles.Feeder, settings)
        ' The first argument has the same role as IncludeTrippingTimeCalculations in
        ' CalculateCable below, so tripping times are included in this first calculation.
        i.Cable.CalculateCable(True, False)

        'load
        i.Load = New Load(i, settings)

        'materials
        Dim [lib] As Libraries.SwitchgearMaterials = Libraries.SwitchgearMaterials.SharedLib
        ' New materials go into a local list first and are appended at the end, so the
        ' imprint-only pass below touches only the materials created here.
        Dim c As New ExtendedList(Of SwitchgearMaterial)

        Select Case i.Pinakas.NodeVoltageType
            Case NodeTypeID.LowVoltage
                If WithMCCB Then
                    ' When WithMCCB is True, the MCCB is the only device and WithSwitch is
                    ' ignored.
                    c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MCCB_3P_EU, Nothing), settings))
                Else
                    If WithSwitch Then c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.DIN_RAIL_DISCONNECTOR_2P, Nothing), settings))
                    ' This is the only default lookup in the function that passes settings to
                    ' GetDefaultMaterial; every other lookup passes Nothing.
                    c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MCB, settings), settings))
                End If
            Case NodeTypeID.MediumVoltage
                c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MV_FUSE_DISCONNECTOR, Nothing), settings))
                c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MV_VOLTAGE_PRESENCE, Nothing), settings))
            Case NodeTypeID.DCBox
                c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.CYLINDRICAL_FUSE_2P, Nothing), settings))
            Case NodeTypeID.ACBox
                c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MCB, Nothing), settings))
                c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.RCD_TYPE_A_2P, Nothing), settings))
                c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.DIN_RAIL_DISCONNECTOR_2P, Nothing), settings))
        End Select

        ' In imprint-only scope, each material whose library entry has details gets one detail
        ' picked in advance. An overcurrent-protection device takes the first entry of
        ' MaterialDetailsAscendingRatedValue(False, 10.0), and any other device takes the first
        ' detail in its list. A material with an empty detail list keeps its current
        ' LibMaterialDetails.
        If settings.ProjectScope = ScopeOfProject.ImprintOnly Then
            For Each material As SwitchgearMaterial In c
                If material.LibMaterial.MaterialDetails.Count > 0 Then
                    Select Case material.ApplicationField
                        Case Libraries.Material.ApplicationsField.OverCurrentProtection
                            Dim sameMD As TList(Of Libraries.MaterialDetails) = material.LibMaterial.MaterialDetailsAscendingRatedValue(False, 10.0)
                            ' If the filtered ascending list is empty, the overcurrent device's
                            ' LibMaterialDetails is left unchanged rather than falling back to the
                            ' first raw detail.
                            If sameMD.Count > 0 Then material.LibMaterialDetails = sameMD.Item(0)
                        Case Else
                            material.LibMaterialDetails = material.LibMaterial.MaterialDetails.Item(0)
                    End Select
                End If
            Next
        End If
        i._Materials.AddRange(c)

        Return i
    End Function
    ''' <summary>
    ''' Follows the same construction order as NewFeeder, except that the cable is not calculated
    ''' here and the load is named from loadName. The parent busbar is cleared, because an incomer
    ''' sits above the board's busbars. Low voltage gets either an MCCB with ammeters and current
    ''' transformers, or a type A RCD, a set of three 1-pole MCBs, a 3-pole plus neutral
    ''' disconnector and a 3-phase light indicator. Medium voltage gets a disconnector and a
    ''' voltage-presence unit. A DC box gets a disconnector and a surge arrester, and an AC box gets
    ''' only a surge arrester.
    ''' </summary>
    Public Shared Function NewIncomer(ByVal pinakas As Pinakas, ByVal settings As Settings, ByVal loadName As String,
                                      Optional ByVal circuitWithMCCB As Boolean = False) As Circuit
        Dim i As New Circuit
        i._Role = New TInteger(Roles.Incomer)

        i._ElectricalSettings = settings

        i._Pinakas = pinakas

        'cable
        i.Cable = New Cable(i, Roles.Incomer, settings)

        'load
        i.Load = New Load(i, settings)
        ' The circuit's Name property reads and writes Load.Name, so this sets the incomer's
        ' display name as well.
        i.Load.Name = loadName

        'incomer main BusBar
        i._BusBar = Nothing

        'materials
        Dim [lib] As Libraries.SwitchgearMaterials = Libraries.SwitchgearMaterials.SharedLib
        Dim c As New ExtendedList(Of SwitchgearMaterial)

        Select Case i.Pinakas.NodeVoltageType
            Case NodeTypeID.LowVoltage
                If circuitWithMCCB Then
                    c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MCCB_3P_EU, Nothing), settings))
                    c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.AMETERS_WITH_CTS, Nothing), settings))
                Else
                    c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.RCD_TYPE_A_2P, Nothing), settings))
                    c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.SET_THREE_MCB_1P, Nothing), settings))
                    c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.DIN_RAIL_DISCONNECTOR_3P_PLUS_N, Nothing), settings))
                    c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.LIGHT_INDICATOR_3P, Nothing), settings))
                End If
            Case NodeTypeID.MediumVoltage
                c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MV_DISCONNECTOR, Nothing), settings))
                c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MV_VOLTAGE_PRESENCE, Nothing), settings))
            Case NodeTypeID.DCBox
                c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.DIN_RAIL_DISCONNECTOR_2P, Nothing), settings))
                c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.SURGE_ARRESTER_2P, Nothing), settings))
            Case NodeTypeID.ACBox
                c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.SURGE_ARRESTER_2P, Nothing), settings))
        End Select

        ' Same imprint-only preselection as in NewFeeder, applied to the incomer materials just
        ' created.
        If settings.ProjectScope = ScopeOfProject.ImprintOnly Then
            For Each material As SwitchgearMaterial In c
                If material.LibMaterial.MaterialDetails.Count > 0 Then
                    Select Case material.ApplicationField
                        Case Libraries.Material.ApplicationsField.OverCurrentProtection
                            Dim sameMD As TList(Of Libraries.MaterialDetails) = material.LibMaterial.MaterialDetailsAscendingRatedValue(False, 10.0)
                            If sameMD.Count > 0 Then material.LibMaterialDetails = sameMD.Item(0)
                        Case Else
                            material.LibMaterialDetails = material.LibMaterial.MaterialDetails.Item(0)
                    End Select
                End If
            Next
        End If
        i._Materials.AddRange(c)

        Return i
    End Function
    ''' <summary>
    ''' Starts from a full incomer built with circuitWithMCCB True, then changes its role. For
    ''' medium-voltage boards, or when parentNode is not a Source, the inherited materials stay:
    ''' MCCB and ammeters at low voltage, or the medium-voltage pair. Otherwise the inherited list
    ''' is cleared and replaced by the single device that matches the source's ConnectionMode. Those
    ''' replacement materials do not go through the imprint-only preselection that NewIncomer
    ''' applied.
    ''' </summary>
    Public Shared Function NewExtraIncomer(ByVal pinakas As Pinakas, ByVal settings As Settings, ByVal name As String,
                                           ByVal parentNode As DistributionNode) As Circuit

        Dim i As Circuit = Circuit.NewIncomer(pinakas, settings, name, True)
        ' Overwrites the Incomer value set by NewIncomer.
        i._Role = New TInteger(Roles.ExtraIncomer)

        If pinakas.NodeVoltageType <> NodeTypeID.MediumVoltage Then
            Dim src As Source = TryCast(parentNode, Source)
            If src IsNot Nothing Then
                ' An inverter source gets a cosf of 1.0; any other source keeps the
                ' ExtraIncomerCosf initial value.
                If TypeOf (src) Is Inverter Then i.ExtraIncomerCosf = 1.0

                ' The inherited incomer materials are dropped before the connection-mode device is
                ' added, so the extra incomer ends up with exactly one device, or with none if the
                ' mode matches no case below.
                i._Materials.Clear()
                Dim [lib] As Libraries.SwitchgearMaterials = Libraries.SwitchgearMaterials.SharedLib

                Dim c As New ExtendedList(Of SwitchgearMaterial)
                Select Case src.ConnectionMode
                    Case Source.SouceConnectionModes.OneDisconnectorSwitch
                        c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.DIN_RAIL_DISCONNECTOR_2P, Nothing), settings))
                    Case Source.SouceConnectionModes.OneChangeOverSwitch
                        c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.AMETERS_WITH_CTS, Nothing), settings))
                    Case Source.SouceConnectionModes.OneMCCB_3P_25KA_WithElectronicUnit
                        c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MCCB_3P_EU, Nothing), settings))
                    Case Source.SouceConnectionModes.OneMCCB_4P_25KA_WithElectronicUnit
                        c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MCCB_4P_EU, Nothing), settings))
                    Case Source.SouceConnectionModes.OneMCCB_3P_25KA_WithThermoMagneticUnit
                        c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MCCB_3P_TMU, Nothing), settings))
                    Case Source.SouceConnectionModes.OneMCCB_4P_25KA_WithThermoMagneticUnit
                        c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MCCB_4P_TMU, Nothing), settings))
                    Case Source.SouceConnectionModes.OneMCCB_3P_25KA_WithThermoMagneticFixed
                        c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MCCB_3P_TM_FIXED, Nothing), settings))
                    Case Source.SouceConnectionModes.OneMCCB_4P_25KA_WithThermoMagneticFixed
                        c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MCCB_4P_TM_FIXED, Nothing), settings))
                    Case Source.SouceConnectionModes.OneMCB_3P_C_16KA
                        c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MCB_3P_C_16KA, Nothing), settings))
                    Case Source.SouceConnectionModes.OneMCB_4P_C_16KA
                        c.Add(New SwitchgearMaterial(i, [lib].GetDefaultMaterial(Libraries.Material.DefaultMaterials.MCB_4P_C_16KA, Nothing), settings))
                End Select
                i._Materials.AddRange(c)
            End If
        End If

        ' Already set by NewIncomer; assigning it again keeps the board reference explicit after
        ' the materials have been replaced.
        i._Pinakas = pinakas

        'load
        i._Load.LoadType = LoadTypes.SubPanel
        ' The load is marked as a sub-panel whose SubNode is the feeding node.
        ' GetEstimateOfQuantities and CalculateCable check for this sub-panel shape.
        i._Load.SubNode = parentNode

        Return i
    End Function
    ''' <summary>
    ''' The base initialisation runs first. The cable and load back-references are then restored to
    ''' this instance before the cable and each material are initialised with settings, so anything
    ''' they read through their circuit resolves to this object.
    ''' </summary>
    Public Overrides Sub Initialize(ByVal settings As Settings)
        MyBase.Initialize(settings)

        Me.Cable.Circuit = Me
        Me.Load.Circuit = Me

        Me.Cable.Initialize(settings)

        'material
        For Each mate As SwitchgearMaterial In Me.Materials
            ' Each material receives this circuit as its owner together with the settings.
            mate.Initialize(Me, settings)
        Next

        ' Caps the load power factor at 1.0 (a stored 1.05 becomes 1.0), while values at or below
        ' 1.0 pass through unchanged.
        Me.Load.CosF = System.Math.Min(Me.Load.CosF, 1.0)
    End Sub
    ''' <summary>
    ''' Values stored in _InIsGreaterThanCurrent; the default is Current_Ib.
    ''' </summary>
    Public Enum InIsGreaterThanCurrents
        Current_Ib
        Current_Imax
    End Enum
    ''' <summary>
    ''' Feeder, Incomer and ExtraIncomer take the values 0, 1 and 2, which are the numbers the
    ''' factories wrap in TInteger for _Role.
    ''' </summary>
    Public Enum Roles
        Feeder
        Incomer
        ExtraIncomer
        ''' <summary>An extra incomer, the same as ExtraIncomer.</summary>
        Extra = ExtraIncomer
    End Enum
    ''' <summary>
    ''' FinalExtraIncomerAfterSLNo reads these values. AtStart places the extra incomer before every
    ''' circuit, AtTheEnd places it after the last element of the main busbar, and Other places it
    ''' after the element numbered ExtraIncomerAfterSLNo.
    ''' </summary>
    Public Enum ExtraIncomerPositions
        AtStart
        AtTheEnd
        Other
    End Enum

#Region "======= Properties ================================================================================"
    ''' <summary>
    ''' GetAttributesForCommentBlock and GetAttributesForCommentBlockForExtraIncomer pass this key
    ''' to LoadLocalizedObjectInfo to get their localized labels.
    ''' </summary>
    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Electrical.Elements.Circuit"
        End Get
    End Property

    ''' <summary>
    ''' Expects OvercurrentMaterial to be set. The result is "Fuse" followed by the device's
    ''' Attribute2 when the overcurrent device is a fuse, and plain "Fuse" for any other device
    ''' type.
    ''' </summary>
    Public ReadOnly Property FuseFullName As String
        Get
            Dim s As String = "Fuse"
            Select Case OvercurrentMaterial.ProtectiveDevice
                Case Libraries.Material.ProtectiveDeviceTypes.Fuse
                    s = s & String.Format(" {0}", OvercurrentMaterial.Attribute2)
            End Select
            Return s
        End Get
    End Property

    ''' <summary>
    ''' The role is derived from the board on every read instead of from _Role. A circuit with no
    ''' board is a Feeder. The incomer check comes before the extra-incomer list check. Until the
    ''' board holds this circuit as IncomerCircuit or lists it among ExtraIncomerCircuits, even a
    ''' circuit built by NewIncomer reports Feeder.
    ''' </summary>
    Public ReadOnly Property Role As Roles
        Get
            If Pinakas Is Nothing Then Return Roles.Feeder

            Select Case True
                Case Pinakas.IncomerCircuit Is Me
                    Return Roles.Incomer
                Case Pinakas.ExtraIncomerCircuits.Contains(Me)
                    Return Roles.ExtraIncomer
                Case Else
                    Return Roles.Feeder
            End Select
        End Get
    End Property

    Private _Cable As New Cable
    ''' <summary>
    ''' The setter points the new cable's Circuit at this instance before storing it; a replaced
    ''' cable keeps whatever back-reference it had.
    ''' </summary>
    Public Property Cable As Cable
        Get
            Return Me._Cable
        End Get
        Set(value As Cable)
            value.Circuit = Me
            Me._Cable = value
        End Set
    End Property

    Private _Load As New Load
    ''' <summary>
    ''' Same back-reference rule as Cable. Load also carries the circuit's Name, Phases and PhaseNo
    ''' for feeders.
    ''' </summary>
    Public Property Load As Load
        Get
            Return Me._Load
        End Get
        Set(value As Load)
            value.Circuit = Me
            Me._Load = value
        End Set
    End Property

    Private _Measurement As New Measurement
    ''' <summary>
    ''' Unlike Cable and Load, the measurement gets no back-reference to the circuit.
    ''' </summary>
    Public Property Measurement As Measurement
        Get
            Return Me._Measurement
        End Get
        Set(value As Measurement)
            Me._Measurement = value
        End Set
    End Property

    ''' <summary>
    ''' Formats the residual-current device that protects this circuit as "{poles}x{rated}{unit}
    ''' {type}". For example, Poles 4, RatedValue 30, GroupUnit "mA" and RCDType "AC" give "4x30mA
    ''' AC". Extra incomers always get an empty string. The incomer reports the first RCD with
    ''' details among its own materials. Feeders search from the outside inward: the coupler level,
    ''' then the parent sub-busbar, then their own materials, and finally the board's incomer. The
    ''' result is "&gt;&gt;" when protection comes from an upstream device whose rating is not
    ''' repeated here.
    ''' </summary>
    Public ReadOnly Property RCDIn As String
        Get
            Select Case Role
                Case Roles.ExtraIncomer : Return ""
                Case Roles.Incomer
                    For Each material As SwitchgearMaterial In Pinakas.IncomerCircuit.Materials
                        If material.LibMaterial IsNot Nothing Then
                            If material.LibMaterial.IsResidualCurrentDevice Then
                                If material.LibMaterialDetails IsNot Nothing Then
                                    Return String.Format("{0}x{1}{2} {3}",
                                                         material.LibMaterial.Poles, material.LibMaterialDetails.RatedValue,
                                                         material.LibMaterial.GroupUnit, material.RCDType)
                                End If
                            End If
                        End If
                    Next
                Case Else
                    ' For the first circuit under a coupler, the coupler-level busbar is checked.
                    ' That is the grandparent when the circuit starts a sub-busbar hanging first
                    ' on the coupler, and the parent when the circuit sits directly on the
                    ' coupler.
                    If IsStartOfCoupler Then
                        If IsStartOfSubBusBar Then
                            For Each material As SwitchgearMaterial In ParentBusBar.ParentBusBar.Materials
                                If material.LibMaterial IsNot Nothing Then
                                    If material.LibMaterial.IsResidualCurrentDevice Then
                                        If material.LibMaterialDetails IsNot Nothing Then
                                            Return String.Format("{0}x{1}{2} {3}",
                                                        material.LibMaterial.Poles, material.LibMaterialDetails.RatedValue,
                                                        material.LibMaterial.GroupUnit, material.RCDType)
                                        End If
                                    End If
                                End If
                            Next
                        Else
                            For Each material As SwitchgearMaterial In ParentBusBar.Materials
                                If material.LibMaterial IsNot Nothing Then
                                    If material.LibMaterial.IsResidualCurrentDevice Then
                                        If material.LibMaterialDetails IsNot Nothing Then
                                            Return String.Format("{0}x{1}{2} {3}",
                                                        material.LibMaterial.Poles, material.LibMaterialDetails.RatedValue,
                                                        material.LibMaterial.GroupUnit, material.RCDType)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If

                    ' The first circuit of a sub-busbar reports the sub-busbar's RCD with its
                    ' rating. An RCD without details is skipped here but still produces ">>" in
                    ' the next check.
                    If IsStartOfSubBusBar Then
                        For Each material As SwitchgearMaterial In ParentBusBar.Materials
                            If material.LibMaterial IsNot Nothing Then
                                If material.LibMaterial.IsResidualCurrentDevice Then
                                    If material.LibMaterialDetails IsNot Nothing Then
                                        Return String.Format("{0}x{1}{2} {3}",
                                                        material.LibMaterial.Poles, material.LibMaterialDetails.RatedValue,
                                                        material.LibMaterial.GroupUnit, material.RCDType)
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' Any other circuit on a sub-busbar whose busbar carries an RCD returns ">>",
                    ' even when that RCD has no details. For example, the first circuit on a
                    ' sub-busbar whose RCD lacks details gets ">>" here rather than a rating.
                    If IsOnSubBusBar Then
                        For Each material As SwitchgearMaterial In ParentBusBar.Materials
                            If material.LibMaterial IsNot Nothing Then
                                If material.LibMaterial.IsResidualCurrentDevice Then
                                    Return ">>"
                                End If
                            End If
                        Next
                    End If

                    ' Only after every busbar-level check fails does the feeder's own RCD, with
                    ' its details, count.
                    For Each material As SwitchgearMaterial In Me._Materials
                        If material.LibMaterial IsNot Nothing Then
                            If material.LibMaterial.IsResidualCurrentDevice Then
                                If material.LibMaterialDetails IsNot Nothing Then
                                    Return String.Format("{0}x{1}{2} {3}",
                                                        material.LibMaterial.Poles, material.LibMaterialDetails.RatedValue,
                                                        material.LibMaterial.GroupUnit, material.RCDType)
                                End If
                            End If
                        End If
                    Next

                    ' The last fallback marks feeders protected by an RCD on the incomer with
                    ' ">>"; when no RCD is found anywhere, the property returns an empty string.
                    Dim mainCircuit As Circuit = Pinakas.IncomerCircuit
                    For Each material As SwitchgearMaterial In mainCircuit.Materials
                        If material.LibMaterial IsNot Nothing Then
                            If material.LibMaterial.IsResidualCurrentDevice Then Return ">>"
                        End If
                    Next
            End Select
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Returns an empty string when there is no overcurrent device, and otherwise the name of its
    ''' library characteristics group.
    ''' </summary>
    Public ReadOnly Property OvercurrentCharacteristicsGroupName As String
        Get
            Dim mat As SwitchgearMaterial = OvercurrentMaterial
            If mat IsNot Nothing Then
                Return mat.LibMaterial.CharacteristicsGroup.Name
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Starts from the name of the protective device enum, which becomes "RCBO" when the secondary
    ''' application field is residual-current protection. The curve letter is appended for MCBs. For
    ''' example, an MCB with letter C gives "MCB C", and the same MCB with residual protection gives
    ''' "RCBO C". Returns an empty string when there is no overcurrent device.
    ''' </summary>
    Public ReadOnly Property Overcurrent As String
        Get
            Dim overcurentString As String = ""
            Dim mat As SwitchgearMaterial = OvercurrentMaterial
            If mat IsNot Nothing Then
                overcurentString = mat.LibMaterial.ProtectiveDevice.ToString
                If mat.LibMaterial.SecondaryApplicationField = Libraries.Material.ApplicationsFieldSecond.ResidualCurrentProtection Then
                    overcurentString = "RCBO"
                End If
                Select Case mat.LibMaterial.ProtectiveDevice
                    Case Libraries.Material.ProtectiveDeviceTypes.MCB
                        overcurentString = String.Format("{0} {1}", overcurentString, mat.LibMaterial.CharacteristicsGroup.Letter)
                End Select
            End If
            Return overcurentString
        End Get
    End Property
    ''' <summary>
    ''' Expects OvercurrentMaterial to be set. An MCB gets its curve letter, and the string always
    ''' ends with I_cnFullName and In rounded to whole amperes. For example, curve B and an In of
    ''' 15.6 give "MCB B, &lt;I_cnFullName&gt;, In = 16A".
    ''' </summary>
    Public ReadOnly Property MCBFullName As String
        Get
            Dim s As String = "MCB"
            Select Case OvercurrentMaterial.ProtectiveDevice
                Case Libraries.Material.ProtectiveDeviceTypes.MCB
                    s = s & String.Format(" {0}", OvercurrentMaterial.LibMaterial.CharacteristicsGroup.Letter)
            End Select
            s = s & String.Format(", {0}, In = {1:N0}A", OvercurrentMaterial.LibMaterial.I_cnFullName, [In])

            Return s
        End Get
    End Property
    ''' <summary>
    ''' The settings are cast with CType, so settings of any other type throw instead of being
    ''' skipped, while Nothing only drops the unit part. An Electronic protection unit prints ",
    ''' EU", and every other unit prints ", TM". For example, Electronic, I_cu 25 and In 160 give
    ''' "MCCB, EU, Icu = 25 kA, In = 160A".
    ''' </summary>
    Public ReadOnly Property MCCBFullName As String
        Get
            Dim s As String = "MCCB"
            Dim mccbSetting As MCCBSettings = CType(OvercurrentMaterial.Settings, MCCBSettings)
            If mccbSetting IsNot Nothing Then
                Select Case mccbSetting.ProtectionUnit
                    Case MCCBSettings.MCCBProtectionUnits.Electronic
                        s = s & ", EU"
                    Case Else
                        s = s & ", TM"
                End Select
            End If
            s = s & String.Format(", Icu = {0:N0} kA", OvercurrentMaterial.LibMaterial.I_cu)
            s = s & String.Format(", In = {0:N0}A", [In])

            Return s
        End Get
    End Property
    ''' <summary>
    ''' Prints the I1 setting as a multiple of In. The multiplier stays 1.0 unless Adjustable_I1 is
    ''' set. The ampere value is read from the settings' I1 and is not recomputed here. For example,
    ''' I1_to_In 0.8, In 250 and I1 200 give "I1 = 0.80x250= 200 A". Returns an empty string without
    ''' MCCB settings.
    ''' </summary>
    Public ReadOnly Property MCCBSettingCurrent As String
        Get
            Dim s As String = ""
            Dim mccbSetting As MCCBSettings = CType(OvercurrentMaterial.Settings, MCCBSettings)
            If mccbSetting IsNot Nothing Then
                Dim i1_In As Double = 1.0
                If mccbSetting.Adjustable_I1 Then i1_In = mccbSetting.I1_to_In
                s = String.Format("I1 = {0:N2}x{1:N0}= {2:N0} A", i1_In, [In], mccbSetting.I1)
            End If
            Return s
        End Get
    End Property

    ''' <summary>
    ''' Follows the same search order as RCDIn but returns the numeric RCDIdn, with 0 when nothing
    ''' is found. The differences are these: it has no "&gt;&gt;" fallbacks, the incomer's RCD never
    ''' counts for feeders, the sub-busbar check does not require details, and a feeder's own
    ''' materials are consulted only when it does not start a sub-busbar.
    ''' </summary>
    Public ReadOnly Property RCDIdn As Integer
        Get
            Select Case Me.Role
                Case Roles.ExtraIncomer : Return 0
                Case Roles.Incomer
                    For Each material As SwitchgearMaterial In Pinakas.IncomerCircuit.Materials
                        If material.LibMaterial IsNot Nothing Then
                            If material.LibMaterial.IsResidualCurrentDevice Then
                                Return material.RCDIdn
                            End If
                        End If
                    Next
                Case Else
                    If IsStartOfCoupler Then
                        If IsStartOfSubBusBar Then
                            For Each material As SwitchgearMaterial In ParentBusBar.ParentBusBar.Materials
                                If material.LibMaterial IsNot Nothing Then
                                    If material.LibMaterial.IsResidualCurrentDevice Then
                                        If material.LibMaterialDetails IsNot Nothing Then
                                            Return material.RCDIdn
                                        End If
                                    End If
                                End If
                            Next
                        Else
                            For Each material As SwitchgearMaterial In ParentBusBar.Materials
                                If material.LibMaterial IsNot Nothing Then
                                    If material.LibMaterial.IsResidualCurrentDevice Then
                                        If material.LibMaterialDetails IsNot Nothing Then
                                            Return material.RCDIdn
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If

                    ' The first circuit of a sub-busbar takes the sub-busbar's RCD value. Any
                    ' other feeder, including one further down the same sub-busbar, looks only at
                    ' its own materials.
                    If IsStartOfSubBusBar Then
                        For Each material As SwitchgearMaterial In ParentBusBar.Materials
                            If material.LibMaterial IsNot Nothing Then
                                If material.LibMaterial.IsResidualCurrentDevice Then
                                    Return material.RCDIdn
                                End If
                            End If
                        Next
                    Else
                        For Each material As SwitchgearMaterial In Me._Materials
                            If material.LibMaterial IsNot Nothing Then
                                If material.LibMaterial.IsResidualCurrentDevice Then Return material.RCDIdn
                            End If
                        Next
                    End If


            End Select
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Takes the ratio of the first material whose library application field is Transformers and
    ''' defaults to 1.0. A circuit on a sub-busbar checks the sub-busbar's materials first and its
    ''' own materials only if none match. Any other circuit checks only its own materials.
    ''' </summary>
    Public ReadOnly Property TrafoRatio As Double
        Get
            Dim ratio As Double = 1.0
            If IsOnSubBusBar Then
                Dim flag As Boolean = False
                For Each material As SwitchgearMaterial In ParentBusBar.Materials
                    If material.LibMaterial IsNot Nothing Then
                        If material.LibMaterial.ApplicationField = Libraries.Material.ApplicationsField.Transformers Then
                            flag = True
                            ratio = material.TrafoRatio
                            Exit For
                        End If
                    End If
                Next
                If flag = False Then
                    For Each material As SwitchgearMaterial In Me._Materials
                        If material.LibMaterial IsNot Nothing Then
                            If material.LibMaterial.ApplicationField = Libraries.Material.ApplicationsField.Transformers Then
                                ratio = material.TrafoRatio
                                Exit For
                            End If
                        End If
                    Next
                End If
            Else
                For Each material As SwitchgearMaterial In Me._Materials
                    If material.LibMaterial IsNot Nothing Then
                        If material.LibMaterial.ApplicationField = Libraries.Material.ApplicationsField.Transformers Then
                            ratio = material.TrafoRatio
                            Exit For
                        End If
                    End If
                Next
            End If
            Return ratio
        End Get
    End Property

    ''' <summary>
    ''' The manual-In flag lives on the cable, so it stays with the cable object.
    ''' </summary>
    Public Overrides Property InManuallyFlag As Boolean
        Get
            Return Me.Cable.InManuallyFlag
        End Get
        Set(value As Boolean)
            Me.Cable.InManuallyFlag = value
        End Set
    End Property
    ''' <summary>
    ''' The incomer's user In is stored on the board as InIncomerUser; feeders and extra incomers
    ''' keep theirs on the cable.
    ''' </summary>
    Public Overrides Property InUser As Double
        Get
            Select Case Role
                Case Roles.Incomer : Return Pinakas.InIncomerUser
                Case Else : Return Cable.InUser
            End Select
        End Get
        Set(value As Double)
            Select Case Role
                Case Roles.Incomer : Pinakas.InIncomerUser = value
                Case Else : Cable.InUser = value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Stored as a TInteger and converted to and from the enum on access; the default is
    ''' Current_Ib.
    ''' </summary>
    Private _InIsGreaterThanCurrent As New TInteger(Circuit.InIsGreaterThanCurrents.Current_Ib)
    Public Property InIsGreaterThanCurrent As Circuit.InIsGreaterThanCurrents
        Get
            Return CType(_InIsGreaterThanCurrent.Value, Circuit.InIsGreaterThanCurrents)
        End Get
        Set(value As Circuit.InIsGreaterThanCurrents)
            _InIsGreaterThanCurrent.Value = value
        End Set
    End Property

    Private _ExtraIncomerPosition As New TInteger(Circuit.ExtraIncomerPositions.AtTheEnd)
    Private _ExtraIncomerAfterSLNo As New TInteger(0)
    ''' <summary>
    ''' NewExtraIncomer overwrites this value with 1.0 for inverter sources; other extra incomers
    ''' keep the initial value.
    ''' </summary>
    Private _ExtraIncomerCosf As New TDoubleU(0.8, -1, "", "N2", 0.1, 1, 0.01)
    Public Property ExtraIncomerPosition As Circuit.ExtraIncomerPositions
        Get
            Return CType(Me._ExtraIncomerPosition.Value, ExtraIncomerPositions)
        End Get
        Set(value As Circuit.ExtraIncomerPositions)
            Me._ExtraIncomerPosition.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Read only when ExtraIncomerPosition is Other, or when AtTheEnd finds nothing to attach to.
    ''' </summary>
    Public Property ExtraIncomerAfterSLNo As Integer
        Get
            Return Me._ExtraIncomerAfterSLNo.Value
        End Get
        Set(value As Integer)
            Me._ExtraIncomerAfterSLNo.Value = value
        End Set
    End Property
    Public Property ExtraIncomerCosf As Double
        Get
            Return Me._ExtraIncomerCosf.Value
        End Get
        Set(value As Double)
            Me._ExtraIncomerCosf.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Resolves the single-line number after which this extra incomer is drawn. AtStart gives 0,
    ''' the incomer's number. AtTheEnd and Other work as follows: AtTheEnd attaches to the deepest
    ''' trailing empty coupler or to the last circuit, and Other maps the requested number so that
    ''' the extra incomer never lands inside a sub-busbar.
    ''' </summary>
    Public ReadOnly Property FinalExtraIncomerAfterSLNo As Integer
        Get
            If Me.ExtraIncomerPosition = ExtraIncomerPositions.AtStart Then Return 0

            Dim allCircuits As List(Of Circuit) = Me.Pinakas.AllCircuitsPlusIncomer
            If Me.ExtraIncomerPosition = ExtraIncomerPositions.AtTheEnd Then
                ' TryCast yields Nothing when the main busbar ends with a circuit, which skips the
                ' descent below.
                Dim lastElement As BusBar = TryCast(Me.Pinakas.MainBusbar.BusBarElements.LastItem, BusBar)

                ' Walks into nested couplers through their last element while each coupler still
                ' has children.
                While lastElement IsNot Nothing AndAlso lastElement.IsCoupler AndAlso lastElement.BusBarElements.Count > 0
                    lastElement = TryCast(lastElement.BusBarElements.LastItem, BusBar)
                End While
                ' A trailing empty coupler has no circuits to follow, so its own number is used.
                If lastElement IsNot Nothing AndAlso lastElement.IsCoupler AndAlso lastElement.BusBarElements.Count = 0 Then Return lastElement.SingleLineNo

                ' Otherwise the extra incomer follows the last entry of AllCircuitsPlusIncomer.
                If allCircuits.Count > 0 Then Return allCircuits(allCircuits.Count - 1).SingleLineNo
            End If

            For Each cir As Circuit In allCircuits
                If cir.SingleLineNo = Me.ExtraIncomerAfterSLNo Then
                    If cir.ParentBusBar Is Nothing OrElse cir.ParentBusBar.IsMainBusBar OrElse cir.ParentBusBar.IsCoupler Then Return Me.ExtraIncomerAfterSLNo

                    ' When the requested circuit sits on a sub-busbar, the result moves to the
                    ' last circuit of that sub-busbar. For example, a request for 5 on a
                    ' sub-busbar holding 4, 5 and 6 resolves to 6.
                    If cir.ParentBusBar.GetCircuits.Count > 0 Then Return cir.ParentBusBar.GetCircuits.LastItem.SingleLineNo
                End If
            Next

            ' A requested number that belongs to a coupler rather than a circuit is accepted as it
            ' stands.
            For Each cp As BusBar In Me.Pinakas.MainBusbar.GetCouplersRecursive
                If cp.SingleLineNo = Me.ExtraIncomerAfterSLNo Then Return Me.ExtraIncomerAfterSLNo
            Next

            ' Any unmatched number falls back to the last circuit. This line expects
            ' AllCircuitsPlusIncomer to be non-empty, because it indexes Count - 1.
            Return allCircuits(allCircuits.Count - 1).SingleLineNo
        End Get
    End Property

    ''' <summary>
    ''' Ib, Iz, Ir and Imotor come straight from the cable's last calculation, so they are current
    ''' only after CalculateCable has run.
    ''' </summary>
    Public Overrides ReadOnly Property Ib As Double
        Get
            Return Cable.Ib
        End Get
    End Property
    Public ReadOnly Property Iz As Double
        Get
            Return Cable.Iz
        End Get
    End Property
    Public ReadOnly Property Ir As Double
        Get
            Return Cable.Ir
        End Get
    End Property
    Public Overrides ReadOnly Property Imotor As Double
        Get
            Return Cable.Imotor
        End Get
    End Property
    ''' <summary>
    ''' The incomer's rated current comes from the board's InIncomer; extra incomers and feeders
    ''' both use the cable's I_n.
    ''' </summary>
    Public Overrides ReadOnly Property [In] As Double
        Get
            If Me.IsIncomer Then
                Return Pinakas.InIncomer
            ElseIf Me.IsExtraIncomer Then
                Return Me.Cable.I_n
            Else
                Return Me.Cable.I_n
            End If
        End Get
    End Property
    ''' <summary>
    ''' Incomers and extra incomers return the cable's I_n. Feeders start from the user In when
    ''' InManuallyFlag is set and from the cable's I_n otherwise. For an MCCB or ACB, that value is
    ''' replaced by I1 from the device's MCCBSettings, which are dereferenced without a null check.
    ''' </summary>
    Public Overrides ReadOnly Property I1 As Double
        Get
            If Me.Role = Roles.Incomer Or Me.Role = Roles.ExtraIncomer Then Return Me.Cable.I_n

            Dim i1Value As Double = If(Me.InManuallyFlag, Me.Cable.InUser, Me.Cable.I_n)
            If Me.OvercurrentMaterial IsNot Nothing Then
                If Me.OvercurrentMaterial.ProtectiveDevice = Libraries.Material.ProtectiveDeviceTypes.MCCB Or Me.OvercurrentMaterial.ProtectiveDevice = Libraries.Material.ProtectiveDeviceTypes.ACB Then
                    Dim mccb As MCCBSettings = CType(Me.OvercurrentMaterial.Settings, MCCBSettings)
                    i1Value = mccb.I1
                End If
            End If
            Return i1Value
        End Get
    End Property
    ''' <summary>
    ''' Multiplies In by a factor that depends on the MCB curve: Z gives 3, B gives 5, C gives 10,
    ''' and K and D give 20. Curve A has an empty case and keeps the initial 5 x In. For example, In
    ''' 16 on curve C gives 160. MCCBs and ACBs return I3 from their settings, and every other
    ''' device or a missing device gives 5 x In. In here is the In property, so an incomer uses the
    ''' board's InIncomer.
    ''' </summary>
    Public ReadOnly Property I5 As Double
        Get
            Dim i5Value As Double = 5.0 * [In]
            If Me.OvercurrentMaterial IsNot Nothing Then
                Select Case Me.OvercurrentMaterial.ProtectiveDevice
                    Case Libraries.Material.ProtectiveDeviceTypes.MCB
                        Select Case Me.OvercurrentMaterial.CharacteristicsGroup.DeviceType
                            Case Libraries.CharacteristicsGroup.DeviceTypes.MCB_Curve_A
                            Case Libraries.CharacteristicsGroup.DeviceTypes.MCB_Curve_Z : i5Value = 3.0 * [In]
                            Case Libraries.CharacteristicsGroup.DeviceTypes.MCB_Curve_B : i5Value = 5.0 * [In]
                            Case Libraries.CharacteristicsGroup.DeviceTypes.MCB_Curve_C : i5Value = 10.0 * [In]
                            Case Libraries.CharacteristicsGroup.DeviceTypes.MCB_Curve_K, Libraries.CharacteristicsGroup.DeviceTypes.MCB_Curve_D
                                i5Value = 20.0 * [In]
                        End Select
                    Case Libraries.Material.ProtectiveDeviceTypes.MCCB, Libraries.Material.ProtectiveDeviceTypes.ACB
                        Dim mccb As MCCBSettings = CType(Me.OvercurrentMaterial.Settings, MCCBSettings)
                        i5Value = mccb.I3
                    Case Else
                        i5Value = 5.0 * [In]
                End Select
            End If
            Return i5Value
        End Get
    End Property
    ''' <summary>
    ''' Divides LowVoltageULN by the sum of the board's r and the cable's Z. For example, 230
    ''' divided by (0.1 + 0.4) gives 460.
    ''' </summary>
    Public ReadOnly Property Io As Double
        Get
            Return _ES.LowVoltageULN / (Pinakas.r + Cable.Z)
        End Get
    End Property

    Public Property SingleLineNoFlag As Boolean
        Get
            Return Me._SingleLineNoFlag.Value
        End Get
        Set(value As Boolean)
            Me._SingleLineNoFlag.Value = value
        End Set
    End Property
    Protected _SingleLineNoFlag As New TBoolean(False)
    ''' <summary>
    ''' Returns the user-entered label when SingleLineNoFlag is set and the computed SingleLineNo
    ''' otherwise; the number is converted implicitly to String.
    ''' </summary>
    Public ReadOnly Property SingleLineNoFinal As String
        Get
            If Me.SingleLineNoFlag Then Return Me.SingleLineNoByUser
            Return Me.SingleLineNo
        End Get
    End Property
    Public Property SingleLineNoByUser As String
        Get
            Return Me._SingleLineNoByUser.Value
        End Get
        Set(value As String)
            Me._SingleLineNoByUser.Value = value
        End Set
    End Property
    Protected _SingleLineNoByUser As New TString("")

    ''' <summary>
    ''' Each schema gives a calculated value a label and a number format (N1, or N0 for Ikmin) and
    ''' is paired with a unit code.
    ''' </summary>
    Private _RCDIdnSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "IΔn", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
    Private _RCDIdnUnit As Integer = 4701
    Private _IbSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Ib", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
    Private _IbUnit As Integer = 4101
    Private _IzSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Iz", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
    Private _IzUnit As Integer = 4101
    Private _IrSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Ir", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
    Private _IrUnit As Integer = 4101
    Private _InSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "In", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
    Private _InUnit As Integer = 4101
    Private _I1Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "I1/In", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
    Private _I1Unit As Integer = 4101
    Private _IkminSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Ikmin", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")

    ''' <summary>
    ''' Extra incomers have no stored busbar, so their parent is derived from
    ''' FinalExtraIncomerAfterSLNo. A matching circuit on the main busbar or on a coupler gives that
    ''' busbar. A matching circuit on a sub-busbar gives the sub-busbar's own parent, so the extra
    ''' incomer hangs beside the sub-busbar. A matching coupler number gives that coupler, and
    ''' anything else gives the main busbar. Every other role returns the stored _BusBar.
    ''' </summary>
    Public Overrides ReadOnly Property ParentBusBar As BusBar
        Get
            If Role = Roles.ExtraIncomer Then
                For Each cir As Circuit In Pinakas.AllCircuitsPlusIncomer
                    If cir.ParentBusBar IsNot Nothing Then
                        If cir.SingleLineNo = FinalExtraIncomerAfterSLNo Then
                            If cir.ParentBusBar.IsMainBusBar OrElse cir.ParentBusBar.IsCoupler Then Return cir.ParentBusBar
                            Return cir.ParentBusBar.ParentBusBar
                        End If
                    End If
                Next
                For Each cp As BusBar In Pinakas.MainBusbar.GetCouplersRecursive
                    If cp.SingleLineNo = FinalExtraIncomerAfterSLNo Then Return cp
                Next
                Return Pinakas.MainBusbar
            Else
                Return Me._BusBar
            End If
        End Get
    End Property

    ''' <summary>
    ''' Collects, in board order, the extra incomers whose resolved position equals this element's
    ''' single-line number. For the incomer, with number 0, these are the extra incomers placed
    ''' AtStart.
    ''' </summary>
    Public ReadOnly Property TrailingExtraIncomers As List(Of Circuit)
        Get
            Dim els As New List(Of Circuit)
            For Each cir As Circuit In Pinakas.ExtraIncomerCircuits
                If cir.FinalExtraIncomerAfterSLNo = SingleLineNo Then els.Add(cir)
            Next
            Return els
        End Get
    End Property

    ''' <summary>
    ''' The incomer crosses to the upstream board, taken from ParentPinakas or, when that is
    ''' Nothing, from GetUpStreamPinakas; with no upstream board the list starts empty. A
    ''' low-voltage upstream board is searched for the circuit that feeds this board. Any other
    ''' upstream board is searched for the circuit that feeds this board's ParentNode. The chain
    ''' then continues from that circuit, or from the upstream board's incomer when none is found.
    ''' Feeders and extra incomers continue from their parent busbar. This circuit is appended last
    ''' when IncludeMyself is True.
    ''' </summary>
    Public Overrides Function GetRecursiveUpStreamBusbarElements(Optional ByVal IncludeMyself As Boolean = True) As System.Collections.Generic.List(Of BusbarElement)
        Dim l As List(Of BusbarElement)
        Select Case Me.Role
            Case Roles.Incomer
                Dim upstreamPinakas As Pinakas = Pinakas.ParentPinakas
                If upstreamPinakas Is Nothing Then upstreamPinakas = Pinakas.GetUpStreamPinakas
                If upstreamPinakas Is Nothing Then
                    l = New List(Of BusbarElement)
                Else
                    Dim connectingLowVoltageNodeCircuit As Circuit = Nothing
                    If upstreamPinakas.NodeVoltageType = VelmeMex.Electrical.NodeTypeID.LowVoltage Then
                        connectingLowVoltageNodeCircuit = upstreamPinakas.SubNodeConnectionCircuit(Pinakas)
                    Else
                        connectingLowVoltageNodeCircuit = upstreamPinakas.SubNodeConnectionCircuit(Pinakas.ParentNode)
                    End If

                    'if there is an LowVoltage node in the upsteamPinakas add its all upstream elements,
                    'otherwise add all the upstream elements of the upstream Pinakas incomer
                    If connectingLowVoltageNodeCircuit IsNot Nothing Then
                        l = connectingLowVoltageNodeCircuit.GetRecursiveUpStreamBusbarElements(True)
                    Else
                        l = upstreamPinakas.IncomerCircuit.GetRecursiveUpStreamBusbarElements(True)
                    End If
                End If
            Case Roles.ExtraIncomer
                l = ParentBusBar.GetRecursiveUpStreamBusbarElements(True)
            Case Else
                l = ParentBusBar.GetRecursiveUpStreamBusbarElements(True)
        End Select
        If IncludeMyself Then l.Add(Me)
        Return l
    End Function

    ''' <summary>
    ''' Only feeders report a position: the getter returns the 0-based IndexOf in the parent busbar.
    ''' The setter takes a 1-based position, so a value of 3 reinserts the circuit at index 2. The
    ''' setter ignores values below 1 and incomer or extra-incomer circuits.
    ''' </summary>
    Public Overrides Property SortNo As Integer
        Get
            Select Case Me.Role
                Case Roles.Feeder
                    Return Me.ParentBusBar.BusBarElements.IndexOf(Me)
            End Select
            Return 0
        End Get
        Set(value As Integer)
            If value < 1 OrElse Me.IsIncomer OrElse Me.IsExtraIncomer Then Exit Property
            ' The circuit is removed before it is inserted, so it never appears twice in
            ' BusBarElements.
            If Me.ParentBusBar.BusBarElements.Contains(Me) Then Me.ParentBusBar.BusBarElements.Remove(Me)
            Me.ParentBusBar.BusBarElements.Insert(value - 1, Me)
        End Set
    End Property
    Public Overrides Property Name As String
        Get
            Return Me.Load.Name
        End Get
        Set(value As String)
            Me.Load.Name = value
        End Set
    End Property
    ''' <summary>
    ''' The incomer is 0, and extra incomers use their 1-based position in ExtraIncomerCircuits (0
    ''' if not listed). A feeder starts from its busbar's number, plus 1 under a coupler, and adds
    ''' the count of earlier circuits, with each earlier sub-busbar counted by all its recursive
    ''' circuits. For example, under coupler 7, with one circuit and a sub-busbar of three circuits
    ''' before it, the feeder gets 8 + 4 = 12.
    ''' </summary>
    Public Overrides ReadOnly Property SingleLineNo As Integer
        Get
            Select Case Me.Role
                Case Roles.Incomer
                    Return 0
                Case Roles.ExtraIncomer
                    Return Me.Pinakas.ExtraIncomerCircuits.IndexOf(Me) + 1
                Case Else
                    Dim fathersSingLineNumber As Integer = ParentBusBar.SingleLineNo
                    If ParentBusBar.IsCoupler Then fathersSingLineNumber += 1
                    Dim iCircuit As Integer = 0
                    For Each el As BusbarElement In Me.ParentBusBar.BusBarElements
                        If el.Equals(Me) Then Exit For
                        If TypeOf (el) Is Circuit Then
                            iCircuit += 1
                        ElseIf TypeOf (el) Is BusBar Then
                            iCircuit += (CType(el, BusBar)).GetCircuitsRecursive.Count
                        End If
                    Next
                    Return fathersSingLineNumber + iCircuit
            End Select
        End Get
    End Property
    ''' <summary>
    ''' The getter reads the board's phases only for the incomer and reads the load's phases for
    ''' extra incomers. The setter, however, writes the board's phases for both incomers and extra
    ''' incomers.
    ''' </summary>
    Public Overrides Property Phases As Integer
        Get
            Select Case Me.Role
                Case Circuit.Roles.Incomer : Return Me.Pinakas.Phases
                Case Else : Return Me.Load.Phases
            End Select
        End Get
        Set(value As Integer)
            Select Case Me.Role
                Case Circuit.Roles.Incomer, Circuit.Roles.ExtraIncomer
                    Me.Pinakas.Phases = value
                Case Else
                    Me.Load.Phases = value
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Incomers and extra incomers always report L1, and a value set on them is discarded.
    ''' </summary>
    Public Overrides Property PhaseNo As PhaseNos
        Get
            Select Case Me.Role
                Case Circuit.Roles.Incomer, Circuit.Roles.ExtraIncomer
                    Return PhaseNos.L1
                Case Else : Return Me.Load.PhaseNo
            End Select
        End Get
        Set(value As PhaseNos)
            Select Case Me.Role
                Case Circuit.Roles.Incomer, Circuit.Roles.ExtraIncomer
                Case Else
                    Me.Load.PhaseNo = value
            End Select
        End Set
    End Property
    Public Overrides ReadOnly Property Power As Double
        Get
            Return Me.Load.kW
        End Get
    End Property
    ''' <summary>
    ''' Scales the load's kW by its diversity factor; for example, 10 kW at 0.7 gives 7.
    ''' </summary>
    Public Overrides ReadOnly Property DiversityKW As Double
        Get
            Return Me.Load.kW * Me.Load.Diversity
        End Get
    End Property

    Public ReadOnly Property IsIncomer As Boolean
        Get
            Return Me.Role = Roles.Incomer
        End Get
    End Property
    Public ReadOnly Property IsExtraIncomer As Boolean
        Get
            Return Me.Role = Roles.ExtraIncomer
        End Get
    End Property
    ''' <summary>
    ''' True only when this circuit's RisoWith is 0 and some circuit before it in
    ''' AllCircuitsPlusIncomer has a positive value. A circuit with its own measurement always gets
    ''' False.
    ''' </summary>
    Public ReadOnly Property IsPreviousMeasurementRisoWith As Boolean
        Get
            If Me.Measurement.RisoWith = 0.0 Then
                For Each cir As Circuit In Me.Pinakas.AllCircuitsPlusIncomer
                    If cir.Equals(Me) Then Exit For
                    If cir.Measurement.RisoWith > 0.0 Then Return True
                Next
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Same rule as the RisoWith check, applied to RisoWithout.
    ''' </summary>
    Public ReadOnly Property IsPreviousMeasurementRisoWithout As Boolean
        Get
            If Me.Measurement.RisoWithout = 0.0 Then
                For Each cir As Circuit In Me.Pinakas.AllCircuitsPlusIncomer
                    If cir.Equals(Me) Then Exit For
                    If cir.Measurement.RisoWithout > 0.0 Then Return True
                Next
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Incomers, extra incomers and sub-panel feeders are not final circuits; every other feeder
    ''' is.
    ''' </summary>
    Public ReadOnly Property IsFinalCircuit As Boolean
        Get
            If Me.Role = Roles.Incomer OrElse IsExtraIncomer Then Return False
            If Me.Load.LoadType = LoadTypes.SubPanel Then Return False
            Return True
        End Get
    End Property
    ''' <summary>
    ''' True for the first entry of GetCircuits on a busbar that is neither the main busbar nor a
    ''' coupler.
    ''' </summary>
    Public ReadOnly Property IsStartOfSubBusBar As Boolean
        Get
            Return (ParentBusBar IsNot Nothing AndAlso Not ParentBusBar.IsMainBusBar AndAlso ParentBusBar.GetCircuits.Count > 0 AndAlso ParentBusBar.GetCircuits.Item(0).Equals(Me) AndAlso Not ParentBusBar.IsCoupler)
        End Get
    End Property
    ''' <summary>
    ''' Only circuits after this one count; busbars that follow it on the same parent do not make it
    ''' non-last.
    ''' </summary>
    Public ReadOnly Property IsLastCircuitOnBusBar As Boolean
        Get
            For i As Integer = ParentBusBar.BusBarElements.IndexOf(Me) + 1 To ParentBusBar.BusBarElements.Count - 1
                Dim element As BusbarElement = ParentBusBar.BusBarElements.Item(i)
                If TypeOf (element) Is Circuit Then Return False
            Next
            Return True
        End Get
    End Property
    ''' <summary>
    ''' The four position checks below split by busbar kind. A sub-busbar is neither main nor a
    ''' coupler, a coupler is not main, and the main busbar is its own case. A circuit without a
    ''' parent busbar matches none of them.
    ''' </summary>
    Public ReadOnly Property IsOnSubBusBar As Boolean
        Get
            Return (ParentBusBar IsNot Nothing AndAlso Not ParentBusBar.IsMainBusBar AndAlso ParentBusBar.GetCircuits.Contains(Me) AndAlso Not ParentBusBar.IsCoupler)
        End Get
    End Property
    Public ReadOnly Property IsOnCoupler As Boolean
        Get
            Return (ParentBusBar IsNot Nothing AndAlso Not ParentBusBar.IsMainBusBar AndAlso ParentBusBar.GetCircuits.Contains(Me) AndAlso ParentBusBar.IsCoupler)
        End Get
    End Property
    Public ReadOnly Property IsOnMainBusBar As Boolean
        Get
            Return (ParentBusBar IsNot Nothing AndAlso ParentBusBar.IsMainBusBar AndAlso ParentBusBar.GetCircuits.Contains(Me))
        End Get
    End Property
    ''' <summary>
    ''' Covers two shapes. The first is a circuit that starts a sub-busbar which is itself the first
    ''' element of a coupler. The second is the first circuit placed directly on a coupler.
    ''' </summary>
    Public ReadOnly Property IsStartOfCoupler As Boolean
        Get
            If IsStartOfSubBusBar Then
                Return (ParentBusBar.ParentBusBar IsNot Nothing AndAlso ParentBusBar.ParentBusBar.IsCoupler AndAlso ParentBusBar.ParentBusBar.BusBarElements.Count > 0 AndAlso ParentBusBar.ParentBusBar.BusBarElements.Item(0).Equals(ParentBusBar))
            Else
                Return (ParentBusBar IsNot Nothing AndAlso Not ParentBusBar.IsMainBusBar AndAlso ParentBusBar.GetCircuits.Count > 0 AndAlso ParentBusBar.GetCircuits.Item(0).Equals(Me) AndAlso ParentBusBar.IsCoupler)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Checks the material's own ApplicationField, while CapacitorMaterial below checks
    ''' LibMaterial.ApplicationField and skips materials without a library entry.
    ''' </summary>
    Public ReadOnly Property ContainsCapacitorUnit As Boolean
        Get
            For Each mate As SwitchgearMaterial In Me.Materials
                If mate.ApplicationField = Libraries.Material.ApplicationsField.CapacitorUnit Then Return True
            Next
            Return False
        End Get
    End Property
    Public ReadOnly Property CapacitorMaterial As SwitchgearMaterial
        Get
            For Each material As SwitchgearMaterial In Me._Materials
                If material.LibMaterial IsNot Nothing Then
                    If material.LibMaterial.ApplicationField = Libraries.Material.ApplicationsField.CapacitorUnit Then Return material
                End If
            Next
            Return Nothing
        End Get
    End Property
#End Region

#Region "======= Functions ================================================================================"
    ''' <summary>
    ''' The labels depend on Role; feeders are shown with their computed SingleLineNo rather than
    ''' SingleLineNoFinal.
    ''' </summary>
    Public Overrides Function ToString() As String
        Select Case Role
            Case Roles.Incomer : Return String.Format("{0}, Incomer", Pinakas.ShortName)
            Case Roles.ExtraIncomer : Return String.Format("{0}, AC Source Incomer", Pinakas.ShortName)
        End Select
        Return String.Format("{0}, Circuit {1}", Pinakas.ShortName, SingleLineNo)
    End Function
    ''' <summary>
    ''' A feeder whose load is a sub-panel clears the load's Criticality. When its SubNode is
    ''' exactly a Pinakas, the feeder hands the work to that board's
    ''' CalculatekWAndIncomerCable(False) and skips its own cable calculation. Any other circuit,
    ''' including a sub-panel feeder whose SubNode has another type, calculates its own cable.
    ''' </summary>
    Public Sub CalculateCable(Optional ByVal IncludeTrippingTimeCalculations As Boolean = True)

        If Role = Roles.Feeder AndAlso Load.LoadType = LoadTypes.SubPanel Then
            Load.Criticality = Nothing
            If Load.SubNode IsNot Nothing AndAlso Load.SubNode.GetType Is GetType(Pinakas) Then
                CType(Load.SubNode, Pinakas).CalculatekWAndIncomerCable(False)
                Exit Sub
            End If
        End If
        Cable.CalculateCable(IncludeTrippingTimeCalculations, False)
    End Sub
    ''' <summary>
    ''' Adds every material's estimate. The last material, when it starts an auxiliary sub-busbar
    ''' with n elements, is counted n times in total; for example, n = 3 adds it three times. The
    ''' cable is included unless the load is a sub-panel with a SubNode and
    ''' includeSubPanelFeedingCable is False.
    ''' </summary>
    Public Overrides ReadOnly Property GetEstimateOfQuantities(Optional includeSubPanelFeedingCable As Boolean = True) As EstimateOfQuantities
        Get
            Dim estimate As New EstimateOfQuantities
            For Each mate As SwitchgearMaterial In Me.Materials
                estimate.AddRange(mate.GetEstimateOfQuantities(False))

                'each auxillary connected mate in ElectricBox will be regarded as one more separate mate
                If mate Is Me.Materials.Last AndAlso mate.IsStartOfAuxSubBusbar Then
                    Dim n As Integer = mate.NoOfElementsInSubBusbar
                    If n >= 2 Then
                        For i As Integer = 1 To n - 1
                            estimate.AddRange(mate.GetEstimateOfQuantities(False))
                        Next
                    End If
                End If
            Next

            If Not (Me.Load.LoadType = LoadTypes.SubPanel AndAlso Me.Load.SubNode IsNot Nothing) OrElse includeSubPanelFeedingCable Then
                Dim s As String = Me.Cable.Form
                estimate.AddRange(Me.Cable.GetEstimateOfQuantitiesItem)
            End If

            Return estimate
        End Get
    End Property
    ''' <summary>
    ''' Uses the standard from _ES when that is set, and otherwise the one from the cable's
    ''' grouping.
    ''' </summary>
    Public Overrides ReadOnly Property Standard As ElectricalStandard
        Get
            Dim es As Settings = _ES
            If es IsNot Nothing Then
                Return es.Standard
            Else
                Return Me.Cable.Grouping.Standard
            End If
        End Get
    End Property

    ''' <summary>
    ''' Computes 0.8·Uo·ksec·kpar·mm2 divided by 1.5·resistivity·(1 + m)·Length. A zero length
    ''' returns 0 and so avoids dividing by zero. For example, with Uo 230, ksec and kpar 1, mm2
    ''' 2.5, resistivity 0.018, m 1 and Length 50, the result is 460 / 2.7 ≈ 170.4.
    ''' </summary>
    Public ReadOnly Property Ikmin As Double
        Get
            If Me.Cable.Length > 0 Then
                Return 0.8 * Me.Pinakas.Uo * Me.Cable.ksec * Me.Cable.kpar * Me.Cable.mm2 /
                        (1.5 * Me.Cable.Type.resistivity * (1.0 + Me.Cable.m) * Me.Cable.Length)
            Else
                Return 0.0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Extra incomers get a leading "0", so the second becomes "02" and the tenth "010". Every
    ''' other role uses SingleLineNoFinal, including any user override.
    ''' </summary>
    Public Function GetSingleLineNo() As String
        Dim sng As String = SingleLineNo.ToString

        Select Case Role
            Case Roles.ExtraIncomer
                Return String.Format("0{0}", sng)
            Case Else : Return SingleLineNoFinal
        End Select
    End Function

    ''' <summary>
    ''' Builds the text block drawn next to the circuit, with keys LINE_1, LINE_2, POWER and, when
    ''' requested, DU_TOTAL. Incomers describe what feeds the board, matching the exact runtime type
    ''' of ParentNode. Feeders describe their load. Combinations not handled return a "!!!"
    ''' placeholder.
    ''' </summary>
    Public Function GetAttributesForCommentBlock(ByVal duTotalVisible As Boolean, pVisible As Boolean, cosfVisible As Boolean) As Dictionary(Of String, String)
        Dim rf = Localization.ResourceFiles.LoadLocalizedObjectInfo(ResourceFile, Applications.Application.Current.Language)

        Select Case Role
            Case Roles.Incomer, Roles.ExtraIncomer
                If Pinakas.ParentNode IsNot Nothing Then
                    If Pinakas.ParentNode.GetType Is GetType(Transformer) Then
                        'connection to Transformer
                        Dim transfo As Transformer = CType(Pinakas.ParentNode, Transformer)
                        Return New Dictionary(Of String, String) From {
                            {"LINE_1", SimpleLocalization.L("From Transformer", "Από Μετασχηματιστή")},
                            {"LINE_2", transfo.ShortName},
                            {"POWER", String.Format("{0}, Sn={1:N0} kVA", transfo.Ratio, transfo.kVA)}
                        }
                    ElseIf Pinakas.ParentNode.GetType Is GetType(MVGenerator) Then
                        'connection to MVGenerator
                        Dim mvgen As MVGenerator = CType(Pinakas.ParentNode, MVGenerator)
                        Return New Dictionary(Of String, String) From {
                            {"LINE_1", rf("FromMVGenerator")},
                            {"LINE_2", mvgen.ShortName},
                            {"POWER", String.Format("Sn={0:N0} kVA", mvgen.kVA)}
                        }
                    ElseIf Pinakas.ParentNode.GetType Is GetType(Generator) Then
                        'connection to diesel generator set
                        Dim Gen As Generator = CType(Pinakas.ParentNode, Generator)
                        Return New Dictionary(Of String, String) From {
                            {"LINE_1", rf("FromDieselGeneratorSet")},
                            {"LINE_2", Gen.ShortName},
                            {"POWER", String.Format("{0}~{1:N0}V , {2:N0} kVA", Gen.Phases, Gen.Voltage, Gen.kVA)}
                        }
                    ElseIf Pinakas.ParentNode.GetType Is GetType(UPS) Then
                        'connection to UPS
                        Dim upsNode As UPS = CType(Pinakas.ParentNode, UPS)
                        Return New Dictionary(Of String, String) From {
                            {"LINE_1", rf("FromUPSSet")},
                            {"LINE_2", upsNode.ShortName},
                            {"POWER", String.Format("Sn={0:N0} kVA", upsNode.kVA)}
                        }
                    ElseIf Pinakas.ParentNode.GetType Is GetType(Inverter) Then
                        'connection to Inverter
                        Dim i As Inverter = CType(Pinakas.ParentNode, Inverter)
                        Return New Dictionary(Of String, String) From {
                            {"LINE_1", rf("FromPVInverter")},
                            {"LINE_2", Pinakas.ParentNode.ShortName},
                            {"POWER", String.Format("Sn={0:N0} kVA", i.kVA)}
                        }
                    ElseIf Pinakas.ParentNode.GetType Is GetType(Pinakas) Then
                        Dim csa As New Dictionary(Of String, String) From {
                            {"LINE_1", rf("FromDistributionSwitchBoard")},
                            {"LINE_2", Pinakas.ParentNode.ShortName},
                            {"POWER", String.Format("P = {0:N2} kW", Pinakas.kWFinalAbsorbed)}
                        }
                        If duTotalVisible Then csa.Add("DU_TOTAL", String.Format("ΔUtotal = {0:N2} %", Pinakas.DUTotal))
                        Return csa
                    Else
                        Return New Dictionary(Of String, String) From {
                            {"LINE_1", rf("FromPPCNode")},
                            {"LINE_2", Pinakas.ParentNode.ShortName},
                            {"POWER", String.Format("P = {0:N2} kW", Pinakas.kWFinalAbsorbed)}
                        }
                    End If
                Else
                    ' Without a parent node, only DC and AC boxes get labels; other node types
                    ' fall through to the placeholder.
                    Select Case Me.Pinakas.NodeVoltageType
                        Case NodeTypeID.DCBox : Return New Dictionary(Of String, String) From {
                                                        {"LINE_1", rf("FromPVInverter")},
                                                        {"LINE_2", "DC Input"},
                                                        {"POWER", String.Format("P = {0:N2} kW", Pinakas.kWFinalAbsorbed)}
                                                    }
                        Case NodeTypeID.ACBox : Return New Dictionary(Of String, String) From {
                                                        {"LINE_1", rf("FromPVInverter")},
                                                        {"LINE_2", "AC Output"},
                                                        {"POWER", String.Format("P = {0:N2} kW", Pinakas.kWFinalAbsorbed)}}
                    End Select
                End If
            Case Roles.Feeder
                If Load.LoadType = LoadTypes.SubPanel Then
                    ' A sub-panel feeder to a transformer shows the transformer's NameWithData and
                    ' no power. Any other sub-node, including none, is labelled as a distribution
                    ' board.
                    If Load.SubNode IsNot Nothing AndAlso Load.SubNode.GetType Is GetType(Transformer) Then
                        'connection to Transformer
                        Dim transfo As Transformer = CType(Load.SubNode, Transformer)
                        Return New Dictionary(Of String, String) From {
                                {"LINE_1", rf("ToPowerTransformer")},
                                {"LINE_2", transfo.NameWithData},
                                {"POWER", ""}
                            }
                    Else
                        Dim csa As New Dictionary(Of String, String) From {
                            {"LINE_1", rf("ToDistributionSwitchBoard")},
                            {"LINE_2", Name}
                        }
                        Dim s As String = ""
                        If pVisible Then s = String.Format("P = {0:N2} kW", Load.kW)
                        ' When both flags are set, the combined form on the next line replaces
                        ' either single value. With neither flag set, POWER is an empty string.
                        If cosfVisible Then s = String.Format("{0} = {1:N2}", SimpleLocalization.L("cosf", "συνφ"), Load.CosF)
                        If pVisible And cosfVisible Then s = String.Format("P = {0:N2} kW, cosf={1:N2}", Load.kW, Load.CosF)
                        csa.Add("POWER", s)
                        If duTotalVisible Then csa.Add("DU_TOTAL", String.Format("ΔUtotal = {0:N2} %", Cable.DUtotal))
                        Return csa
                    End If
                ElseIf Load.LoadType = LoadTypes.Capacitor Then
                    ' The name is split at a width of 25 into two lines; a(1) is read as well, so
                    ' SplitInto2Chunks must return two entries.
                    Dim a() As String = SplitInto2Chunks(Name, 25)
                    Return New Dictionary(Of String, String) From {
                            {"LINE_1", a(0)},
                            {"LINE_2", a(1)},
                            {"POWER", String.Format("Q = {0:N2} kVAr", Me.Load.Capacitor_kVAr)}
                        }

                ElseIf Load.LoadType = LoadTypes.Metering_Devices Then
                    Dim a() As String = SplitInto2Chunks(Name, 25)

                    Return New Dictionary(Of String, String) From {
                            {"LINE_1", a(0)},
                            {"LINE_2", a(1)},
                            {"POWER", ""}
                        }
                Else
                    Dim a() As String = SplitInto2Chunks(Name, 25)
                    Dim csa As New Dictionary(Of String, String) From {
                            {"LINE_1", a(0)},
                            {"LINE_2", a(1)}
                        }
                    Dim s As String = ""
                    If pVisible Then s = String.Format("P = {0:N2} kW", Me.Load.kW)
                    If cosfVisible Then s = String.Format("cosf = {0:N2}", Me.Load.CosF)
                    If pVisible And cosfVisible Then s = String.Format("P = {0:N2} kW, cosf={1:N2}", Me.Load.kW, Me.Load.CosF)
                    csa.Add("POWER", s)
                    If duTotalVisible Then csa.Add("DU_TOTAL", String.Format("ΔUtotal = {0:N2} %", Cable.DUtotal))
                    Return csa
                End If
        End Select
        ' Reached only by incomer-role circuits without a parent node on boards other than DC or
        ' AC boxes.
        Return New Dictionary(Of String, String) From {
                {"LINE_1", "!!!"},
                {"LINE_2", "!!!"},
                {"POWER", ""}
            }
    End Function

    ''' <summary>
    ''' Labels an incomer or extra incomer by the type of its load's FeedingSource, defaulting to
    ''' the distribution-board label. The power line is built from the source's Phases, Voltage and
    ''' kVA; for example, 3, 400 and 100 give "3~400V , 100 kVA". With no feeding source, it returns
    ''' "MissingConnection" with empty lines. Feeders get an empty dictionary with no keys.
    ''' </summary>
    Public ReadOnly Property GetAttributesForCommentBlockForExtraIncomer As Dictionary(Of String, String)
        Get
            Dim csa As New Dictionary(Of String, String)
            Dim rf = Localization.ResourceFiles.LoadLocalizedObjectInfo(ResourceFile, Applications.Application.Current.Language)

            Select Case Role
                Case Roles.Incomer, Roles.ExtraIncomer
                    If Load.FeedingSource Is Nothing Then
                        Return New Dictionary(Of String, String) From {
                            {"LINE_1", rf("MissingConnection")},
                            {"LINE_2", ""},
                            {"POWER", ""}
                        }
                    Else
                        Dim s As Source = Load.FeedingSource
                        Dim line1 As String = rf("FromDistributionSwitchBoard")
                        If Load.FeedingSource.GetType Is GetType(Generator) Then
                            line1 = rf("FromDieselGeneratorSet")
                        ElseIf Load.FeedingSource.GetType Is GetType(Transformer) Then
                            line1 = SimpleLocalization.L("From Transformer", "Από Μετασχηματιστή")
                        ElseIf Load.FeedingSource.GetType Is GetType(MVGenerator) Then
                            line1 = rf("FromMVGenerator")
                        ElseIf Load.FeedingSource.GetType Is GetType(UPS) Then
                            line1 = rf("FromUPSSet")
                        ElseIf Load.FeedingSource.GetType Is GetType(Inverter) Then
                            line1 = rf("FromPVInverter")
                        End If

                        Return New Dictionary(Of String, String) From {
                                {"LINE_1", line1},
                                {"LINE_2", Load.FeedingSource.ShortName},
                                {"POWER", String.Format("{0}~{1:N0}V , {2:N0} kVA", s.Phases, s.Voltage, s.kVA)}
                            }
                    End If
            End Select
            Return csa
        End Get
    End Property
#End Region

End Class

End Namespace
