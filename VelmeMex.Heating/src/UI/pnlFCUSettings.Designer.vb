Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlFCUSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.groupFCUHeating = New System.Windows.Forms.GroupBox()
        Me.labelTemperatureDifference1 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.labelUnitTemperature2 = New System.Windows.Forms.Label()
        Me.labelUnitTemperature1 = New System.Windows.Forms.Label()
        Me.labelSymbolThita_rh = New System.Windows.Forms.Label()
        Me.labelSymbolThita_vh = New System.Windows.Forms.Label()
        Me.textTHITA_R_H_FCU = New System.Windows.Forms.NumericUpDown()
        Me.textTHITA_V_H_FCU = New System.Windows.Forms.NumericUpDown()
        Me.labelReturnWater = New System.Windows.Forms.Label()
        Me.labelSupplyWater = New System.Windows.Forms.Label()
        Me.groupFCUCooling = New System.Windows.Forms.GroupBox()
        Me.labelTemperatureDifference2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.labelUnitTemperature4 = New System.Windows.Forms.Label()
        Me.labelUnitTemperature3 = New System.Windows.Forms.Label()
        Me.labelSymbolThita_rc = New System.Windows.Forms.Label()
        Me.labelSymbolThita_vc = New System.Windows.Forms.Label()
        Me.textTHITA_R_C_FCU = New System.Windows.Forms.NumericUpDown()
        Me.textTHITA_V_C_FCU = New System.Windows.Forms.NumericUpDown()
        Me.labelReturnWater2 = New System.Windows.Forms.Label()
        Me.labelSupplyWater2 = New System.Windows.Forms.Label()
        Me.groupDuctedUnits = New System.Windows.Forms.GroupBox()
        Me.GroupDiffusers = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnDiffuserDumperBoxColor = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnDiffuserFrameColor = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnDiffuserBladeColor = New System.Windows.Forms.Button()
        Me.GroupPlenumBoxOutlet = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSpigotOutletColor = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnPlenumBoxOutletColor = New System.Windows.Forms.Button()
        Me.GroupPlenumBoxInlet = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LabelHeatingWaterReturn = New System.Windows.Forms.Label()
        Me.btnSpigotInletColor = New System.Windows.Forms.Button()
        Me.LabelHeatingWaterSupply = New System.Windows.Forms.Label()
        Me.btnPlenumBoxInletColor = New System.Windows.Forms.Button()
        Me.GroupAirFrictionLoss = New System.Windows.Forms.GroupBox()
        Me.labelUnitAirFrictionLoss = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.groupFCUHeating.SuspendLayout()
        CType(Me.textTHITA_R_H_FCU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textTHITA_V_H_FCU, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupFCUCooling.SuspendLayout()
        CType(Me.textTHITA_R_C_FCU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textTHITA_V_C_FCU, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupDuctedUnits.SuspendLayout()
        Me.GroupDiffusers.SuspendLayout()
        Me.GroupPlenumBoxOutlet.SuspendLayout()
        Me.GroupPlenumBoxInlet.SuspendLayout()
        Me.GroupAirFrictionLoss.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupFCUHeating
        '
        Me.groupFCUHeating.Controls.Add(Me.labelTemperatureDifference1)
        Me.groupFCUHeating.Controls.Add(Me.Label7)
        Me.groupFCUHeating.Controls.Add(Me.labelUnitTemperature2)
        Me.groupFCUHeating.Controls.Add(Me.labelUnitTemperature1)
        Me.groupFCUHeating.Controls.Add(Me.labelSymbolThita_rh)
        Me.groupFCUHeating.Controls.Add(Me.labelSymbolThita_vh)
        Me.groupFCUHeating.Controls.Add(Me.textTHITA_R_H_FCU)
        Me.groupFCUHeating.Controls.Add(Me.textTHITA_V_H_FCU)
        Me.groupFCUHeating.Controls.Add(Me.labelReturnWater)
        Me.groupFCUHeating.Controls.Add(Me.labelSupplyWater)
        Me.groupFCUHeating.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupFCUHeating.Location = New System.Drawing.Point(3, 3)
        Me.groupFCUHeating.Name = "groupFCUHeating"
        Me.groupFCUHeating.Size = New System.Drawing.Size(573, 160)
        Me.groupFCUHeating.TabIndex = 48
        Me.groupFCUHeating.TabStop = False
        Me.groupFCUHeating.Text = "Θερμοκρασίες σχεδιασμού για θέρμανση"
        '
        'labelTemperatureDifference1
        '
        Me.labelTemperatureDifference1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelTemperatureDifference1.Location = New System.Drawing.Point(11, 118)
        Me.labelTemperatureDifference1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelTemperatureDifference1.Name = "labelTemperatureDifference1"
        Me.labelTemperatureDifference1.Size = New System.Drawing.Size(249, 31)
        Me.labelTemperatureDifference1.TabIndex = 102
        Me.labelTemperatureDifference1.Tag = " "
        Me.labelTemperatureDifference1.Text = "Διαφορά θερμοκρασίας"
        Me.labelTemperatureDifference1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(265, 118)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(236, 31)
        Me.Label7.TabIndex = 101
        Me.Label7.Tag = "table=Heating column=Sigma_H_FCU merge=σH,FCU = @  %unit%"
        Me.Label7.Text = "σH,FCU"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelUnitTemperature2
        '
        Me.labelUnitTemperature2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitTemperature2.Location = New System.Drawing.Point(510, 77)
        Me.labelUnitTemperature2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitTemperature2.Name = "labelUnitTemperature2"
        Me.labelUnitTemperature2.Size = New System.Drawing.Size(46, 31)
        Me.labelUnitTemperature2.TabIndex = 100
        Me.labelUnitTemperature2.Text = "xxx"
        Me.labelUnitTemperature2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitTemperature1
        '
        Me.labelUnitTemperature1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitTemperature1.Location = New System.Drawing.Point(510, 37)
        Me.labelUnitTemperature1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitTemperature1.Name = "labelUnitTemperature1"
        Me.labelUnitTemperature1.Size = New System.Drawing.Size(46, 31)
        Me.labelUnitTemperature1.TabIndex = 99
        Me.labelUnitTemperature1.Text = "xxx"
        Me.labelUnitTemperature1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolThita_rh
        '
        Me.labelSymbolThita_rh.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolThita_rh.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolThita_rh.Location = New System.Drawing.Point(266, 77)
        Me.labelSymbolThita_rh.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolThita_rh.Name = "labelSymbolThita_rh"
        Me.labelSymbolThita_rh.Size = New System.Drawing.Size(123, 31)
        Me.labelSymbolThita_rh.TabIndex = 50
        Me.labelSymbolThita_rh.Text = "θr,H,FCU"
        Me.labelSymbolThita_rh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolThita_vh
        '
        Me.labelSymbolThita_vh.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolThita_vh.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolThita_vh.Location = New System.Drawing.Point(266, 37)
        Me.labelSymbolThita_vh.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolThita_vh.Name = "labelSymbolThita_vh"
        Me.labelSymbolThita_vh.Size = New System.Drawing.Size(123, 31)
        Me.labelSymbolThita_vh.TabIndex = 49
        Me.labelSymbolThita_vh.Text = "θv,H,FCU"
        Me.labelSymbolThita_vh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textTHITA_R_H_FCU
        '
        Me.textTHITA_R_H_FCU.Location = New System.Drawing.Point(396, 75)
        Me.textTHITA_R_H_FCU.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textTHITA_R_H_FCU.Name = "textTHITA_R_H_FCU"
        Me.textTHITA_R_H_FCU.Size = New System.Drawing.Size(105, 26)
        Me.textTHITA_R_H_FCU.TabIndex = 48
        Me.textTHITA_R_H_FCU.Tag = "table=Heating column=THITA_R_H_FCU "
        '
        'textTHITA_V_H_FCU
        '
        Me.textTHITA_V_H_FCU.Location = New System.Drawing.Point(396, 37)
        Me.textTHITA_V_H_FCU.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textTHITA_V_H_FCU.Name = "textTHITA_V_H_FCU"
        Me.textTHITA_V_H_FCU.Size = New System.Drawing.Size(105, 26)
        Me.textTHITA_V_H_FCU.TabIndex = 47
        Me.textTHITA_V_H_FCU.Tag = "table=Heating column=THITA_V_H_FCU"
        '
        'labelReturnWater
        '
        Me.labelReturnWater.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelReturnWater.Location = New System.Drawing.Point(8, 77)
        Me.labelReturnWater.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelReturnWater.Name = "labelReturnWater"
        Me.labelReturnWater.Size = New System.Drawing.Size(249, 31)
        Me.labelReturnWater.TabIndex = 46
        Me.labelReturnWater.Tag = " "
        Me.labelReturnWater.Text = "Νερό επιστροφής"
        Me.labelReturnWater.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSupplyWater
        '
        Me.labelSupplyWater.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSupplyWater.Location = New System.Drawing.Point(8, 37)
        Me.labelSupplyWater.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSupplyWater.Name = "labelSupplyWater"
        Me.labelSupplyWater.Size = New System.Drawing.Size(249, 31)
        Me.labelSupplyWater.TabIndex = 45
        Me.labelSupplyWater.Tag = " "
        Me.labelSupplyWater.Text = "Νερό προσαγωγής"
        Me.labelSupplyWater.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'groupFCUCooling
        '
        Me.groupFCUCooling.Controls.Add(Me.labelTemperatureDifference2)
        Me.groupFCUCooling.Controls.Add(Me.Label10)
        Me.groupFCUCooling.Controls.Add(Me.labelUnitTemperature4)
        Me.groupFCUCooling.Controls.Add(Me.labelUnitTemperature3)
        Me.groupFCUCooling.Controls.Add(Me.labelSymbolThita_rc)
        Me.groupFCUCooling.Controls.Add(Me.labelSymbolThita_vc)
        Me.groupFCUCooling.Controls.Add(Me.textTHITA_R_C_FCU)
        Me.groupFCUCooling.Controls.Add(Me.textTHITA_V_C_FCU)
        Me.groupFCUCooling.Controls.Add(Me.labelReturnWater2)
        Me.groupFCUCooling.Controls.Add(Me.labelSupplyWater2)
        Me.groupFCUCooling.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupFCUCooling.Location = New System.Drawing.Point(591, 3)
        Me.groupFCUCooling.Name = "groupFCUCooling"
        Me.groupFCUCooling.Size = New System.Drawing.Size(582, 160)
        Me.groupFCUCooling.TabIndex = 51
        Me.groupFCUCooling.TabStop = False
        Me.groupFCUCooling.Text = "Θερμοκρασίες σχεδιασμού για ψύξη"
        '
        'labelTemperatureDifference2
        '
        Me.labelTemperatureDifference2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelTemperatureDifference2.Location = New System.Drawing.Point(7, 118)
        Me.labelTemperatureDifference2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelTemperatureDifference2.Name = "labelTemperatureDifference2"
        Me.labelTemperatureDifference2.Size = New System.Drawing.Size(249, 31)
        Me.labelTemperatureDifference2.TabIndex = 104
        Me.labelTemperatureDifference2.Tag = " "
        Me.labelTemperatureDifference2.Text = "Διαφορά θερμοκρασίας"
        Me.labelTemperatureDifference2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(261, 118)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(236, 31)
        Me.Label10.TabIndex = 103
        Me.Label10.Tag = "table=Heating column=Sigma_C_FCU merge=σC,FCU = @  %unit%"
        Me.Label10.Text = "σH,FCU"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelUnitTemperature4
        '
        Me.labelUnitTemperature4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitTemperature4.Location = New System.Drawing.Point(504, 77)
        Me.labelUnitTemperature4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitTemperature4.Name = "labelUnitTemperature4"
        Me.labelUnitTemperature4.Size = New System.Drawing.Size(46, 31)
        Me.labelUnitTemperature4.TabIndex = 100
        Me.labelUnitTemperature4.Text = "xxx"
        Me.labelUnitTemperature4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitTemperature3
        '
        Me.labelUnitTemperature3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitTemperature3.Location = New System.Drawing.Point(504, 37)
        Me.labelUnitTemperature3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitTemperature3.Name = "labelUnitTemperature3"
        Me.labelUnitTemperature3.Size = New System.Drawing.Size(46, 31)
        Me.labelUnitTemperature3.TabIndex = 99
        Me.labelUnitTemperature3.Text = "xxx"
        Me.labelUnitTemperature3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolThita_rc
        '
        Me.labelSymbolThita_rc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolThita_rc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolThita_rc.Location = New System.Drawing.Point(261, 77)
        Me.labelSymbolThita_rc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolThita_rc.Name = "labelSymbolThita_rc"
        Me.labelSymbolThita_rc.Size = New System.Drawing.Size(122, 31)
        Me.labelSymbolThita_rc.TabIndex = 50
        Me.labelSymbolThita_rc.Text = "θr,C,FCU"
        Me.labelSymbolThita_rc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolThita_vc
        '
        Me.labelSymbolThita_vc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolThita_vc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolThita_vc.Location = New System.Drawing.Point(261, 37)
        Me.labelSymbolThita_vc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolThita_vc.Name = "labelSymbolThita_vc"
        Me.labelSymbolThita_vc.Size = New System.Drawing.Size(122, 31)
        Me.labelSymbolThita_vc.TabIndex = 49
        Me.labelSymbolThita_vc.Text = "θv,C,FCU"
        Me.labelSymbolThita_vc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textTHITA_R_C_FCU
        '
        Me.textTHITA_R_C_FCU.Location = New System.Drawing.Point(390, 75)
        Me.textTHITA_R_C_FCU.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textTHITA_R_C_FCU.Name = "textTHITA_R_C_FCU"
        Me.textTHITA_R_C_FCU.Size = New System.Drawing.Size(105, 26)
        Me.textTHITA_R_C_FCU.TabIndex = 48
        Me.textTHITA_R_C_FCU.Tag = "table=Heating column=THITA_R_C_FCU"
        '
        'textTHITA_V_C_FCU
        '
        Me.textTHITA_V_C_FCU.Location = New System.Drawing.Point(390, 37)
        Me.textTHITA_V_C_FCU.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textTHITA_V_C_FCU.Name = "textTHITA_V_C_FCU"
        Me.textTHITA_V_C_FCU.Size = New System.Drawing.Size(105, 26)
        Me.textTHITA_V_C_FCU.TabIndex = 47
        Me.textTHITA_V_C_FCU.Tag = "table=Heating column=THITA_V_C_FCU"
        '
        'labelReturnWater2
        '
        Me.labelReturnWater2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelReturnWater2.Location = New System.Drawing.Point(8, 77)
        Me.labelReturnWater2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelReturnWater2.Name = "labelReturnWater2"
        Me.labelReturnWater2.Size = New System.Drawing.Size(244, 31)
        Me.labelReturnWater2.TabIndex = 46
        Me.labelReturnWater2.Tag = " "
        Me.labelReturnWater2.Text = "Νερό επιστροφής"
        Me.labelReturnWater2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSupplyWater2
        '
        Me.labelSupplyWater2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSupplyWater2.Location = New System.Drawing.Point(8, 37)
        Me.labelSupplyWater2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSupplyWater2.Name = "labelSupplyWater2"
        Me.labelSupplyWater2.Size = New System.Drawing.Size(244, 31)
        Me.labelSupplyWater2.TabIndex = 45
        Me.labelSupplyWater2.Tag = " "
        Me.labelSupplyWater2.Text = "Νερό προσαγωγής"
        Me.labelSupplyWater2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'groupDuctedUnits
        '
        Me.groupDuctedUnits.Controls.Add(Me.GroupAirFrictionLoss)
        Me.groupDuctedUnits.Controls.Add(Me.GroupDiffusers)
        Me.groupDuctedUnits.Controls.Add(Me.GroupPlenumBoxOutlet)
        Me.groupDuctedUnits.Controls.Add(Me.GroupPlenumBoxInlet)
        Me.groupDuctedUnits.ForeColor = System.Drawing.Color.Blue
        Me.groupDuctedUnits.Location = New System.Drawing.Point(11, 188)
        Me.groupDuctedUnits.Name = "groupDuctedUnits"
        Me.groupDuctedUnits.Size = New System.Drawing.Size(1162, 501)
        Me.groupDuctedUnits.TabIndex = 52
        Me.groupDuctedUnits.TabStop = False
        Me.groupDuctedUnits.Text = "Χρώματα 3D αντικειμένων που συναντάμε στις καναλάτες μονάδες"
        '
        'GroupDiffusers
        '
        Me.GroupDiffusers.Controls.Add(Me.Label13)
        Me.GroupDiffusers.Controls.Add(Me.Label14)
        Me.GroupDiffusers.Controls.Add(Me.btnDiffuserDumperBoxColor)
        Me.GroupDiffusers.Controls.Add(Me.Label8)
        Me.GroupDiffusers.Controls.Add(Me.Label9)
        Me.GroupDiffusers.Controls.Add(Me.Label11)
        Me.GroupDiffusers.Controls.Add(Me.btnDiffuserFrameColor)
        Me.GroupDiffusers.Controls.Add(Me.Label12)
        Me.GroupDiffusers.Controls.Add(Me.btnDiffuserBladeColor)
        Me.GroupDiffusers.ForeColor = System.Drawing.Color.Blue
        Me.GroupDiffusers.Location = New System.Drawing.Point(7, 323)
        Me.GroupDiffusers.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupDiffusers.Name = "GroupDiffusers"
        Me.GroupDiffusers.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupDiffusers.Size = New System.Drawing.Size(721, 170)
        Me.GroupDiffusers.TabIndex = 112
        Me.GroupDiffusers.TabStop = False
        Me.GroupDiffusers.Text = "Στόμια αέρα"
        '
        'Label13
        '
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(337, 115)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(376, 31)
        Me.Label13.TabIndex = 115
        Me.Label13.Tag = "table=Settings column=DiffuserDumperBoxColor"
        Me.Label13.Text = "RGB"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(9, 115)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(216, 31)
        Me.Label14.TabIndex = 114
        Me.Label14.Text = "Χρώμα διαφράγματος"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDiffuserDumperBoxColor
        '
        Me.btnDiffuserDumperBoxColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDiffuserDumperBoxColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDiffuserDumperBoxColor.Location = New System.Drawing.Point(233, 111)
        Me.btnDiffuserDumperBoxColor.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnDiffuserDumperBoxColor.Name = "btnDiffuserDumperBoxColor"
        Me.btnDiffuserDumperBoxColor.Size = New System.Drawing.Size(96, 38)
        Me.btnDiffuserDumperBoxColor.TabIndex = 113
        Me.btnDiffuserDumperBoxColor.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(337, 73)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(376, 31)
        Me.Label8.TabIndex = 112
        Me.Label8.Tag = "table=Settings column=DiffuserFrameColor"
        Me.Label8.Text = "RGB"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(337, 26)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(376, 31)
        Me.Label9.TabIndex = 111
        Me.Label9.Tag = "table=Settings column=DiffuserBladeColor"
        Me.Label9.Text = "RGB"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(9, 73)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(216, 31)
        Me.Label11.TabIndex = 108
        Me.Label11.Text = "Χρώμα πλαισίου"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDiffuserFrameColor
        '
        Me.btnDiffuserFrameColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDiffuserFrameColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDiffuserFrameColor.Location = New System.Drawing.Point(233, 69)
        Me.btnDiffuserFrameColor.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnDiffuserFrameColor.Name = "btnDiffuserFrameColor"
        Me.btnDiffuserFrameColor.Size = New System.Drawing.Size(96, 38)
        Me.btnDiffuserFrameColor.TabIndex = 107
        Me.btnDiffuserFrameColor.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(9, 26)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(216, 31)
        Me.Label12.TabIndex = 106
        Me.Label12.Text = "Χρώμα πτερυγίων"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDiffuserBladeColor
        '
        Me.btnDiffuserBladeColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDiffuserBladeColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDiffuserBladeColor.Location = New System.Drawing.Point(233, 22)
        Me.btnDiffuserBladeColor.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnDiffuserBladeColor.Name = "btnDiffuserBladeColor"
        Me.btnDiffuserBladeColor.Size = New System.Drawing.Size(96, 38)
        Me.btnDiffuserBladeColor.TabIndex = 105
        Me.btnDiffuserBladeColor.UseVisualStyleBackColor = True
        '
        'GroupPlenumBoxOutlet
        '
        Me.GroupPlenumBoxOutlet.Controls.Add(Me.Label5)
        Me.GroupPlenumBoxOutlet.Controls.Add(Me.Label6)
        Me.GroupPlenumBoxOutlet.Controls.Add(Me.Label1)
        Me.GroupPlenumBoxOutlet.Controls.Add(Me.btnSpigotOutletColor)
        Me.GroupPlenumBoxOutlet.Controls.Add(Me.Label2)
        Me.GroupPlenumBoxOutlet.Controls.Add(Me.btnPlenumBoxOutletColor)
        Me.GroupPlenumBoxOutlet.ForeColor = System.Drawing.Color.Blue
        Me.GroupPlenumBoxOutlet.Location = New System.Drawing.Point(7, 179)
        Me.GroupPlenumBoxOutlet.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupPlenumBoxOutlet.Name = "GroupPlenumBoxOutlet"
        Me.GroupPlenumBoxOutlet.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupPlenumBoxOutlet.Size = New System.Drawing.Size(721, 122)
        Me.GroupPlenumBoxOutlet.TabIndex = 111
        Me.GroupPlenumBoxOutlet.TabStop = False
        Me.GroupPlenumBoxOutlet.Text = "Κουτί πλήρωσης (plenum box) στην έξοδο του FCU και στα στόμια προσαγωγής αέρα"
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(337, 73)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(376, 31)
        Me.Label5.TabIndex = 112
        Me.Label5.Tag = "table=Settings column=SpigotOutletColor"
        Me.Label5.Text = "RGB"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(337, 26)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(376, 31)
        Me.Label6.TabIndex = 111
        Me.Label6.Tag = "table=Settings column=PlenumBoxOutletColor"
        Me.Label6.Text = "RGB"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(9, 73)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 31)
        Me.Label1.TabIndex = 108
        Me.Label1.Text = "Χρώμα συνδέσμου (spigot)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSpigotOutletColor
        '
        Me.btnSpigotOutletColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSpigotOutletColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSpigotOutletColor.Location = New System.Drawing.Point(233, 69)
        Me.btnSpigotOutletColor.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnSpigotOutletColor.Name = "btnSpigotOutletColor"
        Me.btnSpigotOutletColor.Size = New System.Drawing.Size(96, 38)
        Me.btnSpigotOutletColor.TabIndex = 107
        Me.btnSpigotOutletColor.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(9, 26)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(216, 31)
        Me.Label2.TabIndex = 106
        Me.Label2.Text = "Χρώμα κουτιού (plenum)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnPlenumBoxOutletColor
        '
        Me.btnPlenumBoxOutletColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPlenumBoxOutletColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPlenumBoxOutletColor.Location = New System.Drawing.Point(233, 22)
        Me.btnPlenumBoxOutletColor.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnPlenumBoxOutletColor.Name = "btnPlenumBoxOutletColor"
        Me.btnPlenumBoxOutletColor.Size = New System.Drawing.Size(96, 38)
        Me.btnPlenumBoxOutletColor.TabIndex = 105
        Me.btnPlenumBoxOutletColor.UseVisualStyleBackColor = True
        '
        'GroupPlenumBoxInlet
        '
        Me.GroupPlenumBoxInlet.Controls.Add(Me.Label4)
        Me.GroupPlenumBoxInlet.Controls.Add(Me.Label3)
        Me.GroupPlenumBoxInlet.Controls.Add(Me.LabelHeatingWaterReturn)
        Me.GroupPlenumBoxInlet.Controls.Add(Me.btnSpigotInletColor)
        Me.GroupPlenumBoxInlet.Controls.Add(Me.LabelHeatingWaterSupply)
        Me.GroupPlenumBoxInlet.Controls.Add(Me.btnPlenumBoxInletColor)
        Me.GroupPlenumBoxInlet.ForeColor = System.Drawing.Color.Blue
        Me.GroupPlenumBoxInlet.Location = New System.Drawing.Point(7, 37)
        Me.GroupPlenumBoxInlet.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupPlenumBoxInlet.Name = "GroupPlenumBoxInlet"
        Me.GroupPlenumBoxInlet.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupPlenumBoxInlet.Size = New System.Drawing.Size(721, 127)
        Me.GroupPlenumBoxInlet.TabIndex = 110
        Me.GroupPlenumBoxInlet.TabStop = False
        Me.GroupPlenumBoxInlet.Text = "Κουτί πλήρωσης (plenum box) στην είσοδο του FCU και στα στόμια επιστροφής"
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(337, 72)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(376, 31)
        Me.Label4.TabIndex = 110
        Me.Label4.Tag = "table=Settings column=SpigotInletColor"
        Me.Label4.Text = "RGB"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(337, 25)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(376, 31)
        Me.Label3.TabIndex = 109
        Me.Label3.Tag = "table=Settings column=PlenumBoxInletColor"
        Me.Label3.Text = "RGB"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelHeatingWaterReturn
        '
        Me.LabelHeatingWaterReturn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelHeatingWaterReturn.Location = New System.Drawing.Point(9, 72)
        Me.LabelHeatingWaterReturn.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelHeatingWaterReturn.Name = "LabelHeatingWaterReturn"
        Me.LabelHeatingWaterReturn.Size = New System.Drawing.Size(219, 31)
        Me.LabelHeatingWaterReturn.TabIndex = 108
        Me.LabelHeatingWaterReturn.Text = "Χρώμα συνδέσμου (spigot)"
        Me.LabelHeatingWaterReturn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSpigotInletColor
        '
        Me.btnSpigotInletColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSpigotInletColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSpigotInletColor.Location = New System.Drawing.Point(233, 68)
        Me.btnSpigotInletColor.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnSpigotInletColor.Name = "btnSpigotInletColor"
        Me.btnSpigotInletColor.Size = New System.Drawing.Size(96, 38)
        Me.btnSpigotInletColor.TabIndex = 107
        Me.btnSpigotInletColor.UseVisualStyleBackColor = True
        '
        'LabelHeatingWaterSupply
        '
        Me.LabelHeatingWaterSupply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelHeatingWaterSupply.Location = New System.Drawing.Point(9, 25)
        Me.LabelHeatingWaterSupply.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelHeatingWaterSupply.Name = "LabelHeatingWaterSupply"
        Me.LabelHeatingWaterSupply.Size = New System.Drawing.Size(219, 31)
        Me.LabelHeatingWaterSupply.TabIndex = 106
        Me.LabelHeatingWaterSupply.Text = "Χρώμα κουτιού (plenum)"
        Me.LabelHeatingWaterSupply.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnPlenumBoxInletColor
        '
        Me.btnPlenumBoxInletColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPlenumBoxInletColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPlenumBoxInletColor.Location = New System.Drawing.Point(233, 23)
        Me.btnPlenumBoxInletColor.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnPlenumBoxInletColor.Name = "btnPlenumBoxInletColor"
        Me.btnPlenumBoxInletColor.Size = New System.Drawing.Size(96, 34)
        Me.btnPlenumBoxInletColor.TabIndex = 105
        Me.btnPlenumBoxInletColor.UseVisualStyleBackColor = True
        '
        'GroupAirFrictionLoss
        '
        Me.GroupAirFrictionLoss.Controls.Add(Me.labelUnitAirFrictionLoss)
        Me.GroupAirFrictionLoss.Controls.Add(Me.Label15)
        Me.GroupAirFrictionLoss.Controls.Add(Me.NumericUpDown1)
        Me.GroupAirFrictionLoss.ForeColor = System.Drawing.Color.Blue
        Me.GroupAirFrictionLoss.Location = New System.Drawing.Point(751, 134)
        Me.GroupAirFrictionLoss.Name = "GroupAirFrictionLoss"
        Me.GroupAirFrictionLoss.Size = New System.Drawing.Size(392, 85)
        Me.GroupAirFrictionLoss.TabIndex = 116
        Me.GroupAirFrictionLoss.TabStop = False
        Me.GroupAirFrictionLoss.Text = "Απώλειες τριβών αέρα στους σπιράλ αεραγωγούς"
        '
        'labelUnitAirFrictionLoss
        '
        Me.labelUnitAirFrictionLoss.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitAirFrictionLoss.Location = New System.Drawing.Point(256, 27)
        Me.labelUnitAirFrictionLoss.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitAirFrictionLoss.Name = "labelUnitAirFrictionLoss"
        Me.labelUnitAirFrictionLoss.Size = New System.Drawing.Size(85, 31)
        Me.labelUnitAirFrictionLoss.TabIndex = 118
        Me.labelUnitAirFrictionLoss.Text = "xxx"
        Me.labelUnitAirFrictionLoss.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(14, 27)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(122, 31)
        Me.Label15.TabIndex = 117
        Me.Label15.Text = "r"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(143, 27)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(105, 26)
        Me.NumericUpDown1.TabIndex = 116
        Me.NumericUpDown1.Tag = "table=Settings column=FlexibleDuctAirFrictionLoss"
        '
        'pnlFCUSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupDuctedUnits)
        Me.Controls.Add(Me.groupFCUCooling)
        Me.Controls.Add(Me.groupFCUHeating)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlFCUSettings"
        Me.Size = New System.Drawing.Size(1232, 875)
        Me.groupFCUHeating.ResumeLayout(False)
        CType(Me.textTHITA_R_H_FCU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textTHITA_V_H_FCU, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupFCUCooling.ResumeLayout(False)
        CType(Me.textTHITA_R_C_FCU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textTHITA_V_C_FCU, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupDuctedUnits.ResumeLayout(False)
        Me.GroupDiffusers.ResumeLayout(False)
        Me.GroupPlenumBoxOutlet.ResumeLayout(False)
        Me.GroupPlenumBoxInlet.ResumeLayout(False)
        Me.GroupAirFrictionLoss.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents groupFCUHeating As System.Windows.Forms.GroupBox
    Friend WithEvents labelSymbolThita_rh As System.Windows.Forms.Label
    Friend WithEvents labelSymbolThita_vh As System.Windows.Forms.Label
    Friend WithEvents textTHITA_R_H_FCU As System.Windows.Forms.NumericUpDown
    Friend WithEvents textTHITA_V_H_FCU As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelReturnWater As System.Windows.Forms.Label
    Friend WithEvents labelSupplyWater As System.Windows.Forms.Label
    Friend WithEvents groupFCUCooling As System.Windows.Forms.GroupBox
    Friend WithEvents labelSymbolThita_rc As System.Windows.Forms.Label
    Friend WithEvents labelSymbolThita_vc As System.Windows.Forms.Label
    Friend WithEvents textTHITA_R_C_FCU As System.Windows.Forms.NumericUpDown
    Friend WithEvents textTHITA_V_C_FCU As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelReturnWater2 As System.Windows.Forms.Label
    Friend WithEvents labelSupplyWater2 As System.Windows.Forms.Label
    Friend WithEvents labelUnitTemperature2 As System.Windows.Forms.Label
    Friend WithEvents labelUnitTemperature1 As System.Windows.Forms.Label
    Friend WithEvents labelUnitTemperature4 As System.Windows.Forms.Label
    Friend WithEvents labelUnitTemperature3 As System.Windows.Forms.Label
    Friend WithEvents groupDuctedUnits As System.Windows.Forms.GroupBox
    Friend WithEvents GroupPlenumBoxOutlet As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSpigotOutletColor As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnPlenumBoxOutletColor As System.Windows.Forms.Button
    Friend WithEvents GroupPlenumBoxInlet As System.Windows.Forms.GroupBox
    Friend WithEvents LabelHeatingWaterReturn As System.Windows.Forms.Label
    Friend WithEvents btnSpigotInletColor As System.Windows.Forms.Button
    Friend WithEvents LabelHeatingWaterSupply As System.Windows.Forms.Label
    Friend WithEvents btnPlenumBoxInletColor As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents labelTemperatureDifference1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents labelTemperatureDifference2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupDiffusers As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btnDiffuserDumperBoxColor As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnDiffuserFrameColor As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnDiffuserBladeColor As System.Windows.Forms.Button
    Friend WithEvents GroupAirFrictionLoss As System.Windows.Forms.GroupBox
    Friend WithEvents labelUnitAirFrictionLoss As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown

End Class
End Namespace
