Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlElectricalSurgeProtection
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupIsExternalSurgeArresterSystem = New System.Windows.Forms.GroupBox()
        Me.RadioButton1b = New System.Windows.Forms.RadioButton()
        Me.RadioButton1a = New System.Windows.Forms.RadioButton()
        Me.GroupIsBuildingBelongsToFourCases = New System.Windows.Forms.GroupBox()
        Me.LabelFourCases = New System.Windows.Forms.Label()
        Me.RadioButton2b = New System.Windows.Forms.RadioButton()
        Me.RadioButton2a = New System.Windows.Forms.RadioButton()
        Me.GroupIsRiskAssessementStudy = New System.Windows.Forms.GroupBox()
        Me.RadioButton3b = New System.Windows.Forms.RadioButton()
        Me.RadioButton3a = New System.Windows.Forms.RadioButton()
        Me.GroupRiskAssessementStudy = New System.Windows.Forms.GroupBox()
        Me.LabelSymbolCRM = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LabelLightning = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LabelSymbolTd = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.LabelStormDays = New System.Windows.Forms.Label()
        Me.GroupEnviromentFactor = New System.Windows.Forms.GroupBox()
        Me.optBuildingLocation2 = New System.Windows.Forms.RadioButton()
        Me.optBuildingLocation1 = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupRiskLength = New System.Windows.Forms.GroupBox()
        Me.LabelSymbolLp = New System.Windows.Forms.Label()
        Me.LabelSymbolL_PCH = New System.Windows.Forms.Label()
        Me.LabelSymbolL_PAH = New System.Windows.Forms.Label()
        Me.LabelSymbolL_PCL = New System.Windows.Forms.Label()
        Me.LabelSymbolL_PAL = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.LabelLength4 = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.LabelLength3 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.LabelLength2 = New System.Windows.Forms.Label()
        Me.TextCableLength = New System.Windows.Forms.NumericUpDown()
        Me.LabelLength1 = New System.Windows.Forms.Label()
        Me.LabelWarningProtectionRequired = New System.Windows.Forms.Label()
        Me.LabelInfoProtectionNotRequired = New System.Windows.Forms.Label()
        Me.GroupIsExternalSurgeArresterSystem.SuspendLayout()
        Me.GroupIsBuildingBelongsToFourCases.SuspendLayout()
        Me.GroupIsRiskAssessementStudy.SuspendLayout()
        Me.GroupRiskAssessementStudy.SuspendLayout()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupEnviromentFactor.SuspendLayout()
        Me.GroupRiskLength.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextCableLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupIsExternalSurgeArresterSystem
        '
        Me.GroupIsExternalSurgeArresterSystem.Controls.Add(Me.RadioButton1b)
        Me.GroupIsExternalSurgeArresterSystem.Controls.Add(Me.RadioButton1a)
        Me.GroupIsExternalSurgeArresterSystem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.GroupIsExternalSurgeArresterSystem.ForeColor = System.Drawing.Color.Blue
        Me.GroupIsExternalSurgeArresterSystem.Location = New System.Drawing.Point(14, 6)
        Me.GroupIsExternalSurgeArresterSystem.Name = "GroupIsExternalSurgeArresterSystem"
        Me.GroupIsExternalSurgeArresterSystem.Size = New System.Drawing.Size(514, 51)
        Me.GroupIsExternalSurgeArresterSystem.TabIndex = 107
        Me.GroupIsExternalSurgeArresterSystem.TabStop = False
        Me.GroupIsExternalSurgeArresterSystem.Text = "H κατασκευή διαθέτει εξωτερικό σύστημα αντικεραυνικής προστασίας (ΣΑΠ) ?"
        '
        'RadioButton1b
        '
        Me.RadioButton1b.ForeColor = System.Drawing.Color.Black
        Me.RadioButton1b.Location = New System.Drawing.Point(125, 22)
        Me.RadioButton1b.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton1b.Name = "RadioButton1b"
        Me.RadioButton1b.Size = New System.Drawing.Size(63, 27)
        Me.RadioButton1b.TabIndex = 3
        Me.RadioButton1b.TabStop = True
        Me.RadioButton1b.Tag = "table=SurgeSettings column=IsExternalSurgeArresterSystemOption value=0"
        Me.RadioButton1b.Text = "ΟΧΙ"
        Me.RadioButton1b.UseVisualStyleBackColor = True
        '
        'RadioButton1a
        '
        Me.RadioButton1a.ForeColor = System.Drawing.Color.Black
        Me.RadioButton1a.Location = New System.Drawing.Point(8, 25)
        Me.RadioButton1a.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton1a.Name = "RadioButton1a"
        Me.RadioButton1a.Size = New System.Drawing.Size(64, 22)
        Me.RadioButton1a.TabIndex = 2
        Me.RadioButton1a.TabStop = True
        Me.RadioButton1a.Tag = "table=SurgeSettings column=IsExternalSurgeArresterSystemOption value=1"
        Me.RadioButton1a.Text = "ΝΑΙ"
        Me.RadioButton1a.UseVisualStyleBackColor = True
        '
        'GroupIsBuildingBelongsToFourCases
        '
        Me.GroupIsBuildingBelongsToFourCases.Controls.Add(Me.LabelFourCases)
        Me.GroupIsBuildingBelongsToFourCases.Controls.Add(Me.RadioButton2b)
        Me.GroupIsBuildingBelongsToFourCases.Controls.Add(Me.RadioButton2a)
        Me.GroupIsBuildingBelongsToFourCases.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.GroupIsBuildingBelongsToFourCases.ForeColor = System.Drawing.Color.Blue
        Me.GroupIsBuildingBelongsToFourCases.Location = New System.Drawing.Point(14, 78)
        Me.GroupIsBuildingBelongsToFourCases.Name = "GroupIsBuildingBelongsToFourCases"
        Me.GroupIsBuildingBelongsToFourCases.Size = New System.Drawing.Size(514, 116)
        Me.GroupIsBuildingBelongsToFourCases.TabIndex = 108
        Me.GroupIsBuildingBelongsToFourCases.TabStop = False
        Me.GroupIsBuildingBelongsToFourCases.Text = "Η κατασκευή ανήκει έστω σε μία από τις ακόλουθες κατηγορίες  ?"
        '
        'LabelFourCases
        '
        Me.LabelFourCases.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelFourCases.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFourCases.ForeColor = System.Drawing.Color.Black
        Me.LabelFourCases.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelFourCases.Location = New System.Drawing.Point(9, 19)
        Me.LabelFourCases.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFourCases.Name = "LabelFourCases"
        Me.LabelFourCases.Size = New System.Drawing.Size(498, 64)
        Me.LabelFourCases.TabIndex = 112
        Me.LabelFourCases.Tag = ""
        Me.LabelFourCases.Text = "LabelFourCases"
        '
        'RadioButton2b
        '
        Me.RadioButton2b.ForeColor = System.Drawing.Color.Black
        Me.RadioButton2b.Location = New System.Drawing.Point(124, 88)
        Me.RadioButton2b.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton2b.Name = "RadioButton2b"
        Me.RadioButton2b.Size = New System.Drawing.Size(63, 27)
        Me.RadioButton2b.TabIndex = 5
        Me.RadioButton2b.TabStop = True
        Me.RadioButton2b.Tag = "table=SurgeSettings column=IsBuildingBelongsToFourCasesOption value=0"
        Me.RadioButton2b.Text = "ΟΧΙ"
        Me.RadioButton2b.UseVisualStyleBackColor = True
        '
        'RadioButton2a
        '
        Me.RadioButton2a.ForeColor = System.Drawing.Color.Black
        Me.RadioButton2a.Location = New System.Drawing.Point(7, 88)
        Me.RadioButton2a.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton2a.Name = "RadioButton2a"
        Me.RadioButton2a.Size = New System.Drawing.Size(64, 27)
        Me.RadioButton2a.TabIndex = 4
        Me.RadioButton2a.TabStop = True
        Me.RadioButton2a.Tag = "table=SurgeSettings column=IsBuildingBelongsToFourCasesOption value=1"
        Me.RadioButton2a.Text = "ΝΑΙ"
        Me.RadioButton2a.UseVisualStyleBackColor = True
        '
        'GroupIsRiskAssessementStudy
        '
        Me.GroupIsRiskAssessementStudy.Controls.Add(Me.RadioButton3b)
        Me.GroupIsRiskAssessementStudy.Controls.Add(Me.RadioButton3a)
        Me.GroupIsRiskAssessementStudy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.GroupIsRiskAssessementStudy.ForeColor = System.Drawing.Color.Blue
        Me.GroupIsRiskAssessementStudy.Location = New System.Drawing.Point(14, 219)
        Me.GroupIsRiskAssessementStudy.Name = "GroupIsRiskAssessementStudy"
        Me.GroupIsRiskAssessementStudy.Size = New System.Drawing.Size(514, 52)
        Me.GroupIsRiskAssessementStudy.TabIndex = 109
        Me.GroupIsRiskAssessementStudy.TabStop = False
        Me.GroupIsRiskAssessementStudy.Text = "Μπορεί να γίνει αξιολόγηση διακινδύνευσης βάσει του άρθρου ΕΛΟΤ 60364.443.5 ?"
        '
        'RadioButton3b
        '
        Me.RadioButton3b.ForeColor = System.Drawing.Color.Black
        Me.RadioButton3b.Location = New System.Drawing.Point(125, 19)
        Me.RadioButton3b.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton3b.Name = "RadioButton3b"
        Me.RadioButton3b.Size = New System.Drawing.Size(63, 27)
        Me.RadioButton3b.TabIndex = 5
        Me.RadioButton3b.TabStop = True
        Me.RadioButton3b.Tag = "table=SurgeSettings column=IsRiskAssessmentStudyOption value=0"
        Me.RadioButton3b.Text = "ΟΧΙ"
        Me.RadioButton3b.UseVisualStyleBackColor = True
        '
        'RadioButton3a
        '
        Me.RadioButton3a.ForeColor = System.Drawing.Color.Black
        Me.RadioButton3a.Location = New System.Drawing.Point(8, 19)
        Me.RadioButton3a.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton3a.Name = "RadioButton3a"
        Me.RadioButton3a.Size = New System.Drawing.Size(64, 27)
        Me.RadioButton3a.TabIndex = 4
        Me.RadioButton3a.TabStop = True
        Me.RadioButton3a.Tag = "table=SurgeSettings column=IsRiskAssessmentStudyOption value=1"
        Me.RadioButton3a.Text = "ΝΑΙ"
        Me.RadioButton3a.UseVisualStyleBackColor = True
        '
        'GroupRiskAssessementStudy
        '
        Me.GroupRiskAssessementStudy.Controls.Add(Me.LabelSymbolCRM)
        Me.GroupRiskAssessementStudy.Controls.Add(Me.Label8)
        Me.GroupRiskAssessementStudy.Controls.Add(Me.LabelLightning)
        Me.GroupRiskAssessementStudy.Controls.Add(Me.Label4)
        Me.GroupRiskAssessementStudy.Controls.Add(Me.LabelSymbolTd)
        Me.GroupRiskAssessementStudy.Controls.Add(Me.NumericUpDown4)
        Me.GroupRiskAssessementStudy.Controls.Add(Me.LabelStormDays)
        Me.GroupRiskAssessementStudy.Controls.Add(Me.GroupEnviromentFactor)
        Me.GroupRiskAssessementStudy.Controls.Add(Me.GroupRiskLength)
        Me.GroupRiskAssessementStudy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.GroupRiskAssessementStudy.ForeColor = System.Drawing.Color.Blue
        Me.GroupRiskAssessementStudy.Location = New System.Drawing.Point(14, 277)
        Me.GroupRiskAssessementStudy.Name = "GroupRiskAssessementStudy"
        Me.GroupRiskAssessementStudy.Size = New System.Drawing.Size(537, 383)
        Me.GroupRiskAssessementStudy.TabIndex = 111
        Me.GroupRiskAssessementStudy.TabStop = False
        Me.GroupRiskAssessementStudy.Text = "Υπολογισμένη εκτίμηση κρίσιμου επιπέδου κινδύνου (CRL)"
        '
        'LabelSymbolCRM
        '
        Me.LabelSymbolCRM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolCRM.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolCRM.Location = New System.Drawing.Point(9, 334)
        Me.LabelSymbolCRM.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolCRM.Name = "LabelSymbolCRM"
        Me.LabelSymbolCRM.Size = New System.Drawing.Size(295, 28)
        Me.LabelSymbolCRM.TabIndex = 120
        Me.LabelSymbolCRM.Text = "CRL = f,env/(Lp*Ng)"
        Me.LabelSymbolCRM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(304, 334)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(229, 28)
        Me.Label8.TabIndex = 119
        Me.Label8.Tag = "table=SurgeSettings column=CRL merge=CRL=@"
        Me.Label8.Text = "CRL = "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelLightning
        '
        Me.LabelLightning.ForeColor = System.Drawing.Color.Black
        Me.LabelLightning.Location = New System.Drawing.Point(10, 309)
        Me.LabelLightning.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelLightning.Name = "LabelLightning"
        Me.LabelLightning.Size = New System.Drawing.Size(289, 23)
        Me.LabelLightning.TabIndex = 118
        Me.LabelLightning.Text = "Συχνότητα κεραυνικών πληγμάτων"
        Me.LabelLightning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(304, 305)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(229, 27)
        Me.Label4.TabIndex = 117
        Me.Label4.Tag = "table=SurgeSettings column=Ng merge=Ng=0.1*Td= @ κεραυνοί/km2/έτος"
        Me.Label4.Text = "Ng=0.1*Td = ..."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbolTd
        '
        Me.LabelSymbolTd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbolTd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolTd.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolTd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelSymbolTd.Location = New System.Drawing.Point(304, 277)
        Me.LabelSymbolTd.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolTd.Name = "LabelSymbolTd"
        Me.LabelSymbolTd.Size = New System.Drawing.Size(151, 22)
        Me.LabelSymbolTd.TabIndex = 116
        Me.LabelSymbolTd.Text = "Td"
        Me.LabelSymbolTd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown4.DecimalPlaces = 2
        Me.NumericUpDown4.Location = New System.Drawing.Point(463, 276)
        Me.NumericUpDown4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(69, 26)
        Me.NumericUpDown4.TabIndex = 114
        Me.NumericUpDown4.Tag = "table=SurgeSettings column=Td"
        '
        'LabelStormDays
        '
        Me.LabelStormDays.ForeColor = System.Drawing.Color.Black
        Me.LabelStormDays.Location = New System.Drawing.Point(10, 276)
        Me.LabelStormDays.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelStormDays.Name = "LabelStormDays"
        Me.LabelStormDays.Size = New System.Drawing.Size(334, 23)
        Me.LabelStormDays.TabIndex = 115
        Me.LabelStormDays.Text = "Ημέρες καταιγίδας (  15 <= Τδ <= 85)"
        Me.LabelStormDays.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupEnviromentFactor
        '
        Me.GroupEnviromentFactor.Controls.Add(Me.optBuildingLocation2)
        Me.GroupEnviromentFactor.Controls.Add(Me.optBuildingLocation1)
        Me.GroupEnviromentFactor.Controls.Add(Me.Label7)
        Me.GroupEnviromentFactor.ForeColor = System.Drawing.Color.MediumBlue
        Me.GroupEnviromentFactor.Location = New System.Drawing.Point(5, 21)
        Me.GroupEnviromentFactor.Name = "GroupEnviromentFactor"
        Me.GroupEnviromentFactor.Size = New System.Drawing.Size(502, 64)
        Me.GroupEnviromentFactor.TabIndex = 112
        Me.GroupEnviromentFactor.TabStop = False
        Me.GroupEnviromentFactor.Text = "Περιβαντολλογικός παράγοντας (f,env) (Πίνακας 443.1)"
        '
        'optBuildingLocation2
        '
        Me.optBuildingLocation2.AutoSize = True
        Me.optBuildingLocation2.ForeColor = System.Drawing.Color.Black
        Me.optBuildingLocation2.Location = New System.Drawing.Point(6, 38)
        Me.optBuildingLocation2.Name = "optBuildingLocation2"
        Me.optBuildingLocation2.Size = New System.Drawing.Size(170, 24)
        Me.optBuildingLocation2.TabIndex = 108
        Me.optBuildingLocation2.TabStop = True
        Me.optBuildingLocation2.Tag = "table=SurgeSettings column=EnviromentalFactorEnum value=1"
        Me.optBuildingLocation2.Text = "Αστικό περιβάλλον"
        Me.optBuildingLocation2.UseVisualStyleBackColor = True
        '
        'optBuildingLocation1
        '
        Me.optBuildingLocation1.AutoSize = True
        Me.optBuildingLocation1.ForeColor = System.Drawing.Color.Black
        Me.optBuildingLocation1.Location = New System.Drawing.Point(6, 16)
        Me.optBuildingLocation1.Name = "optBuildingLocation1"
        Me.optBuildingLocation1.Size = New System.Drawing.Size(344, 24)
        Me.optBuildingLocation1.TabIndex = 107
        Me.optBuildingLocation1.TabStop = True
        Me.optBuildingLocation1.Tag = "table=SurgeSettings column=EnviromentalFactorEnum value=0"
        Me.optBuildingLocation1.Text = "Αραιοδομημένο και προαστιακό περιβάλλον"
        Me.optBuildingLocation1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(356, 25)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(139, 24)
        Me.Label7.TabIndex = 106
        Me.Label7.Tag = "table=SurgeSettings column=f_env merge=f,env= @ "
        Me.Label7.Text = "f,env = ..."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupRiskLength
        '
        Me.GroupRiskLength.Controls.Add(Me.LabelSymbolLp)
        Me.GroupRiskLength.Controls.Add(Me.LabelSymbolL_PCH)
        Me.GroupRiskLength.Controls.Add(Me.LabelSymbolL_PAH)
        Me.GroupRiskLength.Controls.Add(Me.LabelSymbolL_PCL)
        Me.GroupRiskLength.Controls.Add(Me.LabelSymbolL_PAL)
        Me.GroupRiskLength.Controls.Add(Me.Label16)
        Me.GroupRiskLength.Controls.Add(Me.NumericUpDown2)
        Me.GroupRiskLength.Controls.Add(Me.LabelLength4)
        Me.GroupRiskLength.Controls.Add(Me.NumericUpDown3)
        Me.GroupRiskLength.Controls.Add(Me.LabelLength3)
        Me.GroupRiskLength.Controls.Add(Me.NumericUpDown1)
        Me.GroupRiskLength.Controls.Add(Me.LabelLength2)
        Me.GroupRiskLength.Controls.Add(Me.TextCableLength)
        Me.GroupRiskLength.Controls.Add(Me.LabelLength1)
        Me.GroupRiskLength.ForeColor = System.Drawing.Color.Blue
        Me.GroupRiskLength.Location = New System.Drawing.Point(8, 103)
        Me.GroupRiskLength.Name = "GroupRiskLength"
        Me.GroupRiskLength.Size = New System.Drawing.Size(499, 167)
        Me.GroupRiskLength.TabIndex = 110
        Me.GroupRiskLength.TabStop = False
        Me.GroupRiskLength.Text = "Μήκος αξιολόγησης διακινδύνευσης (Lp)"
        '
        'LabelSymbolLp
        '
        Me.LabelSymbolLp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolLp.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolLp.Location = New System.Drawing.Point(13, 126)
        Me.LabelSymbolLp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolLp.Name = "LabelSymbolLp"
        Me.LabelSymbolLp.Size = New System.Drawing.Size(290, 28)
        Me.LabelSymbolLp.TabIndex = 110
        Me.LabelSymbolLp.Text = "Lp = 2*L,PAL + L,PCL +0.4*L,PAH + 0.2*L,PCH"
        Me.LabelSymbolLp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbolL_PCH
        '
        Me.LabelSymbolL_PCH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbolL_PCH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolL_PCH.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolL_PCH.Location = New System.Drawing.Point(338, 99)
        Me.LabelSymbolL_PCH.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolL_PCH.Name = "LabelSymbolL_PCH"
        Me.LabelSymbolL_PCH.Size = New System.Drawing.Size(76, 22)
        Me.LabelSymbolL_PCH.TabIndex = 109
        Me.LabelSymbolL_PCH.Text = "L,PCH"
        Me.LabelSymbolL_PCH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbolL_PAH
        '
        Me.LabelSymbolL_PAH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbolL_PAH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolL_PAH.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolL_PAH.Location = New System.Drawing.Point(338, 72)
        Me.LabelSymbolL_PAH.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolL_PAH.Name = "LabelSymbolL_PAH"
        Me.LabelSymbolL_PAH.Size = New System.Drawing.Size(76, 22)
        Me.LabelSymbolL_PAH.TabIndex = 108
        Me.LabelSymbolL_PAH.Text = "L,PAH"
        Me.LabelSymbolL_PAH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbolL_PCL
        '
        Me.LabelSymbolL_PCL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbolL_PCL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolL_PCL.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolL_PCL.Location = New System.Drawing.Point(338, 45)
        Me.LabelSymbolL_PCL.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolL_PCL.Name = "LabelSymbolL_PCL"
        Me.LabelSymbolL_PCL.Size = New System.Drawing.Size(76, 22)
        Me.LabelSymbolL_PCL.TabIndex = 107
        Me.LabelSymbolL_PCL.Text = "L,PCL"
        Me.LabelSymbolL_PCL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbolL_PAL
        '
        Me.LabelSymbolL_PAL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbolL_PAL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolL_PAL.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolL_PAL.Location = New System.Drawing.Point(338, 18)
        Me.LabelSymbolL_PAL.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolL_PAL.Name = "LabelSymbolL_PAL"
        Me.LabelSymbolL_PAL.Size = New System.Drawing.Size(76, 22)
        Me.LabelSymbolL_PAL.TabIndex = 106
        Me.LabelSymbolL_PAL.Text = "L,PAL"
        Me.LabelSymbolL_PAL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(305, 126)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(186, 28)
        Me.Label16.TabIndex = 105
        Me.Label16.Tag = "table=SurgeSettings column=Lp_km merge=Lp= @ km"
        Me.Label16.Text = "Lp= ... %"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown2.DecimalPlaces = 2
        Me.NumericUpDown2.Maximum = Decimal.MaxValue
        Me.NumericUpDown2.Location = New System.Drawing.Point(422, 99)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(69, 26)
        Me.NumericUpDown2.TabIndex = 103
        Me.NumericUpDown2.Tag = "table=SurgeSettings column=Length_Cable_MV"
        '
        'LabelLength4
        '
        Me.LabelLength4.ForeColor = System.Drawing.Color.Black
        Me.LabelLength4.Location = New System.Drawing.Point(10, 98)
        Me.LabelLength4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelLength4.Name = "LabelLength4"
        Me.LabelLength4.Size = New System.Drawing.Size(309, 23)
        Me.LabelLength4.TabIndex = 104
        Me.LabelLength4.Text = "Μήκος του υπόγειου καλωδίου μέσηςς τάσης [m]"
        Me.LabelLength4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown3.DecimalPlaces = 2
        Me.NumericUpDown3.Maximum = Decimal.MaxValue
        Me.NumericUpDown3.Location = New System.Drawing.Point(423, 72)
        Me.NumericUpDown3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(69, 26)
        Me.NumericUpDown3.TabIndex = 101
        Me.NumericUpDown3.Tag = "table=SurgeSettings column=Length_Aerial_MV"
        '
        'LabelLength3
        '
        Me.LabelLength3.ForeColor = System.Drawing.Color.Black
        Me.LabelLength3.Location = New System.Drawing.Point(10, 71)
        Me.LabelLength3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelLength3.Name = "LabelLength3"
        Me.LabelLength3.Size = New System.Drawing.Size(309, 23)
        Me.LabelLength3.TabIndex = 102
        Me.LabelLength3.Text = "Μήκος της εναέριας γραμμής μέσης τάσης [m]"
        Me.LabelLength3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown1.DecimalPlaces = 2
        Me.NumericUpDown1.Maximum = Decimal.MaxValue
        Me.NumericUpDown1.Location = New System.Drawing.Point(422, 45)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(69, 26)
        Me.NumericUpDown1.TabIndex = 99
        Me.NumericUpDown1.Tag = "table=SurgeSettings column=Length_Cable_LV"
        '
        'LabelLength2
        '
        Me.LabelLength2.ForeColor = System.Drawing.Color.Black
        Me.LabelLength2.Location = New System.Drawing.Point(10, 44)
        Me.LabelLength2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelLength2.Name = "LabelLength2"
        Me.LabelLength2.Size = New System.Drawing.Size(309, 23)
        Me.LabelLength2.TabIndex = 100
        Me.LabelLength2.Text = "Μήκος του υπόγειου καλωδίου χαμηλής τάσης [m]"
        Me.LabelLength2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextCableLength
        '
        Me.TextCableLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextCableLength.DecimalPlaces = 2
        Me.TextCableLength.Maximum = Decimal.MaxValue
        Me.TextCableLength.Location = New System.Drawing.Point(422, 18)
        Me.TextCableLength.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextCableLength.Name = "TextCableLength"
        Me.TextCableLength.Size = New System.Drawing.Size(69, 26)
        Me.TextCableLength.TabIndex = 97
        Me.TextCableLength.Tag = "table=SurgeSettings column=Length_Aerial_LV"
        '
        'LabelLength1
        '
        Me.LabelLength1.ForeColor = System.Drawing.Color.Black
        Me.LabelLength1.Location = New System.Drawing.Point(10, 17)
        Me.LabelLength1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelLength1.Name = "LabelLength1"
        Me.LabelLength1.Size = New System.Drawing.Size(309, 23)
        Me.LabelLength1.TabIndex = 98
        Me.LabelLength1.Text = "Μήκος της εναέριας γραμμής χαμηλής τάσης [m]"
        Me.LabelLength1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelWarningProtectionRequired
        '
        Me.LabelWarningProtectionRequired.BackColor = System.Drawing.Color.LemonChiffon
        Me.LabelWarningProtectionRequired.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelWarningProtectionRequired.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.LabelWarningProtectionRequired.ForeColor = System.Drawing.Color.Red
        Me.LabelWarningProtectionRequired.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelWarningProtectionRequired.Location = New System.Drawing.Point(543, 6)
        Me.LabelWarningProtectionRequired.Name = "LabelWarningProtectionRequired"
        Me.LabelWarningProtectionRequired.Size = New System.Drawing.Size(428, 112)
        Me.LabelWarningProtectionRequired.TabIndex = 114
        Me.LabelWarningProtectionRequired.Tag = ""
        Me.LabelWarningProtectionRequired.Text = "LabelWarningProtectionRequired"
        Me.LabelWarningProtectionRequired.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelInfoProtectionNotRequired
        '
        Me.LabelInfoProtectionNotRequired.BackColor = System.Drawing.Color.GreenYellow
        Me.LabelInfoProtectionNotRequired.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelInfoProtectionNotRequired.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.LabelInfoProtectionNotRequired.ForeColor = System.Drawing.Color.Black
        Me.LabelInfoProtectionNotRequired.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelInfoProtectionNotRequired.Location = New System.Drawing.Point(543, 6)
        Me.LabelInfoProtectionNotRequired.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelInfoProtectionNotRequired.Name = "LabelInfoProtectionNotRequired"
        Me.LabelInfoProtectionNotRequired.Size = New System.Drawing.Size(428, 112)
        Me.LabelInfoProtectionNotRequired.TabIndex = 122
        Me.LabelInfoProtectionNotRequired.Tag = ""
        Me.LabelInfoProtectionNotRequired.Text = "LabelInfoSPDType"
        Me.LabelInfoProtectionNotRequired.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlElectricalSurgeProtection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.GroupRiskAssessementStudy)
        Me.Controls.Add(Me.GroupIsRiskAssessementStudy)
        Me.Controls.Add(Me.GroupIsBuildingBelongsToFourCases)
        Me.Controls.Add(Me.GroupIsExternalSurgeArresterSystem)
        Me.Controls.Add(Me.LabelInfoProtectionNotRequired)
        Me.Controls.Add(Me.LabelWarningProtectionRequired)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "pnlElectricalSurgeProtection"
        Me.Size = New System.Drawing.Size(1206, 831)
        Me.GroupIsExternalSurgeArresterSystem.ResumeLayout(False)
        Me.GroupIsBuildingBelongsToFourCases.ResumeLayout(False)
        Me.GroupIsRiskAssessementStudy.ResumeLayout(False)
        Me.GroupRiskAssessementStudy.ResumeLayout(False)
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupEnviromentFactor.ResumeLayout(False)
        Me.GroupEnviromentFactor.PerformLayout()
        Me.GroupRiskLength.ResumeLayout(False)
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextCableLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupIsExternalSurgeArresterSystem As GroupBox
    Friend WithEvents GroupIsBuildingBelongsToFourCases As GroupBox
    Friend WithEvents GroupIsRiskAssessementStudy As GroupBox
    Friend WithEvents RadioButton1b As RadioButton
    Friend WithEvents RadioButton1a As RadioButton
    Friend WithEvents RadioButton2b As RadioButton
    Friend WithEvents RadioButton2a As RadioButton
    Friend WithEvents RadioButton3b As RadioButton
    Friend WithEvents RadioButton3a As RadioButton
    Friend WithEvents GroupRiskAssessementStudy As GroupBox
    Friend WithEvents GroupRiskLength As GroupBox
    Friend WithEvents LabelSymbolLp As Label
    Friend WithEvents LabelSymbolL_PCH As Label
    Friend WithEvents LabelSymbolL_PAH As Label
    Friend WithEvents LabelSymbolL_PCL As Label
    Friend WithEvents LabelSymbolL_PAL As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents NumericUpDown2 As NumericUpDown
    Friend WithEvents LabelLength4 As Label
    Friend WithEvents NumericUpDown3 As NumericUpDown
    Friend WithEvents LabelLength3 As Label
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents LabelLength2 As Label
    Friend WithEvents TextCableLength As NumericUpDown
    Friend WithEvents LabelLength1 As Label
    Friend WithEvents LabelWarningProtectionRequired As Label
    Friend WithEvents LabelFourCases As Label
    Friend WithEvents GroupEnviromentFactor As GroupBox
    Friend WithEvents optBuildingLocation2 As RadioButton
    Friend WithEvents optBuildingLocation1 As RadioButton
    Friend WithEvents Label7 As Label
    Friend WithEvents LabelSymbolCRM As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents LabelLightning As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents LabelSymbolTd As Label
    Friend WithEvents NumericUpDown4 As NumericUpDown
    Friend WithEvents LabelStormDays As Label
    Friend WithEvents LabelInfoProtectionNotRequired As Label
End Class
End Namespace
