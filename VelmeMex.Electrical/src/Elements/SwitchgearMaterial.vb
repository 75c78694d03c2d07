' Represents one switchgear device placed on a busbar element by linking it to a library Material
' and a chosen MaterialDetails size, and derives drawing, labelling, quantity and protection-curve
' data from the two. Assigning LibMaterial records its GUID, clears accessories when the material
' changes, swaps the settings object to the kind the material needs and re-runs
' SizeLibMaterialDetail, which takes the first library detail for a required value computed from
' the parent element. Initialize resolves the GUIDs held by the object against the shared library,
' falls back to a replacement or dummy material, and initializes the accessories. Only after
' Initialize or the three-argument constructor sets _IsInitialized does sizing run. Most read-only
' members forward to LibMaterial or read settings through _ES, so they expect both to be set. The
' curve members find tripping time and let-through energy by intersecting a vertical line with the
' settings polyline in chart coordinates.
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.TSystem
Imports VelmeMex.Applications

Namespace Elements
''' <summary>
''' For each switchgear material needed inside an electrical switchgear assembly, an instance of this object should be created, 
''' either directly in case of Busbar and Circuit Separator, or through adding in "SwitchgearMaterials" collection of a Circuit.
''' SwitchgearMaterials collection has been abandoned.
''' Each SwitchgearMaterial can contain a collection of "SwitchgearAccessory" items in Accessories collection
''' </summary>
''' <remarks></remarks>
Public Class SwitchgearMaterial : Implements ISerializable, IProtectiveDeviceCurves

    ''' <summary>
    ''' Identity exposed through the guid property; a new value per instance until the setter
    ''' replaces it.
    ''' </summary>
    Private _GUID As Guid = Guid.NewGuid

    ''' <summary>
    ''' Leaves _IsInitialized False, so any LibMaterial or Ib_Factor assignment before Initialize
    ''' stores values without sizing a detail.
    ''' </summary>
    Public Sub New()


    End Sub
    ''' <summary>
    ''' LibMaterial is assigned while _IsInitialized is still False and before the settings and
    ''' parent are stored, so its setter's sizing call returns at once. Sizing happens only in the
    ''' final SizeLibMaterialDetail call, after the flag is set. If switchgearMaterial is Nothing,
    ''' LibMaterial stays Nothing and that final call exits on its null check.
    ''' </summary>
    Public Sub New(busElement As BusbarElement, switchgearMaterial As Material, settings As Settings)

        If switchgearMaterial IsNot Nothing Then
            Me.LibMaterial = switchgearMaterial
        End If
        _ElectricalSettings = settings
        ' Links the current settings object to this device; without a material it is still the
        ' object from the field initializer, which has no device link yet.
        _Settings.ProtectiveDevice = Me
        _ItemWithMaterials = busElement
        _IsInitialized = True
        SizeLibMaterialDetail()

    End Sub
    ''' <summary>
    ''' Rebinds the device to its parent element and settings and resolves its library material from
    ''' the GUIDs the object holds. On a first call _IsInitialized is False, so the LibMaterial
    ''' assignments below do not resize, and a detail restored from its GUID is kept. Initialize
    ''' does not size at the end, so a material found through the replacement or dummy path keeps
    ''' whatever detail it already held.
    ''' </summary>
    Public Sub Initialize(parentCircuit As BusbarElement, settings As Settings)
        _ElectricalSettings = settings
        _ItemWithMaterials = parentCircuit
        ' The detail is looked up before LibMaterial is assigned, because on a repeated call the
        ' setter sizes, and sizing first sets the detail, and with it the stored detail GUID, to
        ' Nothing. Assigning LibMaterialDetails afterwards puts the stored size back.
        Dim lm As Material = SwitchgearMaterials.SharedLib.GetMaterial(Me.LibMaterialguid)
        If lm IsNot Nothing Then
            Dim lmd As MaterialDetails = lm.MaterialDetail(Me.LibMaterialDetailsGUID)
            Me.LibMaterial = lm
            Me.LibMaterialDetails = lmd
        Else
            ' No material for the stored material GUID: every category, material and detail is
            ' scanned for a detail with the stored detail GUID, and its parent material is
            ' adopted. The loops run to the end, so if several details match, the last one found
            ' is kept.
            For Each mc As MaterialCategory In SwitchgearMaterials.SharedLib.MaterialCategories
                For Each m As Material In mc.GetMaterials
                    For Each md As MaterialDetails In m.MaterialDetails
                        If md.guid.ToString = Me.LibMaterialDetailsGUID.ToString Then
                            ' The GUID field is written before LibMaterial is assigned, so the
                            ' setter sees an unchanged GUID string and keeps the accessory list.
                            Me._libMaterialGUID.Value = md.Material.guid.ToString
                            Me.LibMaterial = md.Material
                            Me.LibMaterialDetails = md
                        End If
                    Next
                Next
            Next
        End If
        ' Still unresolved: a fixed set of stored material GUIDs is mapped to replacement library
        ' materials. The stored GUID is compared in lower-case string form, so letter case does
        ' not matter. GetMaterial may still return Nothing, which leaves the material to the dummy
        ' step below.
        If Me.LibMaterial Is Nothing Then
            Dim lm_ACB_axioi As String = "f60906ca-0f9d-498e-aa9a-f12276680791"
            Dim lm_ACB_ametallika As String = "fab7aad3-8f5a-4c3c-9c43-a6dba42bda45"
            Dim lm_ACB_ekserteles As String = "415a9949-f2c7-450a-9c3a-1e3e8446f071"
            Dim lm_MCCB_thermomagnetic As String = "e995c608-c0bd-46aa-b0aa-43a443521478"
            Dim lm_MCCB_electronic1 As String = "27b24848-3268-4b35-bb85-bcc322ba496a"
            Dim lm_MCCB_electronic2 As String = "a56167d3-796a-4131-9a1c-b434f2300202"
            Select Case Me.LibMaterialguid.ToString.ToLowerInvariant
                Case lm_ACB_axioi
                    Dim lm_ACB_axioi_new As Material = SwitchgearMaterials.SharedLib.GetMaterial(New Guid("158928FB-4FAA-484D-A5F4-75DD326CF896"))
                    Me.LibMaterial = lm_ACB_axioi_new
                Case lm_ACB_ametallika
                    Dim lm_ACB_ametallika_new As Material = SwitchgearMaterials.SharedLib.GetMaterial(New Guid("57E5F286-322B-4F0D-97A9-D3057D0A6F78"))
                    Me.LibMaterial = lm_ACB_ametallika_new
                Case lm_ACB_ekserteles
                    Dim lm_ACB_ekserteles_new As Material = SwitchgearMaterials.SharedLib.GetMaterial(New Guid("e7c93a61-c062-4c51-9854-149e5a9f2880"))
                    Me.LibMaterial = lm_ACB_ekserteles_new
                Case lm_MCCB_thermomagnetic
                    Dim lm_MCCB_thermomagnetic_new As Material = SwitchgearMaterials.SharedLib.GetMaterial(New Guid("4a4421f8-2a4d-4788-99c0-c279ec65a818"))
                    Me.LibMaterial = lm_MCCB_thermomagnetic_new
                ' Both of these stored GUIDs map to the same replacement material.
                Case lm_MCCB_electronic1, lm_MCCB_electronic2
                    Dim lm_MCCB_electronic_new As Material = SwitchgearMaterials.SharedLib.GetMaterial(New Guid("293859f0-d26c-4cec-a078-84dd7584c7c4"))
                    Me.LibMaterial = lm_MCCB_electronic_new
            End Select
        End If
        ' Last resort: a dummy material chosen by the node voltage category of the parent's
        ' Pinakas, so the parent and its Pinakas must be set. Later members check IsDummy and show
        ' placeholders such as "!!" instead of values.
        If Me.LibMaterial Is Nothing Then
            Me.LibMaterial = SwitchgearMaterials.SharedLib.DummyMaterial(Me.ItemWithMaterials.Pinakas.NodeVoltageCategory)
        End If

        ' Links the settings back to this device, because the LibMaterial setter may have replaced
        ' the object above.
        _Settings.ProtectiveDevice = Me

        ' Accessories receive the same settings; the list is already empty if the LibMaterial
        ' setter saw a material change.
        For Each dr As SwitchgearAccessory In Accessories
            dr.Initialize(settings)
        Next
        _IsInitialized = True
    End Sub
    ''' <summary>
    ''' Resolves the single-line drawing for the material's IEC block name through the application's
    ''' file lookup; BlockName reads LibMaterial, so it must be set.
    ''' </summary>
    Public ReadOnly Property BlockFullPath As String
        Get
            Return Application.Current.GetFile(String.Format("Blocks\ElectricalSingleline\{0}.dwg", BlockName))
        End Get
    End Property
    ''' <summary>
    ''' This and the following path properties name fixed plug-in, accessory and mechanism blocks in
    ''' the same folder, whatever the material.
    ''' </summary>
    Public ReadOnly Property MCCB_PLUGIN_3P_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCCB_PLUGIN_3P.dwg")
        End Get
    End Property

    Public ReadOnly Property MCCB_PLUGIN_4P_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCCB_PLUGIN_4P.dwg")
        End Get
    End Property

    Public ReadOnly Property MCCB_ACCESSORY_AUX_SWITCH_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCCB_ACCESSORY_AUX_SWITCH.dwg")
        End Get
    End Property
    Public ReadOnly Property MCCB_ACCESSORY_ALARM_SWITCH_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCCB_ACCESSORY_ALARM_SWITCH.dwg")
        End Get
    End Property
    Public ReadOnly Property MCCB_ACCESSORY_MOTOR_OPERATOR_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCCB_ACCESSORY_MOTOR_OPERATOR.dwg")
        End Get
    End Property
    Public ReadOnly Property MCCB_ACCESSORY_MANUAL_OPERATOR_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCCB_ACCESSORY_MANUAL_OPERATOR.dwg")
        End Get
    End Property
    Public ReadOnly Property MCCB_ACCESSORY_RCD_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCCB_ACCESSORY_RCD.dwg")
        End Get
    End Property

    Public ReadOnly Property MCCB_ACCESSORY_SHUNT_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCCB_ACCESSORY_SHUNT.dwg")
        End Get
    End Property
    Public ReadOnly Property MCCB_ACCESSORY_UNDERVOLTAGE_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCCB_ACCESSORY_UNDERVOLTAGE.dwg")
        End Get
    End Property

    Public ReadOnly Property MCB_3PN_PLUS_MECHANISM_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCB_3PN_PLUS_MECHANISM.dwg")
        End Get
    End Property
    Public ReadOnly Property MCB_1PN_PLUS_MECHANISM_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCB_1PN_PLUS_MECHANISM.dwg")
        End Get
    End Property
    Public ReadOnly Property MCB_1P_PLUS_MECHANISM_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCB_1P_PLUS_MECHANISM.dwg")
        End Get
    End Property
    Public ReadOnly Property MCB_2P_PLUS_MECHANISM_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCB_2P_PLUS_MECHANISM.dwg")
        End Get
    End Property
    Public ReadOnly Property MCB_3P_PLUS_MECHANISM_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCB_3P_PLUS_MECHANISM.dwg")
        End Get
    End Property
    Public ReadOnly Property MCB_4P_PLUS_MECHANISM_FullPath As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MCB_4P_PLUS_MECHANISM.dwg")
        End Get
    End Property
    ''' <summary>
    ''' Vertical offset taken from the symbol library entry for the IEC block; 25 when there is no
    ''' material or no matching symbol.
    ''' </summary>
    Public ReadOnly Property BlockY As Double
        Get
            Dim _BlockY As Double = 25
            If Me.LibMaterial IsNot Nothing Then
                Dim tSymbol As Symbol = Symbols.SharedLib.GetSymbol(Me.LibMaterial.SingleLineBlock_IEC)
                If tSymbol IsNot Nothing Then _BlockY = tSymbol.BlockY
            End If
            Return _BlockY
        End Get
    End Property


    ''' <summary>
    ''' The dimension block's width when the detail has one; otherwise 17 per pole, e.g. a 3-pole
    ''' device gives 51. A pole count outside 1 to 4 leaves 0.
    ''' </summary>
    Public ReadOnly Property Width As Double

        Get
            Dim _Width As Double = 0
            If Me.LibMaterialDetails Is Nothing OrElse Me.LibMaterialDetails.DimensionBlock Is Nothing Then
                Select Case Me.Poles
                    Case 1
                        _Width = 1 * 17
                    Case 2
                        _Width = 2 * 17
                    Case 3
                        _Width = 3 * 17
                    Case 4
                        _Width = 4 * 17
                End Select
            Else
                _Width = Me.LibMaterialDetails.DimensionBlock.DimensionWidth
            End If
            Return _Width
        End Get
    End Property


    ''' <summary>
    ''' Without a dimension block, a placeholder name per pole count is returned, e.g.
    ''' "NOT_DEFINED_BLOCK_3POLES"; a pole count outside 1 to 4 gives an empty string.
    ''' </summary>
    Public ReadOnly Property BlockDimensionName As String

        Get
            Dim _BlockDimensionName As String = ""
            If Me.LibMaterialDetails Is Nothing OrElse Me.LibMaterialDetails.DimensionBlock Is Nothing Then
                Select Case Me.Poles
                    Case 1
                        _BlockDimensionName = "NOT_DEFINED_BLOCK_1POLES"
                    Case 2
                        _BlockDimensionName = "NOT_DEFINED_BLOCK_2POLES"
                    Case 3
                        _BlockDimensionName = "NOT_DEFINED_BLOCK_3POLES"
                    Case 4
                        _BlockDimensionName = "NOT_DEFINED_BLOCK_4POLES"
                End Select
            Else
                _BlockDimensionName = Me.LibMaterialDetails.DimensionBlock.BlockName
            End If
            Return _BlockDimensionName
        End Get
    End Property

    ''' <summary>
    ''' Height and Depth below fall back to 90 and Weight to 0 when there is no detail or dimension
    ''' block, so drawings without a size still get a box.
    ''' </summary>
    Public ReadOnly Property Height As Double

        Get

            If Me.LibMaterialDetails Is Nothing OrElse Me.LibMaterialDetails.DimensionBlock Is Nothing _
            Then Return 90 Else Return Me.LibMaterialDetails.DimensionBlock.DimensionHeight
        End Get
    End Property

    Public ReadOnly Property Depth As Double

        Get

            If Me.LibMaterialDetails Is Nothing OrElse Me.LibMaterialDetails.DimensionBlock Is Nothing _
            Then Return 90 Else Return Me.LibMaterialDetails.DimensionBlock.DimensionDepth
        End Get
    End Property
    Public ReadOnly Property Weight As Double
        Get

            If Me.LibMaterialDetails Is Nothing OrElse Me.LibMaterialDetails.DimensionBlock Is Nothing _
            Then Return 0 Else Return Me.LibMaterialDetails.DimensionBlock.Weight
        End Get
    End Property

    ''' <summary>
    ''' Maps drawing-block attribute tags to display text. Attribute3 is computed once and stored
    ''' under seven tags, so each block finds the value under whichever tag it uses. The ICN and ICU
    ''' tags are always present but hold empty text when the settings hide breaking capacity. RC_Dt
    ''' is added only for electronic residual current devices. All keys differ, so Dictionary.Add
    ''' does not throw.
    ''' </summary>
    Public ReadOnly Property Attributes As Dictionary(Of String, String)
        Get
            Dim strMCB As String = Me.Attribute3
            Dim _Attributes As New Dictionary(Of String, String)
            _Attributes.Add("ITEM_NO", Me.Attribute1)
            _Attributes.Add("VALUE", Me.Attribute2)
            If Me.ApplicationField = Material.ApplicationsField.ElectronicResidualCurrentProtection Then _Attributes.Add("RC_Dt", String.Format("Δt={0}", Me.eRCDIdt_Range))
            If _ES.ShowMCBBreakingCapacity Then
                _Attributes.Add("ICN", Me.MCBIcnName)
            Else
                _Attributes.Add("ICN", "")
            End If
            If _ES.ShowMCCBBreakingCapacity Then
                ' e.g. an MCCBIcu of 36 gives "36kA".
                _Attributes.Add("ICU", String.Format("{0:N0}kA", Me.MCCBIcu))
            Else
                _Attributes.Add("ICU", "")
            End If

            _Attributes.Add("MCB_In", strMCB)
            _Attributes.Add("RATIO", strMCB)
            _Attributes.Add("THERMAL", strMCB)
            _Attributes.Add("SETTING", strMCB)
            _Attributes.Add("FUSE_LINK", strMCB)
            _Attributes.Add("ATTRIBUTE3", strMCB)
            _Attributes.Add("RC_Type", strMCB)
            _Attributes.Add("RC_IDn", Me.Attribute4)


            Return _Attributes
        End Get
    End Property


    ''' <summary>
    ''' Item label: a manual override wins; otherwise designation plus the element's single-line
    ''' number. For extra incomers a "0" is inserted, e.g. designation "Q" and number 3 give "Q03".
    ''' "!!" marks a missing parent or a dummy material.
    ''' </summary>
    Public Property Attribute1 As String
        Get
            If Me.ManuallyAttribute1 Then
                Return _Attribute1.Value
            Else
                '20170929- Show only main item designation for incomers that have more than 1 poles
                If ItemWithMaterials Is Nothing Or Me.LibMaterial.IsDummy Then Return "!!"
                If TypeOf Me.ItemWithMaterials Is Circuit Then
                    Dim c As Circuit = TryCast(Me.ItemWithMaterials, Circuit)
                    If c.Role = Circuit.Roles.ExtraIncomer Then
                        Return String.Format("{0}0{1}", Me.ItemDesignation, Me.ItemWithMaterials.SingleLineNo)
                    End If
                End If
                Dim Ret As String = String.Format("{0}{1}", Me.ItemDesignation, Me.ItemWithMaterials.SingleLineNo)
                ' A material with Multiplier 3 expands into three sub-items, e.g. "F5" becomes
                ' "F5.1,F5.2,F5.3"; extra incomers returned above never expand.
                If Me.LibMaterial.Multiplier = 3 Then Ret = String.Format("{0}.1,{1}.2,{2}.3", Ret, Ret, Ret)
                Return Ret
            End If
        End Get
        Set(ByVal value As String)
            _Attribute1.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Same label as Attribute1, but never expanded for Multiplier 3, so a dimension drawing shows
    ''' one designation per device.
    ''' </summary>
    Public ReadOnly Property Attribute1ForDimensionDrawing As String
        Get
            If Me.ManuallyAttribute1 Then
                Return _Attribute1.Value
            Else
                '20170929- Show only main item designation for incomers that have more than 1 poles
                If ItemWithMaterials Is Nothing Or Me.LibMaterial.IsDummy Then Return "!!"
                If TypeOf Me.ItemWithMaterials Is Circuit Then
                    Dim c As Circuit = TryCast(Me.ItemWithMaterials, Circuit)
                    If c.Role = Circuit.Roles.ExtraIncomer Then
                        Return String.Format("{0}0{1}", Me.ItemDesignation, Me.ItemWithMaterials.SingleLineNo)
                    End If
                End If
                Return String.Format("{0}{1}", Me.ItemDesignation, Me.ItemWithMaterials.SingleLineNo)

            End If
        End Get
    End Property
    ''' <summary>
    ''' NoOfElementsInSubBusbar, DistanceBetweenElements and IsStartOfAuxSubBusbar only store
    ''' values; unlike Ib_Factor, setting them does not re-run sizing.
    ''' </summary>
    Public Property NoOfElementsInSubBusbar As Integer
        Get
            Return _NoOfElementsInSubBusbar.Value
        End Get
        Set(value As Integer)
            _NoOfElementsInSubBusbar.Value = value
        End Set
    End Property
    Public Property DistanceBetweenElements As Integer
        Get
            Return _DistanceBetweenElements.Value
        End Get
        Set(value As Integer)
            _DistanceBetweenElements.Value = value
        End Set
    End Property
    Public Property IsStartOfAuxSubBusbar As Boolean
        Get
            Return _IsStartOfAuxSubBusbar.Value
        End Get
        Set(value As Boolean)
            _IsStartOfAuxSubBusbar.Value = value
        End Set
    End Property
    ''' <summary>
    ''' When True, Attribute1 returns the stored text. Any of the four manual flags also adds the
    ''' red overlay in MaterialImageIncludingExclamations.
    ''' </summary>
    Public Property ManuallyAttribute1 As Boolean
        Get
            Return _ManuallyAttribute1.Value
        End Get
        Set(value As Boolean)
            _ManuallyAttribute1.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored text when overridden, otherwise the computed RatedValue. The setter
    ''' stores text even while the flag is off, and that text shows only once the flag is set.
    ''' </summary>
    Public Property Attribute2 As String
        Get
            If Me.ManuallyAttribute2 Then Return _Attribute2.Value Else Return Me.RatedValue
        End Get
        Set(value As String)
            _Attribute2.Value = value
        End Set
    End Property
    Public Property ManuallyAttribute2 As Boolean
        Get
            Return _ManuallyAttribute2.Value
        End Get
        Set(value As Boolean)
            _ManuallyAttribute2.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Secondary label chosen by application field. For overcurrent protection the steps run in
    ''' order, and later ones overwrite earlier ones: first the element's In, then for MCBs the
    ''' breaking-capacity name or empty text, for MCCBs and ACBs the Icu in kA or empty text, and
    ''' last the element's Ib for manual motor starters. E.g. an MCCB with Icu 50 and capacity shown
    ''' gives "50kA", while a fuse keeps the In text, such as "63.0A".
    ''' </summary>
    Public Property Attribute3 As String
        Get

            If Me.ManuallyAttribute3 Then
                Return _Attribute3.Value
            Else
                Dim strMCB As String = "??? "
                Select Case Me.ApplicationField
                    Case Material.ApplicationsField.IndicationLampPlusMCB
                        strMCB = "2A"
                    Case Material.ApplicationsField.ResidualCurrentProtection, Material.ApplicationsField.ElectronicResidualCurrentProtection
                        strMCB = String.Format("Type {0}", Me.RCDType)
                    Case Material.ApplicationsField.LowVoltageSurgeProtectionDevice
                        strMCB = String.Format("Uc={0:N0} V", Me.LibMaterial.SPD_Uc)
                    Case Material.ApplicationsField.MediumVoltageOverVoltageProtection
                        strMCB = "" '//Not yet implemented
                    Case Material.ApplicationsField.Transformers
                        strMCB = Me.TrafoPrimaryToSecondaryVoltage
                    Case Material.ApplicationsField.OverCurrentProtection
                        If Me.ItemWithMaterials IsNot Nothing Then strMCB = String.Format("{0:N1}A", Me.ItemWithMaterials.In)
                        If Me.ProtectiveDevice = Material.ProtectiveDeviceTypes.MCB Then
                            If _ES.ShowMCBBreakingCapacity Then
                                strMCB = Me.MCBIcnName
                            Else
                                strMCB = ""
                            End If
                        End If
                        If Me.ProtectiveDevice = Material.ProtectiveDeviceTypes.MCCB _
                        Or Me.ProtectiveDevice = Material.ProtectiveDeviceTypes.ACB Then
                            If _ES.ShowMCCBBreakingCapacity Then
                                strMCB = String.Format("{0:N0}kA", Me.MCCBIcu)
                            Else
                                strMCB = ""
                            End If
                        End If
                        If Me.SecondaryApplicationField = Material.ApplicationsFieldSecond.ManualMotorStarterWithThermalAndMagnetic Then
                            strMCB = String.Format("{0:N1}A", Me.ItemWithMaterials.Ib)
                        End If
                    ' Any other field shows the element's motor current; without a parent element
                    ' the "??? " placeholder stays.
                    Case Else
                        If Me.ItemWithMaterials IsNot Nothing Then strMCB = String.Format("{0:N1}A", Me.ItemWithMaterials.Imotor)

                End Select
                Return strMCB

            End If
        End Get

        Set(ByVal value As String)
            _Attribute3.Value = value
        End Set
    End Property
    Public Property ManuallyAttribute3 As Boolean
        Get
            Return _ManuallyAttribute3.Value
        End Get
        Set(value As Boolean)
            _ManuallyAttribute3.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Electronic RCDs show the library's IΔn range text; other devices show the fixed IΔn in mA,
    ''' e.g. an RCDIdn of 30 gives "IΔn=30mA".
    ''' </summary>
    Public Property Attribute4 As String
        Get
            If Me.ManuallyAttribute4 Then Return _Attribute4.Value Else Return If(Me.ApplicationField = Material.ApplicationsField.ElectronicResidualCurrentProtection, String.Format("IΔn={0}", Me.LibMaterial.eRCDIdn_Range), String.Format("IΔn={0}mA", Me.RCDIdn))
        End Get
        Set(ByVal value As String)
            _Attribute4.Value = value
        End Set
    End Property
    Public Property ManuallyAttribute4 As Boolean
        Get
            Return _ManuallyAttribute4.Value
        End Get
        Set(value As Boolean)
            _ManuallyAttribute4.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the library picture with status overlays, each scaled to one sixth of the base
    ''' image's width and height, e.g. 600×300 gives 100×50 markers. A plain exclamation goes
    ''' middle-left when sizing is manual, a red one middle-right when any of the four attributes is
    ''' overridden, and a bubble lower-left at the start of an auxiliary sub-busbar. Each merge
    ''' returns the image used by the next step, so overlays stack. A missing picture is replaced by
    ''' a fixed placeholder image.
    ''' </summary>
    Public ReadOnly Property MaterialImageIncludingExclamations As System.Drawing.Image
        Get
            Dim _image As System.Drawing.Image = Imaging.Utils.GetImage(Me.ImageFileName)
            If _image Is Nothing Then _image = Imaging.Utils.GetImage("SwitchgearMaterials\missing_image.jpg")

            If Me.MaterialDetailManually Then
                Dim filename As String = "Common\exclamation_128.png"
                Dim warningImg As System.Drawing.Image = Imaging.Utils.Resize(Imaging.Utils.GetImage(filename), CInt(_image.Width / 6), CInt(_image.Height / 6), False)
                _image = Imaging.Utils.MergeImage(_image, warningImg, Imaging.Utils.OverlayPosition.MiddleLeft)
            End If
            If Not (Me.ManuallyAttribute1 = False AndAlso Me.ManuallyAttribute2 = False AndAlso Me.ManuallyAttribute3 = False) OrElse Me.ManuallyAttribute4 = True Then
                Dim filename As String = "Common\exclamation_128_red.png"
                Dim warningImg As System.Drawing.Image = Imaging.Utils.Resize(Imaging.Utils.GetImage(filename), CInt(_image.Width / 6), CInt(_image.Height / 6), False)
                _image = Imaging.Utils.MergeImage(_image, warningImg, Imaging.Utils.OverlayPosition.MiddleRight)
            End If
            If Me.IsStartOfAuxSubBusbar Then
                Dim filename As String = "Common\bubble_128.png"
                Dim StartOfAuxBusbarImg As System.Drawing.Image = Imaging.Utils.Resize(Imaging.Utils.GetImage(filename), CInt(_image.Width / 6), CInt(_image.Height / 6), False)
                _image = Imaging.Utils.MergeImage(_image, StartOfAuxBusbarImg, Imaging.Utils.OverlayPosition.LowerLeft)
            End If

            Return _image
        End Get
    End Property
    ''' <summary>
    ''' The manufacturer-specific file name comes from the library, using the manufacturer chosen in
    ''' the settings, under the SwitchgearMaterials folder; without a material the name is an empty
    ''' string.
    ''' </summary>
    Public ReadOnly Property ImageFileName As String
        Get
            If Me.LibMaterial IsNot Nothing Then
                Return String.Format("SwitchgearMaterials\{0}", Me.LibMaterial.ManufacturerImageFileName(_ES.MaterialsManufacturer))
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' "!!!!!" marks a device without a chosen size.
    ''' </summary>
    Public ReadOnly Property AtheNo As String
        Get
            If Me.LibMaterialDetails IsNot Nothing Then Return LibMaterialDetails.AtheNo Else Return "!!!!!"
        End Get
    End Property
    ''' <summary>
    ''' These forwarding properties read LibMaterial directly and raise a NullReferenceException if
    ''' it is Nothing; after Initialize the dummy fallback gives them a material to read.
    ''' </summary>
    Public ReadOnly Property ApplicationField As Material.ApplicationsField
        Get
            Return Me.LibMaterial.ApplicationField
        End Get
    End Property
    Public ReadOnly Property VoltmeterConnection As Material.VoltmeterConnections
        Get
            Return Me.LibMaterial.VoltmeterConnection
        End Get
    End Property

    Public ReadOnly Property SecondaryApplicationField As Material.ApplicationsFieldSecond
        Get
            Return Me.LibMaterial.SecondaryApplicationField
        End Get
    End Property

    ''' <summary>
    ''' e.g. primary 20000 and secondary 400 give "20,000/400V" in a culture that groups digits with
    ''' commas.
    ''' </summary>
    Public ReadOnly Property TrafoPrimaryToSecondaryVoltage As String
        Get
            Return String.Format("{0:N0}/{1:N0}V", Me.LibMaterial.PrimaryVoltage, Me.LibMaterial.SecondaryVoltage)
        End Get
    End Property
    Public ReadOnly Property ProtectiveDevice As Material.ProtectiveDeviceTypes
        Get
            Return Me.LibMaterial.ProtectiveDevice
        End Get
    End Property
    Public ReadOnly Property BlockName As String
        Get
            Return Me.LibMaterial.SingleLineBlock_IEC
        End Get
    End Property

    Public ReadOnly Property GroupID As String
        Get
            Return Me.LibMaterial.GroupID
        End Get
    End Property
    Public ReadOnly Property Name As String
        Get
            Return Me.LibMaterial.Name
        End Get
    End Property
    Public ReadOnly Property MaterialID As Integer
        Get
            Return Me.LibMaterial.ID
        End Get
    End Property
    ''' <summary>
    ''' MCCBs and ACBs take the letter "Q" when the settings flag MCCBDesignationLetter_Q is set;
    ''' every other case uses the library's designation.
    ''' </summary>
    Public ReadOnly Property ItemDesignation As String
        Get
            If Me.ProtectiveDevice = Material.ProtectiveDeviceTypes.MCCB _
            Or Me.ProtectiveDevice = Material.ProtectiveDeviceTypes.ACB Then
                If TryCast(_ElectricalSettings, Settings).MCCBDesignationLetter_Q Then Return "Q"
            End If


            Return Me.LibMaterial.ItemDesignation
        End Get
    End Property
    Public ReadOnly Property Poles As Integer
        Get
            Return Me.LibMaterial.Poles
        End Get
    End Property
    Public ReadOnly Property SwitchableNeutral As Boolean
        Get
            Return Me.LibMaterial.PlusNeutralFlag
        End Get
    End Property

    Public ReadOnly Property SPDType As String
        Get
            Return Me.LibMaterial.SPDType.ToString
        End Get
    End Property
    Public ReadOnly Property RCDIdn As Integer
        Get
            Return Me.LibMaterial.RCDIdn
        End Get
    End Property
    Public ReadOnly Property eRCDIdn_Range As String
        Get
            Return Me.LibMaterial.eRCDIdn_Range
        End Get
    End Property
    Public ReadOnly Property eRCDIdt_Range As String
        Get
            Return Me.LibMaterial.eRCDDt_Range
        End Get
    End Property

    Public ReadOnly Property MCBIcnName As String
        Get
            Return Me.LibMaterial.I_cnName
        End Get
    End Property

    Public ReadOnly Property MCCBIcu As Integer
        Get
            Return Me.LibMaterial.I_cu
        End Get
    End Property
    Public ReadOnly Property RCDType As String
        Get
            Return Me.LibMaterial.RCDType.ToString
        End Get
    End Property
    Public ReadOnly Property MaterialUnit As String
        Get

            Return Me.LibMaterial.GroupUnit
        End Get
    End Property
    ''' <summary>
    ''' Primary over secondary voltage, e.g. 20000 / 400 = 50; a secondary of zero or less leaves
    ''' the ratio at 1 instead of dividing by it.
    ''' </summary>
    Public ReadOnly Property TrafoRatio As Double
        Get
            Dim TRRatio As Double = 1
            If Me.LibMaterial.SecondaryVoltage > 0 Then TRRatio = Me.LibMaterial.PrimaryVoltage / Me.LibMaterial.SecondaryVoltage
            Return TRRatio
        End Get
    End Property


    ''' <summary>
    ''' Curve settings of this device. The LibMaterial setter keeps its concrete type in step with
    ''' the material: MCCBSettings, OvercurrentRelaySettings or the base type.
    ''' </summary>
    Private _Settings As ProtectiveDeviceSettings = New ProtectiveDeviceSettings
    ''' <summary>
    ''' A new settings object is linked back to this device before it is stored; Nothing is stored
    ''' without linking.
    ''' </summary>
    Public Property Settings() As ProtectiveDeviceSettings Implements IProtectiveDeviceCurves.Settings
        Get
            Return _Settings
        End Get
        Set(ByVal val As ProtectiveDeviceSettings)
            If val IsNot Nothing Then val.ProtectiveDevice = Me
            _Settings = val
        End Set
    End Property
    ''' <summary>
    ''' Rated current used for curves, rounded: a circuit's In, the InIncomer of a main busbar's
    ''' Pinakas, another busbar's In, and 10 for any other element. Exact type comparison is used,
    ''' so subclasses of Circuit or BusBar also get 10. Math.Round rounds halves to even, e.g. 62.5
    ''' becomes 62 and 63.5 becomes 64. The parent must be set.
    ''' </summary>
    Public ReadOnly Property ProtectiveDeviceIn As Double Implements IProtectiveDeviceCurves.ProtectiveDeviceIn
        Get

            If Me.ItemWithMaterials.GetType Is GetType(Circuit) Then
                Dim cc As Circuit = CType(Me.ItemWithMaterials, Circuit)
                Return Math.Round(cc.In)

            ElseIf Me.ItemWithMaterials.GetType Is GetType(BusBar) Then
                Dim b As BusBar = CType(Me.ItemWithMaterials, BusBar)
                If b.IsMainBusBar Then
                    Return Math.Round(b.Pinakas.InIncomer)
                Else
                    Return Math.Round(b.In)
                End If

            Else
                Return 10
            End If

        End Get
    End Property

    ''' <summary>
    ''' The group name followed by the rounded In, e.g. ",  In=16A" with two spaces after the comma.
    ''' </summary>
    Public ReadOnly Property LegendLabel As String Implements IProtectiveDeviceCurves.LegendLabel
        Get
            Return String.Format("{0},  In={1:N0}A", Me.CharacteristicsGroup.Name, Me.ProtectiveDeviceIn)
        End Get
    End Property
    ''' <summary>
    ''' MCCBs show their I1 setting, overcurrent relays the CT description, other devices In. The
    ''' cast to MCCBSettings holds because the LibMaterial setter installs that type for MCCB
    ''' groups.
    ''' </summary>
    Public ReadOnly Property CurveLabel As String Implements IProtectiveDeviceCurves.CurveLabel
        Get
            If Me.CharacteristicsGroup.IsMCCB Then
                Dim st As MCCBSettings = CType(Me.Settings, MCCBSettings)
                Return String.Format("{0:N0}A", st.I1)
            ElseIf Me.CharacteristicsGroup.DeviceType = Libraries.CharacteristicsGroup.DeviceTypes.OvercurrentProtectionRelay Then
                Return Me.CurrentRatioDescription
            Else
                Return String.Format("{0:N0}A", Me.ProtectiveDeviceIn)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Drawing style of this device's curve in the characteristics chart: a solid line of weight 60
    ''' unless changed.
    ''' </summary>
    Public Property LineColor As System.Drawing.Color = Nothing Implements IProtectiveDeviceCurves.LineColor

    Public Property LineType As Drawings.Constants.LineTypes = Drawings.Constants.LineTypes.SOLID Implements IProtectiveDeviceCurves.LineType

    Public Property LineWeight As Integer = 60 Implements IProtectiveDeviceCurves.LineWeight

    Public Property PenWidth As Double Implements IProtectiveDeviceCurves.PenWidth



#Region "ISerializable Implementation"

    Public Sub Reset()

    End Sub
    Public Function ToXml() As System.Xml.XmlElement

    End Function

    Public Sub ReadXmlNode(XMLNode As System.Xml.XmlElement)

    End Sub

    Public Sub TFXRead(xmlDoc As System.Xml.XmlDocument, Optional root As System.Xml.XmlElement = Nothing)

    End Sub

    Public Sub TFXWrite(ByVal xmlWriter As System.Xml.XmlTextWriter)

    End Sub

    ''' <summary>
    ''' The setter replaces the identity generated at construction, e.g. with one that was stored.
    ''' </summary>
    Public Property guid As Guid Implements DataTypes.ISerializable.guid
        Get
            Return Me._GUID
        End Get
        Set(value As Guid)
            Me._GUID = value
        End Set
    End Property

