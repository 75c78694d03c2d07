' Sets up the tripping-curve dialog and fills its condition labels. The constructor copies the
' protective device, binds the copy and the circuit to the localized controls, and gives each tab
' its panel and each panel its help topic. It adds an MCCB or relay settings editor when the
' device has one, and it removes the tabs the circuit does not use. It then works out the six
' conditions: each writes its values into a label and lights it green, red or orange. Last, it
' fills the discrimination tree with the upstream devices and then the edited device. The chart is
' drawn later, from the Load handler and the timer, through InitiateVDraw.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinTabControl
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Imaging
Imports VelmeMex.WindowsForms
Imports VelmeMex.Undo

Namespace UI
    Partial Class frmTrippingCurve
        Inherits Form


        Friend WithEvents LabelSymbol_Condition4 As Label

        Friend WithEvents LabelSymbol_condition4_check As Label

        Friend WithEvents GroupCondition5 As GroupBox
        Friend WithEvents LabelSymbol_condition5 As Label

        Friend WithEvents LabelSymbol_condition5_check As Label

        Friend WithEvents Label9 As Label

        Friend WithEvents GroupCondition6 As GroupBox
        Friend WithEvents LabelSymbol_condition6 As Label
        Friend WithEvents LabelSymbol_condition6_check As Label
        Friend WithEvents Label8 As Label
        Friend WithEvents GroupCondition2 As GroupBox
        Friend WithEvents LabelSymbol_Condition2_check As Label
        Friend WithEvents LabelSymbol_Condition2 As Label
        Friend WithEvents LabelSymbol_Condition2a As Label
        Friend WithEvents LabelSelectivityModuleNotFound As Label
        ''' <summary>
        ''' Binds the bound fields to the device copy and the circuit; it is declared WithEvents so
        ''' that its ControlChangedData event reaches the handler.
        ''' </summary>
        Private WithEvents _Controls As XControlList
        ''' <summary>
        ''' Stays Nothing unless the device is an MCCB or an overcurrent relay, and then the
        ''' settings tab is removed.
        ''' </summary>
        Private WithEvents _pnlProtectiveDeviceSettingsEditor As Control

        Public Sub New(circuit As Circuit, overCurrentMaterial As SwitchgearMaterial, electricalSettings As Settings, TestCurrent As Double, Optional ActiveTab As Modes = Modes.ProtectionAgainstOverload)
            InitializeComponent()
            ' Reads Me.Name and the form's controls, so it comes after InitializeComponent.
            _Controls = New XControlList(Me, String.Format("electrical\{0}", Me.Name), False)
            _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
            _InitialTab = ActiveTab
            helpTopic = "project/distribution/circuits/cpc"
            ' The form edits a copy, so the caller's device stays as it was until the caller
            ' applies NewSettings.
            ActiveProtectiveDevice = VelmeMex.Reflection.CopyUtil.GetCopy(Of SwitchgearMaterial)(overCurrentMaterial)
            ActiveProtectiveDevice.Initialize(overCurrentMaterial.ItemWithMaterials, electricalSettings)
            ActiveCircuit = circuit
            If overCurrentMaterial.LibMaterial.CharacteristicsGroup.IsMCCB Then
                Me.Text = String.Format("{0} , {1} , Circuit {2}", _Controls.GetString("Title2"), ActiveCircuit.Pinakas.ShortName, ActiveCircuit.SingleLineNo)
            Else
                Me.Text = String.Format("{0} , {1} , Circuit {2}", _Controls.GetString("Title"), ActiveCircuit.Pinakas.ShortName, ActiveCircuit.SingleLineNo)
            End If
            ' The names given here ("SwitchgearMaterial", "Circuit") are how the bound controls
            ' tell the two data sources apart.
            _Controls.SetDatasource(ActiveProtectiveDevice, "SwitchgearMaterial")
            _Controls.SetDatasource(ActiveCircuit, "Circuit")
            _TabStrip.Tabs("tabOverload").Text = _Controls.GetString("tabOverload")
            ' A tab's Tag holds its panel, which ShowPanelOfTab matches to show it; the panel's
            ' own Tag holds its help topic path.
            _TabStrip.Tabs("tabOverload").Tag = pnlOverloadProtection
            pnlOverloadProtection.Tag = "project/distribution/circuits/conditions_to_satisfied/condition-1"
            _TabStrip.Tabs("tabMCCBSettings").Text = _Controls.GetString("tabSettings")
            _TabStrip.Tabs("tabMCCBSettings").Tag = pnlSettingsEditorHolder
            pnlSettingsEditorHolder.Tag = "project/distribution/circuits/conditions_to_satisfied/mccb-settings"
            _TabStrip.Tabs("tabShortcircuit").Text = _Controls.GetString("tabShortcircuit")
            _TabStrip.Tabs("tabShortcircuit").Tag = pnlShortcircuitProtection
            pnlShortcircuitProtection.Tag = "project/distribution/circuits/conditions_to_satisfied/condition-3"
            _TabStrip.Tabs("tabIkmin").Text = _Controls.GetString("tabIkmin")
            _TabStrip.Tabs("tabIkmin").Tag = pnlIkmin
            pnlIkmin.Tag = "project/distribution/circuits/conditions_to_satisfied/condition-4"
            _TabStrip.Tabs("tabCPC").Text = _Controls.GetString("tabCPC")
            _TabStrip.Tabs("tabCPC").Tag = pnlEarthFault
            pnlEarthFault.Tag = "project/distribution/circuits/conditions_to_satisfied/condition-6"
            _TabStrip.Tabs("tabDiscrimination").Text = _Controls.GetString("tabDiscrimination")
            _TabStrip.Tabs("tabDiscrimination").Tag = pnlDiscrimination
            pnlDiscrimination.Tag = "project/distribution/circuits/conditions_to_satisfied/discrimination"
            ' SetIcons looks up every tab by key, so it must run before any tab is removed below,
            ' or the lookup of a removed key fails.
            SetIcons()
            If ActiveProtectiveDevice.LibMaterial.CharacteristicsGroup.IsMCCB Then
                ' The editor works on the copy's Settings cast to MCCBSettings, so its edits land
                ' straight in the device that the form returns.
                Dim mccbEditor As pnlMCCBSettings = New pnlMCCBSettings(CType(ActiveProtectiveDevice.Settings, MCCBSettings), Nothing, True)
                _pnlProtectiveDeviceSettingsEditor = mccbEditor
                AddHandler mccbEditor.DataChanged, AddressOf _pnlProtectiveDeviceSettintgsEditor_ControlChangedData
            ElseIf ActiveProtectiveDevice.LibMaterial.CharacteristicsGroup.DeviceType = CharacteristicsGroup.DeviceTypes.OvercurrentProtectionRelay Then
                Dim relayEditor As pnlOvercurrentRelaySettings = New pnlOvercurrentRelaySettings(CType(ActiveProtectiveDevice.Settings, OvercurrentRelaySettings), True, electricalSettings.MediumVoltageULL, electricalSettings.LowVoltageULL, ActiveProtectiveDevice.CurrentRatioDescription)
                _pnlProtectiveDeviceSettingsEditor = relayEditor
                AddHandler relayEditor.DataChanged, AddressOf _pnlProtectiveDeviceSettintgsEditor_ControlChangedData
            Else
                ' No editor exists for this device type, so its empty settings tab is dropped.
                TabStrip.Tabs.Remove(TabStrip.Tabs("tabMCCBSettings"))
            End If
            If _pnlProtectiveDeviceSettingsEditor IsNot Nothing Then
                pnlSettingsEditorHolder.Controls.Add(_pnlProtectiveDeviceSettingsEditor)
                _pnlProtectiveDeviceSettingsEditor.Dock = DockStyle.Fill
                _pnlProtectiveDeviceSettingsEditor.BringToFront()
            End If
            _TestCurrent = TestCurrent
            ' Only a feeder keeps the condition tabs; any other role is left with settings (if
            ' any) and discrimination, and opens on discrimination.
            If ActiveCircuit.Role <> Circuit.Roles.Feeder Then
                TabStrip.Tabs.Remove(TabStrip.Tabs("tabOverload"))
                TabStrip.Tabs.Remove(TabStrip.Tabs("tabShortcircuit"))
                TabStrip.Tabs.Remove(TabStrip.Tabs("tabIkmin"))
                TabStrip.Tabs.Remove(TabStrip.Tabs("tabCPC"))
                _InitialTab = Modes.Discrimination
            End If
            ' The conditions are worked out here, before Load, so the labels are filled when the
            ' form first shows.
            UpdateFeederConditionToBeSatisfied1()
            UpdateFeederConditionToBeSatisfied2()
            UpdateFeederConditionToBeSatisfied3()
            UpdateFeederConditionToBeSatisfied4()
            UpdateFeederConditionToBeSatisfied5()
            UpdateFeederConditionToBeSatisfied6()
            LoadDiscriminationTree()
            AddHandler checkAllUpstreamDevices.CheckedChanged, AddressOf checkShowUpstreamDevices_CheckedChanged
            ' The handler is attached first, so a value that differs from the box's current state
            ' already triggers a redraw request; _ShowUpstreamDevices is shared, so the choice
            ' carries over to the next opening.
            checkAllUpstreamDevices.Checked = _ShowUpstreamDevices
            VelmeMex.Applications.WindowsForms.VdInit.SetGlobalProperties(VD)
            ' The licence check decides whether the tree and the checkbox, or the notice, are
            ' shown.
            EnableDisableControlInTabDiscrimination(LicensingUtils.HasSelectivityStudyModule)
        End Sub

        ''' <summary>
        ''' Shows the notice in place of the discrimination controls when the selectivity module is
        ''' missing; the chart still draws from the tree's nodes.
        ''' </summary>
        Private Sub EnableDisableControlInTabDiscrimination(lSelectivityModuleFound As Boolean)
            Dim sMessage As String
            ' The language name is compared in lower case, so "Greek" in any casing picks the
            ' Greek text; any other language gets English.
            If VelmeMex.Applications.Application.Current.Language.ToLowerInvariant() = "greek" Then
                sMessage = String.Format("Δεν βρέθηκε το πρόσθετο (add-on) {0}'Module της Επιλεκτικής Προστασίας'{1}{2}Ετσι, στο διάγραμμα δεν περιλαμβάνονται{3}οι χαρακτηριστικές απόζευξης{4}των ανάντη προστατευτικών διατάξεων {5}{6}Επικοινωνήστε με την VelmeMex{7}www.vendor.example/products/software/electricaldesign{8} για να το αποκτήσετε", vbCrLf, vbCrLf, vbCrLf, vbCrLf, vbCrLf, vbCrLf, vbCrLf, vbCrLf, vbCrLf)
            Else
                sMessage = String.Format("Not found the add-on {0}'Selectivity Study module'{1}So, in diagram are not included{2} the Tripping curves (TCC) {3}of Upstream Protective Devices{4}Contact with VelmeMex{5}www.vendor.example/products/software/electricaldesign{6}in order to obtain it", vbCrLf, vbCrLf, vbCrLf, vbCrLf, vbCrLf, vbCrLf, vbCrLf)
            End If
            LabelSelectivityModuleNotFound.Text = sMessage
            LabelSelectivityModuleNotFound.Visible = Not lSelectivityModuleFound
            checkAllUpstreamDevices.Visible = lSelectivityModuleFound
            TreeDiscrimination.Visible = lSelectivityModuleFound
        End Sub

        Private Sub SetIcons()
            Me.Icon = VelmeMex.Imaging.Utils.GetIcon("Electrical\Curves16.png", -1)
            PictureBox1.Image = VelmeMex.Imaging.Utils.GetImage(ActiveProtectiveDevice.Settings.CurvesImageDeployed)
            _TabStrip.Tabs("tabOverload").Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Electrical\curves-overcurrent.png")
            _TabStrip.Tabs("tabMCCBSettings").Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Electrical\curves-circuitbreaker.png")
            _TabStrip.Tabs("tabShortcircuit").Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Electrical\curves-fuse.png")
            _TabStrip.Tabs("tabIkmin").Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Electrical\lightning_16.png")
            _TabStrip.Tabs("tabCPC").Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Electrical\Earthings16.png")
            _TabStrip.Tabs("tabDiscrimination").Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Electrical\curves16.png")
            LabelSelectivityModuleNotFound.Image = VelmeMex.Imaging.Utils.GetImage("common\exclamation_32.png")
        End Sub

        ''' <summary>
        ''' Builds one node for each upstream device and then one for the edited device. All nodes
        ''' share the key "UPD", so each node finds its device through Tag, not through its key.
        ''' </summary>
        Private Sub LoadDiscriminationTree()
            Dim imgList As New ImageList()
            Dim sPinakas, sAttribute As String
            Dim node As TreeNode
            With imgList.Images
                .Clear()
                .Add("Material", VelmeMex.Imaging.Utils.GetImage("Common\Fuse.png"))
            End With
            TreeDiscrimination.ImageList = imgList
            TreeDiscrimination.CheckBoxes = True
            TreeDiscrimination.Nodes.Clear()
            sPinakas = ""
            sAttribute = ""
            For Each oDevice As IProtectiveDeviceCurves In ActiveProtectiveDevice.GetUpstreamDevices
                ' CType throws InvalidCastException if an upstream device is not a
                ' SwitchgearMaterial.
                Dim oMaterial As SwitchgearMaterial = CType(oDevice, SwitchgearMaterial)
                sPinakas = oMaterial.ItemWithMaterials.Pinakas.ShortName
                sAttribute = oMaterial.Attribute1
                node = TreeDiscrimination.Nodes.Add("UPD", String.Format("{0}.{1} , {2}", sPinakas, sAttribute, oDevice.LegendLabel), "Material", "Material")
                node.Tag = oDevice
                ' The colour comes from the device's place in the upstream list, wrapped for the
                ' screen. For example, the fifth device (index 4) is orange and the seventh (index
                ' 6) wraps back to blue.
                node.ForeColor = CurveColorFromIndex(ActiveProtectiveDevice.GetUpstreamDevices.IndexOf(oDevice), True, True)
            Next
            sPinakas = ActiveCircuit.Pinakas.ShortName
            sAttribute = ActiveProtectiveDevice.Attribute1
            node = TreeDiscrimination.Nodes.Add("UPD", String.Format("{0}.{1} , {2}", sPinakas, sAttribute, ActiveProtectiveDevice.LegendLabel), "Material", "Material")
            ' The edited device is always red and checked, so it is drawn even when no upstream
            ' device is selected.
            node.ForeColor = Color.Red
            node.Tag = ActiveProtectiveDevice
            node.Checked = True
        End Sub

        ''' <summary>
        ''' These are the settings of the copy, with every edit made in the dialog; the original
        ''' device is untouched.
        ''' </summary>
        Public ReadOnly Property NewSettings As ProtectiveDeviceSettings
            Get
                Return ActiveProtectiveDevice.Settings
            End Get
        End Property

        Private Sub InitiateVDraw()
            ' Starting a new document clears the previous curves before each redraw; the 1.05 zoom
            ' leaves a 5% margin around the extents.
            VD.ActiveDocument.New()
            VD.SetCustomMousePointer(Cursors.Default)
            VD.ActiveDocument.ShowUCSAxis = False
            VD.ActiveDocument.ZoomExtents()
            VD.ActiveDocument.ZoomScale(1.05)
            VD.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
            VD.ActiveDocument.Redraw(True)
        End Sub

        ''' <summary>
        ''' Passes only when both inequalities are strict. For example, Ib 20, I1 25 and a cable Iz
        ''' of 32 pass, while I1 = 20 fails. The check uses the cable's Iz.
        ''' </summary>
        Private Sub UpdateFeederConditionToBeSatisfied1()
            LabelSymbol_Condition1.Text = String.Format("{0:N1} < {1:N1} < {2:N1} A", ActiveCircuit.Ib, ActiveCircuit.I1, ActiveCircuit.Iz)
            If ActiveCircuit.Ib < ActiveCircuit.I1 And ActiveCircuit.I1 < ActiveCircuit.Cable.Iz Then
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelSymbol_Condition1, Color.Green, True, ContentAlignment.MiddleLeft)
            Else
                LabelSymbol_Condition1.Text = String.Format("{0} ... Failed !!!", LabelSymbol_Condition1.Text)
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelSymbol_Condition1, Color.Red, True, ContentAlignment.MiddleLeft)
            End If
        End Sub

        Private Sub UpdateFeederConditionToBeSatisfied2()
            ' TrippingTime gives the band of trip times at I2 = 1.45·Iz, with A as the lower bound
            ' and B as the upper. For example, Iz 32 A gives 46.4 A.
            Dim tMin As Double = ActiveCircuit.OvercurrentMaterial.TrippingTime(1.45 * ActiveCircuit.Iz).A
            Dim tMax As Double = ActiveCircuit.OvercurrentMaterial.TrippingTime(1.45 * ActiveCircuit.Iz).B
            LabelSymbol_Condition2.Text = String.Format("{0:N1} <  1.45*{1:N1} A", ActiveCircuit.I1, ActiveCircuit.Iz)
            ' This is the text the label shows, followed by the trip-time band.
            LabelSymbol_Condition2.Text = String.Format("I2= 1.45*{0:N1} A  ==> Trip time = {1:N0} - {2:N0} s", ActiveCircuit.Iz, tMin, tMax)
            If tMax < 3600 Then
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelSymbol_Condition2a, Color.Green, True, ContentAlignment.MiddleLeft)
                LabelSymbol_Condition2a.Text = _Controls.GetString("Message2")
            Else
                LabelSymbol_Condition2.Text = String.Format("{0} ... Failed !!!", LabelSymbol_Condition2.Text)
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelSymbol_Condition2a, Color.Red, True, ContentAlignment.MiddleLeft)
                LabelSymbol_Condition2a.Text = ""
            End If
        End Sub

        ''' <summary>
        ''' The let-through energy must stay strictly below the cable's k²S²; both values come from
        ''' the cable.
        ''' </summary>
        Private Sub UpdateFeederConditionToBeSatisfied3()
            LabelSymbol_Condition3.Text = String.Format("{0:N0} < {1:N0} kA²·s", ActiveCircuit.Cable.I2t, ActiveCircuit.Cable.k2s2)
            If ActiveCircuit.Cable.I2t < ActiveCircuit.Cable.k2s2 Then
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelSymbol_Condition3, Color.Green, True, ContentAlignment.MiddleLeft)
            Else
                LabelSymbol_Condition3.Text = String.Format("{0} ... Failed !!!", LabelSymbol_Condition3.Text)
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelSymbol_Condition3, Color.Red, True, ContentAlignment.MiddleLeft)
            End If
        End Sub

        Private Sub UpdateFeederConditionToBeSatisfied4()
            ' A cable of zero or negative length skips the check and shows orange instead of a
            ' pass or a fail.
            If ActiveCircuit.Cable.Length > 0 Then
                LabelSymbol_Condition4.Text = String.Format("{0:N0} > 1.2* {1:N0} A", ActiveCircuit.Ikmin, ActiveCircuit.I5)
                ' For example, I5 = 500 A needs an Ikmin above 600 A; exactly 600 A fails.
                If ActiveCircuit.Ikmin > 1.2 * ActiveCircuit.I5 Then
                    VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelSymbol_Condition4, Color.Green, True, ContentAlignment.MiddleLeft)
                Else
                    LabelSymbol_Condition4.Text = String.Format("{0} ... Failed !!!", LabelSymbol_Condition4.Text)
                    VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelSymbol_Condition4, Color.Red, True, ContentAlignment.MiddleLeft)
                End If
            Else
                LabelSymbol_Condition4.Text = "Cable length = 0 ==> Check not required"
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelSymbol_Condition4, Color.Orange, True, ContentAlignment.MiddleLeft)
            End If
        End Sub

        Private Sub UpdateFeederConditionToBeSatisfied5()
            LabelSymbol_condition5.Text = String.Format("{0:N2} < {1:N2} s", ActiveCircuit.Cable.ta, ActiveCircuit.Cable.tmax)
            ' A negative ta is shown as "Not intersection" and counts as a failure.
            If ActiveCircuit.Cable.ta < 0 Then
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelSymbol_condition5, Color.Red, True, ContentAlignment.MiddleLeft)
                LabelSymbol_condition5.Text = "Not intersection"
            ElseIf ActiveCircuit.Cable.ta > ActiveCircuit.Cable.tmax Then
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelSymbol_condition5, Color.Red, True, ContentAlignment.MiddleLeft)
                LabelSymbol_condition5.Text = String.Format("{0} ... Failed !!!", LabelSymbol_condition5.Text)
            Else
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelSymbol_condition5, Color.Green, True, ContentAlignment.MiddleLeft)
            End If
        End Sub

        Private Sub UpdateFeederConditionToBeSatisfied6()
            LabelSymbol_condition6.Text = String.Format("{0:N1} > {1:N1} mm²", ActiveCircuit.Cable.Cpc_mm2, ActiveCircuit.Cable.cpc_min_mm2)
            ' Fails when the protective conductor is smaller than its minimum, or when the minimum
            ' is zero. For example, 2.5 mm² against a minimum of 4 mm² fails.
            If ActiveCircuit.Cable.Cpc_mm2 < ActiveCircuit.Cable.cpc_min_mm2 Or ActiveCircuit.Cable.cpc_min_mm2 = 0 Then
                LabelSymbol_condition6.Text = String.Format("{0} ... Failed !!!", LabelSymbol_condition6.Text)
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelSymbol_condition6, Color.Red, True, ContentAlignment.MiddleLeft)
            Else
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelSymbol_condition6, Color.Green, True, ContentAlignment.MiddleLeft)
            End If
        End Sub
    End Class
End Namespace
