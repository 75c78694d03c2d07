Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlHydronicSettings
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
        Me.groupMinDiameters = New System.Windows.Forms.GroupBox()
        Me.labelSymbolD2minMan = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.labelManifolds = New System.Windows.Forms.Label()
        Me.labelSymbolD2minGen = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.labelHeatingGenerators = New System.Windows.Forms.Label()
        Me.labelSymbolD2minCol = New System.Windows.Forms.Label()
        Me.txtDminCol = New System.Windows.Forms.NumericUpDown()
        Me.labelRiserColumns = New System.Windows.Forms.Label()
        Me.labelSymbolD2minFlex = New System.Windows.Forms.Label()
        Me.textDminFlex = New System.Windows.Forms.NumericUpDown()
        Me.labelFlexiblePipes = New System.Windows.Forms.Label()
        Me.labelSymbolD2min = New System.Windows.Forms.Label()
        Me.textDmin = New System.Windows.Forms.NumericUpDown()
        Me.labelRadiators = New System.Windows.Forms.Label()
        Me.groupTube_E = New System.Windows.Forms.GroupBox()
        Me.labelSymbolNothing3 = New System.Windows.Forms.Label()
        Me.labelSymbolNothing2 = New System.Windows.Forms.Label()
        Me.labelSymbolNothing1 = New System.Windows.Forms.Label()
        Me.labelVPE_E = New System.Windows.Forms.Label()
        Me.labelSteel_E = New System.Windows.Forms.Label()
        Me.textVPE_E = New System.Windows.Forms.NumericUpDown()
        Me.labelCopper_E = New System.Windows.Forms.Label()
        Me.textSTEEL_E = New System.Windows.Forms.NumericUpDown()
        Me.textCOPPER_E = New System.Windows.Forms.NumericUpDown()
        Me.groupLimitsForPipeSizing = New System.Windows.Forms.GroupBox()
        Me.labelSymbolRmax = New System.Windows.Forms.Label()
        Me.labelSymbolVmax = New System.Windows.Forms.Label()
        Me.labelUnitFrictionLoss = New System.Windows.Forms.Label()
        Me.labelUnitVelocity = New System.Windows.Forms.Label()
        Me.textVmax = New System.Windows.Forms.NumericUpDown()
        Me.textRmax = New System.Windows.Forms.NumericUpDown()
        Me.labelWaterVelocity = New System.Windows.Forms.Label()
        Me.labelFrictionLosses = New System.Windows.Forms.Label()
        Me.LabelInformatiomFireProtection = New System.Windows.Forms.Label()
        Me.pnlFluidProperties = New System.Windows.Forms.Panel()
        Me.GroupViscosityCalculated = New System.Windows.Forms.GroupBox()
        Me.labelUnitTemperature = New System.Windows.Forms.Label()
        Me.LabelSymbolTw = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupViscosityByUser = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelSymbolv = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.groupWaterProperties = New System.Windows.Forms.GroupBox()
        Me.cbFrictionFactor = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbViscositySizing = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.labelUnitDensity = New System.Windows.Forms.Label()
        Me.labelSymbolD = New System.Windows.Forms.Label()
        Me.lblWaterDensity = New System.Windows.Forms.Label()
        Me.textDENSITY = New System.Windows.Forms.NumericUpDown()
        Me.groupMinDiameters.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDminCol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textDminFlex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textDmin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupTube_E.SuspendLayout()
        CType(Me.textVPE_E, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textSTEEL_E, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textCOPPER_E, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupLimitsForPipeSizing.SuspendLayout()
        CType(Me.textVmax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textRmax, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFluidProperties.SuspendLayout()
        Me.GroupViscosityCalculated.SuspendLayout()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupViscosityByUser.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupWaterProperties.SuspendLayout()
        CType(Me.textDENSITY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupMinDiameters
        '
        Me.groupMinDiameters.Controls.Add(Me.labelSymbolD2minMan)
        Me.groupMinDiameters.Controls.Add(Me.NumericUpDown2)
        Me.groupMinDiameters.Controls.Add(Me.labelManifolds)
        Me.groupMinDiameters.Controls.Add(Me.labelSymbolD2minGen)
        Me.groupMinDiameters.Controls.Add(Me.NumericUpDown1)
        Me.groupMinDiameters.Controls.Add(Me.labelHeatingGenerators)
        Me.groupMinDiameters.Controls.Add(Me.labelSymbolD2minCol)
        Me.groupMinDiameters.Controls.Add(Me.txtDminCol)
        Me.groupMinDiameters.Controls.Add(Me.labelRiserColumns)
        Me.groupMinDiameters.Controls.Add(Me.labelSymbolD2minFlex)
        Me.groupMinDiameters.Controls.Add(Me.textDminFlex)
        Me.groupMinDiameters.Controls.Add(Me.labelFlexiblePipes)
        Me.groupMinDiameters.Controls.Add(Me.labelSymbolD2min)
        Me.groupMinDiameters.Controls.Add(Me.textDmin)
        Me.groupMinDiameters.Controls.Add(Me.labelRadiators)
        Me.groupMinDiameters.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupMinDiameters.Location = New System.Drawing.Point(22, 154)
        Me.groupMinDiameters.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupMinDiameters.Name = "groupMinDiameters"
        Me.groupMinDiameters.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupMinDiameters.Size = New System.Drawing.Size(616, 249)
        Me.groupMinDiameters.TabIndex = 7
        Me.groupMinDiameters.TabStop = False
        Me.groupMinDiameters.Text = "Min. προεπιλεγμένες εσωτερικές διάμετροι σωλήνων [mm]"
        '
        'labelSymbolD2minMan
        '
        Me.labelSymbolD2minMan.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolD2minMan.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolD2minMan.Location = New System.Drawing.Point(376, 162)
        Me.labelSymbolD2minMan.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolD2minMan.Name = "labelSymbolD2minMan"
        Me.labelSymbolD2minMan.Size = New System.Drawing.Size(117, 31)
        Me.labelSymbolD2minMan.TabIndex = 123
        Me.labelSymbolD2minMan.Text = "d2,min,m"
        Me.labelSymbolD2minMan.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(501, 162)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(105, 26)
        Me.NumericUpDown2.TabIndex = 121
        Me.NumericUpDown2.Tag = "table=PipeSettings column=DminMan"
        '
        'labelManifolds
        '
        Me.labelManifolds.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelManifolds.Location = New System.Drawing.Point(21, 162)
        Me.labelManifolds.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelManifolds.Name = "labelManifolds"
        Me.labelManifolds.Size = New System.Drawing.Size(344, 31)
        Me.labelManifolds.TabIndex = 122
        Me.labelManifolds.Text = "Συλλέκτες διανομής"
        Me.labelManifolds.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolD2minGen
        '
        Me.labelSymbolD2minGen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolD2minGen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolD2minGen.Location = New System.Drawing.Point(376, 115)
        Me.labelSymbolD2minGen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolD2minGen.Name = "labelSymbolD2minGen"
        Me.labelSymbolD2minGen.Size = New System.Drawing.Size(117, 31)
        Me.labelSymbolD2minGen.TabIndex = 120
        Me.labelSymbolD2minGen.Text = "d2,min,g"
        Me.labelSymbolD2minGen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(501, 115)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(105, 26)
        Me.NumericUpDown1.TabIndex = 118
        Me.NumericUpDown1.Tag = "table=PipeSettings column=DminGen"
        '
        'labelHeatingGenerators
        '
        Me.labelHeatingGenerators.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelHeatingGenerators.Location = New System.Drawing.Point(21, 115)
        Me.labelHeatingGenerators.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelHeatingGenerators.Name = "labelHeatingGenerators"
        Me.labelHeatingGenerators.Size = New System.Drawing.Size(344, 31)
        Me.labelHeatingGenerators.TabIndex = 119
        Me.labelHeatingGenerators.Text = "Γεννήτριες θέρμανσης "
        Me.labelHeatingGenerators.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolD2minCol
        '
        Me.labelSymbolD2minCol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolD2minCol.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolD2minCol.Location = New System.Drawing.Point(376, 69)
        Me.labelSymbolD2minCol.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolD2minCol.Name = "labelSymbolD2minCol"
        Me.labelSymbolD2minCol.Size = New System.Drawing.Size(117, 31)
        Me.labelSymbolD2minCol.TabIndex = 117
        Me.labelSymbolD2minCol.Text = "d2,min,c"
        Me.labelSymbolD2minCol.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDminCol
        '
        Me.txtDminCol.Location = New System.Drawing.Point(501, 69)
        Me.txtDminCol.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtDminCol.Name = "txtDminCol"
        Me.txtDminCol.Size = New System.Drawing.Size(105, 26)
        Me.txtDminCol.TabIndex = 115
        Me.txtDminCol.Tag = "table=PipeSettings  column=DminCol"
        '
        'labelRiserColumns
        '
        Me.labelRiserColumns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelRiserColumns.Location = New System.Drawing.Point(21, 69)
        Me.labelRiserColumns.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelRiserColumns.Name = "labelRiserColumns"
        Me.labelRiserColumns.Size = New System.Drawing.Size(344, 31)
        Me.labelRiserColumns.TabIndex = 116
        Me.labelRiserColumns.Text = "Κατακόρυφες στήλες"
        Me.labelRiserColumns.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolD2minFlex
        '
        Me.labelSymbolD2minFlex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolD2minFlex.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolD2minFlex.Location = New System.Drawing.Point(376, 203)
        Me.labelSymbolD2minFlex.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolD2minFlex.Name = "labelSymbolD2minFlex"
        Me.labelSymbolD2minFlex.Size = New System.Drawing.Size(117, 31)
        Me.labelSymbolD2minFlex.TabIndex = 114
        Me.labelSymbolD2minFlex.Text = "d2,min,f"
        Me.labelSymbolD2minFlex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textDminFlex
        '
        Me.textDminFlex.Location = New System.Drawing.Point(501, 203)
        Me.textDminFlex.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textDminFlex.Name = "textDminFlex"
        Me.textDminFlex.Size = New System.Drawing.Size(105, 26)
        Me.textDminFlex.TabIndex = 110
        Me.textDminFlex.Tag = "table=PipeSettings column=DminFlex"
        '
        'labelFlexiblePipes
        '
        Me.labelFlexiblePipes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelFlexiblePipes.Location = New System.Drawing.Point(21, 203)
        Me.labelFlexiblePipes.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelFlexiblePipes.Name = "labelFlexiblePipes"
        Me.labelFlexiblePipes.Size = New System.Drawing.Size(340, 31)
        Me.labelFlexiblePipes.TabIndex = 113
        Me.labelFlexiblePipes.Text = "Ευκαμπτοι σωλήνες"
        Me.labelFlexiblePipes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolD2min
        '
        Me.labelSymbolD2min.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolD2min.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolD2min.Location = New System.Drawing.Point(376, 26)
        Me.labelSymbolD2min.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolD2min.Name = "labelSymbolD2min"
        Me.labelSymbolD2min.Size = New System.Drawing.Size(117, 31)
        Me.labelSymbolD2min.TabIndex = 112
        Me.labelSymbolD2min.Text = "d2,min"
        Me.labelSymbolD2min.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textDmin
        '
        Me.textDmin.Location = New System.Drawing.Point(501, 26)
        Me.textDmin.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textDmin.Name = "textDmin"
        Me.textDmin.Size = New System.Drawing.Size(105, 26)
        Me.textDmin.TabIndex = 109
        Me.textDmin.Tag = "table=PipeSettings column=Dmin"
        '
        'labelRadiators
        '
        Me.labelRadiators.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelRadiators.Location = New System.Drawing.Point(21, 26)
        Me.labelRadiators.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelRadiators.Name = "labelRadiators"
        Me.labelRadiators.Size = New System.Drawing.Size(346, 31)
        Me.labelRadiators.TabIndex = 111
        Me.labelRadiators.Text = "Θερμαντικά σώματα"
        Me.labelRadiators.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupTube_E
        '
        Me.groupTube_E.CausesValidation = False
        Me.groupTube_E.Controls.Add(Me.labelSymbolNothing3)
        Me.groupTube_E.Controls.Add(Me.labelSymbolNothing2)
        Me.groupTube_E.Controls.Add(Me.labelSymbolNothing1)
        Me.groupTube_E.Controls.Add(Me.labelVPE_E)
        Me.groupTube_E.Controls.Add(Me.labelSteel_E)
        Me.groupTube_E.Controls.Add(Me.textVPE_E)
        Me.groupTube_E.Controls.Add(Me.labelCopper_E)
        Me.groupTube_E.Controls.Add(Me.textSTEEL_E)
        Me.groupTube_E.Controls.Add(Me.textCOPPER_E)
        Me.groupTube_E.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupTube_E.Location = New System.Drawing.Point(646, 154)
        Me.groupTube_E.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupTube_E.Name = "groupTube_E"
        Me.groupTube_E.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupTube_E.Size = New System.Drawing.Size(546, 151)
        Me.groupTube_E.TabIndex = 5
        Me.groupTube_E.TabStop = False
        Me.groupTube_E.Tag = " "
        Me.groupTube_E.Text = "Απόλυτες τραχύτητες σωλήνων [mm]"
        '
        'labelSymbolNothing3
        '
        Me.labelSymbolNothing3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolNothing3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolNothing3.Location = New System.Drawing.Point(330, 112)
        Me.labelSymbolNothing3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolNothing3.Name = "labelSymbolNothing3"
        Me.labelSymbolNothing3.Size = New System.Drawing.Size(82, 31)
        Me.labelSymbolNothing3.TabIndex = 50
        Me.labelSymbolNothing3.Text = "r,VPE"
        Me.labelSymbolNothing3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolNothing2
        '
        Me.labelSymbolNothing2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolNothing2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolNothing2.Location = New System.Drawing.Point(330, 75)
        Me.labelSymbolNothing2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolNothing2.Name = "labelSymbolNothing2"
        Me.labelSymbolNothing2.Size = New System.Drawing.Size(82, 31)
        Me.labelSymbolNothing2.TabIndex = 48
        Me.labelSymbolNothing2.Text = "r,St"
        Me.labelSymbolNothing2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolNothing1
        '
        Me.labelSymbolNothing1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolNothing1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolNothing1.Location = New System.Drawing.Point(330, 37)
        Me.labelSymbolNothing1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolNothing1.Name = "labelSymbolNothing1"
        Me.labelSymbolNothing1.Size = New System.Drawing.Size(82, 31)
        Me.labelSymbolNothing1.TabIndex = 46
        Me.labelSymbolNothing1.Text = "r,Cu"
        Me.labelSymbolNothing1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelVPE_E
        '
        Me.labelVPE_E.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelVPE_E.Location = New System.Drawing.Point(12, 112)
        Me.labelVPE_E.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelVPE_E.Name = "labelVPE_E"
        Me.labelVPE_E.Size = New System.Drawing.Size(316, 31)
        Me.labelVPE_E.TabIndex = 5
        Me.labelVPE_E.Tag = " "
        Me.labelVPE_E.Text = "Πλαστικοί σωλήνες"
        Me.labelVPE_E.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSteel_E
        '
        Me.labelSteel_E.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSteel_E.Location = New System.Drawing.Point(12, 75)
        Me.labelSteel_E.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSteel_E.Name = "labelSteel_E"
        Me.labelSteel_E.Size = New System.Drawing.Size(352, 31)
        Me.labelSteel_E.TabIndex = 4
        Me.labelSteel_E.Tag = " "
        Me.labelSteel_E.Text = "Χαλύβδινοι σωλήνες"
        Me.labelSteel_E.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textVPE_E
        '
        Me.textVPE_E.Location = New System.Drawing.Point(422, 111)
        Me.textVPE_E.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textVPE_E.Name = "textVPE_E"
        Me.textVPE_E.Size = New System.Drawing.Size(105, 26)
        Me.textVPE_E.TabIndex = 2
        Me.textVPE_E.Tag = "table=PipeSettings column=PIPE_VPE_E"
        '
        'labelCopper_E
        '
        Me.labelCopper_E.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelCopper_E.Location = New System.Drawing.Point(12, 37)
        Me.labelCopper_E.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelCopper_E.Name = "labelCopper_E"
        Me.labelCopper_E.Size = New System.Drawing.Size(350, 31)
        Me.labelCopper_E.TabIndex = 3
        Me.labelCopper_E.Tag = " "
        Me.labelCopper_E.Text = "Χάλκινοι σωλήνες"
        Me.labelCopper_E.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textSTEEL_E
        '
        Me.textSTEEL_E.Location = New System.Drawing.Point(422, 72)
        Me.textSTEEL_E.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textSTEEL_E.Name = "textSTEEL_E"
        Me.textSTEEL_E.Size = New System.Drawing.Size(105, 26)
        Me.textSTEEL_E.TabIndex = 1
        Me.textSTEEL_E.Tag = "table=PipeSettings column=PIPE_STEEL_E"
        '
        'textCOPPER_E
        '
        Me.textCOPPER_E.Location = New System.Drawing.Point(422, 35)
        Me.textCOPPER_E.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textCOPPER_E.Name = "textCOPPER_E"
        Me.textCOPPER_E.Size = New System.Drawing.Size(105, 26)
        Me.textCOPPER_E.TabIndex = 0
        Me.textCOPPER_E.Tag = "table=PipeSettings column=PIPE_COPPER_E"
        '
        'groupLimitsForPipeSizing
        '
        Me.groupLimitsForPipeSizing.Controls.Add(Me.labelSymbolRmax)
        Me.groupLimitsForPipeSizing.Controls.Add(Me.labelSymbolVmax)
        Me.groupLimitsForPipeSizing.Controls.Add(Me.labelUnitFrictionLoss)
        Me.groupLimitsForPipeSizing.Controls.Add(Me.labelUnitVelocity)
        Me.groupLimitsForPipeSizing.Controls.Add(Me.textVmax)
        Me.groupLimitsForPipeSizing.Controls.Add(Me.textRmax)
        Me.groupLimitsForPipeSizing.Controls.Add(Me.labelWaterVelocity)
        Me.groupLimitsForPipeSizing.Controls.Add(Me.labelFrictionLosses)
        Me.groupLimitsForPipeSizing.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupLimitsForPipeSizing.Location = New System.Drawing.Point(20, 22)
        Me.groupLimitsForPipeSizing.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupLimitsForPipeSizing.Name = "groupLimitsForPipeSizing"
        Me.groupLimitsForPipeSizing.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupLimitsForPipeSizing.Size = New System.Drawing.Size(840, 123)
        Me.groupLimitsForPipeSizing.TabIndex = 4
        Me.groupLimitsForPipeSizing.TabStop = False
        Me.groupLimitsForPipeSizing.Text = "Max. Προεπιλεγμένες τιμές στην διαστασιολόγηση των σωλήνων"
        '
        'labelSymbolRmax
        '
        Me.labelSymbolRmax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolRmax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolRmax.Location = New System.Drawing.Point(398, 75)
        Me.labelSymbolRmax.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolRmax.Name = "labelSymbolRmax"
        Me.labelSymbolRmax.Size = New System.Drawing.Size(84, 31)
        Me.labelSymbolRmax.TabIndex = 99
        Me.labelSymbolRmax.Text = "rmax"
        Me.labelSymbolRmax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolVmax
        '
        Me.labelSymbolVmax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolVmax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolVmax.Location = New System.Drawing.Point(398, 32)
        Me.labelSymbolVmax.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolVmax.Name = "labelSymbolVmax"
        Me.labelSymbolVmax.Size = New System.Drawing.Size(84, 31)
        Me.labelSymbolVmax.TabIndex = 98
        Me.labelSymbolVmax.Text = "Vmax"
        Me.labelSymbolVmax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelUnitFrictionLoss
        '
        Me.labelUnitFrictionLoss.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitFrictionLoss.Location = New System.Drawing.Point(603, 75)
        Me.labelUnitFrictionLoss.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitFrictionLoss.Name = "labelUnitFrictionLoss"
        Me.labelUnitFrictionLoss.Size = New System.Drawing.Size(111, 31)
        Me.labelUnitFrictionLoss.TabIndex = 95
        Me.labelUnitFrictionLoss.Text = "xx"
        Me.labelUnitFrictionLoss.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitVelocity
        '
        Me.labelUnitVelocity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitVelocity.Location = New System.Drawing.Point(603, 32)
        Me.labelUnitVelocity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitVelocity.Name = "labelUnitVelocity"
        Me.labelUnitVelocity.Size = New System.Drawing.Size(111, 31)
        Me.labelUnitVelocity.TabIndex = 94
        Me.labelUnitVelocity.Text = "xx"
        Me.labelUnitVelocity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textVmax
        '
        Me.textVmax.Location = New System.Drawing.Point(489, 32)
        Me.textVmax.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textVmax.Name = "textVmax"
        Me.textVmax.Size = New System.Drawing.Size(105, 26)
        Me.textVmax.TabIndex = 0
        Me.textVmax.Tag = "table=PipeSettings column=Vmax"
        '
        'textRmax
        '
        Me.textRmax.Location = New System.Drawing.Point(489, 75)
        Me.textRmax.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textRmax.Name = "textRmax"
        Me.textRmax.Size = New System.Drawing.Size(105, 26)
        Me.textRmax.TabIndex = 1
        Me.textRmax.Tag = "table=PipeSettings  column=Rmax"
        '
        'labelWaterVelocity
        '
        Me.labelWaterVelocity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelWaterVelocity.Location = New System.Drawing.Point(9, 32)
        Me.labelWaterVelocity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelWaterVelocity.Name = "labelWaterVelocity"
        Me.labelWaterVelocity.Size = New System.Drawing.Size(262, 31)
        Me.labelWaterVelocity.TabIndex = 87
        Me.labelWaterVelocity.Text = "Max. Ταχύτητα νερού"
        Me.labelWaterVelocity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelFrictionLosses
        '
        Me.labelFrictionLosses.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelFrictionLosses.Location = New System.Drawing.Point(9, 75)
        Me.labelFrictionLosses.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelFrictionLosses.Name = "labelFrictionLosses"
        Me.labelFrictionLosses.Size = New System.Drawing.Size(262, 31)
        Me.labelFrictionLosses.TabIndex = 89
        Me.labelFrictionLosses.Text = "Max. Απώλειες τριβών"
        Me.labelFrictionLosses.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelInformatiomFireProtection
        '
        Me.LabelInformatiomFireProtection.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelInformatiomFireProtection.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelInformatiomFireProtection.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelInformatiomFireProtection.Location = New System.Drawing.Point(3, 411)
        Me.LabelInformatiomFireProtection.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelInformatiomFireProtection.Name = "LabelInformatiomFireProtection"
        Me.LabelInformatiomFireProtection.Size = New System.Drawing.Size(689, 287)
        Me.LabelInformatiomFireProtection.TabIndex = 62
        Me.LabelInformatiomFireProtection.Text = "Hazen-Williams"
        Me.LabelInformatiomFireProtection.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlFluidProperties
        '
        Me.pnlFluidProperties.Controls.Add(Me.GroupViscosityByUser)
        Me.pnlFluidProperties.Controls.Add(Me.groupWaterProperties)
        Me.pnlFluidProperties.Controls.Add(Me.GroupViscosityCalculated)
        Me.pnlFluidProperties.Location = New System.Drawing.Point(3, 411)
        Me.pnlFluidProperties.Name = "pnlFluidProperties"
        Me.pnlFluidProperties.Size = New System.Drawing.Size(817, 299)
        Me.pnlFluidProperties.TabIndex = 63
        '
        'GroupViscosityCalculated
        '
        Me.GroupViscosityCalculated.Controls.Add(Me.labelUnitTemperature)
        Me.GroupViscosityCalculated.Controls.Add(Me.LabelSymbolTw)
        Me.GroupViscosityCalculated.Controls.Add(Me.Label9)
        Me.GroupViscosityCalculated.Controls.Add(Me.NumericUpDown4)
        Me.GroupViscosityCalculated.Controls.Add(Me.Label3)
        Me.GroupViscosityCalculated.Controls.Add(Me.Label6)
        Me.GroupViscosityCalculated.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupViscosityCalculated.Location = New System.Drawing.Point(13, 148)
        Me.GroupViscosityCalculated.Name = "GroupViscosityCalculated"
        Me.GroupViscosityCalculated.Size = New System.Drawing.Size(782, 110)
        Me.GroupViscosityCalculated.TabIndex = 10
        Me.GroupViscosityCalculated.TabStop = False
        Me.GroupViscosityCalculated.Text = "Κινηματικο ιξώδες υπολογίζεται από την θερμοκρασία του ρευστού"
        '
        'labelUnitTemperature
        '
        Me.labelUnitTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitTemperature.Location = New System.Drawing.Point(598, 35)
        Me.labelUnitTemperature.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitTemperature.Name = "labelUnitTemperature"
        Me.labelUnitTemperature.Size = New System.Drawing.Size(140, 31)
        Me.labelUnitTemperature.TabIndex = 62
        Me.labelUnitTemperature.Text = "xx"
        Me.labelUnitTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSymbolTw
        '
        Me.LabelSymbolTw.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolTw.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbolTw.Location = New System.Drawing.Point(387, 35)
        Me.LabelSymbolTw.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolTw.Name = "LabelSymbolTw"
        Me.LabelSymbolTw.Size = New System.Drawing.Size(87, 31)
        Me.LabelSymbolTw.TabIndex = 61
        Me.LabelSymbolTw.Text = "Tw,mean"
        Me.LabelSymbolTw.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(4, 35)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(375, 31)
        Me.Label9.TabIndex = 60
        Me.Label9.Tag = " "
        Me.Label9.Text = "Μέση θερμοκρασία ρευστού"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(484, 35)
        Me.NumericUpDown4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(105, 26)
        Me.NumericUpDown4.TabIndex = 59
        Me.NumericUpDown4.Tag = "table=PipeSettings column=Water_mean_T"
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(394, 66)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(368, 31)
        Me.Label3.TabIndex = 58
        Me.Label3.Tag = "table=PipeSettings column=Water_v_calculated merge=v=@ x10^-6  m²/s"
        Me.Label3.Text = "d"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(6, 66)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(619, 31)
        Me.Label6.TabIndex = 57
        Me.Label6.Tag = " "
        Me.Label6.Text = "Κινηματικό ιξώδες"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupViscosityByUser
        '
        Me.GroupViscosityByUser.Controls.Add(Me.Label2)
        Me.GroupViscosityByUser.Controls.Add(Me.LabelSymbolv)
        Me.GroupViscosityByUser.Controls.Add(Me.Label5)
        Me.GroupViscosityByUser.Controls.Add(Me.NumericUpDown3)
        Me.GroupViscosityByUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupViscosityByUser.Location = New System.Drawing.Point(14, 148)
        Me.GroupViscosityByUser.Name = "GroupViscosityByUser"
        Me.GroupViscosityByUser.Size = New System.Drawing.Size(785, 110)
        Me.GroupViscosityByUser.TabIndex = 11
        Me.GroupViscosityByUser.TabStop = False
        Me.GroupViscosityByUser.Text = "Κινηματικο ιξώδες που ορίζεται από τον χρήστη"
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(595, 27)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 31)
        Me.Label2.TabIndex = 57
        Me.Label2.Text = "x10^-6  m²/s"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSymbolv
        '
        Me.LabelSymbolv.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolv.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbolv.Location = New System.Drawing.Point(389, 27)
        Me.LabelSymbolv.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolv.Name = "LabelSymbolv"
        Me.LabelSymbolv.Size = New System.Drawing.Size(82, 31)
        Me.LabelSymbolv.TabIndex = 56
        Me.LabelSymbolv.Text = "v"
        Me.LabelSymbolv.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(1, 27)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(375, 31)
        Me.Label5.TabIndex = 55
        Me.Label5.Tag = " "
        Me.Label5.Text = "Κινηματικό ιξώδες"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(481, 27)
        Me.NumericUpDown3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(105, 26)
        Me.NumericUpDown3.TabIndex = 54
        Me.NumericUpDown3.Tag = "table=PipeSettings column=Water_v_ByUser"
        '
        'groupWaterProperties
        '
        Me.groupWaterProperties.CausesValidation = False
        Me.groupWaterProperties.Controls.Add(Me.cbFrictionFactor)
        Me.groupWaterProperties.Controls.Add(Me.Label4)
        Me.groupWaterProperties.Controls.Add(Me.cbViscositySizing)
        Me.groupWaterProperties.Controls.Add(Me.Label1)
        Me.groupWaterProperties.Controls.Add(Me.labelUnitDensity)
        Me.groupWaterProperties.Controls.Add(Me.labelSymbolD)
        Me.groupWaterProperties.Controls.Add(Me.lblWaterDensity)
        Me.groupWaterProperties.Controls.Add(Me.textDENSITY)
        Me.groupWaterProperties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupWaterProperties.Location = New System.Drawing.Point(13, 5)
        Me.groupWaterProperties.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupWaterProperties.Name = "groupWaterProperties"
        Me.groupWaterProperties.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupWaterProperties.Size = New System.Drawing.Size(790, 135)
        Me.groupWaterProperties.TabIndex = 7
        Me.groupWaterProperties.TabStop = False
        Me.groupWaterProperties.Tag = " "
        Me.groupWaterProperties.Text = "Ιδιότητες ρευστού"
        '
        'cbFrictionFactor
        '
        Me.cbFrictionFactor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFrictionFactor.FormattingEnabled = True
        Me.cbFrictionFactor.Location = New System.Drawing.Point(397, 101)
        Me.cbFrictionFactor.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbFrictionFactor.Name = "cbFrictionFactor"
        Me.cbFrictionFactor.Size = New System.Drawing.Size(385, 28)
        Me.cbFrictionFactor.TabIndex = 192
        Me.cbFrictionFactor.Tag = "table=PipeSettings column=FrictionFactorFromEquation"
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(10, 99)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(357, 31)
        Me.Label4.TabIndex = 191
        Me.Label4.Tag = " "
        Me.Label4.Text = "Συντελεστής τριβής από εξίσωση"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbViscositySizing
        '
        Me.cbViscositySizing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbViscositySizing.FormattingEnabled = True
        Me.cbViscositySizing.Location = New System.Drawing.Point(394, 67)
        Me.cbViscositySizing.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbViscositySizing.Name = "cbViscositySizing"
        Me.cbViscositySizing.Size = New System.Drawing.Size(385, 28)
        Me.cbViscositySizing.TabIndex = 190
        Me.cbViscositySizing.Tag = "table=PipeSettings column=Water_v_sizing"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(10, 62)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(357, 31)
        Me.Label1.TabIndex = 58
        Me.Label1.Tag = " "
        Me.Label1.Text = "Κινηματικό ιξώδες"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitDensity
        '
        Me.labelUnitDensity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitDensity.Location = New System.Drawing.Point(602, 31)
        Me.labelUnitDensity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitDensity.Name = "labelUnitDensity"
        Me.labelUnitDensity.Size = New System.Drawing.Size(81, 31)
        Me.labelUnitDensity.TabIndex = 53
        Me.labelUnitDensity.Text = "Kg/m³"
        Me.labelUnitDensity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolD
        '
        Me.labelSymbolD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolD.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolD.Location = New System.Drawing.Point(396, 31)
        Me.labelSymbolD.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolD.Name = "labelSymbolD"
        Me.labelSymbolD.Size = New System.Drawing.Size(82, 31)
        Me.labelSymbolD.TabIndex = 52
        Me.labelSymbolD.Text = "d"
        Me.labelSymbolD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWaterDensity
        '
        Me.lblWaterDensity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWaterDensity.Location = New System.Drawing.Point(8, 31)
        Me.lblWaterDensity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblWaterDensity.Name = "lblWaterDensity"
        Me.lblWaterDensity.Size = New System.Drawing.Size(375, 31)
        Me.lblWaterDensity.TabIndex = 12
        Me.lblWaterDensity.Tag = " "
        Me.lblWaterDensity.Text = "Πυκνότητα"
        Me.lblWaterDensity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textDENSITY
        '
        Me.textDENSITY.Location = New System.Drawing.Point(488, 31)
        Me.textDENSITY.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textDENSITY.Name = "textDENSITY"
        Me.textDENSITY.Size = New System.Drawing.Size(105, 26)
        Me.textDENSITY.TabIndex = 0
        Me.textDENSITY.Tag = "table=PipeSettings column=DENSITY"
        '
        'pnlHydronicSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.groupMinDiameters)
        Me.Controls.Add(Me.groupTube_E)
        Me.Controls.Add(Me.groupLimitsForPipeSizing)
        Me.Controls.Add(Me.pnlFluidProperties)
        Me.Controls.Add(Me.LabelInformatiomFireProtection)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlHydronicSettings"
        Me.Size = New System.Drawing.Size(1504, 955)
        Me.groupMinDiameters.ResumeLayout(False)
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDminCol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textDminFlex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textDmin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupTube_E.ResumeLayout(False)
        CType(Me.textVPE_E, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textSTEEL_E, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textCOPPER_E, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupLimitsForPipeSizing.ResumeLayout(False)
        CType(Me.textVmax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textRmax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFluidProperties.ResumeLayout(False)
        Me.GroupViscosityCalculated.ResumeLayout(False)
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupViscosityByUser.ResumeLayout(False)
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupWaterProperties.ResumeLayout(False)
        CType(Me.textDENSITY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents groupMinDiameters As System.Windows.Forms.GroupBox
    Friend WithEvents labelSymbolD2minMan As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelManifolds As System.Windows.Forms.Label
    Friend WithEvents labelSymbolD2minGen As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Public WithEvents labelHeatingGenerators As System.Windows.Forms.Label
    Friend WithEvents labelSymbolD2minCol As System.Windows.Forms.Label
    Friend WithEvents txtDminCol As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelRiserColumns As System.Windows.Forms.Label
    Friend WithEvents labelSymbolD2minFlex As System.Windows.Forms.Label
    Friend WithEvents textDminFlex As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelFlexiblePipes As System.Windows.Forms.Label
    Friend WithEvents labelSymbolD2min As System.Windows.Forms.Label
    Friend WithEvents textDmin As System.Windows.Forms.NumericUpDown
    Friend WithEvents groupTube_E As System.Windows.Forms.GroupBox
    Friend WithEvents labelSymbolNothing3 As System.Windows.Forms.Label
    Friend WithEvents labelSymbolNothing2 As System.Windows.Forms.Label
    Friend WithEvents labelSymbolNothing1 As System.Windows.Forms.Label
    Friend WithEvents labelVPE_E As System.Windows.Forms.Label
    Friend WithEvents labelSteel_E As System.Windows.Forms.Label
    Friend WithEvents textVPE_E As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelCopper_E As System.Windows.Forms.Label
    Friend WithEvents textSTEEL_E As System.Windows.Forms.NumericUpDown
    Friend WithEvents textCOPPER_E As System.Windows.Forms.NumericUpDown
    Friend WithEvents groupLimitsForPipeSizing As System.Windows.Forms.GroupBox
    Friend WithEvents labelSymbolRmax As System.Windows.Forms.Label
    Friend WithEvents labelSymbolVmax As System.Windows.Forms.Label
    Friend WithEvents labelUnitFrictionLoss As System.Windows.Forms.Label
    Friend WithEvents labelUnitVelocity As System.Windows.Forms.Label
    Friend WithEvents textVmax As System.Windows.Forms.NumericUpDown
    Friend WithEvents textRmax As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelWaterVelocity As System.Windows.Forms.Label
    Friend WithEvents labelFrictionLosses As System.Windows.Forms.Label
    Public WithEvents labelRadiators As System.Windows.Forms.Label
    Friend WithEvents LabelInformatiomFireProtection As System.Windows.Forms.Label
    Friend WithEvents pnlFluidProperties As System.Windows.Forms.Panel
    Friend WithEvents GroupViscosityCalculated As System.Windows.Forms.GroupBox
    Friend WithEvents labelUnitTemperature As System.Windows.Forms.Label
    Friend WithEvents LabelSymbolTw As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupViscosityByUser As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelSymbolv As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents groupWaterProperties As System.Windows.Forms.GroupBox
    Friend WithEvents cbFrictionFactor As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbViscositySizing As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents labelUnitDensity As System.Windows.Forms.Label
    Friend WithEvents labelSymbolD As System.Windows.Forms.Label
    Friend WithEvents lblWaterDensity As System.Windows.Forms.Label
    Friend WithEvents textDENSITY As System.Windows.Forms.NumericUpDown
End Class
End Namespace
