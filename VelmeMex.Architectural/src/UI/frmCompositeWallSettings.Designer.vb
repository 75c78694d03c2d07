Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompositeWallSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompositeWallSettings))
        Me.vd = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.nmBeamHeight = New System.Windows.Forms.NumericUpDown()
        Me.LabelBeamHeight = New System.Windows.Forms.Label()
        Me.GroupBeam = New System.Windows.Forms.GroupBox()
        Me.ButtonSelectBeamThermalBridge = New System.Windows.Forms.Button()
        Me.LabelBeamThermalBridgeCode = New System.Windows.Forms.Label()
        Me.LabelBeamPsi = New System.Windows.Forms.Label()
        Me.TextBeamThermalBridgeCode = New System.Windows.Forms.TextBox()
        Me.nmBeamThermalBridgePsi = New System.Windows.Forms.NumericUpDown()
        Me.CheckAddBeamThermalBridge = New System.Windows.Forms.CheckBox()
        Me.LabelBeamConstructionType = New System.Windows.Forms.Label()
        Me.ComboBeamConstructionType = New System.Windows.Forms.ComboBox()
        Me.GroupBaseWall = New System.Windows.Forms.GroupBox()
        Me.ButtonSelectRightThermalBridge = New System.Windows.Forms.Button()
        Me.ButtonSelectLeftThermalBridge = New System.Windows.Forms.Button()
        Me.ButtonSelectBottomThermalBridge = New System.Windows.Forms.Button()
        Me.ButtonSelectTopThermalBridge = New System.Windows.Forms.Button()
        Me.LabelCodeRight = New System.Windows.Forms.Label()
        Me.LabelPsiRight = New System.Windows.Forms.Label()
        Me.CheckRight = New System.Windows.Forms.CheckBox()
        Me.TextCodeRight = New System.Windows.Forms.TextBox()
        Me.nmPsiRight = New System.Windows.Forms.NumericUpDown()
        Me.LabelCodeLeft = New System.Windows.Forms.Label()
        Me.LabelPsiLeft = New System.Windows.Forms.Label()
        Me.CheckLeft = New System.Windows.Forms.CheckBox()
        Me.TextCodeLeft = New System.Windows.Forms.TextBox()
        Me.nmPsiLeft = New System.Windows.Forms.NumericUpDown()
        Me.LabelCodeBottom = New System.Windows.Forms.Label()
        Me.LabelPsiBottom = New System.Windows.Forms.Label()
        Me.CheckBottom = New System.Windows.Forms.CheckBox()
        Me.TextCodeBottom = New System.Windows.Forms.TextBox()
        Me.nmPsiBottom = New System.Windows.Forms.NumericUpDown()
        Me.LabelTopCode = New System.Windows.Forms.Label()
        Me.LabelTopPsi = New System.Windows.Forms.Label()
        Me.CheckTop = New System.Windows.Forms.CheckBox()
        Me.TextCodeTop = New System.Windows.Forms.TextBox()
        Me.nmPsiTop = New System.Windows.Forms.NumericUpDown()
        Me.GroupLeftColumn = New System.Windows.Forms.GroupBox()
        Me.ButtonSelectLeftColumnThermalBridge = New System.Windows.Forms.Button()
        Me.LabelLeftColumnThermalBridgeCode = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextLeftColumnThermalBridgeCode = New System.Windows.Forms.TextBox()
        Me.nmLeftColumnThermalBridgePsi = New System.Windows.Forms.NumericUpDown()
        Me.CheckAddLeftColumnThermalBridge = New System.Windows.Forms.CheckBox()
        Me.LabelLeftColumnConstructionType = New System.Windows.Forms.Label()
        Me.ComboLeftColumnConstructionType = New System.Windows.Forms.ComboBox()
        Me.LabelLeftColumnWidth = New System.Windows.Forms.Label()
        Me.nmLeftColumnWidth = New System.Windows.Forms.NumericUpDown()
        Me.GroupRightColumn = New System.Windows.Forms.GroupBox()
        Me.CheckRightColumnSameAsLeft = New System.Windows.Forms.CheckBox()
        Me.ButtonSelectRightColumnThermalBridge = New System.Windows.Forms.Button()
        Me.LabelRightColumnThermalBridgeCode = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextRightColumnThermalBridgeCode = New System.Windows.Forms.TextBox()
        Me.nmRightColumnThermalBridgePsi = New System.Windows.Forms.NumericUpDown()
        Me.CheckAddRightColumnThermalBridge = New System.Windows.Forms.CheckBox()
        Me.LabelRightColumnConstructionType = New System.Windows.Forms.Label()
        Me.ComboRightColumnConstructionType = New System.Windows.Forms.ComboBox()
        Me.LabelRightColumnWidth = New System.Windows.Forms.Label()
        Me.nmRightColumnWidth = New System.Windows.Forms.NumericUpDown()
        Me.LabelWallConstructionType = New System.Windows.Forms.Label()
        Me.ComboWallConstructionType = New System.Windows.Forms.ComboBox()
        CType(Me.nmBeamHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBeam.SuspendLayout()
        CType(Me.nmBeamThermalBridgePsi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBaseWall.SuspendLayout()
        CType(Me.nmPsiRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmPsiLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmPsiBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmPsiTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLeftColumn.SuspendLayout()
        CType(Me.nmLeftColumnThermalBridgePsi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmLeftColumnWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupRightColumn.SuspendLayout()
        CType(Me.nmRightColumnThermalBridgePsi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmRightColumnWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd.AllowDrop = True
        Me.vd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vd.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd.Location = New System.Drawing.Point(563, 12)
        Me.vd.Name = "vd"
        Me.vd.Size = New System.Drawing.Size(1036, 613)
        Me.vd.TabIndex = 90
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(1393, 647)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(100, 25)
        Me.ButtonOK.TabIndex = 92
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(1499, 647)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 25)
        Me.ButtonCancel.TabIndex = 93
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'nmBeamHeight
        '
        Me.nmBeamHeight.DecimalPlaces = 2
        Me.nmBeamHeight.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.nmBeamHeight.Location = New System.Drawing.Point(201, 23)
        Me.nmBeamHeight.Name = "nmBeamHeight"
        Me.nmBeamHeight.Size = New System.Drawing.Size(104, 22)
        Me.nmBeamHeight.TabIndex = 5
        '
        'LabelBeamHeight
        '
        Me.LabelBeamHeight.AutoSize = True
        Me.LabelBeamHeight.Location = New System.Drawing.Point(21, 23)
        Me.LabelBeamHeight.Name = "LabelBeamHeight"
        Me.LabelBeamHeight.Size = New System.Drawing.Size(42, 13)
        Me.LabelBeamHeight.TabIndex = 4
        Me.LabelBeamHeight.Text = "Height"
        '
        'GroupBeam
        '
        Me.GroupBeam.Controls.Add(Me.ButtonSelectBeamThermalBridge)
        Me.GroupBeam.Controls.Add(Me.LabelBeamThermalBridgeCode)
        Me.GroupBeam.Controls.Add(Me.LabelBeamPsi)
        Me.GroupBeam.Controls.Add(Me.TextBeamThermalBridgeCode)
        Me.GroupBeam.Controls.Add(Me.nmBeamThermalBridgePsi)
        Me.GroupBeam.Controls.Add(Me.CheckAddBeamThermalBridge)
        Me.GroupBeam.Controls.Add(Me.LabelBeamConstructionType)
        Me.GroupBeam.Controls.Add(Me.ComboBeamConstructionType)
        Me.GroupBeam.Controls.Add(Me.LabelBeamHeight)
        Me.GroupBeam.Controls.Add(Me.nmBeamHeight)
        Me.GroupBeam.Location = New System.Drawing.Point(12, 186)
        Me.GroupBeam.Name = "GroupBeam"
        Me.GroupBeam.Size = New System.Drawing.Size(526, 135)
        Me.GroupBeam.TabIndex = 6
        Me.GroupBeam.TabStop = False
        Me.GroupBeam.Text = "Beam"
        '
        'ButtonSelectBeamThermalBridge
        '
        Me.ButtonSelectBeamThermalBridge.Location = New System.Drawing.Point(488, 82)
        Me.ButtonSelectBeamThermalBridge.Name = "ButtonSelectBeamThermalBridge"
        Me.ButtonSelectBeamThermalBridge.Size = New System.Drawing.Size(25, 25)
        Me.ButtonSelectBeamThermalBridge.TabIndex = 28
        Me.ButtonSelectBeamThermalBridge.Text = "..."
        Me.ButtonSelectBeamThermalBridge.UseVisualStyleBackColor = True
        '
        'LabelBeamThermalBridgeCode
        '
        Me.LabelBeamThermalBridgeCode.AutoSize = True
        Me.LabelBeamThermalBridgeCode.Location = New System.Drawing.Point(323, 88)
        Me.LabelBeamThermalBridgeCode.Name = "LabelBeamThermalBridgeCode"
        Me.LabelBeamThermalBridgeCode.Size = New System.Drawing.Size(34, 13)
        Me.LabelBeamThermalBridgeCode.TabIndex = 15
        Me.LabelBeamThermalBridgeCode.Text = "Code"
        '
        'LabelBeamPsi
        '
        Me.LabelBeamPsi.AutoSize = True
        Me.LabelBeamPsi.Location = New System.Drawing.Point(181, 86)
        Me.LabelBeamPsi.Name = "LabelBeamPsi"
        Me.LabelBeamPsi.Size = New System.Drawing.Size(16, 13)
        Me.LabelBeamPsi.TabIndex = 14
        Me.LabelBeamPsi.Text = "Ψ"
        '
        'TextBeamThermalBridgeCode
        '
        Me.TextBeamThermalBridgeCode.Location = New System.Drawing.Point(389, 82)
        Me.TextBeamThermalBridgeCode.Name = "TextBeamThermalBridgeCode"
        Me.TextBeamThermalBridgeCode.Size = New System.Drawing.Size(86, 22)
        Me.TextBeamThermalBridgeCode.TabIndex = 13
        '
        'nmBeamThermalBridgePsi
        '
        Me.nmBeamThermalBridgePsi.DecimalPlaces = 2
        Me.nmBeamThermalBridgePsi.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.nmBeamThermalBridgePsi.Location = New System.Drawing.Point(203, 84)
        Me.nmBeamThermalBridgePsi.Name = "nmBeamThermalBridgePsi"
        Me.nmBeamThermalBridgePsi.Size = New System.Drawing.Size(104, 22)
        Me.nmBeamThermalBridgePsi.TabIndex = 12
        '
        'CheckAddBeamThermalBridge
        '
        Me.CheckAddBeamThermalBridge.AutoSize = True
        Me.CheckAddBeamThermalBridge.Location = New System.Drawing.Point(24, 84)
        Me.CheckAddBeamThermalBridge.Name = "CheckAddBeamThermalBridge"
        Me.CheckAddBeamThermalBridge.Size = New System.Drawing.Size(126, 17)
        Me.CheckAddBeamThermalBridge.TabIndex = 10
        Me.CheckAddBeamThermalBridge.Text = "Add thermal bridge"
        Me.CheckAddBeamThermalBridge.UseVisualStyleBackColor = True
        '
        'LabelBeamConstructionType
        '
        Me.LabelBeamConstructionType.AutoSize = True
        Me.LabelBeamConstructionType.Location = New System.Drawing.Point(21, 54)
        Me.LabelBeamConstructionType.Name = "LabelBeamConstructionType"
        Me.LabelBeamConstructionType.Size = New System.Drawing.Size(99, 13)
        Me.LabelBeamConstructionType.TabIndex = 7
        Me.LabelBeamConstructionType.Text = "Construction type"
        '
        'ComboBeamConstructionType
        '
        Me.ComboBeamConstructionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBeamConstructionType.FormattingEnabled = True
        Me.ComboBeamConstructionType.Location = New System.Drawing.Point(201, 51)
        Me.ComboBeamConstructionType.Name = "ComboBeamConstructionType"
        Me.ComboBeamConstructionType.Size = New System.Drawing.Size(306, 21)
        Me.ComboBeamConstructionType.TabIndex = 6
        '
        'GroupBaseWall
        '
        Me.GroupBaseWall.Controls.Add(Me.LabelWallConstructionType)
        Me.GroupBaseWall.Controls.Add(Me.ComboWallConstructionType)
        Me.GroupBaseWall.Controls.Add(Me.ButtonSelectRightThermalBridge)
        Me.GroupBaseWall.Controls.Add(Me.ButtonSelectLeftThermalBridge)
        Me.GroupBaseWall.Controls.Add(Me.ButtonSelectBottomThermalBridge)
        Me.GroupBaseWall.Controls.Add(Me.ButtonSelectTopThermalBridge)
        Me.GroupBaseWall.Controls.Add(Me.LabelCodeRight)
        Me.GroupBaseWall.Controls.Add(Me.LabelPsiRight)
        Me.GroupBaseWall.Controls.Add(Me.CheckRight)
        Me.GroupBaseWall.Controls.Add(Me.TextCodeRight)
        Me.GroupBaseWall.Controls.Add(Me.nmPsiRight)
        Me.GroupBaseWall.Controls.Add(Me.LabelCodeLeft)
        Me.GroupBaseWall.Controls.Add(Me.LabelPsiLeft)
        Me.GroupBaseWall.Controls.Add(Me.CheckLeft)
        Me.GroupBaseWall.Controls.Add(Me.TextCodeLeft)
        Me.GroupBaseWall.Controls.Add(Me.nmPsiLeft)
        Me.GroupBaseWall.Controls.Add(Me.LabelCodeBottom)
        Me.GroupBaseWall.Controls.Add(Me.LabelPsiBottom)
        Me.GroupBaseWall.Controls.Add(Me.CheckBottom)
        Me.GroupBaseWall.Controls.Add(Me.TextCodeBottom)
        Me.GroupBaseWall.Controls.Add(Me.nmPsiBottom)
        Me.GroupBaseWall.Controls.Add(Me.LabelTopCode)
        Me.GroupBaseWall.Controls.Add(Me.LabelTopPsi)
        Me.GroupBaseWall.Controls.Add(Me.CheckTop)
        Me.GroupBaseWall.Controls.Add(Me.TextCodeTop)
        Me.GroupBaseWall.Controls.Add(Me.nmPsiTop)
        Me.GroupBaseWall.Location = New System.Drawing.Point(12, 12)
        Me.GroupBaseWall.Name = "GroupBaseWall"
        Me.GroupBaseWall.Size = New System.Drawing.Size(526, 168)
        Me.GroupBaseWall.TabIndex = 94
        Me.GroupBaseWall.TabStop = False
        Me.GroupBaseWall.Tag = "Θερμογέφυρες τοίχου"
        Me.GroupBaseWall.Text = "Base wall"
        '
        'ButtonSelectRightThermalBridge
        '
        Me.ButtonSelectRightThermalBridge.Location = New System.Drawing.Point(482, 134)
        Me.ButtonSelectRightThermalBridge.Name = "ButtonSelectRightThermalBridge"
        Me.ButtonSelectRightThermalBridge.Size = New System.Drawing.Size(25, 25)
        Me.ButtonSelectRightThermalBridge.TabIndex = 30
        Me.ButtonSelectRightThermalBridge.Text = "..."
        Me.ButtonSelectRightThermalBridge.UseVisualStyleBackColor = True
        '
        'ButtonSelectLeftThermalBridge
        '
        Me.ButtonSelectLeftThermalBridge.Location = New System.Drawing.Point(482, 106)
        Me.ButtonSelectLeftThermalBridge.Name = "ButtonSelectLeftThermalBridge"
        Me.ButtonSelectLeftThermalBridge.Size = New System.Drawing.Size(25, 25)
        Me.ButtonSelectLeftThermalBridge.TabIndex = 29
        Me.ButtonSelectLeftThermalBridge.Text = "..."
        Me.ButtonSelectLeftThermalBridge.UseVisualStyleBackColor = True
        '
        'ButtonSelectBottomThermalBridge
        '
        Me.ButtonSelectBottomThermalBridge.Location = New System.Drawing.Point(482, 78)
        Me.ButtonSelectBottomThermalBridge.Name = "ButtonSelectBottomThermalBridge"
        Me.ButtonSelectBottomThermalBridge.Size = New System.Drawing.Size(25, 25)
        Me.ButtonSelectBottomThermalBridge.TabIndex = 28
        Me.ButtonSelectBottomThermalBridge.Text = "..."
        Me.ButtonSelectBottomThermalBridge.UseVisualStyleBackColor = True
        '
        'ButtonSelectTopThermalBridge
        '
        Me.ButtonSelectTopThermalBridge.Location = New System.Drawing.Point(482, 50)
        Me.ButtonSelectTopThermalBridge.Name = "ButtonSelectTopThermalBridge"
        Me.ButtonSelectTopThermalBridge.Size = New System.Drawing.Size(25, 25)
        Me.ButtonSelectTopThermalBridge.TabIndex = 27
        Me.ButtonSelectTopThermalBridge.Text = "..."
        Me.ButtonSelectTopThermalBridge.UseVisualStyleBackColor = True
        '
        'LabelCodeRight
        '
        Me.LabelCodeRight.AutoSize = True
        Me.LabelCodeRight.Location = New System.Drawing.Point(321, 143)
        Me.LabelCodeRight.Name = "LabelCodeRight"
        Me.LabelCodeRight.Size = New System.Drawing.Size(34, 13)
        Me.LabelCodeRight.TabIndex = 26
        Me.LabelCodeRight.Tag = "Κωδικός"
        Me.LabelCodeRight.Text = "Code"
        '
        'LabelPsiRight
        '
        Me.LabelPsiRight.AutoSize = True
        Me.LabelPsiRight.Location = New System.Drawing.Point(179, 139)
        Me.LabelPsiRight.Name = "LabelPsiRight"
        Me.LabelPsiRight.Size = New System.Drawing.Size(16, 13)
        Me.LabelPsiRight.TabIndex = 25
        Me.LabelPsiRight.Text = "Ψ"
        '
        'CheckRight
        '
        Me.CheckRight.AutoSize = True
        Me.CheckRight.Location = New System.Drawing.Point(24, 139)
        Me.CheckRight.Name = "CheckRight"
        Me.CheckRight.Size = New System.Drawing.Size(129, 17)
        Me.CheckRight.TabIndex = 24
        Me.CheckRight.Tag = "Δεξιά"
        Me.CheckRight.Text = "Add right th. bridge"
        Me.CheckRight.UseVisualStyleBackColor = True
        '
        'TextCodeRight
        '
        Me.TextCodeRight.Location = New System.Drawing.Point(387, 137)
        Me.TextCodeRight.Name = "TextCodeRight"
        Me.TextCodeRight.Size = New System.Drawing.Size(88, 22)
        Me.TextCodeRight.TabIndex = 23
        '
        'nmPsiRight
        '
        Me.nmPsiRight.DecimalPlaces = 2
        Me.nmPsiRight.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.nmPsiRight.Location = New System.Drawing.Point(201, 137)
        Me.nmPsiRight.Name = "nmPsiRight"
        Me.nmPsiRight.Size = New System.Drawing.Size(104, 22)
        Me.nmPsiRight.TabIndex = 22
        '
        'LabelCodeLeft
        '
        Me.LabelCodeLeft.AutoSize = True
        Me.LabelCodeLeft.Location = New System.Drawing.Point(321, 115)
        Me.LabelCodeLeft.Name = "LabelCodeLeft"
        Me.LabelCodeLeft.Size = New System.Drawing.Size(34, 13)
        Me.LabelCodeLeft.TabIndex = 21
        Me.LabelCodeLeft.Tag = "Κωδικός"
        Me.LabelCodeLeft.Text = "Code"
        '
        'LabelPsiLeft
        '
        Me.LabelPsiLeft.AutoSize = True
        Me.LabelPsiLeft.Location = New System.Drawing.Point(179, 111)
        Me.LabelPsiLeft.Name = "LabelPsiLeft"
        Me.LabelPsiLeft.Size = New System.Drawing.Size(16, 13)
        Me.LabelPsiLeft.TabIndex = 20
        Me.LabelPsiLeft.Text = "Ψ"
        '
        'CheckLeft
        '
        Me.CheckLeft.AutoSize = True
        Me.CheckLeft.Location = New System.Drawing.Point(24, 111)
        Me.CheckLeft.Name = "CheckLeft"
        Me.CheckLeft.Size = New System.Drawing.Size(121, 17)
        Me.CheckLeft.TabIndex = 19
        Me.CheckLeft.Tag = "Αριστερά"
        Me.CheckLeft.Text = "Add left th. bridge"
        Me.CheckLeft.UseVisualStyleBackColor = True
        '
        'TextCodeLeft
        '
        Me.TextCodeLeft.Location = New System.Drawing.Point(387, 109)
        Me.TextCodeLeft.Name = "TextCodeLeft"
        Me.TextCodeLeft.Size = New System.Drawing.Size(88, 22)
        Me.TextCodeLeft.TabIndex = 18
        '
        'nmPsiLeft
        '
        Me.nmPsiLeft.DecimalPlaces = 2
        Me.nmPsiLeft.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.nmPsiLeft.Location = New System.Drawing.Point(201, 109)
        Me.nmPsiLeft.Name = "nmPsiLeft"
        Me.nmPsiLeft.Size = New System.Drawing.Size(104, 22)
        Me.nmPsiLeft.TabIndex = 17
        '
        'LabelCodeBottom
        '
        Me.LabelCodeBottom.AutoSize = True
        Me.LabelCodeBottom.Location = New System.Drawing.Point(321, 87)
        Me.LabelCodeBottom.Name = "LabelCodeBottom"
        Me.LabelCodeBottom.Size = New System.Drawing.Size(34, 13)
        Me.LabelCodeBottom.TabIndex = 16
        Me.LabelCodeBottom.Tag = "Κωδικός"
        Me.LabelCodeBottom.Text = "Code"
        '
        'LabelPsiBottom
        '
        Me.LabelPsiBottom.AutoSize = True
        Me.LabelPsiBottom.Location = New System.Drawing.Point(179, 83)
        Me.LabelPsiBottom.Name = "LabelPsiBottom"
        Me.LabelPsiBottom.Size = New System.Drawing.Size(16, 13)
        Me.LabelPsiBottom.TabIndex = 15
        Me.LabelPsiBottom.Text = "Ψ"
        '
        'CheckBottom
        '
        Me.CheckBottom.AutoSize = True
        Me.CheckBottom.Location = New System.Drawing.Point(24, 83)
        Me.CheckBottom.Name = "CheckBottom"
        Me.CheckBottom.Size = New System.Drawing.Size(142, 17)
        Me.CheckBottom.TabIndex = 14
        Me.CheckBottom.Tag = "Κάτω"
        Me.CheckBottom.Text = "Add bottom th. bridge"
        Me.CheckBottom.UseVisualStyleBackColor = True
        '
        'TextCodeBottom
        '
        Me.TextCodeBottom.Location = New System.Drawing.Point(387, 81)
        Me.TextCodeBottom.Name = "TextCodeBottom"
        Me.TextCodeBottom.Size = New System.Drawing.Size(88, 22)
        Me.TextCodeBottom.TabIndex = 13
        '
        'nmPsiBottom
        '
        Me.nmPsiBottom.DecimalPlaces = 2
        Me.nmPsiBottom.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.nmPsiBottom.Location = New System.Drawing.Point(201, 81)
        Me.nmPsiBottom.Name = "nmPsiBottom"
        Me.nmPsiBottom.Size = New System.Drawing.Size(104, 22)
        Me.nmPsiBottom.TabIndex = 12
        '
        'LabelTopCode
        '
        Me.LabelTopCode.AutoSize = True
        Me.LabelTopCode.Location = New System.Drawing.Point(321, 59)
        Me.LabelTopCode.Name = "LabelTopCode"
        Me.LabelTopCode.Size = New System.Drawing.Size(34, 13)
        Me.LabelTopCode.TabIndex = 11
        Me.LabelTopCode.Tag = "Κωδικός"
        Me.LabelTopCode.Text = "Code"
        '
        'LabelTopPsi
        '
        Me.LabelTopPsi.AutoSize = True
        Me.LabelTopPsi.Location = New System.Drawing.Point(179, 55)
        Me.LabelTopPsi.Name = "LabelTopPsi"
        Me.LabelTopPsi.Size = New System.Drawing.Size(16, 13)
        Me.LabelTopPsi.TabIndex = 10
        Me.LabelTopPsi.Text = "Ψ"
        '
        'CheckTop
        '
        Me.CheckTop.AutoSize = True
        Me.CheckTop.Location = New System.Drawing.Point(24, 55)
        Me.CheckTop.Name = "CheckTop"
        Me.CheckTop.Size = New System.Drawing.Size(122, 17)
        Me.CheckTop.TabIndex = 9
        Me.CheckTop.Tag = "Πάνω"
        Me.CheckTop.Text = "Add top th. bridge"
        Me.CheckTop.UseVisualStyleBackColor = True
        '
        'TextCodeTop
        '
        Me.TextCodeTop.Location = New System.Drawing.Point(387, 53)
        Me.TextCodeTop.Name = "TextCodeTop"
        Me.TextCodeTop.Size = New System.Drawing.Size(88, 22)
        Me.TextCodeTop.TabIndex = 8
        '
        'nmPsiTop
        '
        Me.nmPsiTop.DecimalPlaces = 2
        Me.nmPsiTop.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.nmPsiTop.Location = New System.Drawing.Point(201, 53)
        Me.nmPsiTop.Name = "nmPsiTop"
        Me.nmPsiTop.Size = New System.Drawing.Size(104, 22)
        Me.nmPsiTop.TabIndex = 7
        '
        'GroupLeftColumn
        '
        Me.GroupLeftColumn.Controls.Add(Me.ButtonSelectLeftColumnThermalBridge)
        Me.GroupLeftColumn.Controls.Add(Me.LabelLeftColumnThermalBridgeCode)
        Me.GroupLeftColumn.Controls.Add(Me.Label2)
        Me.GroupLeftColumn.Controls.Add(Me.TextLeftColumnThermalBridgeCode)
        Me.GroupLeftColumn.Controls.Add(Me.nmLeftColumnThermalBridgePsi)
        Me.GroupLeftColumn.Controls.Add(Me.CheckAddLeftColumnThermalBridge)
        Me.GroupLeftColumn.Controls.Add(Me.LabelLeftColumnConstructionType)
        Me.GroupLeftColumn.Controls.Add(Me.ComboLeftColumnConstructionType)
        Me.GroupLeftColumn.Controls.Add(Me.LabelLeftColumnWidth)
        Me.GroupLeftColumn.Controls.Add(Me.nmLeftColumnWidth)
        Me.GroupLeftColumn.Location = New System.Drawing.Point(12, 327)
        Me.GroupLeftColumn.Name = "GroupLeftColumn"
        Me.GroupLeftColumn.Size = New System.Drawing.Size(526, 137)
        Me.GroupLeftColumn.TabIndex = 95
        Me.GroupLeftColumn.TabStop = False
        Me.GroupLeftColumn.Text = "Left column"
        '
        'ButtonSelectLeftColumnThermalBridge
        '
        Me.ButtonSelectLeftColumnThermalBridge.Location = New System.Drawing.Point(486, 89)
        Me.ButtonSelectLeftColumnThermalBridge.Name = "ButtonSelectLeftColumnThermalBridge"
        Me.ButtonSelectLeftColumnThermalBridge.Size = New System.Drawing.Size(25, 25)
        Me.ButtonSelectLeftColumnThermalBridge.TabIndex = 29
        Me.ButtonSelectLeftColumnThermalBridge.Text = "..."
        Me.ButtonSelectLeftColumnThermalBridge.UseVisualStyleBackColor = True
        '
        'LabelLeftColumnThermalBridgeCode
        '
        Me.LabelLeftColumnThermalBridgeCode.AutoSize = True
        Me.LabelLeftColumnThermalBridgeCode.Location = New System.Drawing.Point(321, 95)
        Me.LabelLeftColumnThermalBridgeCode.Name = "LabelLeftColumnThermalBridgeCode"
        Me.LabelLeftColumnThermalBridgeCode.Size = New System.Drawing.Size(34, 13)
        Me.LabelLeftColumnThermalBridgeCode.TabIndex = 15
        Me.LabelLeftColumnThermalBridgeCode.Text = "Code"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(179, 93)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Ψ"
        '
        'TextLeftColumnThermalBridgeCode
        '
        Me.TextLeftColumnThermalBridgeCode.Location = New System.Drawing.Point(387, 89)
        Me.TextLeftColumnThermalBridgeCode.Name = "TextLeftColumnThermalBridgeCode"
        Me.TextLeftColumnThermalBridgeCode.Size = New System.Drawing.Size(86, 22)
        Me.TextLeftColumnThermalBridgeCode.TabIndex = 13
        '
        'nmLeftColumnThermalBridgePsi
        '
        Me.nmLeftColumnThermalBridgePsi.DecimalPlaces = 2
        Me.nmLeftColumnThermalBridgePsi.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.nmLeftColumnThermalBridgePsi.Location = New System.Drawing.Point(201, 91)
        Me.nmLeftColumnThermalBridgePsi.Name = "nmLeftColumnThermalBridgePsi"
        Me.nmLeftColumnThermalBridgePsi.Size = New System.Drawing.Size(104, 22)
        Me.nmLeftColumnThermalBridgePsi.TabIndex = 12
        '
        'CheckAddLeftColumnThermalBridge
        '
        Me.CheckAddLeftColumnThermalBridge.AutoSize = True
        Me.CheckAddLeftColumnThermalBridge.Location = New System.Drawing.Point(22, 91)
        Me.CheckAddLeftColumnThermalBridge.Name = "CheckAddLeftColumnThermalBridge"
        Me.CheckAddLeftColumnThermalBridge.Size = New System.Drawing.Size(126, 17)
        Me.CheckAddLeftColumnThermalBridge.TabIndex = 10
        Me.CheckAddLeftColumnThermalBridge.Text = "Add thermal bridge"
        Me.CheckAddLeftColumnThermalBridge.UseVisualStyleBackColor = True
        '
        'LabelLeftColumnConstructionType
        '
        Me.LabelLeftColumnConstructionType.AutoSize = True
        Me.LabelLeftColumnConstructionType.Location = New System.Drawing.Point(19, 61)
        Me.LabelLeftColumnConstructionType.Name = "LabelLeftColumnConstructionType"
        Me.LabelLeftColumnConstructionType.Size = New System.Drawing.Size(99, 13)
        Me.LabelLeftColumnConstructionType.TabIndex = 7
        Me.LabelLeftColumnConstructionType.Text = "Construction type"
        '
        'ComboLeftColumnConstructionType
        '
        Me.ComboLeftColumnConstructionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboLeftColumnConstructionType.FormattingEnabled = True
        Me.ComboLeftColumnConstructionType.Location = New System.Drawing.Point(201, 58)
        Me.ComboLeftColumnConstructionType.Name = "ComboLeftColumnConstructionType"
        Me.ComboLeftColumnConstructionType.Size = New System.Drawing.Size(304, 21)
        Me.ComboLeftColumnConstructionType.TabIndex = 6
        '
        'LabelLeftColumnWidth
        '
        Me.LabelLeftColumnWidth.AutoSize = True
        Me.LabelLeftColumnWidth.Location = New System.Drawing.Point(19, 30)
        Me.LabelLeftColumnWidth.Name = "LabelLeftColumnWidth"
        Me.LabelLeftColumnWidth.Size = New System.Drawing.Size(39, 13)
        Me.LabelLeftColumnWidth.TabIndex = 4
        Me.LabelLeftColumnWidth.Text = "Width"
        '
        'nmLeftColumnWidth
        '
        Me.nmLeftColumnWidth.DecimalPlaces = 2
        Me.nmLeftColumnWidth.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.nmLeftColumnWidth.Location = New System.Drawing.Point(201, 30)
        Me.nmLeftColumnWidth.Name = "nmLeftColumnWidth"
        Me.nmLeftColumnWidth.Size = New System.Drawing.Size(104, 22)
        Me.nmLeftColumnWidth.TabIndex = 5
        '
        'GroupRightColumn
        '
        Me.GroupRightColumn.Controls.Add(Me.CheckRightColumnSameAsLeft)
        Me.GroupRightColumn.Controls.Add(Me.ButtonSelectRightColumnThermalBridge)
        Me.GroupRightColumn.Controls.Add(Me.LabelRightColumnThermalBridgeCode)
        Me.GroupRightColumn.Controls.Add(Me.Label5)
        Me.GroupRightColumn.Controls.Add(Me.TextRightColumnThermalBridgeCode)
        Me.GroupRightColumn.Controls.Add(Me.nmRightColumnThermalBridgePsi)
        Me.GroupRightColumn.Controls.Add(Me.CheckAddRightColumnThermalBridge)
        Me.GroupRightColumn.Controls.Add(Me.LabelRightColumnConstructionType)
        Me.GroupRightColumn.Controls.Add(Me.ComboRightColumnConstructionType)
        Me.GroupRightColumn.Controls.Add(Me.LabelRightColumnWidth)
        Me.GroupRightColumn.Controls.Add(Me.nmRightColumnWidth)
        Me.GroupRightColumn.Location = New System.Drawing.Point(12, 470)
        Me.GroupRightColumn.Name = "GroupRightColumn"
        Me.GroupRightColumn.Size = New System.Drawing.Size(526, 165)
        Me.GroupRightColumn.TabIndex = 96
        Me.GroupRightColumn.TabStop = False
        Me.GroupRightColumn.Text = "Right column"
        '
        'CheckRightColumnSameAsLeft
        '
        Me.CheckRightColumnSameAsLeft.AutoSize = True
        Me.CheckRightColumnSameAsLeft.Location = New System.Drawing.Point(22, 21)
        Me.CheckRightColumnSameAsLeft.Name = "CheckRightColumnSameAsLeft"
        Me.CheckRightColumnSameAsLeft.Size = New System.Drawing.Size(128, 17)
        Me.CheckRightColumnSameAsLeft.TabIndex = 31
        Me.CheckRightColumnSameAsLeft.Text = "Same as left column"
        Me.CheckRightColumnSameAsLeft.UseVisualStyleBackColor = True
        '
        'ButtonSelectRightColumnThermalBridge
        '
        Me.ButtonSelectRightColumnThermalBridge.Location = New System.Drawing.Point(482, 115)
        Me.ButtonSelectRightColumnThermalBridge.Name = "ButtonSelectRightColumnThermalBridge"
        Me.ButtonSelectRightColumnThermalBridge.Size = New System.Drawing.Size(25, 25)
        Me.ButtonSelectRightColumnThermalBridge.TabIndex = 29
        Me.ButtonSelectRightColumnThermalBridge.Text = "..."
        Me.ButtonSelectRightColumnThermalBridge.UseVisualStyleBackColor = True
        '
        'LabelRightColumnThermalBridgeCode
        '
        Me.LabelRightColumnThermalBridgeCode.AutoSize = True
        Me.LabelRightColumnThermalBridgeCode.Location = New System.Drawing.Point(323, 121)
        Me.LabelRightColumnThermalBridgeCode.Name = "LabelRightColumnThermalBridgeCode"
        Me.LabelRightColumnThermalBridgeCode.Size = New System.Drawing.Size(34, 13)
        Me.LabelRightColumnThermalBridgeCode.TabIndex = 15
        Me.LabelRightColumnThermalBridgeCode.Text = "Code"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(181, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Ψ"
        '
        'TextRightColumnThermalBridgeCode
        '
        Me.TextRightColumnThermalBridgeCode.Location = New System.Drawing.Point(389, 115)
        Me.TextRightColumnThermalBridgeCode.Name = "TextRightColumnThermalBridgeCode"
        Me.TextRightColumnThermalBridgeCode.Size = New System.Drawing.Size(86, 22)
        Me.TextRightColumnThermalBridgeCode.TabIndex = 13
        '
        'nmRightColumnThermalBridgePsi
        '
        Me.nmRightColumnThermalBridgePsi.DecimalPlaces = 2
        Me.nmRightColumnThermalBridgePsi.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.nmRightColumnThermalBridgePsi.Location = New System.Drawing.Point(203, 117)
        Me.nmRightColumnThermalBridgePsi.Name = "nmRightColumnThermalBridgePsi"
        Me.nmRightColumnThermalBridgePsi.Size = New System.Drawing.Size(104, 22)
        Me.nmRightColumnThermalBridgePsi.TabIndex = 12
        '
        'CheckAddRightColumnThermalBridge
        '
        Me.CheckAddRightColumnThermalBridge.AutoSize = True
        Me.CheckAddRightColumnThermalBridge.Location = New System.Drawing.Point(24, 117)
        Me.CheckAddRightColumnThermalBridge.Name = "CheckAddRightColumnThermalBridge"
        Me.CheckAddRightColumnThermalBridge.Size = New System.Drawing.Size(126, 17)
        Me.CheckAddRightColumnThermalBridge.TabIndex = 10
        Me.CheckAddRightColumnThermalBridge.Text = "Add thermal bridge"
        Me.CheckAddRightColumnThermalBridge.UseVisualStyleBackColor = True
        '
        'LabelRightColumnConstructionType
        '
        Me.LabelRightColumnConstructionType.AutoSize = True
        Me.LabelRightColumnConstructionType.Location = New System.Drawing.Point(21, 87)
        Me.LabelRightColumnConstructionType.Name = "LabelRightColumnConstructionType"
        Me.LabelRightColumnConstructionType.Size = New System.Drawing.Size(99, 13)
        Me.LabelRightColumnConstructionType.TabIndex = 7
        Me.LabelRightColumnConstructionType.Text = "Construction type"
        '
        'ComboRightColumnConstructionType
        '
        Me.ComboRightColumnConstructionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboRightColumnConstructionType.FormattingEnabled = True
        Me.ComboRightColumnConstructionType.Location = New System.Drawing.Point(201, 84)
        Me.ComboRightColumnConstructionType.Name = "ComboRightColumnConstructionType"
        Me.ComboRightColumnConstructionType.Size = New System.Drawing.Size(306, 21)
        Me.ComboRightColumnConstructionType.TabIndex = 6
        '
        'LabelRightColumnWidth
        '
        Me.LabelRightColumnWidth.AutoSize = True
        Me.LabelRightColumnWidth.Location = New System.Drawing.Point(21, 56)
        Me.LabelRightColumnWidth.Name = "LabelRightColumnWidth"
        Me.LabelRightColumnWidth.Size = New System.Drawing.Size(39, 13)
        Me.LabelRightColumnWidth.TabIndex = 4
        Me.LabelRightColumnWidth.Text = "Width"
        '
        'nmRightColumnWidth
        '
        Me.nmRightColumnWidth.DecimalPlaces = 2
        Me.nmRightColumnWidth.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.nmRightColumnWidth.Location = New System.Drawing.Point(201, 56)
        Me.nmRightColumnWidth.Name = "nmRightColumnWidth"
        Me.nmRightColumnWidth.Size = New System.Drawing.Size(104, 22)
        Me.nmRightColumnWidth.TabIndex = 5
        '
        'LabelWallConstructionType
        '
        Me.LabelWallConstructionType.AutoSize = True
        Me.LabelWallConstructionType.Location = New System.Drawing.Point(19, 24)
        Me.LabelWallConstructionType.Name = "LabelWallConstructionType"
        Me.LabelWallConstructionType.Size = New System.Drawing.Size(99, 13)
        Me.LabelWallConstructionType.TabIndex = 32
        Me.LabelWallConstructionType.Text = "Construction type"
        '
        'ComboWallConstructionType
        '
        Me.ComboWallConstructionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboWallConstructionType.FormattingEnabled = True
        Me.ComboWallConstructionType.Location = New System.Drawing.Point(201, 21)
        Me.ComboWallConstructionType.Name = "ComboWallConstructionType"
        Me.ComboWallConstructionType.Size = New System.Drawing.Size(304, 21)
        Me.ComboWallConstructionType.TabIndex = 31
        '
        'frmCompositeWallSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1611, 684)
        Me.Controls.Add(Me.GroupRightColumn)
        Me.Controls.Add(Me.GroupLeftColumn)
        Me.Controls.Add(Me.GroupBaseWall)
        Me.Controls.Add(Me.vd)
        Me.Controls.Add(Me.GroupBeam)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCompositeWallSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Composite wall"
        CType(Me.nmBeamHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBeam.ResumeLayout(False)
        Me.GroupBeam.PerformLayout()
        CType(Me.nmBeamThermalBridgePsi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBaseWall.ResumeLayout(False)
        Me.GroupBaseWall.PerformLayout()
        CType(Me.nmPsiRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmPsiLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmPsiBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmPsiTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLeftColumn.ResumeLayout(False)
        Me.GroupLeftColumn.PerformLayout()
        CType(Me.nmLeftColumnThermalBridgePsi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmLeftColumnWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupRightColumn.ResumeLayout(False)
        Me.GroupRightColumn.PerformLayout()
        CType(Me.nmRightColumnThermalBridgePsi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmRightColumnWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents vd As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents nmBeamHeight As NumericUpDown
    Friend WithEvents LabelBeamHeight As Label
    Friend WithEvents GroupBeam As GroupBox
    Friend WithEvents LabelBeamConstructionType As Label
    Friend WithEvents ComboBeamConstructionType As ComboBox
    Friend WithEvents LabelBeamThermalBridgeCode As Label
    Friend WithEvents LabelBeamPsi As Label
    Friend WithEvents TextBeamThermalBridgeCode As TextBox
    Friend WithEvents nmBeamThermalBridgePsi As NumericUpDown
    Friend WithEvents CheckAddBeamThermalBridge As CheckBox
    Friend WithEvents GroupBaseWall As GroupBox
    Friend WithEvents LabelCodeRight As Label
    Friend WithEvents LabelPsiRight As Label
    Friend WithEvents CheckRight As CheckBox
    Friend WithEvents TextCodeRight As TextBox
    Friend WithEvents nmPsiRight As NumericUpDown
    Friend WithEvents LabelCodeLeft As Label
    Friend WithEvents LabelPsiLeft As Label
    Friend WithEvents CheckLeft As CheckBox
    Friend WithEvents TextCodeLeft As TextBox
    Friend WithEvents nmPsiLeft As NumericUpDown
    Friend WithEvents LabelCodeBottom As Label
    Friend WithEvents LabelPsiBottom As Label
    Friend WithEvents CheckBottom As CheckBox
    Friend WithEvents TextCodeBottom As TextBox
    Friend WithEvents nmPsiBottom As NumericUpDown
    Friend WithEvents LabelTopCode As Label
    Friend WithEvents LabelTopPsi As Label
    Friend WithEvents CheckTop As CheckBox
    Friend WithEvents TextCodeTop As TextBox
    Friend WithEvents nmPsiTop As NumericUpDown
    Friend WithEvents GroupLeftColumn As GroupBox
    Friend WithEvents LabelLeftColumnThermalBridgeCode As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TextLeftColumnThermalBridgeCode As TextBox
    Friend WithEvents nmLeftColumnThermalBridgePsi As NumericUpDown
    Friend WithEvents CheckAddLeftColumnThermalBridge As CheckBox
    Friend WithEvents LabelLeftColumnConstructionType As Label
    Friend WithEvents ComboLeftColumnConstructionType As ComboBox
    Friend WithEvents LabelLeftColumnWidth As Label
    Friend WithEvents nmLeftColumnWidth As NumericUpDown
    Friend WithEvents GroupRightColumn As GroupBox
    Friend WithEvents LabelRightColumnThermalBridgeCode As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents TextRightColumnThermalBridgeCode As TextBox
    Friend WithEvents nmRightColumnThermalBridgePsi As NumericUpDown
    Friend WithEvents CheckAddRightColumnThermalBridge As CheckBox
    Friend WithEvents LabelRightColumnConstructionType As Label
    Friend WithEvents ComboRightColumnConstructionType As ComboBox
    Friend WithEvents LabelRightColumnWidth As Label
    Friend WithEvents nmRightColumnWidth As NumericUpDown
    Friend WithEvents ButtonSelectBeamThermalBridge As Button
    Friend WithEvents ButtonSelectRightThermalBridge As Button
    Friend WithEvents ButtonSelectLeftThermalBridge As Button
    Friend WithEvents ButtonSelectBottomThermalBridge As Button
    Friend WithEvents ButtonSelectTopThermalBridge As Button
    Friend WithEvents ButtonSelectLeftColumnThermalBridge As Button
    Friend WithEvents CheckRightColumnSameAsLeft As CheckBox
    Friend WithEvents ButtonSelectRightColumnThermalBridge As Button
    Friend WithEvents LabelWallConstructionType As Label
    Friend WithEvents ComboWallConstructionType As ComboBox
End Class
End Namespace
