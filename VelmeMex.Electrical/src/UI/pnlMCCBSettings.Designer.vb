Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlMCCBSettings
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
        Me.GroupGroundFaultSettings = New System.Windows.Forms.GroupBox()
        Me.LabelSymbolT4Unit = New System.Windows.Forms.Label()
        Me.cbI4Increment = New System.Windows.Forms.ComboBox()
        Me.LabelSymbolT4 = New System.Windows.Forms.Label()
        Me.LabelSymbolI4toIn = New System.Windows.Forms.Label()
        Me.optSymbolt4_0 = New System.Windows.Forms.RadioButton()
        Me.NumericT4 = New System.Windows.Forms.NumericUpDown()
        Me.optSymbolt4_1 = New System.Windows.Forms.RadioButton()
        Me.NumericI4 = New System.Windows.Forms.NumericUpDown()
        Me.GroupShortTimeSettings = New System.Windows.Forms.GroupBox()
        Me.LabelSymbolT2Unit = New System.Windows.Forms.Label()
        Me.cbI2Increment = New System.Windows.Forms.ComboBox()
        Me.optSymbol_0 = New System.Windows.Forms.RadioButton()
        Me.optSymbol_1 = New System.Windows.Forms.RadioButton()
        Me.LabelSymbolT2 = New System.Windows.Forms.Label()
        Me.NumericShortT2 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbolI2toIn = New System.Windows.Forms.Label()
        Me.NumericI2 = New System.Windows.Forms.NumericUpDown()
        Me.GroupLongTimeSettings = New System.Windows.Forms.GroupBox()
        Me.LabelSymbolT1Unit = New System.Windows.Forms.Label()
        Me.cbI1Increment = New System.Windows.Forms.ComboBox()
        Me.LabelSymbolT1 = New System.Windows.Forms.Label()
        Me.NumericT1 = New System.Windows.Forms.NumericUpDown()
        Me.CheckAdjustableI1 = New System.Windows.Forms.CheckBox()
        Me.LabelSymbolI1toIn = New System.Windows.Forms.Label()
        Me.NumericI1 = New System.Windows.Forms.NumericUpDown()
        Me.GroupInstantaneusSettings = New System.Windows.Forms.GroupBox()
        Me.cbI3Increment = New System.Windows.Forms.ComboBox()
        Me.LabelSymbolI3toIn = New System.Windows.Forms.Label()
        Me.CheckAdjustableI3 = New System.Windows.Forms.CheckBox()
        Me.NumericI3 = New System.Windows.Forms.NumericUpDown()
        Me.GrouMCCBProperties = New System.Windows.Forms.GroupBox()
        Me.LabelSymbolIcn = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbFunction = New System.Windows.Forms.ComboBox()
        Me.lblOperation = New System.Windows.Forms.Label()
        Me.lblNominalCurrentIn = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupGroundFaultSettings.SuspendLayout()
        CType(Me.NumericT4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericI4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupShortTimeSettings.SuspendLayout()
        CType(Me.NumericShortT2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericI2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLongTimeSettings.SuspendLayout()
        CType(Me.NumericT1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericI1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupInstantaneusSettings.SuspendLayout()
        CType(Me.NumericI3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrouMCCBProperties.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupGroundFaultSettings
        '
        Me.GroupGroundFaultSettings.Controls.Add(Me.LabelSymbolT4Unit)
        Me.GroupGroundFaultSettings.Controls.Add(Me.cbI4Increment)
        Me.GroupGroundFaultSettings.Controls.Add(Me.LabelSymbolT4)
        Me.GroupGroundFaultSettings.Controls.Add(Me.LabelSymbolI4toIn)
        Me.GroupGroundFaultSettings.Controls.Add(Me.optSymbolt4_0)
        Me.GroupGroundFaultSettings.Controls.Add(Me.NumericT4)
        Me.GroupGroundFaultSettings.Controls.Add(Me.optSymbolt4_1)
        Me.GroupGroundFaultSettings.Controls.Add(Me.NumericI4)
        Me.GroupGroundFaultSettings.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupGroundFaultSettings.Location = New System.Drawing.Point(6, 194)
        Me.GroupGroundFaultSettings.Name = "GroupGroundFaultSettings"
        Me.GroupGroundFaultSettings.Size = New System.Drawing.Size(223, 101)
        Me.GroupGroundFaultSettings.TabIndex = 65
        Me.GroupGroundFaultSettings.TabStop = False
        Me.GroupGroundFaultSettings.Text = "Λειτουργία G"
        '
        'LabelSymbolT4Unit
        '
        Me.LabelSymbolT4Unit.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolT4Unit.Location = New System.Drawing.Point(109, 48)
        Me.LabelSymbolT4Unit.Name = "LabelSymbolT4Unit"
        Me.LabelSymbolT4Unit.Size = New System.Drawing.Size(17, 18)
        Me.LabelSymbolT4Unit.TabIndex = 78
        Me.LabelSymbolT4Unit.Text = "s"
        Me.LabelSymbolT4Unit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbI4Increment
        '
        Me.cbI4Increment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbI4Increment.FormattingEnabled = True
        Me.cbI4Increment.Location = New System.Drawing.Point(131, 19)
        Me.cbI4Increment.Name = "cbI4Increment"
        Me.cbI4Increment.Size = New System.Drawing.Size(88, 21)
        Me.cbI4Increment.TabIndex = 77
        '
        'LabelSymbolT4
        '
        Me.LabelSymbolT4.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolT4.Location = New System.Drawing.Point(10, 48)
        Me.LabelSymbolT4.Name = "LabelSymbolT4"
        Me.LabelSymbolT4.Size = New System.Drawing.Size(36, 18)
        Me.LabelSymbolT4.TabIndex = 74
        Me.LabelSymbolT4.Text = "t4 = "
        Me.LabelSymbolT4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelSymbolI4toIn
        '
        Me.LabelSymbolI4toIn.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolI4toIn.Location = New System.Drawing.Point(10, 21)
        Me.LabelSymbolI4toIn.Name = "LabelSymbolI4toIn"
        Me.LabelSymbolI4toIn.Size = New System.Drawing.Size(36, 18)
        Me.LabelSymbolI4toIn.TabIndex = 72
        Me.LabelSymbolI4toIn.Text = "I4 = "
        Me.LabelSymbolI4toIn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'optSymbolt4_0
        '
        Me.optSymbolt4_0.AutoSize = True
        Me.optSymbolt4_0.ForeColor = System.Drawing.Color.Black
        Me.optSymbolt4_0.Location = New System.Drawing.Point(13, 76)
        Me.optSymbolt4_0.Name = "optSymbolt4_0"
        Me.optSymbolt4_0.Size = New System.Drawing.Size(46, 17)
        Me.optSymbolt4_0.TabIndex = 66
        Me.optSymbolt4_0.TabStop = True
        Me.optSymbolt4_0.Tag = "Table=MCCBSettings Column=t4_mode value=0"
        Me.optSymbolt4_0.Text = "t = k"
        Me.optSymbolt4_0.UseVisualStyleBackColor = True
        '
        'NumericT4
        '
        Me.NumericT4.Location = New System.Drawing.Point(52, 47)
        Me.NumericT4.Name = "NumericT4"
        Me.NumericT4.Size = New System.Drawing.Size(51, 20)
        Me.NumericT4.TabIndex = 73
        Me.NumericT4.Tag = "table=MCCBSettings column=t4"
        '
        'optSymbolt4_1
        '
        Me.optSymbolt4_1.AutoSize = True
        Me.optSymbolt4_1.ForeColor = System.Drawing.Color.Black
        Me.optSymbolt4_1.Location = New System.Drawing.Point(70, 76)
        Me.optSymbolt4_1.Name = "optSymbolt4_1"
        Me.optSymbolt4_1.Size = New System.Drawing.Size(56, 17)
        Me.optSymbolt4_1.TabIndex = 65
        Me.optSymbolt4_1.TabStop = True
        Me.optSymbolt4_1.Tag = "Table=MCCBSettings Column=t4_mode value=1"
        Me.optSymbolt4_1.Text = "t = k/Ι²"
        Me.optSymbolt4_1.UseVisualStyleBackColor = True
        '
        'NumericI4
        '
        Me.NumericI4.Location = New System.Drawing.Point(52, 20)
        Me.NumericI4.Name = "NumericI4"
        Me.NumericI4.Size = New System.Drawing.Size(51, 20)
        Me.NumericI4.TabIndex = 71
        Me.NumericI4.Tag = "table=MCCBSettings column=I4"
        '
        'GroupShortTimeSettings
        '
        Me.GroupShortTimeSettings.Controls.Add(Me.LabelSymbolT2Unit)
        Me.GroupShortTimeSettings.Controls.Add(Me.cbI2Increment)
        Me.GroupShortTimeSettings.Controls.Add(Me.optSymbol_0)
        Me.GroupShortTimeSettings.Controls.Add(Me.optSymbol_1)
        Me.GroupShortTimeSettings.Controls.Add(Me.LabelSymbolT2)
        Me.GroupShortTimeSettings.Controls.Add(Me.NumericShortT2)
        Me.GroupShortTimeSettings.Controls.Add(Me.LabelSymbolI2toIn)
        Me.GroupShortTimeSettings.Controls.Add(Me.NumericI2)
        Me.GroupShortTimeSettings.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupShortTimeSettings.Location = New System.Drawing.Point(241, 6)
        Me.GroupShortTimeSettings.Name = "GroupShortTimeSettings"
        Me.GroupShortTimeSettings.Size = New System.Drawing.Size(223, 94)
        Me.GroupShortTimeSettings.TabIndex = 57
        Me.GroupShortTimeSettings.TabStop = False
        Me.GroupShortTimeSettings.Text = "Λειτουργία S"
        '
        'LabelSymbolT2Unit
        '
        Me.LabelSymbolT2Unit.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolT2Unit.Location = New System.Drawing.Point(111, 44)
        Me.LabelSymbolT2Unit.Name = "LabelSymbolT2Unit"
        Me.LabelSymbolT2Unit.Size = New System.Drawing.Size(17, 18)
        Me.LabelSymbolT2Unit.TabIndex = 79
        Me.LabelSymbolT2Unit.Text = "s"
        Me.LabelSymbolT2Unit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbI2Increment
        '
        Me.cbI2Increment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbI2Increment.FormattingEnabled = True
        Me.cbI2Increment.Location = New System.Drawing.Point(131, 17)
        Me.cbI2Increment.Name = "cbI2Increment"
        Me.cbI2Increment.Size = New System.Drawing.Size(88, 21)
        Me.cbI2Increment.TabIndex = 75
        '
        'optSymbol_0
        '
        Me.optSymbol_0.AutoSize = True
        Me.optSymbol_0.ForeColor = System.Drawing.Color.Black
        Me.optSymbol_0.Location = New System.Drawing.Point(12, 71)
        Me.optSymbol_0.Name = "optSymbol_0"
        Me.optSymbol_0.Size = New System.Drawing.Size(46, 17)
        Me.optSymbol_0.TabIndex = 68
        Me.optSymbol_0.Tag = "Table=MCCBSettings Column=t2_mode value=0"
        Me.optSymbol_0.Text = "t = k"
        Me.optSymbol_0.UseVisualStyleBackColor = True
        '
        'optSymbol_1
        '
        Me.optSymbol_1.AutoSize = True
        Me.optSymbol_1.ForeColor = System.Drawing.Color.Black
        Me.optSymbol_1.Location = New System.Drawing.Point(64, 71)
        Me.optSymbol_1.Name = "optSymbol_1"
        Me.optSymbol_1.Size = New System.Drawing.Size(56, 17)
        Me.optSymbol_1.TabIndex = 67
        Me.optSymbol_1.Tag = "Table=MCCBSettings Column=t2_mode value=1"
        Me.optSymbol_1.Text = "t = k/Ι²"
        Me.optSymbol_1.UseVisualStyleBackColor = True
        '
        'LabelSymbolT2
        '
        Me.LabelSymbolT2.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolT2.Location = New System.Drawing.Point(9, 46)
        Me.LabelSymbolT2.Name = "LabelSymbolT2"
        Me.LabelSymbolT2.Size = New System.Drawing.Size(36, 18)
        Me.LabelSymbolT2.TabIndex = 74
        Me.LabelSymbolT2.Text = "t2 = "
        Me.LabelSymbolT2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericShortT2
        '
        Me.NumericShortT2.Location = New System.Drawing.Point(51, 45)
        Me.NumericShortT2.Name = "NumericShortT2"
        Me.NumericShortT2.Size = New System.Drawing.Size(54, 20)
        Me.NumericShortT2.TabIndex = 73
        Me.NumericShortT2.Tag = "table=MCCBSettings column=t2"
        '
        'LabelSymbolI2toIn
        '
        Me.LabelSymbolI2toIn.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolI2toIn.Location = New System.Drawing.Point(9, 20)
        Me.LabelSymbolI2toIn.Name = "LabelSymbolI2toIn"
        Me.LabelSymbolI2toIn.Size = New System.Drawing.Size(36, 18)
        Me.LabelSymbolI2toIn.TabIndex = 74
        Me.LabelSymbolI2toIn.Text = "I2 = "
        Me.LabelSymbolI2toIn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericI2
        '
        Me.NumericI2.Location = New System.Drawing.Point(51, 19)
        Me.NumericI2.Name = "NumericI2"
        Me.NumericI2.Size = New System.Drawing.Size(54, 20)
        Me.NumericI2.TabIndex = 73
        Me.NumericI2.Tag = "table=MCCBSettings column=I2"
        '
        'GroupLongTimeSettings
        '
        Me.GroupLongTimeSettings.Controls.Add(Me.LabelSymbolT1Unit)
        Me.GroupLongTimeSettings.Controls.Add(Me.cbI1Increment)
        Me.GroupLongTimeSettings.Controls.Add(Me.LabelSymbolT1)
        Me.GroupLongTimeSettings.Controls.Add(Me.NumericT1)
        Me.GroupLongTimeSettings.Controls.Add(Me.CheckAdjustableI1)
        Me.GroupLongTimeSettings.Controls.Add(Me.LabelSymbolI1toIn)
        Me.GroupLongTimeSettings.Controls.Add(Me.NumericI1)
        Me.GroupLongTimeSettings.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupLongTimeSettings.Location = New System.Drawing.Point(6, 117)
        Me.GroupLongTimeSettings.Name = "GroupLongTimeSettings"
        Me.GroupLongTimeSettings.Size = New System.Drawing.Size(223, 71)
        Me.GroupLongTimeSettings.TabIndex = 49
        Me.GroupLongTimeSettings.TabStop = False
        Me.GroupLongTimeSettings.Text = "Λειτουργία L"
        '
        'LabelSymbolT1Unit
        '
        Me.LabelSymbolT1Unit.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolT1Unit.Location = New System.Drawing.Point(108, 41)
        Me.LabelSymbolT1Unit.Name = "LabelSymbolT1Unit"
        Me.LabelSymbolT1Unit.Size = New System.Drawing.Size(17, 18)
        Me.LabelSymbolT1Unit.TabIndex = 77
        Me.LabelSymbolT1Unit.Text = "s"
        Me.LabelSymbolT1Unit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbI1Increment
        '
        Me.cbI1Increment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbI1Increment.FormattingEnabled = True
        Me.cbI1Increment.Location = New System.Drawing.Point(130, 14)
        Me.cbI1Increment.Name = "cbI1Increment"
        Me.cbI1Increment.Size = New System.Drawing.Size(89, 21)
        Me.cbI1Increment.TabIndex = 76
        '
        'LabelSymbolT1
        '
        Me.LabelSymbolT1.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolT1.Location = New System.Drawing.Point(6, 42)
        Me.LabelSymbolT1.Name = "LabelSymbolT1"
        Me.LabelSymbolT1.Size = New System.Drawing.Size(36, 18)
        Me.LabelSymbolT1.TabIndex = 72
        Me.LabelSymbolT1.Text = "t1 = "
        Me.LabelSymbolT1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericT1
        '
        Me.NumericT1.Location = New System.Drawing.Point(48, 41)
        Me.NumericT1.Name = "NumericT1"
        Me.NumericT1.Size = New System.Drawing.Size(54, 20)
        Me.NumericT1.TabIndex = 71
        Me.NumericT1.Tag = "table=MCCBSettings column=t1"
        '
        'CheckAdjustableI1
        '
        Me.CheckAdjustableI1.AutoSize = True
        Me.CheckAdjustableI1.ForeColor = System.Drawing.Color.Black
        Me.CheckAdjustableI1.Location = New System.Drawing.Point(9, 43)
        Me.CheckAdjustableI1.Name = "CheckAdjustableI1"
        Me.CheckAdjustableI1.Size = New System.Drawing.Size(130, 17)
        Me.CheckAdjustableI1.TabIndex = 59
        Me.CheckAdjustableI1.Tag = "table=MCCBSettings column=Adjustable_I1"
        Me.CheckAdjustableI1.Text = "Ρυθμιζόμενο θερμικό"
        Me.CheckAdjustableI1.UseVisualStyleBackColor = True
        '
        'LabelSymbolI1toIn
        '
        Me.LabelSymbolI1toIn.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolI1toIn.Location = New System.Drawing.Point(6, 16)
        Me.LabelSymbolI1toIn.Name = "LabelSymbolI1toIn"
        Me.LabelSymbolI1toIn.Size = New System.Drawing.Size(36, 18)
        Me.LabelSymbolI1toIn.TabIndex = 70
        Me.LabelSymbolI1toIn.Text = "I1 = "
        Me.LabelSymbolI1toIn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericI1
        '
        Me.NumericI1.Location = New System.Drawing.Point(48, 15)
        Me.NumericI1.Name = "NumericI1"
        Me.NumericI1.Size = New System.Drawing.Size(54, 20)
        Me.NumericI1.TabIndex = 70
        Me.NumericI1.Tag = "table=MCCBSettings column=I1"
        '
        'GroupInstantaneusSettings
        '
        Me.GroupInstantaneusSettings.Controls.Add(Me.cbI3Increment)
        Me.GroupInstantaneusSettings.Controls.Add(Me.LabelSymbolI3toIn)
        Me.GroupInstantaneusSettings.Controls.Add(Me.CheckAdjustableI3)
        Me.GroupInstantaneusSettings.Controls.Add(Me.NumericI3)
        Me.GroupInstantaneusSettings.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstantaneusSettings.Location = New System.Drawing.Point(241, 105)
        Me.GroupInstantaneusSettings.Name = "GroupInstantaneusSettings"
        Me.GroupInstantaneusSettings.Size = New System.Drawing.Size(223, 70)
        Me.GroupInstantaneusSettings.TabIndex = 57
        Me.GroupInstantaneusSettings.TabStop = False
        Me.GroupInstantaneusSettings.Text = "Λειτουργία I"
        '
        'cbI3Increment
        '
        Me.cbI3Increment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbI3Increment.FormattingEnabled = True
        Me.cbI3Increment.Location = New System.Drawing.Point(131, 14)
        Me.cbI3Increment.Name = "cbI3Increment"
        Me.cbI3Increment.Size = New System.Drawing.Size(88, 21)
        Me.cbI3Increment.TabIndex = 76
        '
        'LabelSymbolI3toIn
        '
        Me.LabelSymbolI3toIn.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolI3toIn.Location = New System.Drawing.Point(9, 17)
        Me.LabelSymbolI3toIn.Name = "LabelSymbolI3toIn"
        Me.LabelSymbolI3toIn.Size = New System.Drawing.Size(36, 18)
        Me.LabelSymbolI3toIn.TabIndex = 76
        Me.LabelSymbolI3toIn.Text = "I3 = "
        Me.LabelSymbolI3toIn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckAdjustableI3
        '
        Me.CheckAdjustableI3.AutoSize = True
        Me.CheckAdjustableI3.ForeColor = System.Drawing.Color.Black
        Me.CheckAdjustableI3.Location = New System.Drawing.Point(6, 43)
        Me.CheckAdjustableI3.Name = "CheckAdjustableI3"
        Me.CheckAdjustableI3.Size = New System.Drawing.Size(143, 17)
        Me.CheckAdjustableI3.TabIndex = 60
        Me.CheckAdjustableI3.Tag = "table=MCCBSettings column=Adjustable_I3"
        Me.CheckAdjustableI3.Text = "Ρυθμιζόμενο μαγνητικό"
        Me.CheckAdjustableI3.UseVisualStyleBackColor = True
        '
        'NumericI3
        '
        Me.NumericI3.Location = New System.Drawing.Point(51, 16)
        Me.NumericI3.Name = "NumericI3"
        Me.NumericI3.Size = New System.Drawing.Size(54, 20)
        Me.NumericI3.TabIndex = 75
        Me.NumericI3.Tag = "table=MCCBSettings column=I3"
        '
        'GrouMCCBProperties
        '
        Me.GrouMCCBProperties.Controls.Add(Me.LabelSymbolIcn)
        Me.GrouMCCBProperties.Controls.Add(Me.NumericUpDown1)
        Me.GrouMCCBProperties.Controls.Add(Me.Label1)
        Me.GrouMCCBProperties.Controls.Add(Me.cbFunction)
        Me.GrouMCCBProperties.Controls.Add(Me.lblOperation)
        Me.GrouMCCBProperties.Controls.Add(Me.lblNominalCurrentIn)
        Me.GrouMCCBProperties.Controls.Add(Me.Label5)
        Me.GrouMCCBProperties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GrouMCCBProperties.Location = New System.Drawing.Point(6, 6)
        Me.GrouMCCBProperties.Name = "GrouMCCBProperties"
        Me.GrouMCCBProperties.Size = New System.Drawing.Size(223, 99)
        Me.GrouMCCBProperties.TabIndex = 58
        Me.GrouMCCBProperties.TabStop = False
        Me.GrouMCCBProperties.Text = "Ιδιότητες MCCB"
        '
        'LabelSymbolIcn
        '
        Me.LabelSymbolIcn.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolIcn.Location = New System.Drawing.Point(194, 41)
        Me.LabelSymbolIcn.Name = "LabelSymbolIcn"
        Me.LabelSymbolIcn.Size = New System.Drawing.Size(23, 18)
        Me.LabelSymbolIcn.TabIndex = 79
        Me.LabelSymbolIcn.Text = "kA"
        Me.LabelSymbolIcn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(130, 42)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(58, 20)
        Me.NumericUpDown1.TabIndex = 69
        Me.NumericUpDown1.Tag = "table=MCCBSettings  column=Ics"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(4, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 18)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "Ικανότητα διακοπής"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbFunction
        '
        Me.cbFunction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFunction.ForeColor = System.Drawing.Color.Black
        Me.cbFunction.FormattingEnabled = True
        Me.cbFunction.Location = New System.Drawing.Point(130, 70)
        Me.cbFunction.Name = "cbFunction"
        Me.cbFunction.Size = New System.Drawing.Size(89, 21)
        Me.cbFunction.TabIndex = 47
        Me.cbFunction.Tag = "table=MCCBSettings column=ProtectionFunction"
        '
        'lblOperation
        '
        Me.lblOperation.ForeColor = System.Drawing.Color.Black
        Me.lblOperation.Location = New System.Drawing.Point(3, 71)
        Me.lblOperation.Name = "lblOperation"
        Me.lblOperation.Size = New System.Drawing.Size(122, 18)
        Me.lblOperation.TabIndex = 46
        Me.lblOperation.Text = "Λειτουργία προστασίας"
        Me.lblOperation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNominalCurrentIn
        '
        Me.lblNominalCurrentIn.ForeColor = System.Drawing.Color.Black
        Me.lblNominalCurrentIn.Location = New System.Drawing.Point(4, 16)
        Me.lblNominalCurrentIn.Name = "lblNominalCurrentIn"
        Me.lblNominalCurrentIn.Size = New System.Drawing.Size(122, 18)
        Me.lblNominalCurrentIn.TabIndex = 23
        Me.lblNominalCurrentIn.Text = "Ονομαστικό ρεύμα "
        Me.lblNominalCurrentIn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(130, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 18)
        Me.Label5.TabIndex = 42
        Me.Label5.Tag = "table=MCCBSettings column=ProtectiveDevice.ProtectiveDeviceIn merge=In=@A"
        Me.Label5.Text = "In="
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMCCBSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GrouMCCBProperties)
        Me.Controls.Add(Me.GroupLongTimeSettings)
        Me.Controls.Add(Me.GroupShortTimeSettings)
        Me.Controls.Add(Me.GroupInstantaneusSettings)
        Me.Controls.Add(Me.GroupGroundFaultSettings)
        Me.Name = "pnlMCCBSettings"
        Me.Size = New System.Drawing.Size(459, 484)
        Me.GroupGroundFaultSettings.ResumeLayout(False)
        Me.GroupGroundFaultSettings.PerformLayout()
        CType(Me.NumericT4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericI4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupShortTimeSettings.ResumeLayout(False)
        Me.GroupShortTimeSettings.PerformLayout()
        CType(Me.NumericShortT2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericI2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLongTimeSettings.ResumeLayout(False)
        Me.GroupLongTimeSettings.PerformLayout()
        CType(Me.NumericT1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericI1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupInstantaneusSettings.ResumeLayout(False)
        Me.GroupInstantaneusSettings.PerformLayout()
        CType(Me.NumericI3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrouMCCBProperties.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupShortTimeSettings As GroupBox
    Friend WithEvents GroupLongTimeSettings As GroupBox
    Friend WithEvents GroupInstantaneusSettings As GroupBox
    Friend WithEvents GrouMCCBProperties As GroupBox
    Friend WithEvents cbFunction As ComboBox
    Friend WithEvents lblOperation As Label
    Friend WithEvents lblNominalCurrentIn As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents GroupGroundFaultSettings As GroupBox
    Friend WithEvents optSymbolt4_0 As RadioButton
    Friend WithEvents optSymbolt4_1 As RadioButton
    Friend WithEvents optSymbol_0 As RadioButton
    Friend WithEvents optSymbol_1 As RadioButton
    Friend WithEvents CheckAdjustableI1 As CheckBox
    Friend WithEvents CheckAdjustableI3 As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents LabelSymbolI1toIn As Label
    Friend WithEvents NumericI1 As NumericUpDown
    Friend WithEvents LabelSymbolT4 As Label
    Friend WithEvents LabelSymbolI4toIn As Label
    Friend WithEvents NumericT4 As NumericUpDown
    Friend WithEvents NumericI4 As NumericUpDown
    Friend WithEvents LabelSymbolT2 As Label
    Friend WithEvents NumericShortT2 As NumericUpDown
    Friend WithEvents LabelSymbolI2toIn As Label
    Friend WithEvents NumericI2 As NumericUpDown
    Friend WithEvents LabelSymbolT1 As Label
    Friend WithEvents NumericT1 As NumericUpDown
    Friend WithEvents LabelSymbolI3toIn As Label
    Friend WithEvents NumericI3 As NumericUpDown
    Friend WithEvents cbI2Increment As ComboBox
    Friend WithEvents cbI4Increment As ComboBox
    Friend WithEvents cbI1Increment As ComboBox
    Friend WithEvents cbI3Increment As ComboBox
    Friend WithEvents LabelSymbolT4Unit As Label
    Friend WithEvents LabelSymbolT2Unit As Label
    Friend WithEvents LabelSymbolT1Unit As Label
    Friend WithEvents LabelSymbolIcn As Label
End Class
End Namespace