#End Region




    ''' <summary>
    ''' Multiplier on the element's design current Ib during sizing. Each assignment re-runs
    ''' SizeLibMaterialDetail, so the chosen size follows at once once the object is initialized.
    ''' For overcurrent protection, sizing replaces the value with In, so the factor has no effect
    ''' there.
    ''' </summary>
    Public Property Ib_Factor As Double
        Get
            Return _Ib_Factor.Value
        End Get
        Set(value As Double)
            _Ib_Factor.Value = value
            Call SizeLibMaterialDetail()
        End Set
    End Property



    ''' <summary>
    ''' Parent element that supplies currents, power, phases and the Pinakas; stored as Object and
    ''' exposed typed.
    ''' </summary>
    Private _ItemWithMaterials As Object
    Public Property ItemWithMaterials As BusbarElement
        Get
            Return _ItemWithMaterials
        End Get
        Set(value As BusbarElement)
            _ItemWithMaterials = value
        End Set
    End Property
    ''' <summary>
    ''' String form of the material GUID; the LibMaterial setter writes an empty string for no
    ''' material. LibMaterialguid turns the text back into a Guid and returns Guid.Empty for an
    ''' empty string.
    ''' </summary>
    Private _libMaterialGUID As TString = New TString
    Public ReadOnly Property LibMaterialguid As Guid
        Get
            If Me._libMaterialGUID.Value = "" Then
                Return Guid.Empty
            Else
                Return New Guid(Me._libMaterialGUID.Value)

            End If
        End Get
    End Property
    ''' <summary>
    ''' Assigning Nothing clears accessories and the GUID; assigning a material whose GUID string
    ''' differs also clears accessories, while reassigning the same material keeps them.
    ''' </summary>
    Private _libMaterial As Object = Nothing
    Public Property LibMaterial As Material
        Get
            Return _libMaterial
        End Get
        Set(value As Material)
            If value Is Nothing Then
                Me._Accessories.Clear()
                Me._libMaterialGUID.Value = ""
            Else
                If value.guid.ToString <> Me._libMaterialGUID.Value Then
                    Me._Accessories.Clear()
                End If
                Me._libMaterialGUID.Value = value.guid.ToString
            End If

            Me._libMaterial = value
            If value IsNot Nothing Then

                'Update settings
                Select Case value.CharacteristicsGroup IsNot Nothing AndAlso value.CharacteristicsGroup.IsMCCB
                    Case True
                        If Me.Settings.GetType IsNot GetType(MCCBSettings) Then Me.Settings = New MCCBSettings(Me)
                    Case Else
                        Select Case value.CharacteristicsGroup IsNot Nothing AndAlso value.CharacteristicsGroup.DeviceType = CharacteristicsGroup.DeviceTypes.OvercurrentProtectionRelay
                            Case True
                                If Me.Settings.GetType IsNot GetType(OvercurrentRelaySettings) Then
                                    Me.Settings = New OvercurrentRelaySettings(Me)
                                End If
                            Case Else
                                'Update settings
                                If Me.Settings.GetType IsNot GetType(ProtectiveDeviceSettings) Then Me.Settings = New ProtectiveDeviceSettings(Me)
                        End Select
                End Select
            End If
            ' Resizes for the new material; this does nothing until the object is initialized, or
            ' while sizing is manual.
            Call SizeLibMaterialDetail()
        End Set
    End Property
    ''' <summary>
    ''' Detail GUID kept as text, like the material GUID, so that Initialize can restore the chosen
    ''' size.
    ''' </summary>
    Private _libMaterialDetailGUID As TString = New TString
    Public ReadOnly Property LibMaterialDetailsGUID As Guid
        Get
            If Me._libMaterialDetailGUID.Value = "" Then
                Return Guid.Empty
            Else
                Return New Guid(Me._libMaterialDetailGUID.Value)
            End If
        End Get
    End Property
    Private _libMaterialDetail As Object
    ''' <summary>
    ''' The GUID text is updated with every assignment, and sizing's Nothing assignment empties it.
    ''' </summary>
    Public Property LibMaterialDetails As MaterialDetails
        Get
            Return _libMaterialDetail
        End Get
        Set(value As MaterialDetails)
            If value Is Nothing Then
                Me._libMaterialDetailGUID.Value = ""
            Else
                Me._libMaterialDetailGUID.Value = value.guid.ToString
            End If
            Me._libMaterialDetail = value
        End Set
    End Property

    ''' <summary>
    ''' Emptied by the LibMaterial setter whenever the material changes or is removed.
    ''' </summary>
    Private _Accessories As New TList(Of SwitchgearAccessory)
    Public ReadOnly Property Accessories As TSystem.ComponentModel.ExtendedList(Of SwitchgearAccessory)
        Get
            Return Me._Accessories
        End Get
    End Property
    ''' <summary>
    ''' Always True for imprint-only projects, whatever is stored, so sizing never runs there.
    ''' Turning the flag off resizes at once; turning it on keeps the current detail.
    ''' </summary>
    Public Property MaterialDetailManually As Boolean
        Get
            If _ES.ProjectScope = ScopeOfProject.ImprintOnly Then Return True Else Return Me._MaterialDetailManually.Value
        End Get
        Set(value As Boolean)
            Me._MaterialDetailManually.Value = value
            If value = False Then Call SizeLibMaterialDetail()
        End Set
    End Property
    ''' <summary>
    ''' Index 1 means manual and 0 automatic; any non-zero value sets manual, e.g. 2 reads back as
    ''' 1.
    ''' </summary>
    Public Property MaterialDetailManuallyOptionIndex As Integer
        Get
            If Me.MaterialDetailManually Then
                Return 1
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            If value = 0 Then
                Me.MaterialDetailManually = False
            Else
                Me.MaterialDetailManually = True
            End If
        End Set
    End Property
    <Obsolete("This method is deprecated as of project version 1.0.0.6. It can be used only for import/conversion purposes, otherwise use Electrical.Elements.SwitchgearMaterial.Attribute2")>
    Public Property RatedValueFromUser As String
        Get
            Return _UserValue.Value
        End Get
        Set(value As String)
            _UserValue.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Collects the overcurrent material of each upstream busbar element of the parent, in the
    ''' order GetRecursiveUpStreamBusbarElements returns them, and skips elements that have none.
    ''' </summary>
    Public ReadOnly Property GetUpstreamDevices As List(Of IProtectiveDeviceCurves) Implements IProtectiveDeviceCurves.GetUpstreamDevices
        Get
            Dim _list As New List(Of IProtectiveDeviceCurves)
            For Each ch As BusbarElement In Me.ItemWithMaterials.GetRecursiveUpStreamBusbarElements(False)
                If ch.OvercurrentMaterial IsNot Nothing Then
                    _list.Add(ch.OvercurrentMaterial)
                End If
            Next
            Return _list
        End Get
    End Property

    Private _Ib_Factor As New TDoubleU(1, -1, "", "N2", 1.0, 2.0, 0.1)
    Private _UserValue As New TString
    Private _Attribute1 As New TString
    Private _Attribute2 As New TString
    Private _Attribute3 As New TString
    Private _Attribute4 As New TString
    Private _MaterialDetailManually As New TBoolean(False)
    Private _ManuallyAttribute1 As New TBoolean(False)
    Private _ManuallyAttribute2 As New TBoolean(False)
    Private _ManuallyAttribute3 As New TBoolean(False)
    Private _ManuallyAttribute4 As New TBoolean(False)
    ''' <summary>
    ''' Project settings, read through _ES; set by the three-argument constructor or Initialize, and
    ''' needed by every member that reads _ES.
    ''' </summary>
    Private _ElectricalSettings As Object
    Private _IsStartOfAuxSubBusbar As New TBoolean(False)
    Private _NoOfElementsInSubBusbar As New TInteger(2, "", "N0", 2, 100, 1)
    Private _DistanceBetweenElements As New TInteger(20, "", "N0", 10, 100, 1)
    ''' <summary>
    ''' If false do not try to initialize object
    ''' </summary>
    ''' <remarks></remarks>
    Private _IsInitialized As Boolean = False
    Public ReadOnly Property CharacteristicsGroup As CharacteristicsGroup Implements IProtectiveDeviceCurves.CharacteristicsGroup
        Get
            Return Me.LibMaterial.CharacteristicsGroup
        End Get
    End Property

    ''' <summary>
    ''' Main value label, by application field. No parent or a dummy material gives "??? !!"; a
    ''' material without a chosen size gives empty text.
    ''' </summary>
    Private ReadOnly Property RatedValue As String
        Get
            Dim strRatedValue As String = "??? !!"
            If Me.ItemWithMaterials Is Nothing Or Me.LibMaterial.IsDummy Then Return strRatedValue
            If Me.LibMaterialDetails Is Nothing Then Return ""
            Select Case Me.ApplicationField

                Case Material.ApplicationsField.LowVoltageSurgeProtectionDevice
                    strRatedValue = String.Format("In={0:N0} kA", Me.LibMaterialDetails.RatedValue)
                Case Material.ApplicationsField.VoltagePresenceIndication
                    strRatedValue = ""
                Case Material.ApplicationsField.Indication, Material.ApplicationsField.IndicationLampPlusMCB
                    If Me.ItemWithMaterials.Phases = 3 Then strRatedValue = "230V" Else strRatedValue = "230V"
                Case Material.ApplicationsField.MediumVoltageMeasuringVoltage
                    ' MediumVoltageULL is multiplied by 1000, e.g. 20 gives "20000/100V".
                    strRatedValue = String.Format("{0}/100V", _ES.MediumVoltageULL * 1000)
                Case Material.ApplicationsField.MediumVoltageOverVoltageProtection
                    strRatedValue = "" '//Not yet implemented
                Case Material.ApplicationsField.LowVoltageMeasuringVoltage
                    If Me.ItemWithMaterials.Phases = 3 Then strRatedValue = "0-500V" Else strRatedValue = "0-300V"
                ' Power-type items show rated value and unit, e.g. 630 with unit kVA gives
                ' "630kVA".
                Case Material.ApplicationsField.UPS, Material.ApplicationsField.Transformers _
                , Material.ApplicationsField.CapacitorUnit, Material.ApplicationsField.Reactors _
                , Material.ApplicationsField.CapacitorSwitching
                    strRatedValue = String.Format("{0:N0}{1}", Me.LibMaterialDetails.RatedValue, Me.MaterialUnit)
                Case Material.ApplicationsField.OverCurrentProtection
                    Dim strValue As String = Me.LibMaterialDetails.RatedValue.ToString
                    Dim c As Circuit = TryCast(Me.ItemWithMaterials, Circuit)
                    Select Case Me.ProtectiveDevice
                        ' Fuses show rated value over the element's In, e.g. rated 63, In 50 and
                        ' unit A in three phases give "3x63/50A". A medium-voltage Pinakas reduces
                        ' this to "3x63".
                        Case Material.ProtectiveDeviceTypes.Fuse
                            If Me.ItemWithMaterials.Phases = 3 Then
                                strRatedValue = String.Format("3x{0}/{1:N0}{2}", strValue, Me.ItemWithMaterials.In, Me.MaterialUnit)
                            Else
                                strRatedValue = String.Format("1x{0}/{1:N0}{2}", strValue, Me.ItemWithMaterials.In, Me.MaterialUnit)
                            End If
                            If Me.ItemWithMaterials.Pinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then strRatedValue = String.Format("3x{0}", strValue)
                        ' MCBs prefix the pole count or, when the setting asks, the curve letter,
                        ' e.g. 3 poles and rated 16 A give "3x16A", or "C16A" when the letter is
                        ' C.
                        Case Material.ProtectiveDeviceTypes.MCB
                            Dim mcbletter As String = String.Format("{0}x", Me.Poles)
                            If _ES.ShowMCBTrippingCurveLetterCheck Then
                                mcbletter = Me.CharacteristicsGroup.Letter
                            End If

                            strRatedValue = String.Format("{0}{1}{2}", mcbletter, strValue, Me.MaterialUnit)
                            If TypeOf Me.ItemWithMaterials Is Circuit Then
                                ' For circuits, a manually set cable current replaces the rated
                                ' value; c is the TryCast result, non-null on this path.
                                If c.Cable.InManuallyFlag Then
                                    strRatedValue = String.Format("{0}{1:N0}{2}", mcbletter, c.Cable.InUser, Me.MaterialUnit)
                                End If
                            End If

                        ' Other devices show pole count times rated value, e.g. 4 poles and 63 A
                        ' give "4x63A".
                        Case Else
                            strRatedValue = String.Format("{0}x{1:N0}{2}", Me.Poles, Me.LibMaterialDetails.RatedValue, Me.MaterialUnit)
                    End Select
                Case Else
                    strRatedValue = String.Format("{0}x{1:N0}{2}", Me.Poles, Me.LibMaterialDetails.RatedValue, Me.MaterialUnit)
            End Select
            Return strRatedValue
        End Get
    End Property
    ''' <summary>
    ''' Picks the catalogue size for the device. It runs only once the object is initialized, sizing
    ''' is not manual, and a parent with a panel is attached. Otherwise the current detail is left
    ''' untouched. A dummy or missing material also leaves it untouched.
    ''' </summary>
    Public Sub SizeLibMaterialDetail()
        If _IsInitialized AndAlso Not MaterialDetailManually AndAlso Me.ItemWithMaterials IsNot Nothing AndAlso Me.ItemWithMaterials.Pinakas IsNot Nothing Then
            If Me.LibMaterial Is Nothing OrElse Me.LibMaterial.IsDummy Then Exit Sub
            ' The detail is cleared before choosing, so when no library entry qualifies the device
            ' ends without a detail instead of keeping the old one.
            Me.LibMaterialDetails = Nothing
            Select Case Me.ApplicationField
                ' Fixed-value devices take the first library entry and skip current-based sizing;
                ' without entries they continue to the general path below.
                Case Material.ApplicationsField.LowVoltageMeasuringVoltage, Material.ApplicationsField.Indication, Material.ApplicationsField.IndicationLampPlusMCB, Material.ApplicationsField.VoltagePresenceIndication, Material.ApplicationsField.LowVoltageSurgeProtectionDevice, Material.ApplicationsField.Reactors, Material.ApplicationsField.MediumVoltageMeasuringVoltage

                    If Me.LibMaterial.MaterialDetails.Count > 0 Then
                        Me.LibMaterialDetails = Me.LibMaterial.MaterialDetails.Item(0)
                        Exit Sub
                    End If
            End Select

            ' Required value: Ib times Ib_Factor, raised to at least In, e.g. Ib 20 and factor
            ' 1.25 give 25, and In 32 raises it to 32.
            Dim reqValue As Double = Me.ItemWithMaterials.Ib * Me.Ib_Factor
            '//20160226 Do not allow resulting in to be less than In for all devices
            reqValue = Math.Max(reqValue, Me.ItemWithMaterials.In)

            ' Incomer circuits are raised further to Imax of their Pinakas.
            If TypeOf Me.ItemWithMaterials Is Circuit AndAlso CType(Me.ItemWithMaterials, Circuit).Role = Circuit.Roles.Incomer Then
                Dim cc As Circuit = CType(Me.ItemWithMaterials, Circuit)
                reqValue = Math.Max(reqValue, cc.Pinakas.Imax)
            End If
            ' Some fields replace the value built above: capacitors take the load's kVAr (circuits
            ' only), UPS and transformers take Power × 1000 / 0.8 (e.g. 100 gives 125000),
            ' starters take Power, and overcurrent protection takes In alone.
            Select Case Me.ApplicationField
                Case Material.ApplicationsField.CapacitorUnit, Material.ApplicationsField.CapacitorSwitching
                    If TypeOf Me.ItemWithMaterials Is Circuit Then
                        Dim dr2 As Circuit = CType(Me.ItemWithMaterials, Circuit)
                        reqValue = CSng(dr2.Load.Capacitor_kVAr)

                    End If
                Case Material.ApplicationsField.UPS, Material.ApplicationsField.Transformers
                    reqValue = CSng(Me.ItemWithMaterials.Power * 1000 / 0.8)
                Case Material.ApplicationsField.Starter
                    reqValue = Me.ItemWithMaterials.Power
                ' Residual current devices needing 25 or less are raised to 40 unless the settings
                ' permit 25 A devices, e.g. 16 becomes 40.
                Case Material.ApplicationsField.ResidualCurrentProtection
                    If reqValue <= 25 Then
                        If _ES.Permitted_25A_RCDCheck = False Then
                            reqValue = 40
                        End If
                    End If
                Case Material.ApplicationsField.OverCurrentProtection
                    reqValue = Me.ItemWithMaterials.In
            End Select


            ' The first entry of the library's ascending-by-rated-value list for the required
            ' value is taken; with an empty list the detail stays Nothing.
            Dim mds As DataTypes.TList(Of MaterialDetails) = Me.LibMaterial.MaterialDetailsAscendingRatedValue(False, reqValue)
            If mds.Count > 0 Then
                Me.LibMaterialDetails = mds.Item(0)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Position of this device in the parent's Materials list; -1 without a parent.
    ''' </summary>
    Public ReadOnly Property ItemNo As Integer
        Get
            If Me.ItemWithMaterials Is Nothing Then Return -1
            Return Me.ItemWithMaterials.Materials.IndexOf(Me)
        End Get
    End Property

    Private ReadOnly Property _ES As Settings
        Get
            Return Me._ElectricalSettings
        End Get
    End Property
    ''' <summary>
    ''' Compares by reference, so only the same library object matches, not another object with the
    ''' same GUID. ContainsAccessoryDetail below does the same for details.
    ''' </summary>
    Public Function ContainsAccessory(Accessory As Material) As Boolean

        For Each sa As SwitchgearAccessory In Me.Accessories

            If sa.libMaterial Is Accessory Then
                Return True

            End If
        Next
        Return False

    End Function
    Public Function ContainsAccessoryDetail(AccessoryDetail As MaterialDetails) As Boolean

        For Each sa As SwitchgearAccessory In Me.Accessories

            If sa.libMaterialDetails Is AccessoryDetail Then
                Return True

            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Builds the bill-of-quantities lines: one for the device with quantity Multiplier, then one
    ''' per accessory with quantity 1. KNX/EIB output devices are omitted unless CountEIB_KNX is
    ''' set. Without a detail, a line carries "..." and references the material instead.
    ''' </summary>
    ''' <summary>The quantities of the material, by the name the circuits and busbars use (see GetEstimateOfQuantitiesItem).</summary>
    Public ReadOnly Property GetEstimateOfQuantities(Optional ByVal CountEIB_KNX As Boolean = False) As List(Of EstimateOfQuantities.Item)
        Get
            ' Returns the same list as GetEstimateOfQuantitiesItem for the same flag.
            Return GetEstimateOfQuantitiesItem(CountEIB_KNX)
        End Get
    End Property
    Public ReadOnly Property GetEstimateOfQuantitiesItem(Optional ByVal CountEIB_KNX As Boolean = False) As List(Of EstimateOfQuantities.Item)
        Get
            Dim strNominalValue As String = "..."
            Dim objLibEoQMaterial As Object = Me.LibMaterial
            Dim strLibEoQMaterialDetailGUID As String = ""
            If Me.LibMaterialDetails IsNot Nothing Then
                ' With a detail, the line gets a value such as "63 A" from rated value and group
                ' unit, the detail as reference, and the product number for the manufacturer
                ' chosen in the settings.
                strNominalValue = String.Format("{0:N0} {1}", Me.LibMaterialDetails.RatedValue, Me.LibMaterialDetails.Material.GroupUnit)
                objLibEoQMaterial = Me.LibMaterialDetails
                strLibEoQMaterialDetailGUID = Me.LibMaterialDetails.ProductNO(_ES.MaterialsManufacturer, True)
            End If

            Dim eoLst As New List(Of EstimateOfQuantities.Item)
            If Me.LibMaterial IsNot Nothing Then
                If Not CountEIB_KNX _
                    AndAlso (Me.LibMaterial.ApplicationField = Material.ApplicationsField.EIBAnalogOutput _
                             OrElse Me.LibMaterial.ApplicationField = Material.ApplicationsField.EIBBinaryOutput _
                             OrElse Me.LibMaterial.ApplicationField = Material.ApplicationsField.EIBDimmerOutput _
                             OrElse Me.LibMaterial.ApplicationField = Material.ApplicationsField.EIBShutterOutput) Then Return eoLst

                Dim eo As New EstimateOfQuantities.Item(Me.Attribute1, Me.Name, strNominalValue, Me.LibMaterial.Multiplier, -1, Me.AtheNo, objLibEoQMaterial, strLibEoQMaterialDetailGUID)
                eo.NominalValueUnit = Global.VelmeMex.Units.Dimensions.mm
                eoLst.Add(eo)

                'Check if there are accessories
                Dim AcceNumber As Integer = 0
                For Each acc As SwitchgearAccessory In Me.Accessories
                    AcceNumber += 1

                    strNominalValue = "..."
                    objLibEoQMaterial = acc.libMaterial
                    strLibEoQMaterialDetailGUID = ""

                    ' Accessory titles extend the device label, e.g. for "Q3" the second accessory
                    ' with designation "S…" becomes "Q3.S2". Without a detail the title stays
                    ' "Q3." with no number. The counter includes accessories without details.
                    Dim strAcceItemTitle As String = String.Format("{0}.", Me.Attribute1)
                    Dim strAcceAtheNO As String = ""
                    If acc.libMaterialDetails IsNot Nothing Then
                        strNominalValue = String.Format("{0:N0} {1}", acc.libMaterialDetails.RatedValue, acc.libMaterialDetails.Material.GroupUnit)
                        objLibEoQMaterial = acc.libMaterialDetails
                        strLibEoQMaterialDetailGUID = acc.libMaterialDetails.ProductNO(_ES.MaterialsManufacturer, True)
                        If acc.libMaterial.ItemDesignation.Length > 0 Then
                            strAcceItemTitle &= acc.libMaterial.ItemDesignation(0)
                        End If
                        strAcceItemTitle &= AcceNumber.ToString
                        strAcceAtheNO = acc.libMaterialDetails.AtheNo
                    End If
                    Dim eoa As New EstimateOfQuantities.Item( _
                    strAcceItemTitle, _
                    acc.libMaterial.Name, strNominalValue, 1, -1, strAcceAtheNO, objLibEoQMaterial, strLibEoQMaterialDetailGUID)

                    eoLst.Add(eoa)

                Next

            End If

            Return eoLst
        End Get
    End Property

    ''' <summary>
    ''' Scales relay curves by the CT ratio: direct connection 1, x/1A CTs the rated value, x/5A CTs
    ''' the rated value over 5, e.g. 200 gives 40. Non-relays, devices without a detail and other
    ''' connections get 1.
    ''' </summary>
    Private ReadOnly Property CurrentRatio As Double
        Get
            If Me.LibMaterial IsNot Nothing AndAlso Me.LibMaterial.CharacteristicsGroup IsNot Nothing AndAlso Me.CharacteristicsGroup.DeviceType = Libraries.CharacteristicsGroup.DeviceTypes.OvercurrentProtectionRelay AndAlso Me.LibMaterialDetails IsNot Nothing Then

                Select Case Me.LibMaterial.AmmeterConnection
                    Case Material.AmmeterConnections.Directly
                        Return 1.0
                    Case Material.AmmeterConnections.CTs_x_to_1A
                        Return Me.LibMaterialDetails.RatedValue
                    Case Material.AmmeterConnections.CTs_x_to_5A
                        Return Me.LibMaterialDetails.RatedValue / 5
                End Select
            End If
            Return 1.0
        End Get
    End Property
    ''' <summary>
    ''' Rated value with unit, e.g. "200A"; empty text for a dummy material or a device without a
    ''' size.
    ''' </summary>
    Public ReadOnly Property CurrentRatioDescription As String
        Get
            If Me.LibMaterial.IsDummy OrElse Me.LibMaterialDetails Is Nothing Then Return ""
            Return String.Format("{0:N0}{1}", Me.LibMaterialDetails.RatedValue, Me.MaterialUnit)

        End Get
    End Property
    ''' <summary>
    ''' Devices other than overcurrent protection get an empty polyline. Otherwise the settings
    ''' build the curve with the factor MediumVoltageULL × 1000 / LowVoltageULL × CurrentRatio, e.g.
    ''' 20 and 400 with ratio 40 give 20000 / 400 × 40 = 2000.
    ''' </summary>
    Public ReadOnly Property Polyline(ByVal CurveKind As Libraries.CharacteristicDevice.CurvesTypes) As Geometry.Polyline Implements IProtectiveDeviceCurves.Polyline
        Get
            If Me.LibMaterial.ApplicationField <> Material.ApplicationsField.OverCurrentProtection Then Return New Geometry.Polyline
            Return _Settings.GetPolyline(CurveKind, _ES.MediumVoltageULL * 1000.0 / _ES.LowVoltageULL * Me.CurrentRatio)
        End Get
    End Property
    ''' <summary>
    ''' Returns the lowest and highest time where the tripping curve crosses a vertical line at
    ''' Current, as A and B. (-1, -1) is returned for devices other than overcurrent protection, for
    ''' currents left of the curve, and when nothing intersects. Right of the curve, both values are
    ''' the curve's Bottom, read before the chart transform, so they are already in curve units.
    ''' </summary>
    Public ReadOnly Property TrippingTime(ByVal Current As Double) As TSystem.Tuple(Of Double, Double) Implements IProtectiveDeviceCurves.TrippingTime
        Get
            Dim result As New TSystem.Tuple(Of Double, Double)(-1, -1)
            Dim ch As New Drawings.Charts.CharacteristicsChart(280, 180, 0.01, 100000, "I [A]", 0.001, 10000, "t [s]")
            If Me.LibMaterial.ApplicationField <> Material.ApplicationsField.OverCurrentProtection Then Return result
            ' The probe line runs from ct - t_dy up to 2 × t_dy, with both values taken from the
            ' tripping settings.
            Dim ct As Double = _Settings(CharacteristicDevice.CurvesTypes.Tripping)
            Dim t_dy = _Settings.YMax(CharacteristicDevice.CurvesTypes.Tripping)
            Dim l As New Geometry.Line(New Geometry.Point(Current, ct - t_dy), New Geometry.Point(Current, 2 * t_dy))
            Dim fu As Geometry.Polyline = Me.Polyline(CharacteristicDevice.CurvesTypes.Tripping)

            If fu.Left > Current Then Return result
            If fu.Right < Current Then
                result.A = fu.Bottom
                result.B = fu.Bottom
                Return result
            End If
            ' Curve and line pass through the chart's Transform before intersecting; the chosen Y
            ' values are mapped back with ReverseTransformY.
            ch.Transform(fu)
            ch.Transform(l)

            Dim pointList As List(Of Geometry.Point) = fu.IntersectionPoints(l)
            If pointlist.Count = 0 Then Return result
            result.a = pointlist.Item(0).Y
            result.b = pointlist.Item(0).Y
            For Each pt As Geometry.Point In pointList
                result.A = Math.Min(result.A, pt.Y)
                result.B = Math.Max(result.B, pt.Y)
            Next
            result.A = ch.ReverseTransformY(result.A)
            result.B = ch.ReverseTransformY(result.B)
            Return result
        End Get
    End Property
    ''' <summary>
    ''' Same vertical-line probe on the let-through-energy curve, returning the lowest crossing
    ''' after mapping it back from chart coordinates. It returns -1 for devices other than
    ''' overcurrent protection, for currents left of the curve, or when nothing intersects. Right of
    ''' the curve it returns the curve's Top in curve units.
    ''' </summary>
    Public ReadOnly Property LetThroughEnergy(ByVal Current As Double) As Double Implements IProtectiveDeviceCurves.LetThroughEnergy
        Get
            Dim result As Double = -1
            Dim ch As New Drawings.Charts.CharacteristicsChart(280, 180, 0.01, 100000, "I [A]", 0.001, 10000, "t [s]")
            If Me.LibMaterial.ApplicationField <> Material.ApplicationsField.OverCurrentProtection Then Return result
            Dim ces As Double = _Settings(CharacteristicDevice.CurvesTypes.letThroughEnergy)
            Dim l_dy = _Settings.YMax(CharacteristicDevice.CurvesTypes.letThroughEnergy)
            ' The probe line runs from ces - l_dy up to 10 × l_dy, with both values taken from the
            ' let-through settings.
            Dim l As New Geometry.Line(New Geometry.Point(Current, ces - l_dy), New Geometry.Point(Current, 10 * l_dy))
            Dim fu As Geometry.Polyline = Me.Polyline(CharacteristicDevice.CurvesTypes.letThroughEnergy)
            If fu.Left > Current Then Return Result
            If fu.Right < Current Then
                Return fu.Top
            ElseIf fu.Left > Current Then
                Return fu.Bottom
            End If
            ch.Transform(fu)
            ch.Transform(l)

            Dim pointList As List(Of Geometry.Point) = fu.IntersectionPoints(l)
            If pointlist.Count = 0 Then Return result
            result = pointlist.Item(0).Y
            For Each pt As Geometry.Point In pointList
                result = Math.Min(result, pt.Y)
            Next
            result = ch.ReverseTransformY(result)
            Return result
        End Get
    End Property

End Class
End Namespace
