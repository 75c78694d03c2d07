Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjectObjectsLegendSettings
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents PanelBottomButtons As Panel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProjectObjectsLegendSettings))
        Me.PanelBottomButtons = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Help_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.groupFCULegendContents = New System.Windows.Forms.GroupBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.groupFCULegendSample = New System.Windows.Forms.GroupBox()
        Me.LabelFCUSample = New System.Windows.Forms.Label()
        Me.CheckFCUWaterPressureDrop = New System.Windows.Forms.CheckBox()
        Me.CheckFCUWaterFlowRate = New System.Windows.Forms.CheckBox()
        Me.CheckFCURatedSensibleCoolingCapacity = New System.Windows.Forms.CheckBox()
        Me.CheckFCURatedTotalCoolingCapacity = New System.Windows.Forms.CheckBox()
        Me.CheckFCURatedHeatingCapacity = New System.Windows.Forms.CheckBox()
        Me.CheckFCUSoundPressure = New System.Windows.Forms.CheckBox()
        Me.CheckFCUFanVelocity = New System.Windows.Forms.CheckBox()
        Me.CheckFCUModelDimensions = New System.Windows.Forms.CheckBox()
        Me.checkFCUModelName = New System.Windows.Forms.CheckBox()
        Me.groupRADLegendContents = New System.Windows.Forms.GroupBox()
        Me.groupRADLegendSample = New System.Windows.Forms.GroupBox()
        Me.LabelRadiatorSample = New System.Windows.Forms.Label()
        Me.CheckRADWaterFlowRate = New System.Windows.Forms.CheckBox()
        Me.CheckRADCalculatedHeatingCapacity = New System.Windows.Forms.CheckBox()
        Me.CheckRADRatedHeatingCapacity = New System.Windows.Forms.CheckBox()
        Me.CheckRADModelDimensions = New System.Windows.Forms.CheckBox()
        Me.checkRADModelName = New System.Windows.Forms.CheckBox()
        Me.groupUFHLegendContents = New System.Windows.Forms.GroupBox()
        Me.groupUFHLegendSample = New System.Windows.Forms.GroupBox()
        Me.LabelUFHSample = New System.Windows.Forms.Label()
        Me.CheckUFHFloorUse = New System.Windows.Forms.CheckBox()
        Me.CheckUFHFloorHeatOutputUpwards = New System.Windows.Forms.CheckBox()
        Me.CheckUFHFloorMeanTemperature = New System.Windows.Forms.CheckBox()
        Me.CheckUFHPipeLength = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckUFHPipeSpacing = New System.Windows.Forms.CheckBox()
        Me.checkUFHFloorArea = New System.Windows.Forms.CheckBox()
        Me.GroupObjectsToLegend = New System.Windows.Forms.GroupBox()
        Me.RadioNone = New System.Windows.Forms.RadioButton()
        Me.RadioAll = New System.Windows.Forms.RadioButton()
        Me.RadioPerCase = New System.Windows.Forms.RadioButton()
        Me.GroupLegendProperties = New System.Windows.Forms.GroupBox()
        Me.LabelTextColor = New System.Windows.Forms.Label()
        Me.Button_TextColor = New System.Windows.Forms.Button()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.LabelTextHeight = New System.Windows.Forms.Label()
        Me.groupDiffuserLegendContents = New System.Windows.Forms.GroupBox()
        Me.groupDiffuserLegendSample = New System.Windows.Forms.GroupBox()
        Me.LabelDiffuserSample = New System.Windows.Forms.Label()
        Me.CheckDiffuserAirThrow = New System.Windows.Forms.CheckBox()
        Me.CheckDiffuserNoiselevel = New System.Windows.Forms.CheckBox()
        Me.CheckDiffuserAirVelocity = New System.Windows.Forms.CheckBox()
        Me.CheckDiffuserAirFlow = New System.Windows.Forms.CheckBox()
        Me.CheckDiffuserModelDimensions = New System.Windows.Forms.CheckBox()
        Me.checkDiffuserModelName = New System.Windows.Forms.CheckBox()
        Me.PanelBottomButtons.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.groupFCULegendContents.SuspendLayout()
        Me.groupFCULegendSample.SuspendLayout()
        Me.groupRADLegendContents.SuspendLayout()
        Me.groupRADLegendSample.SuspendLayout()
        Me.groupUFHLegendContents.SuspendLayout()
        Me.groupUFHLegendSample.SuspendLayout()
        Me.GroupObjectsToLegend.SuspendLayout()
        Me.GroupLegendProperties.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupDiffuserLegendContents.SuspendLayout()
        Me.groupDiffuserLegendSample.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBottomButtons
        '
        Me.PanelBottomButtons.Controls.Add(Me.TableLayoutPanel1)
        Me.PanelBottomButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomButtons.Location = New System.Drawing.Point(0, 712)
        Me.PanelBottomButtons.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelBottomButtons.Name = "PanelBottomButtons"
        Me.PanelBottomButtons.Size = New System.Drawing.Size(1764, 60)
        Me.PanelBottomButtons.TabIndex = 3
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.7707!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.2293!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 151.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Help_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(1297, 9)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(449, 45)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Help_Button
        '
        Me.Help_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Help_Button.Location = New System.Drawing.Point(153, 5)
        Me.Help_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Help_Button.Name = "Help_Button"
        Me.Help_Button.Size = New System.Drawing.Size(133, 35)
        Me.Help_Button.TabIndex = 2
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(9, 5)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(124, 35)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(323, 5)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 35)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'groupFCULegendContents
        '
        Me.groupFCULegendContents.Controls.Add(Me.CheckBox3)
        Me.groupFCULegendContents.Controls.Add(Me.CheckBox2)
        Me.groupFCULegendContents.Controls.Add(Me.CheckBox1)
        Me.groupFCULegendContents.Controls.Add(Me.groupFCULegendSample)
        Me.groupFCULegendContents.Controls.Add(Me.CheckFCUWaterPressureDrop)
        Me.groupFCULegendContents.Controls.Add(Me.CheckFCUWaterFlowRate)
        Me.groupFCULegendContents.Controls.Add(Me.CheckFCURatedSensibleCoolingCapacity)
        Me.groupFCULegendContents.Controls.Add(Me.CheckFCURatedTotalCoolingCapacity)
        Me.groupFCULegendContents.Controls.Add(Me.CheckFCURatedHeatingCapacity)
        Me.groupFCULegendContents.Controls.Add(Me.CheckFCUSoundPressure)
        Me.groupFCULegendContents.Controls.Add(Me.CheckFCUFanVelocity)
        Me.groupFCULegendContents.Controls.Add(Me.CheckFCUModelDimensions)
        Me.groupFCULegendContents.Controls.Add(Me.checkFCUModelName)
        Me.groupFCULegendContents.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupFCULegendContents.Location = New System.Drawing.Point(289, 8)
        Me.groupFCULegendContents.Name = "groupFCULegendContents"
        Me.groupFCULegendContents.Size = New System.Drawing.Size(352, 692)
        Me.groupFCULegendContents.TabIndex = 53
        Me.groupFCULegendContents.TabStop = False
        Me.groupFCULegendContents.Text = "Περιεχόμενα λεζάντας FCU"
        '
        'CheckBox3
        '
        Me.CheckBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox3.Location = New System.Drawing.Point(12, 177)
        Me.CheckBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(290, 31)
        Me.CheckBox3.TabIndex = 114
        Me.CheckBox3.Tag = "table=Heating column=FCULegendAddSpigotsOutlet"
        Me.CheckBox3.Text = "Plenum εξόδου"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox2.Location = New System.Drawing.Point(12, 143)
        Me.CheckBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(290, 31)
        Me.CheckBox2.TabIndex = 113
        Me.CheckBox2.Tag = "table=Heating column=FCULegendAddSpigotsInlet"
        Me.CheckBox2.Text = "Plenum εισόδου"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox1.Location = New System.Drawing.Point(12, 113)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(290, 31)
        Me.CheckBox1.TabIndex = 112
        Me.CheckBox1.Tag = "table=Heating column=FCULegendAddFanAirFlow"
        Me.CheckBox1.Text = "Παροχή αέρα"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'groupFCULegendSample
        '
        Me.groupFCULegendSample.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupFCULegendSample.Controls.Add(Me.LabelFCUSample)
        Me.groupFCULegendSample.Location = New System.Drawing.Point(12, 388)
        Me.groupFCULegendSample.Name = "groupFCULegendSample"
        Me.groupFCULegendSample.Size = New System.Drawing.Size(329, 298)
        Me.groupFCULegendSample.TabIndex = 111
        Me.groupFCULegendSample.TabStop = False
        Me.groupFCULegendSample.Text = "Δείγμα λεζάντας"
        '
        'LabelFCUSample
        '
        Me.LabelFCUSample.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelFCUSample.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFCUSample.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelFCUSample.Location = New System.Drawing.Point(7, 24)
        Me.LabelFCUSample.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFCUSample.Name = "LabelFCUSample"
        Me.LabelFCUSample.Size = New System.Drawing.Size(315, 262)
        Me.LabelFCUSample.TabIndex = 110
        Me.LabelFCUSample.Tag = ""
        Me.LabelFCUSample.Text = "Legend sample"
        Me.LabelFCUSample.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckFCUWaterPressureDrop
        '
        Me.CheckFCUWaterPressureDrop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckFCUWaterPressureDrop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckFCUWaterPressureDrop.Location = New System.Drawing.Point(12, 354)
        Me.CheckFCUWaterPressureDrop.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckFCUWaterPressureDrop.Name = "CheckFCUWaterPressureDrop"
        Me.CheckFCUWaterPressureDrop.Size = New System.Drawing.Size(322, 31)
        Me.CheckFCUWaterPressureDrop.TabIndex = 109
        Me.CheckFCUWaterPressureDrop.Tag = "table=Heating column=FCULegendAddWaterPressureDrop"
        Me.CheckFCUWaterPressureDrop.Text = "Πτώση πίεσης νερού (Δpw,fcu)"
        Me.CheckFCUWaterPressureDrop.UseVisualStyleBackColor = True
        '
        'CheckFCUWaterFlowRate
        '
        Me.CheckFCUWaterFlowRate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckFCUWaterFlowRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckFCUWaterFlowRate.Location = New System.Drawing.Point(12, 322)
        Me.CheckFCUWaterFlowRate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckFCUWaterFlowRate.Name = "CheckFCUWaterFlowRate"
        Me.CheckFCUWaterFlowRate.Size = New System.Drawing.Size(301, 31)
        Me.CheckFCUWaterFlowRate.TabIndex = 108
        Me.CheckFCUWaterFlowRate.Tag = "table=Heating column=FCULegendAddWaterFlowRate"
        Me.CheckFCUWaterFlowRate.Text = "Παροχή νερού (Gw,fcu)"
        Me.CheckFCUWaterFlowRate.UseVisualStyleBackColor = True
        '
        'CheckFCURatedSensibleCoolingCapacity
        '
        Me.CheckFCURatedSensibleCoolingCapacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckFCURatedSensibleCoolingCapacity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckFCURatedSensibleCoolingCapacity.Location = New System.Drawing.Point(12, 294)
        Me.CheckFCURatedSensibleCoolingCapacity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckFCURatedSensibleCoolingCapacity.Name = "CheckFCURatedSensibleCoolingCapacity"
        Me.CheckFCURatedSensibleCoolingCapacity.Size = New System.Drawing.Size(322, 31)
        Me.CheckFCURatedSensibleCoolingCapacity.TabIndex = 107
        Me.CheckFCURatedSensibleCoolingCapacity.Tag = "table=Heating column=FCULegendAddRatedCoolingSensibleCapacity"
        Me.CheckFCURatedSensibleCoolingCapacity.Text = "Ονομ.Αισθητή Ψυκτική Απόδοση (PnCS)"
        Me.CheckFCURatedSensibleCoolingCapacity.UseVisualStyleBackColor = True
        '
        'CheckFCURatedTotalCoolingCapacity
        '
        Me.CheckFCURatedTotalCoolingCapacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckFCURatedTotalCoolingCapacity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckFCURatedTotalCoolingCapacity.Location = New System.Drawing.Point(12, 266)
        Me.CheckFCURatedTotalCoolingCapacity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckFCURatedTotalCoolingCapacity.Name = "CheckFCURatedTotalCoolingCapacity"
        Me.CheckFCURatedTotalCoolingCapacity.Size = New System.Drawing.Size(314, 31)
        Me.CheckFCURatedTotalCoolingCapacity.TabIndex = 106
        Me.CheckFCURatedTotalCoolingCapacity.Tag = "table=Heating column=FCULegendAddRatedCoolingTotalCapacity"
        Me.CheckFCURatedTotalCoolingCapacity.Text = "Ονομ.Ολική Ψυκτική Απόδοση (PnCT)"
        Me.CheckFCURatedTotalCoolingCapacity.UseVisualStyleBackColor = True
        '
        'CheckFCURatedHeatingCapacity
        '
        Me.CheckFCURatedHeatingCapacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckFCURatedHeatingCapacity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckFCURatedHeatingCapacity.Location = New System.Drawing.Point(12, 238)
        Me.CheckFCURatedHeatingCapacity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckFCURatedHeatingCapacity.Name = "CheckFCURatedHeatingCapacity"
        Me.CheckFCURatedHeatingCapacity.Size = New System.Drawing.Size(314, 31)
        Me.CheckFCURatedHeatingCapacity.TabIndex = 105
        Me.CheckFCURatedHeatingCapacity.Tag = "table=Heating column=FCULegendAddRatedHeatingCapacity"
        Me.CheckFCURatedHeatingCapacity.Text = "Ονομ.Θερμική Απόδοση (PnH)"
        Me.CheckFCURatedHeatingCapacity.UseVisualStyleBackColor = True
        '
        'CheckFCUSoundPressure
        '
        Me.CheckFCUSoundPressure.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckFCUSoundPressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckFCUSoundPressure.Location = New System.Drawing.Point(12, 207)
        Me.CheckFCUSoundPressure.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckFCUSoundPressure.Name = "CheckFCUSoundPressure"
        Me.CheckFCUSoundPressure.Size = New System.Drawing.Size(290, 31)
        Me.CheckFCUSoundPressure.TabIndex = 104
        Me.CheckFCUSoundPressure.Tag = "table=Heating column=FCULegendAddSoundPressure"
        Me.CheckFCUSoundPressure.Text = "Στάθμη Ηχητικής πίεσης"
        Me.CheckFCUSoundPressure.UseVisualStyleBackColor = True
        '
        'CheckFCUFanVelocity
        '
        Me.CheckFCUFanVelocity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckFCUFanVelocity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckFCUFanVelocity.Location = New System.Drawing.Point(12, 83)
        Me.CheckFCUFanVelocity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckFCUFanVelocity.Name = "CheckFCUFanVelocity"
        Me.CheckFCUFanVelocity.Size = New System.Drawing.Size(290, 31)
        Me.CheckFCUFanVelocity.TabIndex = 103
        Me.CheckFCUFanVelocity.Tag = "table=Heating column=FCULegendAddFanVelocity"
        Me.CheckFCUFanVelocity.Text = "Ταχύτητα ανεμιστήρα"
        Me.CheckFCUFanVelocity.UseVisualStyleBackColor = True
        '
        'CheckFCUModelDimensions
        '
        Me.CheckFCUModelDimensions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckFCUModelDimensions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckFCUModelDimensions.Location = New System.Drawing.Point(12, 55)
        Me.CheckFCUModelDimensions.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckFCUModelDimensions.Name = "CheckFCUModelDimensions"
        Me.CheckFCUModelDimensions.Size = New System.Drawing.Size(314, 31)
        Me.CheckFCUModelDimensions.TabIndex = 102
        Me.CheckFCUModelDimensions.Tag = "table=Heating column=FCULegendAddModelDimensions"
        Me.CheckFCUModelDimensions.Text = "Διαστάσεις Μοντέλου FCU"
        Me.CheckFCUModelDimensions.UseVisualStyleBackColor = True
        '
        'checkFCUModelName
        '
        Me.checkFCUModelName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.checkFCUModelName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkFCUModelName.Location = New System.Drawing.Point(12, 27)
        Me.checkFCUModelName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.checkFCUModelName.Name = "checkFCUModelName"
        Me.checkFCUModelName.Size = New System.Drawing.Size(329, 31)
        Me.checkFCUModelName.TabIndex = 101
        Me.checkFCUModelName.Tag = "table=Heating column=FCULegendAddModelName"
        Me.checkFCUModelName.Text = "Μοντέλο FCU"
        Me.checkFCUModelName.UseVisualStyleBackColor = True
        '
        'groupRADLegendContents
        '
        Me.groupRADLegendContents.Controls.Add(Me.groupRADLegendSample)
        Me.groupRADLegendContents.Controls.Add(Me.CheckRADWaterFlowRate)
        Me.groupRADLegendContents.Controls.Add(Me.CheckRADCalculatedHeatingCapacity)
        Me.groupRADLegendContents.Controls.Add(Me.CheckRADRatedHeatingCapacity)
        Me.groupRADLegendContents.Controls.Add(Me.CheckRADModelDimensions)
        Me.groupRADLegendContents.Controls.Add(Me.checkRADModelName)
        Me.groupRADLegendContents.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupRADLegendContents.Location = New System.Drawing.Point(656, 8)
        Me.groupRADLegendContents.Name = "groupRADLegendContents"
        Me.groupRADLegendContents.Size = New System.Drawing.Size(352, 558)
        Me.groupRADLegendContents.TabIndex = 57
        Me.groupRADLegendContents.TabStop = False
        Me.groupRADLegendContents.Text = "Περιεχόμενα λεζάντας θ.σωμάτων "
        '
        'groupRADLegendSample
        '
        Me.groupRADLegendSample.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupRADLegendSample.Controls.Add(Me.LabelRadiatorSample)
        Me.groupRADLegendSample.Location = New System.Drawing.Point(12, 297)
        Me.groupRADLegendSample.Name = "groupRADLegendSample"
        Me.groupRADLegendSample.Size = New System.Drawing.Size(323, 244)
        Me.groupRADLegendSample.TabIndex = 110
        Me.groupRADLegendSample.TabStop = False
        Me.groupRADLegendSample.Text = "Δείγμα λεζάντας"
        '
        'LabelRadiatorSample
        '
        Me.LabelRadiatorSample.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelRadiatorSample.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelRadiatorSample.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelRadiatorSample.Location = New System.Drawing.Point(7, 22)
        Me.LabelRadiatorSample.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelRadiatorSample.Name = "LabelRadiatorSample"
        Me.LabelRadiatorSample.Size = New System.Drawing.Size(309, 211)
        Me.LabelRadiatorSample.TabIndex = 110
        Me.LabelRadiatorSample.Tag = ""
        Me.LabelRadiatorSample.Text = "Legend sample"
        Me.LabelRadiatorSample.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckRADWaterFlowRate
        '
        Me.CheckRADWaterFlowRate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckRADWaterFlowRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckRADWaterFlowRate.Location = New System.Drawing.Point(12, 141)
        Me.CheckRADWaterFlowRate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckRADWaterFlowRate.Name = "CheckRADWaterFlowRate"
        Me.CheckRADWaterFlowRate.Size = New System.Drawing.Size(334, 31)
        Me.CheckRADWaterFlowRate.TabIndex = 108
        Me.CheckRADWaterFlowRate.Tag = "table=Heating column=RadiatorLegendAddWaterFlowRate"
        Me.CheckRADWaterFlowRate.Text = "Παροχή νερού (Gw)"
        Me.CheckRADWaterFlowRate.UseVisualStyleBackColor = True
        '
        'CheckRADCalculatedHeatingCapacity
        '
        Me.CheckRADCalculatedHeatingCapacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckRADCalculatedHeatingCapacity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckRADCalculatedHeatingCapacity.Location = New System.Drawing.Point(12, 113)
        Me.CheckRADCalculatedHeatingCapacity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckRADCalculatedHeatingCapacity.Name = "CheckRADCalculatedHeatingCapacity"
        Me.CheckRADCalculatedHeatingCapacity.Size = New System.Drawing.Size(323, 31)
        Me.CheckRADCalculatedHeatingCapacity.TabIndex = 106
        Me.CheckRADCalculatedHeatingCapacity.Tag = "table=Heating column=RadiatorLegendAddCalculatedHeatingCapacity"
        Me.CheckRADCalculatedHeatingCapacity.Text = "Υπολογιζόμενη Θερμική Απόδοση (Pc)"
        Me.CheckRADCalculatedHeatingCapacity.UseVisualStyleBackColor = True
        '
        'CheckRADRatedHeatingCapacity
        '
        Me.CheckRADRatedHeatingCapacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckRADRatedHeatingCapacity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckRADRatedHeatingCapacity.Location = New System.Drawing.Point(12, 85)
        Me.CheckRADRatedHeatingCapacity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckRADRatedHeatingCapacity.Name = "CheckRADRatedHeatingCapacity"
        Me.CheckRADRatedHeatingCapacity.Size = New System.Drawing.Size(334, 31)
        Me.CheckRADRatedHeatingCapacity.TabIndex = 105
        Me.CheckRADRatedHeatingCapacity.Tag = "table=Heating column=RadiatorLegendAddRatedHeatingCapacity"
        Me.CheckRADRatedHeatingCapacity.Text = "Ονομ.Θερμική Απόδοση (Pn)"
        Me.CheckRADRatedHeatingCapacity.UseVisualStyleBackColor = True
        '
        'CheckRADModelDimensions
        '
        Me.CheckRADModelDimensions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckRADModelDimensions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckRADModelDimensions.Location = New System.Drawing.Point(12, 55)
        Me.CheckRADModelDimensions.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckRADModelDimensions.Name = "CheckRADModelDimensions"
        Me.CheckRADModelDimensions.Size = New System.Drawing.Size(323, 31)
        Me.CheckRADModelDimensions.TabIndex = 102
        Me.CheckRADModelDimensions.Tag = "table=Heating column=RadiatorLegendAddModelDimensions"
        Me.CheckRADModelDimensions.Text = "Διαστάσεις Μοντέλου θ. σώματος"
        Me.CheckRADModelDimensions.UseVisualStyleBackColor = True
        '
        'checkRADModelName
        '
        Me.checkRADModelName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.checkRADModelName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkRADModelName.Location = New System.Drawing.Point(12, 27)
        Me.checkRADModelName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.checkRADModelName.Name = "checkRADModelName"
        Me.checkRADModelName.Size = New System.Drawing.Size(334, 31)
        Me.checkRADModelName.TabIndex = 101
        Me.checkRADModelName.Tag = "table=Heating column=RadiatorLegendAddModelName"
        Me.checkRADModelName.Text = "Μοντέλο θ. σώματος"
        Me.checkRADModelName.UseVisualStyleBackColor = True
        '
        'groupUFHLegendContents
        '
        Me.groupUFHLegendContents.Controls.Add(Me.groupUFHLegendSample)
        Me.groupUFHLegendContents.Controls.Add(Me.CheckUFHFloorUse)
        Me.groupUFHLegendContents.Controls.Add(Me.CheckUFHFloorHeatOutputUpwards)
        Me.groupUFHLegendContents.Controls.Add(Me.CheckUFHFloorMeanTemperature)
        Me.groupUFHLegendContents.Controls.Add(Me.CheckUFHPipeLength)
        Me.groupUFHLegendContents.Controls.Add(Me.CheckBox5)
        Me.groupUFHLegendContents.Controls.Add(Me.CheckUFHPipeSpacing)
        Me.groupUFHLegendContents.Controls.Add(Me.checkUFHFloorArea)
        Me.groupUFHLegendContents.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupUFHLegendContents.Location = New System.Drawing.Point(1022, 8)
        Me.groupUFHLegendContents.Name = "groupUFHLegendContents"
        Me.groupUFHLegendContents.Size = New System.Drawing.Size(352, 558)
        Me.groupUFHLegendContents.TabIndex = 58
        Me.groupUFHLegendContents.TabStop = False
        Me.groupUFHLegendContents.Text = "Περιεχόμενα λεζάντας UFH"
        '
        'groupUFHLegendSample
        '
        Me.groupUFHLegendSample.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupUFHLegendSample.Controls.Add(Me.LabelUFHSample)
        Me.groupUFHLegendSample.Location = New System.Drawing.Point(6, 297)
        Me.groupUFHLegendSample.Name = "groupUFHLegendSample"
        Me.groupUFHLegendSample.Size = New System.Drawing.Size(328, 244)
        Me.groupUFHLegendSample.TabIndex = 111
        Me.groupUFHLegendSample.TabStop = False
        Me.groupUFHLegendSample.Text = "Δείγμα λεζάντας"
        '
        'LabelUFHSample
        '
        Me.LabelUFHSample.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelUFHSample.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelUFHSample.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelUFHSample.Location = New System.Drawing.Point(7, 22)
        Me.LabelUFHSample.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUFHSample.Name = "LabelUFHSample"
        Me.LabelUFHSample.Size = New System.Drawing.Size(314, 211)
        Me.LabelUFHSample.TabIndex = 110
        Me.LabelUFHSample.Tag = ""
        Me.LabelUFHSample.Text = "Legend sample"
        Me.LabelUFHSample.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckUFHFloorUse
        '
        Me.CheckUFHFloorUse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckUFHFloorUse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckUFHFloorUse.Location = New System.Drawing.Point(12, 196)
        Me.CheckUFHFloorUse.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckUFHFloorUse.Name = "CheckUFHFloorUse"
        Me.CheckUFHFloorUse.Size = New System.Drawing.Size(329, 31)
        Me.CheckUFHFloorUse.TabIndex = 110
        Me.CheckUFHFloorUse.Tag = "table=Heating column=UFHLegendAddHeatedAreaUse"
        Me.CheckUFHFloorUse.Text = "Χρήση δαπέδου"
        Me.CheckUFHFloorUse.UseVisualStyleBackColor = True
        '
        'CheckUFHFloorHeatOutputUpwards
        '
        Me.CheckUFHFloorHeatOutputUpwards.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckUFHFloorHeatOutputUpwards.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckUFHFloorHeatOutputUpwards.Location = New System.Drawing.Point(12, 168)
        Me.CheckUFHFloorHeatOutputUpwards.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckUFHFloorHeatOutputUpwards.Name = "CheckUFHFloorHeatOutputUpwards"
        Me.CheckUFHFloorHeatOutputUpwards.Size = New System.Drawing.Size(329, 31)
        Me.CheckUFHFloorHeatOutputUpwards.TabIndex = 109
        Me.CheckUFHFloorHeatOutputUpwards.Tag = "table=Heating column=UFHLegendAddHeatOutput"
        Me.CheckUFHFloorHeatOutputUpwards.Text = "Θερμική απόδοση δαπέδου προς τα πάνω (Qot)"
        Me.CheckUFHFloorHeatOutputUpwards.UseVisualStyleBackColor = True
        '
        'CheckUFHFloorMeanTemperature
        '
        Me.CheckUFHFloorMeanTemperature.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckUFHFloorMeanTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckUFHFloorMeanTemperature.Location = New System.Drawing.Point(12, 141)
        Me.CheckUFHFloorMeanTemperature.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckUFHFloorMeanTemperature.Name = "CheckUFHFloorMeanTemperature"
        Me.CheckUFHFloorMeanTemperature.Size = New System.Drawing.Size(329, 31)
        Me.CheckUFHFloorMeanTemperature.TabIndex = 108
        Me.CheckUFHFloorMeanTemperature.Tag = "table=Heating column=UFHLegendAddMeanFloorTemperature"
        Me.CheckUFHFloorMeanTemperature.Text = "Μέση θερμοκρασία δαπέδου (θF,m)"
        Me.CheckUFHFloorMeanTemperature.UseVisualStyleBackColor = True
        '
        'CheckUFHPipeLength
        '
        Me.CheckUFHPipeLength.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckUFHPipeLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckUFHPipeLength.Location = New System.Drawing.Point(12, 113)
        Me.CheckUFHPipeLength.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckUFHPipeLength.Name = "CheckUFHPipeLength"
        Me.CheckUFHPipeLength.Size = New System.Drawing.Size(329, 31)
        Me.CheckUFHPipeLength.TabIndex = 106
        Me.CheckUFHPipeLength.Tag = "table=Heating column=UFHLegendAddPipeLength"
        Me.CheckUFHPipeLength.Text = "Μήκος σωλήνα (Lp)"
        Me.CheckUFHPipeLength.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox5.Location = New System.Drawing.Point(12, 85)
        Me.CheckBox5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(329, 31)
        Me.CheckBox5.TabIndex = 105
        Me.CheckBox5.Tag = "table=Heating column=UFHLegendAddWaterFlowRate"
        Me.CheckBox5.Text = "Παροχή νερού (Gw)"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckUFHPipeSpacing
        '
        Me.CheckUFHPipeSpacing.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckUFHPipeSpacing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckUFHPipeSpacing.Location = New System.Drawing.Point(12, 55)
        Me.CheckUFHPipeSpacing.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckUFHPipeSpacing.Name = "CheckUFHPipeSpacing"
        Me.CheckUFHPipeSpacing.Size = New System.Drawing.Size(329, 31)
        Me.CheckUFHPipeSpacing.TabIndex = 102
        Me.CheckUFHPipeSpacing.Tag = "table=Heating column=UFHLegendAddPipeSpacing"
        Me.CheckUFHPipeSpacing.Text = "Απόσταση σωλήνων (VA)"
        Me.CheckUFHPipeSpacing.UseVisualStyleBackColor = True
        '
        'checkUFHFloorArea
        '
        Me.checkUFHFloorArea.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.checkUFHFloorArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkUFHFloorArea.Location = New System.Drawing.Point(12, 27)
        Me.checkUFHFloorArea.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.checkUFHFloorArea.Name = "checkUFHFloorArea"
        Me.checkUFHFloorArea.Size = New System.Drawing.Size(329, 31)
        Me.checkUFHFloorArea.TabIndex = 101
        Me.checkUFHFloorArea.Tag = "table=Heating column=UFHLegendAddArea"
        Me.checkUFHFloorArea.Text = "Επιφάνεια θερμενόμενου δαπέδου (Af)"
        Me.checkUFHFloorArea.UseVisualStyleBackColor = True
        '
        'GroupObjectsToLegend
        '
        Me.GroupObjectsToLegend.Controls.Add(Me.RadioNone)
        Me.GroupObjectsToLegend.Controls.Add(Me.RadioAll)
        Me.GroupObjectsToLegend.Controls.Add(Me.RadioPerCase)
        Me.GroupObjectsToLegend.ForeColor = System.Drawing.Color.Blue
        Me.GroupObjectsToLegend.Location = New System.Drawing.Point(3, 8)
        Me.GroupObjectsToLegend.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupObjectsToLegend.Name = "GroupObjectsToLegend"
        Me.GroupObjectsToLegend.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupObjectsToLegend.Size = New System.Drawing.Size(279, 141)
        Me.GroupObjectsToLegend.TabIndex = 70
        Me.GroupObjectsToLegend.TabStop = False
        Me.GroupObjectsToLegend.Text = "Λεζάντες αντικειμένων"
        '
        'RadioNone
        '
        Me.RadioNone.AutoSize = True
        Me.RadioNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioNone.Location = New System.Drawing.Point(14, 29)
        Me.RadioNone.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioNone.Name = "RadioNone"
        Me.RadioNone.Size = New System.Drawing.Size(191, 24)
        Me.RadioNone.TabIndex = 4
        Me.RadioNone.TabStop = True
        Me.RadioNone.Tag = "table=Heating column=ObjectLegendEnum Value=0"
        Me.RadioNone.Text = "Σε κανένα αντικείμενο"
        Me.RadioNone.UseVisualStyleBackColor = True
        '
        'RadioAll
        '
        Me.RadioAll.AutoSize = True
        Me.RadioAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioAll.Location = New System.Drawing.Point(14, 65)
        Me.RadioAll.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioAll.Name = "RadioAll"
        Me.RadioAll.Size = New System.Drawing.Size(192, 24)
        Me.RadioAll.TabIndex = 5
        Me.RadioAll.TabStop = True
        Me.RadioAll.Tag = "table=Heating column=ObjectLegendEnum Value=1"
        Me.RadioAll.Text = "Σε όλα τα αντικείμενα"
        Me.RadioAll.UseVisualStyleBackColor = True
        '
        'RadioPerCase
        '
        Me.RadioPerCase.AutoSize = True
        Me.RadioPerCase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioPerCase.Location = New System.Drawing.Point(14, 100)
        Me.RadioPerCase.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioPerCase.Name = "RadioPerCase"
        Me.RadioPerCase.Size = New System.Drawing.Size(147, 24)
        Me.RadioPerCase.TabIndex = 6
        Me.RadioPerCase.TabStop = True
        Me.RadioPerCase.Tag = "table=Heating column=ObjectLegendEnum Value=2"
        Me.RadioPerCase.Text = "Ανά αντικείμενο"
        Me.RadioPerCase.UseVisualStyleBackColor = True
        '
        'GroupLegendProperties
        '
        Me.GroupLegendProperties.Controls.Add(Me.LabelTextColor)
        Me.GroupLegendProperties.Controls.Add(Me.Button_TextColor)
        Me.GroupLegendProperties.Controls.Add(Me.NumericUpDown2)
        Me.GroupLegendProperties.Controls.Add(Me.LabelTextHeight)
        Me.GroupLegendProperties.ForeColor = System.Drawing.Color.Blue
        Me.GroupLegendProperties.Location = New System.Drawing.Point(8, 173)
        Me.GroupLegendProperties.Name = "GroupLegendProperties"
        Me.GroupLegendProperties.Size = New System.Drawing.Size(272, 140)
        Me.GroupLegendProperties.TabIndex = 121
        Me.GroupLegendProperties.TabStop = False
        Me.GroupLegendProperties.Text = "Ιδιότητες λεζάντας"
        '
        'LabelTextColor
        '
        Me.LabelTextColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelTextColor.Location = New System.Drawing.Point(7, 71)
        Me.LabelTextColor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTextColor.Name = "LabelTextColor"
        Me.LabelTextColor.Size = New System.Drawing.Size(145, 31)
        Me.LabelTextColor.TabIndex = 124
        Me.LabelTextColor.Text = "Χρωμα κειμένου"
        Me.LabelTextColor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button_TextColor
        '
        Me.Button_TextColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_TextColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button_TextColor.Location = New System.Drawing.Point(161, 71)
        Me.Button_TextColor.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button_TextColor.Name = "Button_TextColor"
        Me.Button_TextColor.Size = New System.Drawing.Size(105, 31)
        Me.Button_TextColor.TabIndex = 123
        Me.Button_TextColor.UseVisualStyleBackColor = True
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(161, 41)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(105, 26)
        Me.NumericUpDown2.TabIndex = 122
        Me.NumericUpDown2.Tag = "table=Heating column=LegendTextHeight"
        '
        'LabelTextHeight
        '
        Me.LabelTextHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelTextHeight.Location = New System.Drawing.Point(7, 39)
        Me.LabelTextHeight.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTextHeight.Name = "LabelTextHeight"
        Me.LabelTextHeight.Size = New System.Drawing.Size(146, 31)
        Me.LabelTextHeight.TabIndex = 121
        Me.LabelTextHeight.Tag = " "
        Me.LabelTextHeight.Text = "Ύψος κειμένου [m]"
        Me.LabelTextHeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'groupDiffuserLegendContents
        '
        Me.groupDiffuserLegendContents.Controls.Add(Me.groupDiffuserLegendSample)
        Me.groupDiffuserLegendContents.Controls.Add(Me.CheckDiffuserAirThrow)
        Me.groupDiffuserLegendContents.Controls.Add(Me.CheckDiffuserNoiselevel)
        Me.groupDiffuserLegendContents.Controls.Add(Me.CheckDiffuserAirVelocity)
        Me.groupDiffuserLegendContents.Controls.Add(Me.CheckDiffuserAirFlow)
        Me.groupDiffuserLegendContents.Controls.Add(Me.CheckDiffuserModelDimensions)
        Me.groupDiffuserLegendContents.Controls.Add(Me.checkDiffuserModelName)
        Me.groupDiffuserLegendContents.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupDiffuserLegendContents.Location = New System.Drawing.Point(1380, 8)
        Me.groupDiffuserLegendContents.Name = "groupDiffuserLegendContents"
        Me.groupDiffuserLegendContents.Size = New System.Drawing.Size(352, 558)
        Me.groupDiffuserLegendContents.TabIndex = 122
        Me.groupDiffuserLegendContents.TabStop = False
        Me.groupDiffuserLegendContents.Text = "Περιεχόμενα λεζάντας Στομίου Αέρα"
        '
        'groupDiffuserLegendSample
        '
        Me.groupDiffuserLegendSample.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupDiffuserLegendSample.Controls.Add(Me.LabelDiffuserSample)
        Me.groupDiffuserLegendSample.Location = New System.Drawing.Point(6, 297)
        Me.groupDiffuserLegendSample.Name = "groupDiffuserLegendSample"
        Me.groupDiffuserLegendSample.Size = New System.Drawing.Size(328, 244)
        Me.groupDiffuserLegendSample.TabIndex = 111
        Me.groupDiffuserLegendSample.TabStop = False
        Me.groupDiffuserLegendSample.Text = "Δείγμα λεζάντας"
        '
        'LabelDiffuserSample
        '
        Me.LabelDiffuserSample.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDiffuserSample.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDiffuserSample.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelDiffuserSample.Location = New System.Drawing.Point(7, 22)
        Me.LabelDiffuserSample.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDiffuserSample.Name = "LabelDiffuserSample"
        Me.LabelDiffuserSample.Size = New System.Drawing.Size(314, 211)
        Me.LabelDiffuserSample.TabIndex = 110
        Me.LabelDiffuserSample.Tag = ""
        Me.LabelDiffuserSample.Text = "Legend sample"
        Me.LabelDiffuserSample.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckDiffuserAirThrow
        '
        Me.CheckDiffuserAirThrow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckDiffuserAirThrow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckDiffuserAirThrow.Location = New System.Drawing.Point(12, 168)
        Me.CheckDiffuserAirThrow.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckDiffuserAirThrow.Name = "CheckDiffuserAirThrow"
        Me.CheckDiffuserAirThrow.Size = New System.Drawing.Size(329, 31)
        Me.CheckDiffuserAirThrow.TabIndex = 109
        Me.CheckDiffuserAirThrow.Tag = "table=Heating column=AirDiffuserLegendAddAirThrow"
        Me.CheckDiffuserAirThrow.Text = "Βεληνεκές αέρα (T05)"
        Me.CheckDiffuserAirThrow.UseVisualStyleBackColor = True
        '
        'CheckDiffuserNoiselevel
        '
        Me.CheckDiffuserNoiselevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckDiffuserNoiselevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckDiffuserNoiselevel.Location = New System.Drawing.Point(12, 141)
        Me.CheckDiffuserNoiselevel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckDiffuserNoiselevel.Name = "CheckDiffuserNoiselevel"
        Me.CheckDiffuserNoiselevel.Size = New System.Drawing.Size(329, 31)
        Me.CheckDiffuserNoiselevel.TabIndex = 108
        Me.CheckDiffuserNoiselevel.Tag = "table=Heating column=AirDiffuserLegendAddNoiseLevel"
        Me.CheckDiffuserNoiselevel.Text = "Στάθμη θορύβου (Lwa)"
        Me.CheckDiffuserNoiselevel.UseVisualStyleBackColor = True
        '
        'CheckDiffuserAirVelocity
        '
        Me.CheckDiffuserAirVelocity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckDiffuserAirVelocity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckDiffuserAirVelocity.Location = New System.Drawing.Point(12, 113)
        Me.CheckDiffuserAirVelocity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckDiffuserAirVelocity.Name = "CheckDiffuserAirVelocity"
        Me.CheckDiffuserAirVelocity.Size = New System.Drawing.Size(329, 31)
        Me.CheckDiffuserAirVelocity.TabIndex = 106
        Me.CheckDiffuserAirVelocity.Tag = "table=Heating column=AirDiffuserLegendAddAirVelocity"
        Me.CheckDiffuserAirVelocity.Text = "Ταχύτητα αέρα (V)"
        Me.CheckDiffuserAirVelocity.UseVisualStyleBackColor = True
        '
        'CheckDiffuserAirFlow
        '
        Me.CheckDiffuserAirFlow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckDiffuserAirFlow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckDiffuserAirFlow.Location = New System.Drawing.Point(12, 85)
        Me.CheckDiffuserAirFlow.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckDiffuserAirFlow.Name = "CheckDiffuserAirFlow"
        Me.CheckDiffuserAirFlow.Size = New System.Drawing.Size(329, 31)
        Me.CheckDiffuserAirFlow.TabIndex = 105
        Me.CheckDiffuserAirFlow.Tag = "table=Heating column=AirDiffuserLegendAddAirFlow"
        Me.CheckDiffuserAirFlow.Text = "Παροχή αέρα (Qa)"
        Me.CheckDiffuserAirFlow.UseVisualStyleBackColor = True
        '
        'CheckDiffuserModelDimensions
        '
        Me.CheckDiffuserModelDimensions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckDiffuserModelDimensions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckDiffuserModelDimensions.Location = New System.Drawing.Point(12, 55)
        Me.CheckDiffuserModelDimensions.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckDiffuserModelDimensions.Name = "CheckDiffuserModelDimensions"
        Me.CheckDiffuserModelDimensions.Size = New System.Drawing.Size(329, 31)
        Me.CheckDiffuserModelDimensions.TabIndex = 102
        Me.CheckDiffuserModelDimensions.Tag = "table=Heating column=AirDiffuserLegendAddModelDimensions"
        Me.CheckDiffuserModelDimensions.Text = "Διαστάσεις Μοντέλου στομίου"
        Me.CheckDiffuserModelDimensions.UseVisualStyleBackColor = True
        '
        'checkDiffuserModelName
        '
        Me.checkDiffuserModelName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.checkDiffuserModelName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkDiffuserModelName.Location = New System.Drawing.Point(12, 27)
        Me.checkDiffuserModelName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.checkDiffuserModelName.Name = "checkDiffuserModelName"
        Me.checkDiffuserModelName.Size = New System.Drawing.Size(329, 31)
        Me.checkDiffuserModelName.TabIndex = 101
        Me.checkDiffuserModelName.Tag = "table=Heating column=AirDiffuserLegendAddModelName"
        Me.checkDiffuserModelName.Text = "Μοντέλο στομίου"
        Me.checkDiffuserModelName.UseVisualStyleBackColor = True
        '
        'frmProjectObjectsLegendSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1764, 772)
        Me.Controls.Add(Me.groupDiffuserLegendContents)
        Me.Controls.Add(Me.GroupLegendProperties)
        Me.Controls.Add(Me.GroupObjectsToLegend)
        Me.Controls.Add(Me.groupUFHLegendContents)
        Me.Controls.Add(Me.groupRADLegendContents)
        Me.Controls.Add(Me.groupFCULegendContents)
        Me.Controls.Add(Me.PanelBottomButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProjectObjectsLegendSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ρυθμίσεις λεζαντών αντικειμένων  Έργου                          "
        Me.PanelBottomButtons.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.groupFCULegendContents.ResumeLayout(False)
        Me.groupFCULegendSample.ResumeLayout(False)
        Me.groupRADLegendContents.ResumeLayout(False)
        Me.groupRADLegendSample.ResumeLayout(False)
        Me.groupUFHLegendContents.ResumeLayout(False)
        Me.groupUFHLegendSample.ResumeLayout(False)
        Me.GroupObjectsToLegend.ResumeLayout(False)
        Me.GroupObjectsToLegend.PerformLayout()
        Me.GroupLegendProperties.ResumeLayout(False)
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupDiffuserLegendContents.ResumeLayout(False)
        Me.groupDiffuserLegendSample.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents Help_Button As Button
    Friend WithEvents groupFCULegendContents As GroupBox
    Friend WithEvents groupFCULegendSample As GroupBox
    Friend WithEvents LabelFCUSample As Label
    Friend WithEvents CheckFCUWaterPressureDrop As CheckBox
    Friend WithEvents CheckFCUWaterFlowRate As CheckBox
    Friend WithEvents CheckFCURatedSensibleCoolingCapacity As CheckBox
    Friend WithEvents CheckFCURatedTotalCoolingCapacity As CheckBox
    Friend WithEvents CheckFCURatedHeatingCapacity As CheckBox
    Friend WithEvents CheckFCUSoundPressure As CheckBox
    Friend WithEvents CheckFCUFanVelocity As CheckBox
    Friend WithEvents CheckFCUModelDimensions As CheckBox
    Friend WithEvents checkFCUModelName As CheckBox
    Friend WithEvents groupRADLegendContents As GroupBox
    Friend WithEvents groupRADLegendSample As GroupBox
    Friend WithEvents LabelRadiatorSample As Label
    Friend WithEvents CheckRADWaterFlowRate As CheckBox
    Friend WithEvents CheckRADCalculatedHeatingCapacity As CheckBox
    Friend WithEvents CheckRADRatedHeatingCapacity As CheckBox
    Friend WithEvents CheckRADModelDimensions As CheckBox
    Friend WithEvents checkRADModelName As CheckBox
    Friend WithEvents groupUFHLegendContents As GroupBox
    Friend WithEvents groupUFHLegendSample As GroupBox
    Friend WithEvents LabelUFHSample As Label
    Friend WithEvents CheckUFHFloorUse As CheckBox
    Friend WithEvents CheckUFHFloorHeatOutputUpwards As CheckBox
    Friend WithEvents CheckUFHFloorMeanTemperature As CheckBox
    Friend WithEvents CheckUFHPipeLength As CheckBox
    Friend WithEvents CheckBox5 As CheckBox
    Friend WithEvents CheckUFHPipeSpacing As CheckBox
    Friend WithEvents checkUFHFloorArea As CheckBox
    Friend WithEvents GroupObjectsToLegend As GroupBox
    Friend WithEvents RadioNone As RadioButton
    Friend WithEvents RadioAll As RadioButton
    Friend WithEvents RadioPerCase As RadioButton
    Friend WithEvents GroupLegendProperties As GroupBox
    Friend WithEvents LabelTextColor As Label
    Friend WithEvents Button_TextColor As Button
    Friend WithEvents NumericUpDown2 As NumericUpDown
    Friend WithEvents LabelTextHeight As Label
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents groupDiffuserLegendContents As GroupBox
    Friend WithEvents groupDiffuserLegendSample As GroupBox
    Friend WithEvents LabelDiffuserSample As Label
    Friend WithEvents CheckDiffuserAirThrow As CheckBox
    Friend WithEvents CheckDiffuserNoiselevel As CheckBox
    Friend WithEvents CheckDiffuserAirVelocity As CheckBox
    Friend WithEvents CheckDiffuserAirFlow As CheckBox
    Friend WithEvents CheckDiffuserModelDimensions As CheckBox
    Friend WithEvents checkDiffuserModelName As CheckBox
End Class
End Namespace
