Namespace UI
Partial Class pnlIncomer

    ''' <summary>
    ''' Builds the panel: the demand, protection and surge-protection tabs above, the incomer and
    ''' extra-incomer tabs below; each group holds its labels and fields in rows of three.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.UltraTabControlBottom = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tabIncomer = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupCableImage = New System.Windows.Forms.GroupBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.PictureCable = New System.Windows.Forms.PictureBox()
        Me.GroupSupplyCable = New System.Windows.Forms.GroupBox()
        Me.CheckIbFromTrafoKVA = New System.Windows.Forms.CheckBox()
        Me.ButtonCableDataSheet = New System.Windows.Forms.Button()
        Me.labelCableNo = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolSMin1 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label_CABLE_DU_percent = New System.Windows.Forms.Label()
        Me.LabelIncomer_In = New System.Windows.Forms.Label()
        Me.Label_CableFormIncomer = New System.Windows.Forms.Label()
        Me.LabelIncomer_Iz = New System.Windows.Forms.Label()
        Me.LabelIncomer_Ir = New System.Windows.Forms.Label()
        Me.LabelIncomer_Ib = New System.Windows.Forms.Label()
        Me.TextCABLE_DU_percent_max = New System.Windows.Forms.NumericUpDown()
        Me.TextCableLength = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbolDUmax1 = New System.Windows.Forms.Label()
        Me.LabelSymbolLength1 = New System.Windows.Forms.Label()
        Me.ButtonSeeIncomerCable = New System.Windows.Forms.Button()
        Me.ButtonSelectIncomerCable = New System.Windows.Forms.Button()
        Me.GroupInstallationMethod = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.PictureGrouping = New System.Windows.Forms.PictureBox()
        Me.tabSecondaryIncomer = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupInstallationMethod2 = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupCableImage2 = New System.Windows.Forms.GroupBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.GroupSupplyCable2 = New System.Windows.Forms.GroupBox()
        Me.ButtonExtraCableDataSheet = New System.Windows.Forms.Button()
        Me.NumericUpDown7 = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolSMin3 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LabelSecIncomer_In = New System.Windows.Forms.Label()
        Me.Label_CableFormSecIncomer = New System.Windows.Forms.Label()
        Me.LabelSecIncomer_Iz = New System.Windows.Forms.Label()
        Me.LabelSecIncomer_Ir = New System.Windows.Forms.Label()
        Me.LabelSecIncomer_Ib = New System.Windows.Forms.Label()
        Me.NumericUpDown8 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown9 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbolDUmax3 = New System.Windows.Forms.Label()
        Me.LabelSymbolLength3 = New System.Windows.Forms.Label()
        Me.ButtonSeeIncomerCable2 = New System.Windows.Forms.Button()
        Me.ButtonSelectIncomerCable2 = New System.Windows.Forms.Button()
        Me.GroupSecIncomerPosition = New System.Windows.Forms.GroupBox()
        Me.cbExtraIncomerAfterSLNo = New System.Windows.Forms.ComboBox()
        Me.OptSecPosOther = New System.Windows.Forms.RadioButton()
        Me.OptSecPosEnd = New System.Windows.Forms.RadioButton()
        Me.OptSecPosStart = New System.Windows.Forms.RadioButton()
        Me.GroupACSource = New System.Windows.Forms.GroupBox()
        Me.LabelCosF3 = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.cbSelectExtraIncomer = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.UltraTabControlTop = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tabDemand = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tabProtection = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tabSPD = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupAbsorbedPower2 = New System.Windows.Forms.GroupBox()
        Me.LabelTagkVAExtraInvertersACSources2 = New System.Windows.Forms.Label()
        Me.LabelkVAExtraInvertersACSources2 = New System.Windows.Forms.Label()
        Me.LabelCosF = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.labelSymbolEqual6 = New System.Windows.Forms.Label()
        Me.labelSymbolEqual5 = New System.Windows.Forms.Label()
        Me.labelSymbolEqual4 = New System.Windows.Forms.Label()
        Me.lblKW6 = New System.Windows.Forms.Label()
        Me.lblKW5 = New System.Windows.Forms.Label()
        Me.lblKW4 = New System.Windows.Forms.Label()
        Me.lblKW16 = New System.Windows.Forms.Label()
        Me.lblKW15 = New System.Windows.Forms.Label()
        Me.lblKW14 = New System.Windows.Forms.Label()
        Me.lblN6 = New System.Windows.Forms.Label()
        Me.lblN5 = New System.Windows.Forms.Label()
        Me.lblN4 = New System.Windows.Forms.Label()
        Me.Text6 = New System.Windows.Forms.NumericUpDown()
        Me.Text5 = New System.Windows.Forms.NumericUpDown()
        Me.Text4 = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolx6 = New System.Windows.Forms.Label()
        Me.labelSymbolx5 = New System.Windows.Forms.Label()
        Me.labelSymbolx4 = New System.Windows.Forms.Label()
        Me.LabelMotors2 = New System.Windows.Forms.Label()
        Me.LabelSockets2 = New System.Windows.Forms.Label()
        Me.LabelLighting2 = New System.Windows.Forms.Label()
        Me.labelSymbolEqual3 = New System.Windows.Forms.Label()
        Me.labelSymbolEqual2 = New System.Windows.Forms.Label()
        Me.labelSymbolEqual1 = New System.Windows.Forms.Label()
        Me.lblKW8 = New System.Windows.Forms.Label()
        Me.lblKW7 = New System.Windows.Forms.Label()
        Me.lblKW3 = New System.Windows.Forms.Label()
        Me.lblKW2 = New System.Windows.Forms.Label()
        Me.lblKW1 = New System.Windows.Forms.Label()
        Me.lblKW13 = New System.Windows.Forms.Label()
        Me.lblKW12 = New System.Windows.Forms.Label()
        Me.lblKW11 = New System.Windows.Forms.Label()
        Me.lblN3 = New System.Windows.Forms.Label()
        Me.lblN2 = New System.Windows.Forms.Label()
        Me.lblN1 = New System.Windows.Forms.Label()
        Me.LabelInstSubpanelLines = New System.Windows.Forms.Label()
        Me.LabelFinalAbsobedPower2 = New System.Windows.Forms.Label()
        Me.LabelSpareFactor2 = New System.Windows.Forms.Label()
        Me.Text7 = New System.Windows.Forms.NumericUpDown()
        Me.LabelAbsorbedTotalPower2 = New System.Windows.Forms.Label()
        Me.LabelAbsorbedPower2 = New System.Windows.Forms.Label()
        Me.labelSymbolEqual7 = New System.Windows.Forms.Label()
        Me.labelSymbolx7 = New System.Windows.Forms.Label()
        Me.LabelSimultanity2 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.NumericUpDown()
        Me.Text2 = New System.Windows.Forms.NumericUpDown()
        Me.Text1 = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolx3 = New System.Windows.Forms.Label()
        Me.labelSymbolx2 = New System.Windows.Forms.Label()
        Me.labelSymbolx1 = New System.Windows.Forms.Label()
        Me.LabelInstalledPower2 = New System.Windows.Forms.Label()
        Me.LabelMotors1 = New System.Windows.Forms.Label()
        Me.LabelSockets1 = New System.Windows.Forms.Label()
        Me.LabelLighting1 = New System.Windows.Forms.Label()
        Me.LabelNoOfLines2 = New System.Windows.Forms.Label()
        Me.GroupAbsorbedPower3 = New System.Windows.Forms.GroupBox()
        Me.LabelTagkVAExtraInvertersACSources3 = New System.Windows.Forms.Label()
        Me.LabelkVAExtraInvertersACSources3 = New System.Windows.Forms.Label()
        Me.LabelSymbolcos = New System.Windows.Forms.Label()
        Me.LabelSymbolP = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupAbsorbedPower1 = New System.Windows.Forms.GroupBox()
        Me.LabelTagkVAExtraInvertersACSources1 = New System.Windows.Forms.Label()
        Me.LabelkVAExtraInvertersACSources1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LabelCapacitors3 = New System.Windows.Forms.Label()
        Me.LabelCosF2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label_NO_OF_POWER_LOADS = New System.Windows.Forms.Label()
        Me.labelSymbolEqual14 = New System.Windows.Forms.Label()
        Me.labelSymbolEqual13 = New System.Windows.Forms.Label()
        Me.labelSymbolEqual12 = New System.Windows.Forms.Label()
        Me.labelSymbolEqual11 = New System.Windows.Forms.Label()
        Me.Label_FINAL_ABSORBED_KW = New System.Windows.Forms.Label()
        Me.Label_ABSORBED_KW = New System.Windows.Forms.Label()
        Me.Label_ABSORBED_KW_MOTOR = New System.Windows.Forms.Label()
        Me.Label_ABSORBED_KW_SUBPANEL = New System.Windows.Forms.Label()
        Me.Label_ABSORBED_KW_POWER = New System.Windows.Forms.Label()
        Me.Label_ABSORBED_KW_LIGHTING = New System.Windows.Forms.Label()
        Me.Label_INSTALLED_KW_MOTOR = New System.Windows.Forms.Label()
        Me.Label_INSTALLED_KW_SUBPANEL = New System.Windows.Forms.Label()
        Me.Label_INSTALLED_KW_POWER = New System.Windows.Forms.Label()
        Me.Label_INSTALLED_KW_LIGHTING = New System.Windows.Forms.Label()
        Me.Label_NO_OF_SUBPANEL_LOADS = New System.Windows.Forms.Label()
        Me.Label_NO_OF_LIGHTING_LOADS = New System.Windows.Forms.Label()
        Me.LabelMotors3 = New System.Windows.Forms.Label()
        Me.LabelFinalAbsobedPower1 = New System.Windows.Forms.Label()
        Me.LabelSpareFactor1 = New System.Windows.Forms.Label()
        Me.Text15 = New System.Windows.Forms.NumericUpDown()
        Me.LabelAbsorbedTotalPower1 = New System.Windows.Forms.Label()
        Me.LabelAbsorbedPower1 = New System.Windows.Forms.Label()
        Me.labelSymbolEqual15 = New System.Windows.Forms.Label()
        Me.labelSymbolx15 = New System.Windows.Forms.Label()
        Me.LabelSimultanity1 = New System.Windows.Forms.Label()
        Me.Text14 = New System.Windows.Forms.NumericUpDown()
        Me.Text13 = New System.Windows.Forms.NumericUpDown()
        Me.Text12 = New System.Windows.Forms.NumericUpDown()
        Me.Text11 = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolx14 = New System.Windows.Forms.Label()
        Me.labelSymbolx13 = New System.Windows.Forms.Label()
        Me.labelSymbolx12 = New System.Windows.Forms.Label()
        Me.labelSymbolx11 = New System.Windows.Forms.Label()
        Me.LabelInstalledPower1 = New System.Windows.Forms.Label()
        Me.LabelSubPanels = New System.Windows.Forms.Label()
        Me.LabelSockets3 = New System.Windows.Forms.Label()
        Me.LabelLighting3 = New System.Windows.Forms.Label()
        Me.LabelNoOfLines1 = New System.Windows.Forms.Label()
        Me.GroupIncomerProtectiveDevice = New System.Windows.Forms.GroupBox()
        Me.Label114 = New System.Windows.Forms.Label()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label111 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LabelProtectiveDevice = New System.Windows.Forms.Label()
        Me.OptIn_grt_Imax = New System.Windows.Forms.RadioButton()
        Me.OptIn_grt_Ib = New System.Windows.Forms.RadioButton()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.GroupBoxMediumVoltageInstalledPower = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.GroupInstalledPower = New System.Windows.Forms.GroupBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.GroupPhasesDistribution = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label_Imax = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label_IL3 = New System.Windows.Forms.Label()
        Me.Label_IL2 = New System.Windows.Forms.Label()
        Me.Label_IL1 = New System.Windows.Forms.Label()
        Me.CheckManually1 = New System.Windows.Forms.CheckBox()
        Me.GroupSPDTypeMainPanel = New System.Windows.Forms.GroupBox()
        Me.GroupSPDInstallation = New System.Windows.Forms.GroupBox()
        Me.LabelSPDConnectionGreenLed = New System.Windows.Forms.Label()
        Me.GroupSPDBasicData = New System.Windows.Forms.GroupBox()
        Me.LabelSPDIimp = New System.Windows.Forms.Label()
        Me.LabelSPDIimp0 = New System.Windows.Forms.Label()
        Me.LabelSPDImax = New System.Windows.Forms.Label()
        Me.LabelSPDImax0 = New System.Windows.Forms.Label()
        Me.LabelInfoSPDTypeForMainPanel = New System.Windows.Forms.Label()
        Me.LabelErrorSPDTypeForMainPanel = New System.Windows.Forms.Label()
        Me.GroupSPDTypeSubPanel = New System.Windows.Forms.GroupBox()
        Me.LabelErrorSPDTypeForSubPanel = New System.Windows.Forms.Label()
        Me.LabelInfoSPDTypeForSubPanel = New System.Windows.Forms.Label()
        Me.GroupSPDBackupProtection = New System.Windows.Forms.GroupBox()
        Me.LabelErrorSPDConnection = New System.Windows.Forms.Label()
        Me.LabelInfoSPDBackupOCPD = New System.Windows.Forms.Label()
        Me.LabelInfoSPDConnection = New System.Windows.Forms.Label()
        Me.LabelSPDUc = New System.Windows.Forms.Label()
        Me.LabelSPDUp = New System.Windows.Forms.Label()
        Me.LabelVoltageProtectionLevel = New System.Windows.Forms.Label()
        Me.LabelContinuousOperatingVoltage = New System.Windows.Forms.Label()
        Me.LabelInfoDistanceOfSubPanel = New System.Windows.Forms.Label()
        Me.LabelBoundExclamationSubPanel = New System.Windows.Forms.Label()
        Me.GroupSPDOptionalMainPanel = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cbBuildingLocation = New System.Windows.Forms.ComboBox()
        Me.LabelExclamationMainPanel = New System.Windows.Forms.Label()
        Me.LabelBuildingLocation = New System.Windows.Forms.Label()
        Me.LabelBoundInfoSubPanel = New System.Windows.Forms.Label()
        Me.LabelIcomer_Imax = New System.Windows.Forms.Label()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.LabelSingleLineNo = New System.Windows.Forms.Label()
        Me.LabelLineNo = New System.Windows.Forms.Label()
        Me.TextSingleLineNoByUser = New System.Windows.Forms.TextBox()
        CType(Me.UltraTabControlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraTabControlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.UltraTabControlBottom.Name = "UltraTabControlBottom"
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.tabIncomer.Name = "tabIncomer"
        Me.GroupCableImage.Name = "GroupCableImage"
        Me.Label25.Name = "Label25"
        Me.PictureCable.Name = "PictureCable"
        Me.GroupSupplyCable.Name = "GroupSupplyCable"
        Me.CheckIbFromTrafoKVA.Name = "CheckIbFromTrafoKVA"
        Me.ButtonCableDataSheet.Name = "ButtonCableDataSheet"
        Me.labelCableNo.Name = "labelCableNo"
        Me.TextBox1.Name = "TextBox1"
        Me.CheckBox2.Name = "CheckBox2"
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.labelSymbolSMin1.Name = "labelSymbolSMin1"
        Me.CheckBox1.Name = "CheckBox1"
        Me.Label16.Name = "Label16"
        Me.Label_CABLE_DU_percent.Name = "Label_CABLE_DU_percent"
        Me.LabelIncomer_In.Name = "LabelIncomer_In"
        Me.Label_CableFormIncomer.Name = "Label_CableFormIncomer"
        Me.LabelIncomer_Iz.Name = "LabelIncomer_Iz"
        Me.LabelIncomer_Ir.Name = "LabelIncomer_Ir"
        Me.LabelIncomer_Ib.Name = "LabelIncomer_Ib"
        Me.TextCABLE_DU_percent_max.Name = "TextCABLE_DU_percent_max"
        Me.TextCableLength.Name = "TextCableLength"
        Me.LabelSymbolDUmax1.Name = "LabelSymbolDUmax1"
        Me.LabelSymbolLength1.Name = "LabelSymbolLength1"
        Me.ButtonSeeIncomerCable.Name = "ButtonSeeIncomerCable"
        Me.ButtonSelectIncomerCable.Name = "ButtonSelectIncomerCable"
        Me.GroupInstallationMethod.Name = "GroupInstallationMethod"
        Me.Label24.Name = "Label24"
        Me.PictureGrouping.Name = "PictureGrouping"
        Me.tabSecondaryIncomer.Name = "tabSecondaryIncomer"
        Me.GroupInstallationMethod2.Name = "GroupInstallationMethod2"
        Me.Label27.Name = "Label27"
        Me.PictureBox1.Name = "PictureBox1"
        Me.GroupCableImage2.Name = "GroupCableImage2"
        Me.Label26.Name = "Label26"
        Me.PictureBox2.Name = "PictureBox2"
        Me.GroupSupplyCable2.Name = "GroupSupplyCable2"
        Me.ButtonExtraCableDataSheet.Name = "ButtonExtraCableDataSheet"
        Me.NumericUpDown7.Name = "NumericUpDown7"
        Me.labelSymbolSMin3.Name = "labelSymbolSMin3"
        Me.Label19.Name = "Label19"
        Me.Label20.Name = "Label20"
        Me.LabelSecIncomer_In.Name = "LabelSecIncomer_In"
        Me.Label_CableFormSecIncomer.Name = "Label_CableFormSecIncomer"
        Me.LabelSecIncomer_Iz.Name = "LabelSecIncomer_Iz"
        Me.LabelSecIncomer_Ir.Name = "LabelSecIncomer_Ir"
        Me.LabelSecIncomer_Ib.Name = "LabelSecIncomer_Ib"
        Me.NumericUpDown8.Name = "NumericUpDown8"
        Me.NumericUpDown9.Name = "NumericUpDown9"
        Me.LabelSymbolDUmax3.Name = "LabelSymbolDUmax3"
        Me.LabelSymbolLength3.Name = "LabelSymbolLength3"
        Me.ButtonSeeIncomerCable2.Name = "ButtonSeeIncomerCable2"
        Me.ButtonSelectIncomerCable2.Name = "ButtonSelectIncomerCable2"
        Me.CheckIbFromTrafoKVA.Tag = "table=Pinakes column=IbFromTrafoPowerFlag"
        Me.TextCableLength.Tag = "table=Pinakes column=IncomerCable.Length"
        Me.TextCABLE_DU_percent_max.Tag = "table=Pinakes column=IncomerCable.DUmax"
        Me.Label_CABLE_DU_percent.Tag = "table=Pinakes column=IncomerCable.DU merge=ΔU=@ %"
        Me.Label_CableFormIncomer.Tag = "table=Pinakes column=IncomerCable.Form"
        Me.LabelIncomer_Ib.Tag = "table=Pinakes column=IncomerCable.Ib merge=Ib=@A"
        Me.LabelIncomer_Iz.Tag = "table=Pinakes column=IncomerCable.Iz merge=Iz=@A"
        Me.LabelIncomer_Ir.Tag = "table=Pinakes column=IncomerCable.Ir merge=Ir=@A"
        Me.LabelIncomer_In.Tag = "table=Pinakes column=InIncomer merge=In=@A"
        Me.NumericUpDown9.Tag = "table=SecIncomer column=Cable.Length"
        Me.NumericUpDown8.Tag = "table=SecIncomer column=Cable.DUmax"
        Me.Label_CableFormSecIncomer.Tag = "table=SecIncomer column=Cable.Form"
        Me.LabelSecIncomer_Ib.Tag = "table=SecIncomer column=Ib merge=Ib=@A"
        Me.LabelSecIncomer_Iz.Tag = "table=SecIncomer column=Iz merge=Iz=@A"
        Me.LabelSecIncomer_Ir.Tag = "table=SecIncomer column=Ir merge=Ir=@A"
        Me.LabelSecIncomer_In.Tag = "table=SecIncomer column=In merge=In=@A"
        Me.GroupSecIncomerPosition.Name = "GroupSecIncomerPosition"
        Me.cbExtraIncomerAfterSLNo.Name = "cbExtraIncomerAfterSLNo"
        Me.OptSecPosOther.Name = "OptSecPosOther"
        Me.OptSecPosEnd.Name = "OptSecPosEnd"
        Me.OptSecPosStart.Name = "OptSecPosStart"
        Me.GroupACSource.Name = "GroupACSource"
        Me.LabelCosF3.Name = "LabelCosF3"
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.cbSelectExtraIncomer.Name = "cbSelectExtraIncomer"
        Me.Label11.Name = "Label11"
        Me.UltraTabControlTop.Name = "UltraTabControlTop"
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.tabDemand.Name = "tabDemand"
        Me.tabProtection.Name = "tabProtection"
        Me.tabSPD.Name = "tabSPD"
        Me.GroupAbsorbedPower2.Name = "GroupAbsorbedPower2"
        Me.LabelTagkVAExtraInvertersACSources2.Name = "LabelTagkVAExtraInvertersACSources2"
        Me.LabelkVAExtraInvertersACSources2.Name = "LabelkVAExtraInvertersACSources2"
        Me.LabelCosF.Name = "LabelCosF"
        Me.Label4.Name = "Label4"
        Me.labelSymbolEqual6.Name = "labelSymbolEqual6"
        Me.labelSymbolEqual5.Name = "labelSymbolEqual5"
        Me.labelSymbolEqual4.Name = "labelSymbolEqual4"
        Me.lblKW6.Name = "lblKW6"
        Me.lblKW5.Name = "lblKW5"
        Me.lblKW4.Name = "lblKW4"
        Me.lblKW16.Name = "lblKW16"
        Me.lblKW15.Name = "lblKW15"
        Me.lblKW14.Name = "lblKW14"
        Me.lblN6.Name = "lblN6"
        Me.lblN5.Name = "lblN5"
        Me.lblN4.Name = "lblN4"
        Me.Text6.Name = "Text6"
        Me.Text5.Name = "Text5"
        Me.Text4.Name = "Text4"
        Me.labelSymbolx6.Name = "labelSymbolx6"
        Me.labelSymbolx5.Name = "labelSymbolx5"
        Me.labelSymbolx4.Name = "labelSymbolx4"
        Me.LabelMotors2.Name = "LabelMotors2"
        Me.LabelSockets2.Name = "LabelSockets2"
        Me.LabelLighting2.Name = "LabelLighting2"
        Me.labelSymbolEqual3.Name = "labelSymbolEqual3"
        Me.labelSymbolEqual2.Name = "labelSymbolEqual2"
        Me.labelSymbolEqual1.Name = "labelSymbolEqual1"
        Me.lblKW8.Name = "lblKW8"
        Me.lblKW7.Name = "lblKW7"
        Me.lblKW3.Name = "lblKW3"
        Me.lblKW2.Name = "lblKW2"
        Me.lblKW1.Name = "lblKW1"
        Me.lblKW13.Name = "lblKW13"
        Me.lblKW12.Name = "lblKW12"
        Me.lblKW11.Name = "lblKW11"
        Me.lblN3.Name = "lblN3"
        Me.lblN2.Name = "lblN2"
        Me.lblN1.Name = "lblN1"
        Me.LabelInstSubpanelLines.Name = "LabelInstSubpanelLines"
        Me.LabelFinalAbsobedPower2.Name = "LabelFinalAbsobedPower2"
        Me.LabelSpareFactor2.Name = "LabelSpareFactor2"
        Me.Text7.Name = "Text7"
        Me.LabelAbsorbedTotalPower2.Name = "LabelAbsorbedTotalPower2"
        Me.LabelAbsorbedPower2.Name = "LabelAbsorbedPower2"
        Me.labelSymbolEqual7.Name = "labelSymbolEqual7"
        Me.labelSymbolx7.Name = "labelSymbolx7"
        Me.LabelSimultanity2.Name = "LabelSimultanity2"
        Me.Text3.Name = "Text3"
        Me.Text2.Name = "Text2"
        Me.Text1.Name = "Text1"
        Me.labelSymbolx3.Name = "labelSymbolx3"
        Me.labelSymbolx2.Name = "labelSymbolx2"
        Me.labelSymbolx1.Name = "labelSymbolx1"
        Me.LabelInstalledPower2.Name = "LabelInstalledPower2"
        Me.LabelMotors1.Name = "LabelMotors1"
        Me.LabelSockets1.Name = "LabelSockets1"
        Me.LabelLighting1.Name = "LabelLighting1"
        Me.LabelNoOfLines2.Name = "LabelNoOfLines2"
        Me.GroupAbsorbedPower3.Name = "GroupAbsorbedPower3"
        Me.LabelTagkVAExtraInvertersACSources3.Name = "LabelTagkVAExtraInvertersACSources3"
        Me.LabelkVAExtraInvertersACSources3.Name = "LabelkVAExtraInvertersACSources3"
        Me.LabelSymbolcos.Name = "LabelSymbolcos"
        Me.LabelSymbolP.Name = "LabelSymbolP"
        Me.Label8.Name = "Label8"
        Me.Label7.Name = "Label7"
        Me.Label6.Name = "Label6"
        Me.Label1.Name = "Label1"
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.Label2.Name = "Label2"
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.Label3.Name = "Label3"
        Me.GroupAbsorbedPower1.Name = "GroupAbsorbedPower1"
        Me.LabelTagkVAExtraInvertersACSources1.Name = "LabelTagkVAExtraInvertersACSources1"
        Me.LabelkVAExtraInvertersACSources1.Name = "LabelkVAExtraInvertersACSources1"
        Me.Label9.Name = "Label9"
        Me.Label10.Name = "Label10"
        Me.LabelCapacitors3.Name = "LabelCapacitors3"
        Me.LabelCosF2.Name = "LabelCosF2"
        Me.Label5.Name = "Label5"
        Me.Label13.Name = "Label13"
        Me.Label_NO_OF_POWER_LOADS.Name = "Label_NO_OF_POWER_LOADS"
        Me.labelSymbolEqual14.Name = "labelSymbolEqual14"
        Me.labelSymbolEqual13.Name = "labelSymbolEqual13"
        Me.labelSymbolEqual12.Name = "labelSymbolEqual12"
        Me.labelSymbolEqual11.Name = "labelSymbolEqual11"
        Me.Label_FINAL_ABSORBED_KW.Name = "Label_FINAL_ABSORBED_KW"
        Me.Label_ABSORBED_KW.Name = "Label_ABSORBED_KW"
        Me.Label_ABSORBED_KW_MOTOR.Name = "Label_ABSORBED_KW_MOTOR"
        Me.Label_ABSORBED_KW_SUBPANEL.Name = "Label_ABSORBED_KW_SUBPANEL"
        Me.Label_ABSORBED_KW_POWER.Name = "Label_ABSORBED_KW_POWER"
        Me.Label_ABSORBED_KW_LIGHTING.Name = "Label_ABSORBED_KW_LIGHTING"
        Me.Label_INSTALLED_KW_MOTOR.Name = "Label_INSTALLED_KW_MOTOR"
        Me.Label_INSTALLED_KW_SUBPANEL.Name = "Label_INSTALLED_KW_SUBPANEL"
        Me.Label_INSTALLED_KW_POWER.Name = "Label_INSTALLED_KW_POWER"
        Me.Label_INSTALLED_KW_LIGHTING.Name = "Label_INSTALLED_KW_LIGHTING"
        Me.Label_NO_OF_SUBPANEL_LOADS.Name = "Label_NO_OF_SUBPANEL_LOADS"
        Me.Label_NO_OF_LIGHTING_LOADS.Name = "Label_NO_OF_LIGHTING_LOADS"
        Me.LabelMotors3.Name = "LabelMotors3"
        Me.LabelFinalAbsobedPower1.Name = "LabelFinalAbsobedPower1"
        Me.LabelSpareFactor1.Name = "LabelSpareFactor1"
        Me.Text15.Name = "Text15"
        Me.LabelAbsorbedTotalPower1.Name = "LabelAbsorbedTotalPower1"
        Me.LabelAbsorbedPower1.Name = "LabelAbsorbedPower1"
        Me.labelSymbolEqual15.Name = "labelSymbolEqual15"
        Me.labelSymbolx15.Name = "labelSymbolx15"
        Me.LabelSimultanity1.Name = "LabelSimultanity1"
        Me.Text14.Name = "Text14"
        Me.Text13.Name = "Text13"
        Me.Text12.Name = "Text12"
        Me.Text11.Name = "Text11"
        Me.labelSymbolx14.Name = "labelSymbolx14"
        Me.labelSymbolx13.Name = "labelSymbolx13"
        Me.labelSymbolx12.Name = "labelSymbolx12"
        Me.labelSymbolx11.Name = "labelSymbolx11"
        Me.LabelInstalledPower1.Name = "LabelInstalledPower1"
        Me.LabelSubPanels.Name = "LabelSubPanels"
        Me.LabelSockets3.Name = "LabelSockets3"
        Me.LabelLighting3.Name = "LabelLighting3"
        Me.LabelNoOfLines1.Name = "LabelNoOfLines1"
        Me.GroupIncomerProtectiveDevice.Name = "GroupIncomerProtectiveDevice"
        Me.Label114.Name = "Label114"
        Me.Label112.Name = "Label112"
        Me.PictureBox4.Name = "PictureBox4"
        Me.Label111.Name = "Label111"
        Me.GroupBox1.Name = "GroupBox1"
        Me.LabelProtectiveDevice.Name = "LabelProtectiveDevice"
        Me.OptIn_grt_Imax.Name = "OptIn_grt_Imax"
        Me.OptIn_grt_Ib.Name = "OptIn_grt_Ib"
        Me.PictureBox3.Name = "PictureBox3"
        Me.GroupBoxMediumVoltageInstalledPower.Name = "GroupBoxMediumVoltageInstalledPower"
        Me.Label30.Name = "Label30"
        Me.Label31.Name = "Label31"
        Me.Label32.Name = "Label32"
        Me.Label33.Name = "Label33"
        Me.GroupInstalledPower.Name = "GroupInstalledPower"
        Me.Label34.Name = "Label34"
        Me.Label35.Name = "Label35"
        Me.Label28.Name = "Label28"
        Me.Label29.Name = "Label29"
        Me.GroupPhasesDistribution.Name = "GroupPhasesDistribution"
        Me.Label23.Name = "Label23"
        Me.Label_Imax.Name = "Label_Imax"
        Me.Label22.Name = "Label22"
        Me.Label21.Name = "Label21"
        Me.Label18.Name = "Label18"
        Me.Label_IL3.Name = "Label_IL3"
        Me.Label_IL2.Name = "Label_IL2"
        Me.Label_IL1.Name = "Label_IL1"
        Me.CheckManually1.Name = "CheckManually1"
        Me.GroupSPDTypeMainPanel.Name = "GroupSPDTypeMainPanel"
        Me.GroupSPDInstallation.Name = "GroupSPDInstallation"
        Me.LabelSPDConnectionGreenLed.Name = "LabelSPDConnectionGreenLed"
        Me.GroupSPDBasicData.Name = "GroupSPDBasicData"
        Me.LabelSPDIimp.Name = "LabelSPDIimp"
        Me.LabelSPDIimp0.Name = "LabelSPDIimp0"
        Me.LabelSPDImax.Name = "LabelSPDImax"
        Me.LabelSPDImax0.Name = "LabelSPDImax0"
        Me.LabelInfoSPDTypeForMainPanel.Name = "LabelInfoSPDTypeForMainPanel"
        Me.LabelErrorSPDTypeForMainPanel.Name = "LabelErrorSPDTypeForMainPanel"
        Me.GroupSPDTypeSubPanel.Name = "GroupSPDTypeSubPanel"
        Me.LabelErrorSPDTypeForSubPanel.Name = "LabelErrorSPDTypeForSubPanel"
        Me.LabelInfoSPDTypeForSubPanel.Name = "LabelInfoSPDTypeForSubPanel"
        Me.GroupSPDBackupProtection.Name = "GroupSPDBackupProtection"
        Me.LabelErrorSPDConnection.Name = "LabelErrorSPDConnection"
        Me.LabelInfoSPDBackupOCPD.Name = "LabelInfoSPDBackupOCPD"
        Me.LabelInfoSPDConnection.Name = "LabelInfoSPDConnection"
        Me.LabelSPDUc.Name = "LabelSPDUc"
        Me.LabelSPDUp.Name = "LabelSPDUp"
        Me.LabelVoltageProtectionLevel.Name = "LabelVoltageProtectionLevel"
        Me.LabelContinuousOperatingVoltage.Name = "LabelContinuousOperatingVoltage"
        Me.LabelInfoDistanceOfSubPanel.Name = "LabelInfoDistanceOfSubPanel"
        Me.LabelBoundExclamationSubPanel.Name = "LabelBoundExclamationSubPanel"
        Me.GroupSPDOptionalMainPanel.Name = "GroupSPDOptionalMainPanel"
        Me.Label14.Name = "Label14"
        Me.cbBuildingLocation.Name = "cbBuildingLocation"
        Me.LabelExclamationMainPanel.Name = "LabelExclamationMainPanel"
        Me.LabelBuildingLocation.Name = "LabelBuildingLocation"
        Me.LabelBoundInfoSubPanel.Name = "LabelBoundInfoSubPanel"
        Me.LabelIcomer_Imax.Name = "LabelIcomer_Imax"
        Me.CheckBox3.Name = "CheckBox3"
        Me.LabelSingleLineNo.Name = "LabelSingleLineNo"
        Me.LabelLineNo.Name = "LabelLineNo"
        Me.TextSingleLineNoByUser.Name = "TextSingleLineNoByUser"
        Me.Label25.Location = New System.Drawing.Point(10, 20)
        Me.Label25.Size = New System.Drawing.Size(150, 24)
        Me.GroupCableImage.Controls.Add(Me.Label25)
        Me.PictureCable.Location = New System.Drawing.Point(170, 20)
        Me.PictureCable.Size = New System.Drawing.Size(150, 24)
        Me.GroupCableImage.Controls.Add(Me.PictureCable)
        Me.GroupCableImage.Size = New System.Drawing.Size(500, 58)
        Me.CheckIbFromTrafoKVA.Location = New System.Drawing.Point(10, 20)
        Me.CheckIbFromTrafoKVA.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.CheckIbFromTrafoKVA)
        Me.ButtonCableDataSheet.Location = New System.Drawing.Point(170, 20)
        Me.ButtonCableDataSheet.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.ButtonCableDataSheet)
        Me.labelCableNo.Location = New System.Drawing.Point(330, 20)
        Me.labelCableNo.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.labelCableNo)
        Me.TextBox1.Location = New System.Drawing.Point(10, 48)
        Me.TextBox1.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.TextBox1)
        Me.CheckBox2.Location = New System.Drawing.Point(170, 48)
        Me.CheckBox2.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.CheckBox2)
        Me.NumericUpDown3.Location = New System.Drawing.Point(330, 48)
        Me.NumericUpDown3.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.NumericUpDown3)
        Me.labelSymbolSMin1.Location = New System.Drawing.Point(10, 76)
        Me.labelSymbolSMin1.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.labelSymbolSMin1)
        Me.CheckBox1.Location = New System.Drawing.Point(170, 76)
        Me.CheckBox1.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.CheckBox1)
        Me.Label16.Location = New System.Drawing.Point(330, 76)
        Me.Label16.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.Label16)
        Me.Label_CABLE_DU_percent.Location = New System.Drawing.Point(10, 104)
        Me.Label_CABLE_DU_percent.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.Label_CABLE_DU_percent)
        Me.LabelIncomer_In.Location = New System.Drawing.Point(170, 104)
        Me.LabelIncomer_In.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.LabelIncomer_In)
        Me.Label_CableFormIncomer.Location = New System.Drawing.Point(330, 104)
        Me.Label_CableFormIncomer.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.Label_CableFormIncomer)
        Me.LabelIncomer_Iz.Location = New System.Drawing.Point(10, 132)
        Me.LabelIncomer_Iz.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.LabelIncomer_Iz)
        Me.LabelIncomer_Ir.Location = New System.Drawing.Point(170, 132)
        Me.LabelIncomer_Ir.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.LabelIncomer_Ir)
        Me.LabelIncomer_Ib.Location = New System.Drawing.Point(330, 132)
        Me.LabelIncomer_Ib.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.LabelIncomer_Ib)
        Me.TextCABLE_DU_percent_max.Location = New System.Drawing.Point(10, 160)
        Me.TextCABLE_DU_percent_max.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.TextCABLE_DU_percent_max)
        Me.TextCableLength.Location = New System.Drawing.Point(170, 160)
        Me.TextCableLength.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.TextCableLength)
        Me.LabelSymbolDUmax1.Location = New System.Drawing.Point(330, 160)
        Me.LabelSymbolDUmax1.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.LabelSymbolDUmax1)
        Me.LabelSymbolLength1.Location = New System.Drawing.Point(10, 188)
        Me.LabelSymbolLength1.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.LabelSymbolLength1)
        Me.ButtonSeeIncomerCable.Location = New System.Drawing.Point(170, 188)
        Me.ButtonSeeIncomerCable.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.ButtonSeeIncomerCable)
        Me.ButtonSelectIncomerCable.Location = New System.Drawing.Point(330, 188)
        Me.ButtonSelectIncomerCable.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable.Controls.Add(Me.ButtonSelectIncomerCable)
        Me.GroupSupplyCable.Size = New System.Drawing.Size(500, 226)
        Me.Label24.Location = New System.Drawing.Point(10, 20)
        Me.Label24.Size = New System.Drawing.Size(150, 24)
        Me.GroupInstallationMethod.Controls.Add(Me.Label24)
        Me.PictureGrouping.Location = New System.Drawing.Point(170, 20)
        Me.PictureGrouping.Size = New System.Drawing.Size(150, 24)
        Me.GroupInstallationMethod.Controls.Add(Me.PictureGrouping)
        Me.GroupInstallationMethod.Size = New System.Drawing.Size(500, 58)
        Me.Label27.Location = New System.Drawing.Point(10, 20)
        Me.Label27.Size = New System.Drawing.Size(150, 24)
        Me.GroupInstallationMethod2.Controls.Add(Me.Label27)
        Me.PictureBox1.Location = New System.Drawing.Point(170, 20)
        Me.PictureBox1.Size = New System.Drawing.Size(150, 24)
        Me.GroupInstallationMethod2.Controls.Add(Me.PictureBox1)
        Me.GroupInstallationMethod2.Size = New System.Drawing.Size(500, 58)
        Me.Label26.Location = New System.Drawing.Point(10, 20)
        Me.Label26.Size = New System.Drawing.Size(150, 24)
        Me.GroupCableImage2.Controls.Add(Me.Label26)
        Me.PictureBox2.Location = New System.Drawing.Point(170, 20)
        Me.PictureBox2.Size = New System.Drawing.Size(150, 24)
        Me.GroupCableImage2.Controls.Add(Me.PictureBox2)
        Me.GroupCableImage2.Size = New System.Drawing.Size(500, 58)
        Me.ButtonExtraCableDataSheet.Location = New System.Drawing.Point(10, 20)
        Me.ButtonExtraCableDataSheet.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.ButtonExtraCableDataSheet)
        Me.NumericUpDown7.Location = New System.Drawing.Point(170, 20)
        Me.NumericUpDown7.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.NumericUpDown7)
        Me.labelSymbolSMin3.Location = New System.Drawing.Point(330, 20)
        Me.labelSymbolSMin3.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.labelSymbolSMin3)
        Me.Label19.Location = New System.Drawing.Point(10, 48)
        Me.Label19.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.Label19)
        Me.Label20.Location = New System.Drawing.Point(170, 48)
        Me.Label20.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.Label20)
        Me.LabelSecIncomer_In.Location = New System.Drawing.Point(330, 48)
        Me.LabelSecIncomer_In.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.LabelSecIncomer_In)
        Me.Label_CableFormSecIncomer.Location = New System.Drawing.Point(10, 76)
        Me.Label_CableFormSecIncomer.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.Label_CableFormSecIncomer)
        Me.LabelSecIncomer_Iz.Location = New System.Drawing.Point(170, 76)
        Me.LabelSecIncomer_Iz.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.LabelSecIncomer_Iz)
        Me.LabelSecIncomer_Ir.Location = New System.Drawing.Point(330, 76)
        Me.LabelSecIncomer_Ir.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.LabelSecIncomer_Ir)
        Me.LabelSecIncomer_Ib.Location = New System.Drawing.Point(10, 104)
        Me.LabelSecIncomer_Ib.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.LabelSecIncomer_Ib)
        Me.NumericUpDown8.Location = New System.Drawing.Point(170, 104)
        Me.NumericUpDown8.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.NumericUpDown8)
        Me.NumericUpDown9.Location = New System.Drawing.Point(330, 104)
        Me.NumericUpDown9.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.NumericUpDown9)
        Me.LabelSymbolDUmax3.Location = New System.Drawing.Point(10, 132)
        Me.LabelSymbolDUmax3.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.LabelSymbolDUmax3)
        Me.LabelSymbolLength3.Location = New System.Drawing.Point(170, 132)
        Me.LabelSymbolLength3.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.LabelSymbolLength3)
        Me.ButtonSeeIncomerCable2.Location = New System.Drawing.Point(330, 132)
        Me.ButtonSeeIncomerCable2.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.ButtonSeeIncomerCable2)
        Me.ButtonSelectIncomerCable2.Location = New System.Drawing.Point(10, 160)
        Me.ButtonSelectIncomerCable2.Size = New System.Drawing.Size(150, 24)
        Me.GroupSupplyCable2.Controls.Add(Me.ButtonSelectIncomerCable2)
        Me.GroupSupplyCable2.Size = New System.Drawing.Size(500, 198)
        Me.cbExtraIncomerAfterSLNo.Location = New System.Drawing.Point(10, 20)
        Me.cbExtraIncomerAfterSLNo.Size = New System.Drawing.Size(150, 24)
        Me.GroupSecIncomerPosition.Controls.Add(Me.cbExtraIncomerAfterSLNo)
        Me.OptSecPosOther.Location = New System.Drawing.Point(170, 20)
        Me.OptSecPosOther.Size = New System.Drawing.Size(150, 24)
        Me.GroupSecIncomerPosition.Controls.Add(Me.OptSecPosOther)
        Me.OptSecPosEnd.Location = New System.Drawing.Point(330, 20)
        Me.OptSecPosEnd.Size = New System.Drawing.Size(150, 24)
        Me.GroupSecIncomerPosition.Controls.Add(Me.OptSecPosEnd)
        Me.OptSecPosStart.Location = New System.Drawing.Point(10, 48)
        Me.OptSecPosStart.Size = New System.Drawing.Size(150, 24)
        Me.GroupSecIncomerPosition.Controls.Add(Me.OptSecPosStart)
        Me.GroupSecIncomerPosition.Size = New System.Drawing.Size(500, 86)
        Me.LabelCosF3.Location = New System.Drawing.Point(10, 20)
        Me.LabelCosF3.Size = New System.Drawing.Size(150, 24)
        Me.GroupACSource.Controls.Add(Me.LabelCosF3)
        Me.NumericUpDown4.Location = New System.Drawing.Point(170, 20)
        Me.NumericUpDown4.Size = New System.Drawing.Size(150, 24)
        Me.GroupACSource.Controls.Add(Me.NumericUpDown4)
        Me.cbSelectExtraIncomer.Location = New System.Drawing.Point(330, 20)
        Me.cbSelectExtraIncomer.Size = New System.Drawing.Size(150, 24)
        Me.GroupACSource.Controls.Add(Me.cbSelectExtraIncomer)
        Me.Label11.Location = New System.Drawing.Point(10, 48)
        Me.Label11.Size = New System.Drawing.Size(150, 24)
        Me.GroupACSource.Controls.Add(Me.Label11)
        Me.GroupACSource.Size = New System.Drawing.Size(500, 86)
        Me.LabelTagkVAExtraInvertersACSources2.Location = New System.Drawing.Point(10, 20)
        Me.LabelTagkVAExtraInvertersACSources2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelTagkVAExtraInvertersACSources2)
        Me.LabelkVAExtraInvertersACSources2.Location = New System.Drawing.Point(170, 20)
        Me.LabelkVAExtraInvertersACSources2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelkVAExtraInvertersACSources2)
        Me.LabelCosF.Location = New System.Drawing.Point(330, 20)
        Me.LabelCosF.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelCosF)
        Me.Label4.Location = New System.Drawing.Point(10, 48)
        Me.Label4.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.Label4)
        Me.labelSymbolEqual6.Location = New System.Drawing.Point(170, 48)
        Me.labelSymbolEqual6.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.labelSymbolEqual6)
        Me.labelSymbolEqual5.Location = New System.Drawing.Point(330, 48)
        Me.labelSymbolEqual5.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.labelSymbolEqual5)
        Me.labelSymbolEqual4.Location = New System.Drawing.Point(10, 76)
        Me.labelSymbolEqual4.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.labelSymbolEqual4)
        Me.lblKW6.Location = New System.Drawing.Point(170, 76)
        Me.lblKW6.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblKW6)
        Me.lblKW5.Location = New System.Drawing.Point(330, 76)
        Me.lblKW5.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblKW5)
        Me.lblKW4.Location = New System.Drawing.Point(10, 104)
        Me.lblKW4.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblKW4)
        Me.lblKW16.Location = New System.Drawing.Point(170, 104)
        Me.lblKW16.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblKW16)
        Me.lblKW15.Location = New System.Drawing.Point(330, 104)
        Me.lblKW15.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblKW15)
        Me.lblKW14.Location = New System.Drawing.Point(10, 132)
        Me.lblKW14.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblKW14)
        Me.lblN6.Location = New System.Drawing.Point(170, 132)
        Me.lblN6.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblN6)
        Me.lblN5.Location = New System.Drawing.Point(330, 132)
        Me.lblN5.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblN5)
        Me.lblN4.Location = New System.Drawing.Point(10, 160)
        Me.lblN4.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblN4)
        Me.Text6.Location = New System.Drawing.Point(170, 160)
        Me.Text6.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.Text6)
        Me.Text5.Location = New System.Drawing.Point(330, 160)
        Me.Text5.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.Text5)
        Me.Text4.Location = New System.Drawing.Point(10, 188)
        Me.Text4.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.Text4)
        Me.labelSymbolx6.Location = New System.Drawing.Point(170, 188)
        Me.labelSymbolx6.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.labelSymbolx6)
        Me.labelSymbolx5.Location = New System.Drawing.Point(330, 188)
        Me.labelSymbolx5.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.labelSymbolx5)
        Me.labelSymbolx4.Location = New System.Drawing.Point(10, 216)
        Me.labelSymbolx4.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.labelSymbolx4)
        Me.LabelMotors2.Location = New System.Drawing.Point(170, 216)
        Me.LabelMotors2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelMotors2)
        Me.LabelSockets2.Location = New System.Drawing.Point(330, 216)
        Me.LabelSockets2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelSockets2)
        Me.LabelLighting2.Location = New System.Drawing.Point(10, 244)
        Me.LabelLighting2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelLighting2)
        Me.labelSymbolEqual3.Location = New System.Drawing.Point(170, 244)
        Me.labelSymbolEqual3.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.labelSymbolEqual3)
        Me.labelSymbolEqual2.Location = New System.Drawing.Point(330, 244)
        Me.labelSymbolEqual2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.labelSymbolEqual2)
        Me.labelSymbolEqual1.Location = New System.Drawing.Point(10, 272)
        Me.labelSymbolEqual1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.labelSymbolEqual1)
        Me.lblKW8.Location = New System.Drawing.Point(170, 272)
        Me.lblKW8.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblKW8)
        Me.lblKW7.Location = New System.Drawing.Point(330, 272)
        Me.lblKW7.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblKW7)
        Me.lblKW3.Location = New System.Drawing.Point(10, 300)
        Me.lblKW3.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblKW3)
        Me.lblKW2.Location = New System.Drawing.Point(170, 300)
        Me.lblKW2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblKW2)
        Me.lblKW1.Location = New System.Drawing.Point(330, 300)
        Me.lblKW1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblKW1)
        Me.lblKW13.Location = New System.Drawing.Point(10, 328)
        Me.lblKW13.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblKW13)
        Me.lblKW12.Location = New System.Drawing.Point(170, 328)
        Me.lblKW12.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblKW12)
        Me.lblKW11.Location = New System.Drawing.Point(330, 328)
        Me.lblKW11.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblKW11)
        Me.lblN3.Location = New System.Drawing.Point(10, 356)
        Me.lblN3.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblN3)
        Me.lblN2.Location = New System.Drawing.Point(170, 356)
        Me.lblN2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblN2)
        Me.lblN1.Location = New System.Drawing.Point(330, 356)
        Me.lblN1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.lblN1)
        Me.LabelInstSubpanelLines.Location = New System.Drawing.Point(10, 384)
        Me.LabelInstSubpanelLines.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelInstSubpanelLines)
        Me.LabelFinalAbsobedPower2.Location = New System.Drawing.Point(170, 384)
        Me.LabelFinalAbsobedPower2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelFinalAbsobedPower2)
        Me.LabelSpareFactor2.Location = New System.Drawing.Point(330, 384)
        Me.LabelSpareFactor2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelSpareFactor2)
        Me.Text7.Location = New System.Drawing.Point(10, 412)
        Me.Text7.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.Text7)
        Me.LabelAbsorbedTotalPower2.Location = New System.Drawing.Point(170, 412)
        Me.LabelAbsorbedTotalPower2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelAbsorbedTotalPower2)
        Me.LabelAbsorbedPower2.Location = New System.Drawing.Point(330, 412)
        Me.LabelAbsorbedPower2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelAbsorbedPower2)
        Me.labelSymbolEqual7.Location = New System.Drawing.Point(10, 440)
        Me.labelSymbolEqual7.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.labelSymbolEqual7)
        Me.labelSymbolx7.Location = New System.Drawing.Point(170, 440)
        Me.labelSymbolx7.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.labelSymbolx7)
        Me.LabelSimultanity2.Location = New System.Drawing.Point(330, 440)
        Me.LabelSimultanity2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelSimultanity2)
        Me.Text3.Location = New System.Drawing.Point(10, 468)
        Me.Text3.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.Text3)
        Me.Text2.Location = New System.Drawing.Point(170, 468)
        Me.Text2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.Text2)
        Me.Text1.Location = New System.Drawing.Point(330, 468)
        Me.Text1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.Text1)
        Me.labelSymbolx3.Location = New System.Drawing.Point(10, 496)
        Me.labelSymbolx3.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.labelSymbolx3)
        Me.labelSymbolx2.Location = New System.Drawing.Point(170, 496)
        Me.labelSymbolx2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.labelSymbolx2)
        Me.labelSymbolx1.Location = New System.Drawing.Point(330, 496)
        Me.labelSymbolx1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.labelSymbolx1)
        Me.LabelInstalledPower2.Location = New System.Drawing.Point(10, 524)
        Me.LabelInstalledPower2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelInstalledPower2)
        Me.LabelMotors1.Location = New System.Drawing.Point(170, 524)
        Me.LabelMotors1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelMotors1)
        Me.LabelSockets1.Location = New System.Drawing.Point(330, 524)
        Me.LabelSockets1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelSockets1)
        Me.LabelLighting1.Location = New System.Drawing.Point(10, 552)
        Me.LabelLighting1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelLighting1)
        Me.LabelNoOfLines2.Location = New System.Drawing.Point(170, 552)
        Me.LabelNoOfLines2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower2.Controls.Add(Me.LabelNoOfLines2)
        Me.GroupAbsorbedPower2.Size = New System.Drawing.Size(500, 590)
        Me.LabelTagkVAExtraInvertersACSources3.Location = New System.Drawing.Point(10, 20)
        Me.LabelTagkVAExtraInvertersACSources3.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower3.Controls.Add(Me.LabelTagkVAExtraInvertersACSources3)
        Me.LabelkVAExtraInvertersACSources3.Location = New System.Drawing.Point(170, 20)
        Me.LabelkVAExtraInvertersACSources3.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower3.Controls.Add(Me.LabelkVAExtraInvertersACSources3)
        Me.LabelSymbolcos.Location = New System.Drawing.Point(330, 20)
        Me.LabelSymbolcos.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower3.Controls.Add(Me.LabelSymbolcos)
        Me.LabelSymbolP.Location = New System.Drawing.Point(10, 48)
        Me.LabelSymbolP.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower3.Controls.Add(Me.LabelSymbolP)
        Me.Label8.Location = New System.Drawing.Point(170, 48)
        Me.Label8.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower3.Controls.Add(Me.Label8)
        Me.Label7.Location = New System.Drawing.Point(330, 48)
        Me.Label7.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower3.Controls.Add(Me.Label7)
        Me.Label6.Location = New System.Drawing.Point(10, 76)
        Me.Label6.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower3.Controls.Add(Me.Label6)
        Me.Label1.Location = New System.Drawing.Point(170, 76)
        Me.Label1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower3.Controls.Add(Me.Label1)
        Me.NumericUpDown1.Location = New System.Drawing.Point(330, 76)
        Me.NumericUpDown1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower3.Controls.Add(Me.NumericUpDown1)
        Me.Label2.Location = New System.Drawing.Point(10, 104)
        Me.Label2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower3.Controls.Add(Me.Label2)
        Me.NumericUpDown2.Location = New System.Drawing.Point(170, 104)
        Me.NumericUpDown2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower3.Controls.Add(Me.NumericUpDown2)
        Me.Label3.Location = New System.Drawing.Point(330, 104)
        Me.Label3.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower3.Controls.Add(Me.Label3)
        Me.GroupAbsorbedPower3.Size = New System.Drawing.Size(500, 142)
        Me.LabelTagkVAExtraInvertersACSources1.Location = New System.Drawing.Point(10, 20)
        Me.LabelTagkVAExtraInvertersACSources1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelTagkVAExtraInvertersACSources1)
        Me.LabelkVAExtraInvertersACSources1.Location = New System.Drawing.Point(170, 20)
        Me.LabelkVAExtraInvertersACSources1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelkVAExtraInvertersACSources1)
        Me.Label9.Location = New System.Drawing.Point(330, 20)
        Me.Label9.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label9)
        Me.Label10.Location = New System.Drawing.Point(10, 48)
        Me.Label10.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label10)
        Me.LabelCapacitors3.Location = New System.Drawing.Point(170, 48)
        Me.LabelCapacitors3.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelCapacitors3)
        Me.LabelCosF2.Location = New System.Drawing.Point(330, 48)
        Me.LabelCosF2.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelCosF2)
        Me.Label5.Location = New System.Drawing.Point(10, 76)
        Me.Label5.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label5)
        Me.Label13.Location = New System.Drawing.Point(170, 76)
        Me.Label13.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label13)
        Me.Label_NO_OF_POWER_LOADS.Location = New System.Drawing.Point(330, 76)
        Me.Label_NO_OF_POWER_LOADS.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label_NO_OF_POWER_LOADS)
        Me.labelSymbolEqual14.Location = New System.Drawing.Point(10, 104)
        Me.labelSymbolEqual14.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.labelSymbolEqual14)
        Me.labelSymbolEqual13.Location = New System.Drawing.Point(170, 104)
        Me.labelSymbolEqual13.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.labelSymbolEqual13)
        Me.labelSymbolEqual12.Location = New System.Drawing.Point(330, 104)
        Me.labelSymbolEqual12.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.labelSymbolEqual12)
        Me.labelSymbolEqual11.Location = New System.Drawing.Point(10, 132)
        Me.labelSymbolEqual11.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.labelSymbolEqual11)
        Me.Label_FINAL_ABSORBED_KW.Location = New System.Drawing.Point(170, 132)
        Me.Label_FINAL_ABSORBED_KW.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label_FINAL_ABSORBED_KW)
        Me.Label_ABSORBED_KW.Location = New System.Drawing.Point(330, 132)
        Me.Label_ABSORBED_KW.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label_ABSORBED_KW)
        Me.Label_ABSORBED_KW_MOTOR.Location = New System.Drawing.Point(10, 160)
        Me.Label_ABSORBED_KW_MOTOR.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label_ABSORBED_KW_MOTOR)
        Me.Label_ABSORBED_KW_SUBPANEL.Location = New System.Drawing.Point(170, 160)
        Me.Label_ABSORBED_KW_SUBPANEL.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label_ABSORBED_KW_SUBPANEL)
        Me.Label_ABSORBED_KW_POWER.Location = New System.Drawing.Point(330, 160)
        Me.Label_ABSORBED_KW_POWER.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label_ABSORBED_KW_POWER)
        Me.Label_ABSORBED_KW_LIGHTING.Location = New System.Drawing.Point(10, 188)
        Me.Label_ABSORBED_KW_LIGHTING.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label_ABSORBED_KW_LIGHTING)
        Me.Label_INSTALLED_KW_MOTOR.Location = New System.Drawing.Point(170, 188)
        Me.Label_INSTALLED_KW_MOTOR.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label_INSTALLED_KW_MOTOR)
        Me.Label_INSTALLED_KW_SUBPANEL.Location = New System.Drawing.Point(330, 188)
        Me.Label_INSTALLED_KW_SUBPANEL.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label_INSTALLED_KW_SUBPANEL)
        Me.Label_INSTALLED_KW_POWER.Location = New System.Drawing.Point(10, 216)
        Me.Label_INSTALLED_KW_POWER.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label_INSTALLED_KW_POWER)
        Me.Label_INSTALLED_KW_LIGHTING.Location = New System.Drawing.Point(170, 216)
        Me.Label_INSTALLED_KW_LIGHTING.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label_INSTALLED_KW_LIGHTING)
        Me.Label_NO_OF_SUBPANEL_LOADS.Location = New System.Drawing.Point(330, 216)
        Me.Label_NO_OF_SUBPANEL_LOADS.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label_NO_OF_SUBPANEL_LOADS)
        Me.Label_NO_OF_LIGHTING_LOADS.Location = New System.Drawing.Point(10, 244)
        Me.Label_NO_OF_LIGHTING_LOADS.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Label_NO_OF_LIGHTING_LOADS)
        Me.LabelMotors3.Location = New System.Drawing.Point(170, 244)
        Me.LabelMotors3.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelMotors3)
        Me.LabelFinalAbsobedPower1.Location = New System.Drawing.Point(330, 244)
        Me.LabelFinalAbsobedPower1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelFinalAbsobedPower1)
        Me.LabelSpareFactor1.Location = New System.Drawing.Point(10, 272)
        Me.LabelSpareFactor1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelSpareFactor1)
        Me.Text15.Location = New System.Drawing.Point(170, 272)
        Me.Text15.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Text15)
        Me.LabelAbsorbedTotalPower1.Location = New System.Drawing.Point(330, 272)
        Me.LabelAbsorbedTotalPower1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelAbsorbedTotalPower1)
        Me.LabelAbsorbedPower1.Location = New System.Drawing.Point(10, 300)
        Me.LabelAbsorbedPower1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelAbsorbedPower1)
        Me.labelSymbolEqual15.Location = New System.Drawing.Point(170, 300)
        Me.labelSymbolEqual15.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.labelSymbolEqual15)
        Me.labelSymbolx15.Location = New System.Drawing.Point(330, 300)
        Me.labelSymbolx15.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.labelSymbolx15)
        Me.LabelSimultanity1.Location = New System.Drawing.Point(10, 328)
        Me.LabelSimultanity1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelSimultanity1)
        Me.Text14.Location = New System.Drawing.Point(170, 328)
        Me.Text14.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Text14)
        Me.Text13.Location = New System.Drawing.Point(330, 328)
        Me.Text13.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Text13)
        Me.Text12.Location = New System.Drawing.Point(10, 356)
        Me.Text12.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Text12)
        Me.Text11.Location = New System.Drawing.Point(170, 356)
        Me.Text11.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.Text11)
        Me.labelSymbolx14.Location = New System.Drawing.Point(330, 356)
        Me.labelSymbolx14.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.labelSymbolx14)
        Me.labelSymbolx13.Location = New System.Drawing.Point(10, 384)
        Me.labelSymbolx13.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.labelSymbolx13)
        Me.labelSymbolx12.Location = New System.Drawing.Point(170, 384)
        Me.labelSymbolx12.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.labelSymbolx12)
        Me.labelSymbolx11.Location = New System.Drawing.Point(330, 384)
        Me.labelSymbolx11.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.labelSymbolx11)
        Me.LabelInstalledPower1.Location = New System.Drawing.Point(10, 412)
        Me.LabelInstalledPower1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelInstalledPower1)
        Me.LabelSubPanels.Location = New System.Drawing.Point(170, 412)
        Me.LabelSubPanels.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelSubPanels)
        Me.LabelSockets3.Location = New System.Drawing.Point(330, 412)
        Me.LabelSockets3.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelSockets3)
        Me.LabelLighting3.Location = New System.Drawing.Point(10, 440)
        Me.LabelLighting3.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelLighting3)
        Me.LabelNoOfLines1.Location = New System.Drawing.Point(170, 440)
        Me.LabelNoOfLines1.Size = New System.Drawing.Size(150, 24)
        Me.GroupAbsorbedPower1.Controls.Add(Me.LabelNoOfLines1)
        Me.GroupAbsorbedPower1.Size = New System.Drawing.Size(500, 478)
        Me.Label114.Location = New System.Drawing.Point(10, 20)
        Me.Label114.Size = New System.Drawing.Size(150, 24)
        Me.GroupIncomerProtectiveDevice.Controls.Add(Me.Label114)
        Me.Label112.Location = New System.Drawing.Point(170, 20)
        Me.Label112.Size = New System.Drawing.Size(150, 24)
        Me.GroupIncomerProtectiveDevice.Controls.Add(Me.Label112)
        Me.PictureBox4.Location = New System.Drawing.Point(330, 20)
        Me.PictureBox4.Size = New System.Drawing.Size(150, 24)
        Me.GroupIncomerProtectiveDevice.Controls.Add(Me.PictureBox4)
        Me.Label111.Location = New System.Drawing.Point(10, 48)
        Me.Label111.Size = New System.Drawing.Size(150, 24)
        Me.GroupIncomerProtectiveDevice.Controls.Add(Me.Label111)
        Me.GroupIncomerProtectiveDevice.Size = New System.Drawing.Size(500, 86)
        Me.LabelProtectiveDevice.Location = New System.Drawing.Point(10, 20)
        Me.LabelProtectiveDevice.Size = New System.Drawing.Size(150, 24)
        Me.GroupBox1.Controls.Add(Me.LabelProtectiveDevice)
        Me.OptIn_grt_Imax.Location = New System.Drawing.Point(170, 20)
        Me.OptIn_grt_Imax.Size = New System.Drawing.Size(150, 24)
        Me.GroupBox1.Controls.Add(Me.OptIn_grt_Imax)
        Me.OptIn_grt_Ib.Location = New System.Drawing.Point(330, 20)
        Me.OptIn_grt_Ib.Size = New System.Drawing.Size(150, 24)
        Me.GroupBox1.Controls.Add(Me.OptIn_grt_Ib)
        Me.PictureBox3.Location = New System.Drawing.Point(10, 48)
        Me.PictureBox3.Size = New System.Drawing.Size(150, 24)
        Me.GroupBox1.Controls.Add(Me.PictureBox3)
        Me.GroupBox1.Size = New System.Drawing.Size(500, 86)
        Me.Label30.Location = New System.Drawing.Point(10, 20)
        Me.Label30.Size = New System.Drawing.Size(150, 24)
        Me.GroupBoxMediumVoltageInstalledPower.Controls.Add(Me.Label30)
        Me.Label31.Location = New System.Drawing.Point(170, 20)
        Me.Label31.Size = New System.Drawing.Size(150, 24)
        Me.GroupBoxMediumVoltageInstalledPower.Controls.Add(Me.Label31)
        Me.Label32.Location = New System.Drawing.Point(330, 20)
        Me.Label32.Size = New System.Drawing.Size(150, 24)
        Me.GroupBoxMediumVoltageInstalledPower.Controls.Add(Me.Label32)
        Me.Label33.Location = New System.Drawing.Point(10, 48)
        Me.Label33.Size = New System.Drawing.Size(150, 24)
        Me.GroupBoxMediumVoltageInstalledPower.Controls.Add(Me.Label33)
        Me.GroupBoxMediumVoltageInstalledPower.Size = New System.Drawing.Size(500, 86)
        Me.Label34.Location = New System.Drawing.Point(10, 20)
        Me.Label34.Size = New System.Drawing.Size(150, 24)
        Me.GroupInstalledPower.Controls.Add(Me.Label34)
        Me.Label35.Location = New System.Drawing.Point(170, 20)
        Me.Label35.Size = New System.Drawing.Size(150, 24)
        Me.GroupInstalledPower.Controls.Add(Me.Label35)
        Me.Label28.Location = New System.Drawing.Point(330, 20)
        Me.Label28.Size = New System.Drawing.Size(150, 24)
        Me.GroupInstalledPower.Controls.Add(Me.Label28)
        Me.Label29.Location = New System.Drawing.Point(10, 48)
        Me.Label29.Size = New System.Drawing.Size(150, 24)
        Me.GroupInstalledPower.Controls.Add(Me.Label29)
        Me.GroupInstalledPower.Size = New System.Drawing.Size(500, 86)
        Me.Label23.Location = New System.Drawing.Point(10, 20)
        Me.Label23.Size = New System.Drawing.Size(150, 24)
        Me.GroupPhasesDistribution.Controls.Add(Me.Label23)
        Me.Label_Imax.Location = New System.Drawing.Point(170, 20)
        Me.Label_Imax.Size = New System.Drawing.Size(150, 24)
        Me.GroupPhasesDistribution.Controls.Add(Me.Label_Imax)
        Me.Label22.Location = New System.Drawing.Point(330, 20)
        Me.Label22.Size = New System.Drawing.Size(150, 24)
        Me.GroupPhasesDistribution.Controls.Add(Me.Label22)
        Me.Label21.Location = New System.Drawing.Point(10, 48)
        Me.Label21.Size = New System.Drawing.Size(150, 24)
        Me.GroupPhasesDistribution.Controls.Add(Me.Label21)
        Me.Label18.Location = New System.Drawing.Point(170, 48)
        Me.Label18.Size = New System.Drawing.Size(150, 24)
        Me.GroupPhasesDistribution.Controls.Add(Me.Label18)
        Me.Label_IL3.Location = New System.Drawing.Point(330, 48)
        Me.Label_IL3.Size = New System.Drawing.Size(150, 24)
        Me.GroupPhasesDistribution.Controls.Add(Me.Label_IL3)
        Me.Label_IL2.Location = New System.Drawing.Point(10, 76)
        Me.Label_IL2.Size = New System.Drawing.Size(150, 24)
        Me.GroupPhasesDistribution.Controls.Add(Me.Label_IL2)
        Me.Label_IL1.Location = New System.Drawing.Point(170, 76)
        Me.Label_IL1.Size = New System.Drawing.Size(150, 24)
        Me.GroupPhasesDistribution.Controls.Add(Me.Label_IL1)
        Me.CheckManually1.Location = New System.Drawing.Point(330, 76)
        Me.CheckManually1.Size = New System.Drawing.Size(150, 24)
        Me.GroupPhasesDistribution.Controls.Add(Me.CheckManually1)
        Me.GroupPhasesDistribution.Size = New System.Drawing.Size(500, 114)
        Me.LabelSPDConnectionGreenLed.Location = New System.Drawing.Point(10, 20)
        Me.LabelSPDConnectionGreenLed.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDInstallation.Controls.Add(Me.LabelSPDConnectionGreenLed)
        Me.GroupSPDInstallation.Size = New System.Drawing.Size(500, 58)
        Me.LabelSPDIimp.Location = New System.Drawing.Point(10, 20)
        Me.LabelSPDIimp.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBasicData.Controls.Add(Me.LabelSPDIimp)
        Me.LabelSPDIimp0.Location = New System.Drawing.Point(170, 20)
        Me.LabelSPDIimp0.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBasicData.Controls.Add(Me.LabelSPDIimp0)
        Me.LabelSPDImax.Location = New System.Drawing.Point(330, 20)
        Me.LabelSPDImax.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBasicData.Controls.Add(Me.LabelSPDImax)
        Me.LabelSPDImax0.Location = New System.Drawing.Point(10, 48)
        Me.LabelSPDImax0.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBasicData.Controls.Add(Me.LabelSPDImax0)
        Me.LabelInfoSPDTypeForMainPanel.Location = New System.Drawing.Point(170, 48)
        Me.LabelInfoSPDTypeForMainPanel.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBasicData.Controls.Add(Me.LabelInfoSPDTypeForMainPanel)
        Me.LabelErrorSPDTypeForMainPanel.Location = New System.Drawing.Point(330, 48)
        Me.LabelErrorSPDTypeForMainPanel.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBasicData.Controls.Add(Me.LabelErrorSPDTypeForMainPanel)
        Me.GroupSPDBasicData.Size = New System.Drawing.Size(500, 86)
        Me.LabelErrorSPDTypeForSubPanel.Location = New System.Drawing.Point(10, 20)
        Me.LabelErrorSPDTypeForSubPanel.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDTypeSubPanel.Controls.Add(Me.LabelErrorSPDTypeForSubPanel)
        Me.LabelInfoSPDTypeForSubPanel.Location = New System.Drawing.Point(170, 20)
        Me.LabelInfoSPDTypeForSubPanel.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDTypeSubPanel.Controls.Add(Me.LabelInfoSPDTypeForSubPanel)
        Me.GroupSPDTypeSubPanel.Size = New System.Drawing.Size(500, 58)
        Me.LabelErrorSPDConnection.Location = New System.Drawing.Point(10, 20)
        Me.LabelErrorSPDConnection.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBackupProtection.Controls.Add(Me.LabelErrorSPDConnection)
        Me.LabelInfoSPDBackupOCPD.Location = New System.Drawing.Point(170, 20)
        Me.LabelInfoSPDBackupOCPD.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBackupProtection.Controls.Add(Me.LabelInfoSPDBackupOCPD)
        Me.LabelInfoSPDConnection.Location = New System.Drawing.Point(330, 20)
        Me.LabelInfoSPDConnection.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBackupProtection.Controls.Add(Me.LabelInfoSPDConnection)
        Me.LabelSPDUc.Location = New System.Drawing.Point(10, 48)
        Me.LabelSPDUc.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBackupProtection.Controls.Add(Me.LabelSPDUc)
        Me.LabelSPDUp.Location = New System.Drawing.Point(170, 48)
        Me.LabelSPDUp.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBackupProtection.Controls.Add(Me.LabelSPDUp)
        Me.LabelVoltageProtectionLevel.Location = New System.Drawing.Point(330, 48)
        Me.LabelVoltageProtectionLevel.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBackupProtection.Controls.Add(Me.LabelVoltageProtectionLevel)
        Me.LabelContinuousOperatingVoltage.Location = New System.Drawing.Point(10, 76)
        Me.LabelContinuousOperatingVoltage.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBackupProtection.Controls.Add(Me.LabelContinuousOperatingVoltage)
        Me.LabelInfoDistanceOfSubPanel.Location = New System.Drawing.Point(170, 76)
        Me.LabelInfoDistanceOfSubPanel.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBackupProtection.Controls.Add(Me.LabelInfoDistanceOfSubPanel)
        Me.LabelBoundExclamationSubPanel.Location = New System.Drawing.Point(330, 76)
        Me.LabelBoundExclamationSubPanel.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDBackupProtection.Controls.Add(Me.LabelBoundExclamationSubPanel)
        Me.GroupSPDBackupProtection.Size = New System.Drawing.Size(500, 114)
        Me.Label14.Location = New System.Drawing.Point(10, 20)
        Me.Label14.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDOptionalMainPanel.Controls.Add(Me.Label14)
        Me.cbBuildingLocation.Location = New System.Drawing.Point(170, 20)
        Me.cbBuildingLocation.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDOptionalMainPanel.Controls.Add(Me.cbBuildingLocation)
        Me.LabelExclamationMainPanel.Location = New System.Drawing.Point(330, 20)
        Me.LabelExclamationMainPanel.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDOptionalMainPanel.Controls.Add(Me.LabelExclamationMainPanel)
        Me.LabelBuildingLocation.Location = New System.Drawing.Point(10, 48)
        Me.LabelBuildingLocation.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDOptionalMainPanel.Controls.Add(Me.LabelBuildingLocation)
        Me.LabelBoundInfoSubPanel.Location = New System.Drawing.Point(170, 48)
        Me.LabelBoundInfoSubPanel.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDOptionalMainPanel.Controls.Add(Me.LabelBoundInfoSubPanel)
        Me.LabelIcomer_Imax.Location = New System.Drawing.Point(330, 48)
        Me.LabelIcomer_Imax.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDOptionalMainPanel.Controls.Add(Me.LabelIcomer_Imax)
        Me.CheckBox3.Location = New System.Drawing.Point(10, 76)
        Me.CheckBox3.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDOptionalMainPanel.Controls.Add(Me.CheckBox3)
        Me.LabelSingleLineNo.Location = New System.Drawing.Point(170, 76)
        Me.LabelSingleLineNo.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDOptionalMainPanel.Controls.Add(Me.LabelSingleLineNo)
        Me.LabelLineNo.Location = New System.Drawing.Point(330, 76)
        Me.LabelLineNo.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDOptionalMainPanel.Controls.Add(Me.LabelLineNo)
        Me.TextSingleLineNoByUser.Location = New System.Drawing.Point(10, 104)
        Me.TextSingleLineNoByUser.Size = New System.Drawing.Size(150, 24)
        Me.GroupSPDOptionalMainPanel.Controls.Add(Me.TextSingleLineNoByUser)
        Me.GroupSPDOptionalMainPanel.Size = New System.Drawing.Size(500, 142)
        Me.GroupCableImage.Location = New System.Drawing.Point(5, 5)
        Me.tabIncomer.Controls.Add(Me.GroupCableImage)
        Me.GroupSupplyCable.Location = New System.Drawing.Point(5, 68)
        Me.tabIncomer.Controls.Add(Me.GroupSupplyCable)
        Me.GroupInstallationMethod.Location = New System.Drawing.Point(5, 299)
        Me.tabIncomer.Controls.Add(Me.GroupInstallationMethod)
        Me.tabIncomer.AutoScroll = True
        Me.GroupInstallationMethod2.Location = New System.Drawing.Point(5, 5)
        Me.tabSecondaryIncomer.Controls.Add(Me.GroupInstallationMethod2)
        Me.GroupCableImage2.Location = New System.Drawing.Point(5, 68)
        Me.tabSecondaryIncomer.Controls.Add(Me.GroupCableImage2)
        Me.GroupSupplyCable2.Location = New System.Drawing.Point(5, 131)
        Me.tabSecondaryIncomer.Controls.Add(Me.GroupSupplyCable2)
        Me.GroupSecIncomerPosition.Location = New System.Drawing.Point(5, 334)
        Me.tabSecondaryIncomer.Controls.Add(Me.GroupSecIncomerPosition)
        Me.GroupACSource.Location = New System.Drawing.Point(5, 425)
        Me.tabSecondaryIncomer.Controls.Add(Me.GroupACSource)
        Me.tabSecondaryIncomer.AutoScroll = True
        Me.GroupAbsorbedPower2.Location = New System.Drawing.Point(5, 5)
        Me.tabDemand.Controls.Add(Me.GroupAbsorbedPower2)
        Me.GroupAbsorbedPower3.Location = New System.Drawing.Point(5, 600)
        Me.tabDemand.Controls.Add(Me.GroupAbsorbedPower3)
        Me.GroupAbsorbedPower1.Location = New System.Drawing.Point(5, 747)
        Me.tabDemand.Controls.Add(Me.GroupAbsorbedPower1)
        Me.GroupBoxMediumVoltageInstalledPower.Location = New System.Drawing.Point(5, 1230)
        Me.tabDemand.Controls.Add(Me.GroupBoxMediumVoltageInstalledPower)
        Me.GroupInstalledPower.Location = New System.Drawing.Point(5, 1321)
        Me.tabDemand.Controls.Add(Me.GroupInstalledPower)
        Me.GroupPhasesDistribution.Location = New System.Drawing.Point(5, 1412)
        Me.tabDemand.Controls.Add(Me.GroupPhasesDistribution)
        Me.tabDemand.AutoScroll = True
        Me.GroupIncomerProtectiveDevice.Location = New System.Drawing.Point(5, 5)
        Me.tabProtection.Controls.Add(Me.GroupIncomerProtectiveDevice)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 96)
        Me.tabProtection.Controls.Add(Me.GroupBox1)
        Me.tabProtection.AutoScroll = True
        Me.GroupSPDTypeMainPanel.Location = New System.Drawing.Point(5, 5)
        Me.GroupSPDTypeMainPanel.Size = New System.Drawing.Size(150, 24)
        Me.tabSPD.Controls.Add(Me.GroupSPDTypeMainPanel)
        Me.GroupSPDInstallation.Location = New System.Drawing.Point(5, 34)
        Me.tabSPD.Controls.Add(Me.GroupSPDInstallation)
        Me.GroupSPDBasicData.Location = New System.Drawing.Point(5, 97)
        Me.tabSPD.Controls.Add(Me.GroupSPDBasicData)
        Me.GroupSPDTypeSubPanel.Location = New System.Drawing.Point(5, 188)
        Me.tabSPD.Controls.Add(Me.GroupSPDTypeSubPanel)
        Me.GroupSPDBackupProtection.Location = New System.Drawing.Point(5, 251)
        Me.tabSPD.Controls.Add(Me.GroupSPDBackupProtection)
        Me.GroupSPDOptionalMainPanel.Location = New System.Drawing.Point(5, 370)
        Me.tabSPD.Controls.Add(Me.GroupSPDOptionalMainPanel)
        Me.tabSPD.AutoScroll = True
        Dim tabDemandTab As New Infragistics.Win.UltraWinTabControl.UltraTab("tabDemand", "tabDemand")
        tabDemandTab.TabPage = Me.tabDemand
        Me.UltraTabControlTop.Tabs.Add(tabDemandTab)
        Dim tabProtectionTab As New Infragistics.Win.UltraWinTabControl.UltraTab("tabProtection", "tabProtection")
        tabProtectionTab.TabPage = Me.tabProtection
        Me.UltraTabControlTop.Tabs.Add(tabProtectionTab)
        Dim tabSPDTab As New Infragistics.Win.UltraWinTabControl.UltraTab("tabSPD", "tabSPD")
        tabSPDTab.TabPage = Me.tabSPD
        Me.UltraTabControlTop.Tabs.Add(tabSPDTab)
        Dim tabIncomerTab As New Infragistics.Win.UltraWinTabControl.UltraTab("tabIncomer", "tabIncomer")
        tabIncomerTab.TabPage = Me.tabIncomer
        Me.UltraTabControlBottom.Tabs.Add(tabIncomerTab)
        Dim tabSecondaryIncomerTab As New Infragistics.Win.UltraWinTabControl.UltraTab("tabSecondaryIncomer", "tabSecondaryIncomer")
        tabSecondaryIncomerTab.TabPage = Me.tabSecondaryIncomer
        Me.UltraTabControlBottom.Tabs.Add(tabSecondaryIncomerTab)
        Me.UltraTabControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraTabControlTop.Height = 360
        Me.UltraTabControlBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls.Add(Me.UltraTabControlBottom)
        Me.Controls.Add(Me.UltraTabControlTop)
        Me.Name = "pnlIncomer"
        Me.Size = New System.Drawing.Size(980, 760)
        CType(Me.UltraTabControlTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTabControlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

End Class
End Namespace
