Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlRigidPipingSettings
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
        Me.Group3DPipesColor = New System.Windows.Forms.GroupBox()
        Me.optPipeFluidColor = New System.Windows.Forms.RadioButton()
        Me.optPipeNaturalColor = New System.Windows.Forms.RadioButton()
        Me.Group3DPipeFittingssColor = New System.Windows.Forms.GroupBox()
        Me.optPipeFittingFluidColor = New System.Windows.Forms.RadioButton()
        Me.optPipeFittingNaturalColor = New System.Windows.Forms.RadioButton()
        Me.GroupFluidColorForPipesIn3DEditor = New System.Windows.Forms.GroupBox()
        Me.GroupDrainage = New System.Windows.Forms.GroupBox()
        Me.GroupDomesticWater = New System.Windows.Forms.GroupBox()
        Me.LabelDomesticHotWater = New System.Windows.Forms.Label()
        Me.btnDomesticHotWaterFluidColor = New System.Windows.Forms.Button()
        Me.LabelDomesticColdWater = New System.Windows.Forms.Label()
        Me.btnDomesticColdWaterFluidColor = New System.Windows.Forms.Button()
        Me.GroupHeating = New System.Windows.Forms.GroupBox()
        Me.LabelHeatingWaterReturn = New System.Windows.Forms.Label()
        Me.btnHeatingWaterReturnFluidColor = New System.Windows.Forms.Button()
        Me.LabelHeatingWaterSupply = New System.Windows.Forms.Label()
        Me.btnHeatingWaterSupplyFluidColor = New System.Windows.Forms.Button()
        Me.GroupViewOfRigidPipesIn3DEditor = New System.Windows.Forms.GroupBox()
        Me.Group3DPipesGeometry = New System.Windows.Forms.GroupBox()
        Me.optSimplePolylineWithThickness = New System.Windows.Forms.RadioButton()
        Me.optCylinderWithPolyfaces = New System.Windows.Forms.RadioButton()
        Me.LabelWasteWater = New System.Windows.Forms.Label()
        Me.btnWasteWaterFluidColor = New System.Windows.Forms.Button()
        Me.LabelRainWater = New System.Windows.Forms.Label()
        Me.btnRainWaterFluidColor = New System.Windows.Forms.Button()
        Me.Group3DPipesColor.SuspendLayout()
        Me.Group3DPipeFittingssColor.SuspendLayout()
        Me.GroupFluidColorForPipesIn3DEditor.SuspendLayout()
        Me.GroupDrainage.SuspendLayout()
        Me.GroupDomesticWater.SuspendLayout()
        Me.GroupHeating.SuspendLayout()
        Me.GroupViewOfRigidPipesIn3DEditor.SuspendLayout()
        Me.Group3DPipesGeometry.SuspendLayout()
        Me.SuspendLayout()
        '
        'Group3DPipesColor
        '
        Me.Group3DPipesColor.Controls.Add(Me.optPipeFluidColor)
        Me.Group3DPipesColor.Controls.Add(Me.optPipeNaturalColor)
        Me.Group3DPipesColor.ForeColor = System.Drawing.Color.Blue
        Me.Group3DPipesColor.Location = New System.Drawing.Point(6, 26)
        Me.Group3DPipesColor.Name = "Group3DPipesColor"
        Me.Group3DPipesColor.Size = New System.Drawing.Size(229, 98)
        Me.Group3DPipesColor.TabIndex = 0
        Me.Group3DPipesColor.TabStop = False
        Me.Group3DPipesColor.Text = "Χρώμα σχεδίασης 3D σωλήνων"
        '
        'optPipeFluidColor
        '
        Me.optPipeFluidColor.AutoSize = True
        Me.optPipeFluidColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPipeFluidColor.Location = New System.Drawing.Point(14, 61)
        Me.optPipeFluidColor.Name = "optPipeFluidColor"
        Me.optPipeFluidColor.Size = New System.Drawing.Size(147, 17)
        Me.optPipeFluidColor.TabIndex = 1
        Me.optPipeFluidColor.TabStop = True
        Me.optPipeFluidColor.Tag = "table=PipeSettings column=RigidPipe3DColor value=2"
        Me.optPipeFluidColor.Text = "Χρώμα ρευστού σωλήνα"
        Me.optPipeFluidColor.UseVisualStyleBackColor = True
        '
        'optPipeNaturalColor
        '
        Me.optPipeNaturalColor.AutoSize = True
        Me.optPipeNaturalColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPipeNaturalColor.Location = New System.Drawing.Point(14, 28)
        Me.optPipeNaturalColor.Name = "optPipeNaturalColor"
        Me.optPipeNaturalColor.Size = New System.Drawing.Size(140, 17)
        Me.optPipeNaturalColor.TabIndex = 0
        Me.optPipeNaturalColor.TabStop = True
        Me.optPipeNaturalColor.Tag = "table=PipeSettings column=RigidPipe3DColor value=1"
        Me.optPipeNaturalColor.Text = "Φυσικό χρώμα σωλήνα"
        Me.optPipeNaturalColor.UseVisualStyleBackColor = True
        '
        'Group3DPipeFittingssColor
        '
        Me.Group3DPipeFittingssColor.Controls.Add(Me.optPipeFittingFluidColor)
        Me.Group3DPipeFittingssColor.Controls.Add(Me.optPipeFittingNaturalColor)
        Me.Group3DPipeFittingssColor.ForeColor = System.Drawing.Color.Blue
        Me.Group3DPipeFittingssColor.Location = New System.Drawing.Point(244, 26)
        Me.Group3DPipeFittingssColor.Name = "Group3DPipeFittingssColor"
        Me.Group3DPipeFittingssColor.Size = New System.Drawing.Size(262, 98)
        Me.Group3DPipeFittingssColor.TabIndex = 1
        Me.Group3DPipeFittingssColor.TabStop = False
        Me.Group3DPipeFittingssColor.Text = "Χρώμα σχεδίασης 3D εξαρτημάτων σωλήνων"
        '
        'optPipeFittingFluidColor
        '
        Me.optPipeFittingFluidColor.AutoSize = True
        Me.optPipeFittingFluidColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPipeFittingFluidColor.Location = New System.Drawing.Point(14, 61)
        Me.optPipeFittingFluidColor.Name = "optPipeFittingFluidColor"
        Me.optPipeFittingFluidColor.Size = New System.Drawing.Size(218, 17)
        Me.optPipeFittingFluidColor.TabIndex = 1
        Me.optPipeFittingFluidColor.TabStop = True
        Me.optPipeFittingFluidColor.Tag = "table=PipeSettings column=PipeFitting3DColor value=2"
        Me.optPipeFittingFluidColor.Text = "Χρώμα ρευστού αξαρτήματος σωλήνα"
        Me.optPipeFittingFluidColor.UseVisualStyleBackColor = True
        '
        'optPipeFittingNaturalColor
        '
        Me.optPipeFittingNaturalColor.AutoSize = True
        Me.optPipeFittingNaturalColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPipeFittingNaturalColor.Location = New System.Drawing.Point(14, 28)
        Me.optPipeFittingNaturalColor.Name = "optPipeFittingNaturalColor"
        Me.optPipeFittingNaturalColor.Size = New System.Drawing.Size(212, 17)
        Me.optPipeFittingNaturalColor.TabIndex = 0
        Me.optPipeFittingNaturalColor.TabStop = True
        Me.optPipeFittingNaturalColor.Tag = "table=PipeSettings column=PipeFitting3DColor value=1"
        Me.optPipeFittingNaturalColor.Text = "Φυσικό χρώμα εξαρτημάτων σωλήνα"
        Me.optPipeFittingNaturalColor.UseVisualStyleBackColor = True
        '
        'GroupFluidColorForPipesIn3DEditor
        '
        Me.GroupFluidColorForPipesIn3DEditor.Controls.Add(Me.GroupDrainage)
        Me.GroupFluidColorForPipesIn3DEditor.Controls.Add(Me.GroupDomesticWater)
        Me.GroupFluidColorForPipesIn3DEditor.Controls.Add(Me.GroupHeating)
        Me.GroupFluidColorForPipesIn3DEditor.ForeColor = System.Drawing.Color.Blue
        Me.GroupFluidColorForPipesIn3DEditor.Location = New System.Drawing.Point(3, 172)
        Me.GroupFluidColorForPipesIn3DEditor.Name = "GroupFluidColorForPipesIn3DEditor"
        Me.GroupFluidColorForPipesIn3DEditor.Size = New System.Drawing.Size(919, 149)
        Me.GroupFluidColorForPipesIn3DEditor.TabIndex = 2
        Me.GroupFluidColorForPipesIn3DEditor.TabStop = False
        Me.GroupFluidColorForPipesIn3DEditor.Text = "Χρώμα ρευστού  για τη σχεδίαση 3D σωληνώσεων"
        '
        'GroupDrainage
        '
        Me.GroupDrainage.Controls.Add(Me.LabelWasteWater)
        Me.GroupDrainage.Controls.Add(Me.btnWasteWaterFluidColor)
        Me.GroupDrainage.Controls.Add(Me.LabelRainWater)
        Me.GroupDrainage.Controls.Add(Me.btnRainWaterFluidColor)
        Me.GroupDrainage.ForeColor = System.Drawing.Color.Blue
        Me.GroupDrainage.Location = New System.Drawing.Point(566, 19)
        Me.GroupDrainage.Name = "GroupDrainage"
        Me.GroupDrainage.Size = New System.Drawing.Size(250, 93)
        Me.GroupDrainage.TabIndex = 111
        Me.GroupDrainage.TabStop = False
        Me.GroupDrainage.Text = "Αποχέτευση"
        '
        'GroupDomesticWater
        '
        Me.GroupDomesticWater.Controls.Add(Me.LabelDomesticHotWater)
        Me.GroupDomesticWater.Controls.Add(Me.btnDomesticHotWaterFluidColor)
        Me.GroupDomesticWater.Controls.Add(Me.LabelDomesticColdWater)
        Me.GroupDomesticWater.Controls.Add(Me.btnDomesticColdWaterFluidColor)
        Me.GroupDomesticWater.ForeColor = System.Drawing.Color.Blue
        Me.GroupDomesticWater.Location = New System.Drawing.Point(305, 19)
        Me.GroupDomesticWater.Name = "GroupDomesticWater"
        Me.GroupDomesticWater.Size = New System.Drawing.Size(255, 93)
        Me.GroupDomesticWater.TabIndex = 110
        Me.GroupDomesticWater.TabStop = False
        Me.GroupDomesticWater.Text = "Νερό χρήσης"
        '
        'LabelDomesticHotWater
        '
        Me.LabelDomesticHotWater.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDomesticHotWater.Location = New System.Drawing.Point(5, 21)
        Me.LabelDomesticHotWater.Name = "LabelDomesticHotWater"
        Me.LabelDomesticHotWater.Size = New System.Drawing.Size(164, 20)
        Me.LabelDomesticHotWater.TabIndex = 112
        Me.LabelDomesticHotWater.Text = "Ζεστό Νερό Χρήσης (ΖΝΧ)"
        Me.LabelDomesticHotWater.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDomesticHotWaterFluidColor
        '
        Me.btnDomesticHotWaterFluidColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDomesticHotWaterFluidColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDomesticHotWaterFluidColor.Location = New System.Drawing.Point(175, 19)
        Me.btnDomesticHotWaterFluidColor.Name = "btnDomesticHotWaterFluidColor"
        Me.btnDomesticHotWaterFluidColor.Size = New System.Drawing.Size(64, 25)
        Me.btnDomesticHotWaterFluidColor.TabIndex = 111
        Me.btnDomesticHotWaterFluidColor.UseVisualStyleBackColor = True
        '
        'LabelDomesticColdWater
        '
        Me.LabelDomesticColdWater.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDomesticColdWater.Location = New System.Drawing.Point(5, 52)
        Me.LabelDomesticColdWater.Name = "LabelDomesticColdWater"
        Me.LabelDomesticColdWater.Size = New System.Drawing.Size(164, 20)
        Me.LabelDomesticColdWater.TabIndex = 110
        Me.LabelDomesticColdWater.Text = "Κρύο Νερό Χρήσης (ΚΝΧ)"
        Me.LabelDomesticColdWater.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDomesticColdWaterFluidColor
        '
        Me.btnDomesticColdWaterFluidColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDomesticColdWaterFluidColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDomesticColdWaterFluidColor.Location = New System.Drawing.Point(175, 50)
        Me.btnDomesticColdWaterFluidColor.Name = "btnDomesticColdWaterFluidColor"
        Me.btnDomesticColdWaterFluidColor.Size = New System.Drawing.Size(64, 25)
        Me.btnDomesticColdWaterFluidColor.TabIndex = 109
        Me.btnDomesticColdWaterFluidColor.UseVisualStyleBackColor = True
        '
        'GroupHeating
        '
        Me.GroupHeating.Controls.Add(Me.LabelHeatingWaterReturn)
        Me.GroupHeating.Controls.Add(Me.btnHeatingWaterReturnFluidColor)
        Me.GroupHeating.Controls.Add(Me.LabelHeatingWaterSupply)
        Me.GroupHeating.Controls.Add(Me.btnHeatingWaterSupplyFluidColor)
        Me.GroupHeating.ForeColor = System.Drawing.Color.Blue
        Me.GroupHeating.Location = New System.Drawing.Point(12, 19)
        Me.GroupHeating.Name = "GroupHeating"
        Me.GroupHeating.Size = New System.Drawing.Size(276, 93)
        Me.GroupHeating.TabIndex = 109
        Me.GroupHeating.TabStop = False
        Me.GroupHeating.Text = "Θέρμανση"
        '
        'LabelHeatingWaterReturn
        '
        Me.LabelHeatingWaterReturn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelHeatingWaterReturn.Location = New System.Drawing.Point(6, 52)
        Me.LabelHeatingWaterReturn.Name = "LabelHeatingWaterReturn"
        Me.LabelHeatingWaterReturn.Size = New System.Drawing.Size(164, 20)
        Me.LabelHeatingWaterReturn.TabIndex = 108
        Me.LabelHeatingWaterReturn.Text = "Νερό θέρμανσης - Επιστροφή"
        Me.LabelHeatingWaterReturn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnHeatingWaterReturnFluidColor
        '
        Me.btnHeatingWaterReturnFluidColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnHeatingWaterReturnFluidColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHeatingWaterReturnFluidColor.Location = New System.Drawing.Point(193, 47)
        Me.btnHeatingWaterReturnFluidColor.Name = "btnHeatingWaterReturnFluidColor"
        Me.btnHeatingWaterReturnFluidColor.Size = New System.Drawing.Size(64, 25)
        Me.btnHeatingWaterReturnFluidColor.TabIndex = 107
        Me.btnHeatingWaterReturnFluidColor.UseVisualStyleBackColor = True
        '
        'LabelHeatingWaterSupply
        '
        Me.LabelHeatingWaterSupply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelHeatingWaterSupply.Location = New System.Drawing.Point(6, 17)
        Me.LabelHeatingWaterSupply.Name = "LabelHeatingWaterSupply"
        Me.LabelHeatingWaterSupply.Size = New System.Drawing.Size(181, 20)
        Me.LabelHeatingWaterSupply.TabIndex = 106
        Me.LabelHeatingWaterSupply.Text = "Νερό θέρμανσης - προσαγωγή"
        Me.LabelHeatingWaterSupply.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnHeatingWaterSupplyFluidColor
        '
        Me.btnHeatingWaterSupplyFluidColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnHeatingWaterSupplyFluidColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHeatingWaterSupplyFluidColor.Location = New System.Drawing.Point(193, 15)
        Me.btnHeatingWaterSupplyFluidColor.Name = "btnHeatingWaterSupplyFluidColor"
        Me.btnHeatingWaterSupplyFluidColor.Size = New System.Drawing.Size(64, 25)
        Me.btnHeatingWaterSupplyFluidColor.TabIndex = 105
        Me.btnHeatingWaterSupplyFluidColor.UseVisualStyleBackColor = True
        '
        'GroupViewOfRigidPipesIn3DEditor
        '
        Me.GroupViewOfRigidPipesIn3DEditor.Controls.Add(Me.Group3DPipesGeometry)
        Me.GroupViewOfRigidPipesIn3DEditor.Controls.Add(Me.Group3DPipesColor)
        Me.GroupViewOfRigidPipesIn3DEditor.Controls.Add(Me.Group3DPipeFittingssColor)
        Me.GroupViewOfRigidPipesIn3DEditor.ForeColor = System.Drawing.Color.Blue
        Me.GroupViewOfRigidPipesIn3DEditor.Location = New System.Drawing.Point(9, 14)
        Me.GroupViewOfRigidPipesIn3DEditor.Name = "GroupViewOfRigidPipesIn3DEditor"
        Me.GroupViewOfRigidPipesIn3DEditor.Size = New System.Drawing.Size(913, 131)
        Me.GroupViewOfRigidPipesIn3DEditor.TabIndex = 3
        Me.GroupViewOfRigidPipesIn3DEditor.TabStop = False
        Me.GroupViewOfRigidPipesIn3DEditor.Text = "Εμφάνιση ευθύγραμμων σωλήνων στον 3D σχεδιογράφο"
        '
        'Group3DPipesGeometry
        '
        Me.Group3DPipesGeometry.Controls.Add(Me.optSimplePolylineWithThickness)
        Me.Group3DPipesGeometry.Controls.Add(Me.optCylinderWithPolyfaces)
        Me.Group3DPipesGeometry.ForeColor = System.Drawing.Color.Blue
        Me.Group3DPipesGeometry.Location = New System.Drawing.Point(527, 26)
        Me.Group3DPipesGeometry.Name = "Group3DPipesGeometry"
        Me.Group3DPipesGeometry.Size = New System.Drawing.Size(262, 98)
        Me.Group3DPipesGeometry.TabIndex = 2
        Me.Group3DPipesGeometry.TabStop = False
        Me.Group3DPipesGeometry.Text = "Γεωμετρία σχεδίασης 3D σωλήνων"
        '
        'optSimplePolylineWithThickness
        '
        Me.optSimplePolylineWithThickness.AutoSize = True
        Me.optSimplePolylineWithThickness.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSimplePolylineWithThickness.Location = New System.Drawing.Point(14, 61)
        Me.optSimplePolylineWithThickness.Name = "optSimplePolylineWithThickness"
        Me.optSimplePolylineWithThickness.Size = New System.Drawing.Size(162, 17)
        Me.optSimplePolylineWithThickness.TabIndex = 1
        Me.optSimplePolylineWithThickness.TabStop = True
        Me.optSimplePolylineWithThickness.Tag = "table=PipeSettings column=RigidPipe3DGeometry value=2"
        Me.optSimplePolylineWithThickness.Text = "Απλή Πολυγραμμή με πάχος"
        Me.optSimplePolylineWithThickness.UseVisualStyleBackColor = True
        '
        'optCylinderWithPolyfaces
        '
        Me.optCylinderWithPolyfaces.AutoSize = True
        Me.optCylinderWithPolyfaces.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCylinderWithPolyfaces.Location = New System.Drawing.Point(14, 28)
        Me.optCylinderWithPolyfaces.Name = "optCylinderWithPolyfaces"
        Me.optCylinderWithPolyfaces.Size = New System.Drawing.Size(187, 17)
        Me.optCylinderWithPolyfaces.TabIndex = 0
        Me.optCylinderWithPolyfaces.TabStop = True
        Me.optCylinderWithPolyfaces.Tag = "table=PipeSettings column=RigidPipe3DGeometry value=1"
        Me.optCylinderWithPolyfaces.Text = "Κύλινδρος με πολλές επιφάνειες"
        Me.optCylinderWithPolyfaces.UseVisualStyleBackColor = True
        '
        'LabelWasteWater
        '
        Me.LabelWasteWater.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelWasteWater.Location = New System.Drawing.Point(8, 20)
        Me.LabelWasteWater.Name = "LabelWasteWater"
        Me.LabelWasteWater.Size = New System.Drawing.Size(164, 20)
        Me.LabelWasteWater.TabIndex = 116
        Me.LabelWasteWater.Text = "Ακαθάρτων"
        Me.LabelWasteWater.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnWasteWaterFluidColor
        '
        Me.btnWasteWaterFluidColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnWasteWaterFluidColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnWasteWaterFluidColor.Location = New System.Drawing.Point(178, 18)
        Me.btnWasteWaterFluidColor.Name = "btnWasteWaterFluidColor"
        Me.btnWasteWaterFluidColor.Size = New System.Drawing.Size(64, 25)
        Me.btnWasteWaterFluidColor.TabIndex = 115
        Me.btnWasteWaterFluidColor.UseVisualStyleBackColor = True
        '
        'LabelRainWater
        '
        Me.LabelRainWater.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelRainWater.Location = New System.Drawing.Point(8, 51)
        Me.LabelRainWater.Name = "LabelRainWater"
        Me.LabelRainWater.Size = New System.Drawing.Size(164, 20)
        Me.LabelRainWater.TabIndex = 114
        Me.LabelRainWater.Text = "Ομβρίων"
        Me.LabelRainWater.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnRainWaterFluidColor
        '
        Me.btnRainWaterFluidColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRainWaterFluidColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRainWaterFluidColor.Location = New System.Drawing.Point(178, 49)
        Me.btnRainWaterFluidColor.Name = "btnRainWaterFluidColor"
        Me.btnRainWaterFluidColor.Size = New System.Drawing.Size(64, 25)
        Me.btnRainWaterFluidColor.TabIndex = 113
        Me.btnRainWaterFluidColor.UseVisualStyleBackColor = True
        '
        'pnlRigidPipingSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.GroupViewOfRigidPipesIn3DEditor)
        Me.Controls.Add(Me.GroupFluidColorForPipesIn3DEditor)
        Me.Name = "pnlRigidPipingSettings"
        Me.Size = New System.Drawing.Size(1040, 625)
        Me.Group3DPipesColor.ResumeLayout(False)
        Me.Group3DPipesColor.PerformLayout()
        Me.Group3DPipeFittingssColor.ResumeLayout(False)
        Me.Group3DPipeFittingssColor.PerformLayout()
        Me.GroupFluidColorForPipesIn3DEditor.ResumeLayout(False)
        Me.GroupDrainage.ResumeLayout(False)
        Me.GroupDomesticWater.ResumeLayout(False)
        Me.GroupHeating.ResumeLayout(False)
        Me.GroupViewOfRigidPipesIn3DEditor.ResumeLayout(False)
        Me.Group3DPipesGeometry.ResumeLayout(False)
        Me.Group3DPipesGeometry.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Group3DPipesColor As GroupBox
    Friend WithEvents optPipeFluidColor As RadioButton
    Friend WithEvents optPipeNaturalColor As RadioButton
    Friend WithEvents Group3DPipeFittingssColor As GroupBox
    Friend WithEvents optPipeFittingFluidColor As RadioButton
    Friend WithEvents optPipeFittingNaturalColor As RadioButton
    Friend WithEvents GroupFluidColorForPipesIn3DEditor As GroupBox
    Friend WithEvents GroupDrainage As GroupBox
    Friend WithEvents GroupDomesticWater As GroupBox
    Friend WithEvents LabelDomesticHotWater As Label
    Friend WithEvents btnDomesticHotWaterFluidColor As Button
    Friend WithEvents LabelDomesticColdWater As Label
    Friend WithEvents btnDomesticColdWaterFluidColor As Button
    Friend WithEvents GroupHeating As GroupBox
    Friend WithEvents LabelHeatingWaterReturn As Label
    Friend WithEvents btnHeatingWaterReturnFluidColor As Button
    Friend WithEvents LabelHeatingWaterSupply As Label
    Friend WithEvents btnHeatingWaterSupplyFluidColor As Button
    Friend WithEvents GroupViewOfRigidPipesIn3DEditor As GroupBox
    Friend WithEvents Group3DPipesGeometry As GroupBox
    Friend WithEvents optSimplePolylineWithThickness As RadioButton
    Friend WithEvents optCylinderWithPolyfaces As RadioButton
    Friend WithEvents LabelWasteWater As Label
    Friend WithEvents btnWasteWaterFluidColor As Button
    Friend WithEvents LabelRainWater As Label
    Friend WithEvents btnRainWaterFluidColor As Button
End Class
End Namespace
