Namespace Products.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRadiatorWizard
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.LabelWarning = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.labelSymbolW_45 = New System.Windows.Forms.Label()
        Me.labelSymbolW_55 = New System.Windows.Forms.Label()
        Me.labelSymbolW_70 = New System.Windows.Forms.Label()
        Me.labelSymbolW_90 = New System.Windows.Forms.Label()
        Me.labelSymbolW_75 = New System.Windows.Forms.Label()
        Me.NumericHeatOutput22 = New System.Windows.Forms.NumericUpDown()
        Me.NumericHeatOutput30 = New System.Windows.Forms.NumericUpDown()
        Me.NumericHeatOutput42 = New System.Windows.Forms.NumericUpDown()
        Me.NumericHeatOutput50 = New System.Windows.Forms.NumericUpDown()
        Me.NumericHeatOutput60 = New System.Windows.Forms.NumericUpDown()
        Me.NumericWaterContent = New System.Windows.Forms.NumericUpDown()
        Me.LabelWaterContent = New System.Windows.Forms.Label()
        Me.NumericWeight = New System.Windows.Forms.NumericUpDown()
        Me.LabelWeight = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.NumericMuffWall = New System.Windows.Forms.NumericUpDown()
        Me.LabelMuffWall = New System.Windows.Forms.Label()
        Me.NumericDepth = New System.Windows.Forms.NumericUpDown()
        Me.LabelDepth = New System.Windows.Forms.Label()
        Me.NumericHeight = New System.Windows.Forms.NumericUpDown()
        Me.LabelHeight = New System.Windows.Forms.Label()
        Me.GroupPort4 = New System.Windows.Forms.GroupBox()
        Me.NumericPort4z = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol4Z = New System.Windows.Forms.Label()
        Me.NumericPort4y = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol4Y = New System.Windows.Forms.Label()
        Me.NumericPort4x = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol4X = New System.Windows.Forms.Label()
        Me.GroupPort2 = New System.Windows.Forms.GroupBox()
        Me.NumericPort2z = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol2Z = New System.Windows.Forms.Label()
        Me.NumericPort2y = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol2Y = New System.Windows.Forms.Label()
        Me.NumericPort2x = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol2X = New System.Windows.Forms.Label()
        Me.GroupPort3 = New System.Windows.Forms.GroupBox()
        Me.NumericPort3z = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol3Z = New System.Windows.Forms.Label()
        Me.NumericPort3y = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol3Y = New System.Windows.Forms.Label()
        Me.NumericPort3x = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol3X = New System.Windows.Forms.Label()
        Me.GroupPort1 = New System.Windows.Forms.GroupBox()
        Me.NumericPort1z = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol1Z = New System.Windows.Forms.Label()
        Me.NumericPort1y = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol1Y = New System.Windows.Forms.Label()
        Me.NumericPort1x = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol1X = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TextWithModelName = New System.Windows.Forms.TextBox()
        Me.LabelWith = New System.Windows.Forms.Label()
        Me.TextReplaceModelName = New System.Windows.Forms.TextBox()
        Me.LabelReplace = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TextWithCatalogueNo = New System.Windows.Forms.TextBox()
        Me.LabelWith2 = New System.Windows.Forms.Label()
        Me.TextReplaceCatalogueNo = New System.Windows.Forms.TextBox()
        Me.LabelReplace2 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupPort6 = New System.Windows.Forms.GroupBox()
        Me.cbPort6ThreadType = New System.Windows.Forms.ComboBox()
        Me.cbPort6DNViewUnit = New System.Windows.Forms.ComboBox()
        Me.NumericPort6z = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol6Z = New System.Windows.Forms.Label()
        Me.NumericPort6y = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol6Y = New System.Windows.Forms.Label()
        Me.NumericPort6x = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol6X = New System.Windows.Forms.Label()
        Me.GroupPort5 = New System.Windows.Forms.GroupBox()
        Me.cbPort5ThreadType = New System.Windows.Forms.ComboBox()
        Me.cbPort5DNViewUnit = New System.Windows.Forms.ComboBox()
        Me.NumericPort5z = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol5Z = New System.Windows.Forms.Label()
        Me.NumericPort5y = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol5Y = New System.Windows.Forms.Label()
        Me.NumericPort5x = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol5X = New System.Windows.Forms.Label()
        Me.ProductDataSheet = New System.Windows.Forms.TextBox()
        Me.LabelSymbolProduct = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericHeatOutput22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericHeatOutput30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericHeatOutput42, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericHeatOutput50, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericHeatOutput60, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericWaterContent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericWeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.NumericMuffWall, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericDepth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPort4.SuspendLayout()
        CType(Me.NumericPort4z, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericPort4y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericPort4x, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPort2.SuspendLayout()
        CType(Me.NumericPort2z, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericPort2y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericPort2x, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPort3.SuspendLayout()
        CType(Me.NumericPort3z, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericPort3y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericPort3x, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPort1.SuspendLayout()
        CType(Me.NumericPort1z, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericPort1y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericPort1x, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupPort6.SuspendLayout()
        CType(Me.NumericPort6z, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericPort6y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericPort6x, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPort5.SuspendLayout()
        CType(Me.NumericPort5z, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericPort5y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericPort5x, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(803, 504)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(286, 36)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(4, 4)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(135, 28)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(170, 4)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(89, 28)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'LabelWarning
        '
        Me.LabelWarning.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelWarning.BackColor = System.Drawing.Color.GreenYellow
        Me.LabelWarning.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelWarning.ForeColor = System.Drawing.Color.Red
        Me.LabelWarning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelWarning.Location = New System.Drawing.Point(12, 330)
        Me.LabelWarning.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelWarning.Name = "LabelWarning"
        Me.LabelWarning.Size = New System.Drawing.Size(388, 52)
        Me.LabelWarning.TabIndex = 7
        Me.LabelWarning.Text = "Zero values are ignored"
        Me.LabelWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.NumericWaterContent)
        Me.GroupBox1.Controls.Add(Me.LabelWaterContent)
        Me.GroupBox1.Controls.Add(Me.NumericWeight)
        Me.GroupBox1.Controls.Add(Me.LabelWeight)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(386, 306)
        Me.GroupBox1.TabIndex = 41
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Values that are multiplied by each radiator model length"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.labelSymbolW_45)
        Me.GroupBox2.Controls.Add(Me.labelSymbolW_55)
        Me.GroupBox2.Controls.Add(Me.labelSymbolW_70)
        Me.GroupBox2.Controls.Add(Me.labelSymbolW_90)
        Me.GroupBox2.Controls.Add(Me.labelSymbolW_75)
        Me.GroupBox2.Controls.Add(Me.NumericHeatOutput22)
        Me.GroupBox2.Controls.Add(Me.NumericHeatOutput30)
        Me.GroupBox2.Controls.Add(Me.NumericHeatOutput42)
        Me.GroupBox2.Controls.Add(Me.NumericHeatOutput50)
        Me.GroupBox2.Controls.Add(Me.NumericHeatOutput60)
        Me.GroupBox2.Location = New System.Drawing.Point(23, 29)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(349, 191)
        Me.GroupBox2.TabIndex = 55
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Heat output (W/m)"
        '
        'labelSymbolW_45
        '
        Me.labelSymbolW_45.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolW_45.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolW_45.Location = New System.Drawing.Point(7, 153)
        Me.labelSymbolW_45.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolW_45.Name = "labelSymbolW_45"
        Me.labelSymbolW_45.Size = New System.Drawing.Size(217, 25)
        Me.labelSymbolW_45.TabIndex = 64
        Me.labelSymbolW_45.Text = "45/40/20 C"
        Me.labelSymbolW_45.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolW_55
        '
        Me.labelSymbolW_55.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolW_55.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolW_55.Location = New System.Drawing.Point(7, 120)
        Me.labelSymbolW_55.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolW_55.Name = "labelSymbolW_55"
        Me.labelSymbolW_55.Size = New System.Drawing.Size(217, 25)
        Me.labelSymbolW_55.TabIndex = 63
        Me.labelSymbolW_55.Text = "55/45/20 C"
        Me.labelSymbolW_55.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolW_70
        '
        Me.labelSymbolW_70.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolW_70.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolW_70.Location = New System.Drawing.Point(7, 88)
        Me.labelSymbolW_70.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolW_70.Name = "labelSymbolW_70"
        Me.labelSymbolW_70.Size = New System.Drawing.Size(217, 25)
        Me.labelSymbolW_70.TabIndex = 62
        Me.labelSymbolW_70.Text = "70/55/20 C"
        Me.labelSymbolW_70.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolW_90
        '
        Me.labelSymbolW_90.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolW_90.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolW_90.Location = New System.Drawing.Point(7, 23)
        Me.labelSymbolW_90.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolW_90.Name = "labelSymbolW_90"
        Me.labelSymbolW_90.Size = New System.Drawing.Size(217, 25)
        Me.labelSymbolW_90.TabIndex = 61
        Me.labelSymbolW_90.Text = "90/70/20 C"
        Me.labelSymbolW_90.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolW_75
        '
        Me.labelSymbolW_75.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolW_75.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolW_75.Location = New System.Drawing.Point(7, 57)
        Me.labelSymbolW_75.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolW_75.Name = "labelSymbolW_75"
        Me.labelSymbolW_75.Size = New System.Drawing.Size(217, 25)
        Me.labelSymbolW_75.TabIndex = 60
        Me.labelSymbolW_75.Text = "75/65/20 C"
        Me.labelSymbolW_75.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericHeatOutput22
        '
        Me.NumericHeatOutput22.Location = New System.Drawing.Point(232, 154)
        Me.NumericHeatOutput22.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericHeatOutput22.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericHeatOutput22.Name = "NumericHeatOutput22"
        Me.NumericHeatOutput22.Size = New System.Drawing.Size(75, 22)
        Me.NumericHeatOutput22.TabIndex = 59
        '
        'NumericHeatOutput30
        '
        Me.NumericHeatOutput30.Location = New System.Drawing.Point(232, 122)
        Me.NumericHeatOutput30.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericHeatOutput30.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericHeatOutput30.Name = "NumericHeatOutput30"
        Me.NumericHeatOutput30.Size = New System.Drawing.Size(75, 22)
        Me.NumericHeatOutput30.TabIndex = 58
        '
        'NumericHeatOutput42
        '
        Me.NumericHeatOutput42.Location = New System.Drawing.Point(232, 90)
        Me.NumericHeatOutput42.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericHeatOutput42.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericHeatOutput42.Name = "NumericHeatOutput42"
        Me.NumericHeatOutput42.Size = New System.Drawing.Size(75, 22)
        Me.NumericHeatOutput42.TabIndex = 57
        '
        'NumericHeatOutput50
        '
        Me.NumericHeatOutput50.Location = New System.Drawing.Point(232, 58)
        Me.NumericHeatOutput50.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericHeatOutput50.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericHeatOutput50.Name = "NumericHeatOutput50"
        Me.NumericHeatOutput50.Size = New System.Drawing.Size(75, 22)
        Me.NumericHeatOutput50.TabIndex = 56
        '
        'NumericHeatOutput60
        '
        Me.NumericHeatOutput60.Location = New System.Drawing.Point(232, 26)
        Me.NumericHeatOutput60.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericHeatOutput60.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericHeatOutput60.Name = "NumericHeatOutput60"
        Me.NumericHeatOutput60.Size = New System.Drawing.Size(75, 22)
        Me.NumericHeatOutput60.TabIndex = 55
        '
        'NumericWaterContent
        '
        Me.NumericWaterContent.DecimalPlaces = 2
        Me.NumericWaterContent.Location = New System.Drawing.Point(255, 277)
        Me.NumericWaterContent.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericWaterContent.Name = "NumericWaterContent"
        Me.NumericWaterContent.Size = New System.Drawing.Size(75, 22)
        Me.NumericWaterContent.TabIndex = 45
        '
        'LabelWaterContent
        '
        Me.LabelWaterContent.Location = New System.Drawing.Point(20, 277)
        Me.LabelWaterContent.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelWaterContent.Name = "LabelWaterContent"
        Me.LabelWaterContent.Size = New System.Drawing.Size(227, 22)
        Me.LabelWaterContent.TabIndex = 44
        Me.LabelWaterContent.Text = "Water content (lt/m)"
        Me.LabelWaterContent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericWeight
        '
        Me.NumericWeight.DecimalPlaces = 2
        Me.NumericWeight.Location = New System.Drawing.Point(255, 245)
        Me.NumericWeight.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericWeight.Name = "NumericWeight"
        Me.NumericWeight.Size = New System.Drawing.Size(75, 22)
        Me.NumericWeight.TabIndex = 43
        '
        'LabelWeight
        '
        Me.LabelWeight.Location = New System.Drawing.Point(20, 245)
        Me.LabelWeight.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelWeight.Name = "LabelWeight"
        Me.LabelWeight.Size = New System.Drawing.Size(227, 22)
        Me.LabelWeight.TabIndex = 42
        Me.LabelWeight.Text = "Weight (kg/m)"
        Me.LabelWeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.NumericMuffWall)
        Me.GroupBox3.Controls.Add(Me.LabelMuffWall)
        Me.GroupBox3.Controls.Add(Me.NumericDepth)
        Me.GroupBox3.Controls.Add(Me.LabelDepth)
        Me.GroupBox3.Controls.Add(Me.NumericHeight)
        Me.GroupBox3.Controls.Add(Me.LabelHeight)
        Me.GroupBox3.Controls.Add(Me.GroupPort4)
        Me.GroupBox3.Controls.Add(Me.GroupPort2)
        Me.GroupBox3.Controls.Add(Me.GroupPort3)
        Me.GroupBox3.Controls.Add(Me.GroupPort1)
        Me.GroupBox3.Location = New System.Drawing.Point(413, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(336, 370)
        Me.GroupBox3.TabIndex = 42
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Values common for all radiators models"
        '
        'NumericMuffWall
        '
        Me.NumericMuffWall.DecimalPlaces = 2
        Me.NumericMuffWall.Location = New System.Drawing.Point(216, 82)
        Me.NumericMuffWall.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericMuffWall.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NumericMuffWall.Name = "NumericMuffWall"
        Me.NumericMuffWall.Size = New System.Drawing.Size(75, 22)
        Me.NumericMuffWall.TabIndex = 49
        '
        'LabelMuffWall
        '
        Me.LabelMuffWall.Location = New System.Drawing.Point(14, 82)
        Me.LabelMuffWall.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMuffWall.Name = "LabelMuffWall"
        Me.LabelMuffWall.Size = New System.Drawing.Size(194, 22)
        Me.LabelMuffWall.TabIndex = 48
        Me.LabelMuffWall.Text = "Muff -wall (mm)"
        Me.LabelMuffWall.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericDepth
        '
        Me.NumericDepth.DecimalPlaces = 2
        Me.NumericDepth.Location = New System.Drawing.Point(216, 52)
        Me.NumericDepth.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericDepth.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.NumericDepth.Name = "NumericDepth"
        Me.NumericDepth.Size = New System.Drawing.Size(75, 22)
        Me.NumericDepth.TabIndex = 47
        '
        'LabelDepth
        '
        Me.LabelDepth.Location = New System.Drawing.Point(14, 52)
        Me.LabelDepth.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDepth.Name = "LabelDepth"
        Me.LabelDepth.Size = New System.Drawing.Size(194, 22)
        Me.LabelDepth.TabIndex = 46
        Me.LabelDepth.Text = "Depth (mm)"
        Me.LabelDepth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericHeight
        '
        Me.NumericHeight.DecimalPlaces = 2
        Me.NumericHeight.Location = New System.Drawing.Point(216, 22)
        Me.NumericHeight.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericHeight.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.NumericHeight.Name = "NumericHeight"
        Me.NumericHeight.Size = New System.Drawing.Size(75, 22)
        Me.NumericHeight.TabIndex = 45
        '
        'LabelHeight
        '
        Me.LabelHeight.Location = New System.Drawing.Point(14, 22)
        Me.LabelHeight.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelHeight.Name = "LabelHeight"
        Me.LabelHeight.Size = New System.Drawing.Size(194, 22)
        Me.LabelHeight.TabIndex = 44
        Me.LabelHeight.Text = "Height (mm)"
        Me.LabelHeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupPort4
        '
        Me.GroupPort4.Controls.Add(Me.NumericPort4z)
        Me.GroupPort4.Controls.Add(Me.LabelSymbol4Z)
        Me.GroupPort4.Controls.Add(Me.NumericPort4y)
        Me.GroupPort4.Controls.Add(Me.LabelSymbol4Y)
        Me.GroupPort4.Controls.Add(Me.NumericPort4x)
        Me.GroupPort4.Controls.Add(Me.LabelSymbol4X)
        Me.GroupPort4.Location = New System.Drawing.Point(164, 239)
        Me.GroupPort4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupPort4.Name = "GroupPort4"
        Me.GroupPort4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupPort4.Size = New System.Drawing.Size(140, 123)
        Me.GroupPort4.TabIndex = 29
        Me.GroupPort4.TabStop = False
        Me.GroupPort4.Text = "Port 4"
        '
        'NumericPort4z
        '
        Me.NumericPort4z.Location = New System.Drawing.Point(52, 87)
        Me.NumericPort4z.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort4z.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort4z.Name = "NumericPort4z"
        Me.NumericPort4z.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort4z.TabIndex = 22
        '
        'LabelSymbol4Z
        '
        Me.LabelSymbol4Z.Location = New System.Drawing.Point(8, 84)
        Me.LabelSymbol4Z.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol4Z.Name = "LabelSymbol4Z"
        Me.LabelSymbol4Z.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol4Z.TabIndex = 21
        Me.LabelSymbol4Z.Text = "z"
        Me.LabelSymbol4Z.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericPort4y
        '
        Me.NumericPort4y.DecimalPlaces = 1
        Me.NumericPort4y.Location = New System.Drawing.Point(52, 55)
        Me.NumericPort4y.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort4y.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort4y.Name = "NumericPort4y"
        Me.NumericPort4y.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort4y.TabIndex = 20
        '
        'LabelSymbol4Y
        '
        Me.LabelSymbol4Y.Location = New System.Drawing.Point(8, 52)
        Me.LabelSymbol4Y.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol4Y.Name = "LabelSymbol4Y"
        Me.LabelSymbol4Y.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol4Y.TabIndex = 19
        Me.LabelSymbol4Y.Text = "y"
        Me.LabelSymbol4Y.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericPort4x
        '
        Me.NumericPort4x.DecimalPlaces = 1
        Me.NumericPort4x.Location = New System.Drawing.Point(52, 23)
        Me.NumericPort4x.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort4x.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort4x.Name = "NumericPort4x"
        Me.NumericPort4x.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort4x.TabIndex = 18
        '
        'LabelSymbol4X
        '
        Me.LabelSymbol4X.Location = New System.Drawing.Point(8, 20)
        Me.LabelSymbol4X.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol4X.Name = "LabelSymbol4X"
        Me.LabelSymbol4X.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol4X.TabIndex = 17
        Me.LabelSymbol4X.Text = "x"
        Me.LabelSymbol4X.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupPort2
        '
        Me.GroupPort2.Controls.Add(Me.NumericPort2z)
        Me.GroupPort2.Controls.Add(Me.LabelSymbol2Z)
        Me.GroupPort2.Controls.Add(Me.NumericPort2y)
        Me.GroupPort2.Controls.Add(Me.LabelSymbol2Y)
        Me.GroupPort2.Controls.Add(Me.NumericPort2x)
        Me.GroupPort2.Controls.Add(Me.LabelSymbol2X)
        Me.GroupPort2.Location = New System.Drawing.Point(16, 239)
        Me.GroupPort2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupPort2.Name = "GroupPort2"
        Me.GroupPort2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupPort2.Size = New System.Drawing.Size(140, 123)
        Me.GroupPort2.TabIndex = 27
        Me.GroupPort2.TabStop = False
        Me.GroupPort2.Text = "Port 2"
        '
        'NumericPort2z
        '
        Me.NumericPort2z.Location = New System.Drawing.Point(52, 87)
        Me.NumericPort2z.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort2z.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort2z.Name = "NumericPort2z"
        Me.NumericPort2z.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort2z.TabIndex = 22
        '
        'LabelSymbol2Z
        '
        Me.LabelSymbol2Z.Location = New System.Drawing.Point(8, 84)
        Me.LabelSymbol2Z.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol2Z.Name = "LabelSymbol2Z"
        Me.LabelSymbol2Z.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol2Z.TabIndex = 21
        Me.LabelSymbol2Z.Text = "z"
        Me.LabelSymbol2Z.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericPort2y
        '
        Me.NumericPort2y.DecimalPlaces = 1
        Me.NumericPort2y.Location = New System.Drawing.Point(52, 55)
        Me.NumericPort2y.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort2y.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort2y.Name = "NumericPort2y"
        Me.NumericPort2y.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort2y.TabIndex = 20
        '
        'LabelSymbol2Y
        '
        Me.LabelSymbol2Y.Location = New System.Drawing.Point(8, 52)
        Me.LabelSymbol2Y.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol2Y.Name = "LabelSymbol2Y"
        Me.LabelSymbol2Y.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol2Y.TabIndex = 19
        Me.LabelSymbol2Y.Text = "y"
        Me.LabelSymbol2Y.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericPort2x
        '
        Me.NumericPort2x.DecimalPlaces = 1
        Me.NumericPort2x.Location = New System.Drawing.Point(52, 23)
        Me.NumericPort2x.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort2x.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort2x.Name = "NumericPort2x"
        Me.NumericPort2x.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort2x.TabIndex = 18
        '
        'LabelSymbol2X
        '
        Me.LabelSymbol2X.Location = New System.Drawing.Point(8, 20)
        Me.LabelSymbol2X.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol2X.Name = "LabelSymbol2X"
        Me.LabelSymbol2X.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol2X.TabIndex = 17
        Me.LabelSymbol2X.Text = "x"
        Me.LabelSymbol2X.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupPort3
        '
        Me.GroupPort3.Controls.Add(Me.NumericPort3z)
        Me.GroupPort3.Controls.Add(Me.LabelSymbol3Z)
        Me.GroupPort3.Controls.Add(Me.NumericPort3y)
        Me.GroupPort3.Controls.Add(Me.LabelSymbol3Y)
        Me.GroupPort3.Controls.Add(Me.NumericPort3x)
        Me.GroupPort3.Controls.Add(Me.LabelSymbol3X)
        Me.GroupPort3.Location = New System.Drawing.Point(164, 111)
        Me.GroupPort3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupPort3.Name = "GroupPort3"
        Me.GroupPort3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupPort3.Size = New System.Drawing.Size(140, 123)
        Me.GroupPort3.TabIndex = 28
        Me.GroupPort3.TabStop = False
        Me.GroupPort3.Text = "Port 3"
        '
        'NumericPort3z
        '
        Me.NumericPort3z.Location = New System.Drawing.Point(52, 87)
        Me.NumericPort3z.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort3z.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort3z.Name = "NumericPort3z"
        Me.NumericPort3z.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort3z.TabIndex = 22
        '
        'LabelSymbol3Z
        '
        Me.LabelSymbol3Z.Location = New System.Drawing.Point(8, 84)
        Me.LabelSymbol3Z.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol3Z.Name = "LabelSymbol3Z"
        Me.LabelSymbol3Z.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol3Z.TabIndex = 21
        Me.LabelSymbol3Z.Text = "z"
        Me.LabelSymbol3Z.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericPort3y
        '
        Me.NumericPort3y.DecimalPlaces = 1
        Me.NumericPort3y.Location = New System.Drawing.Point(52, 55)
        Me.NumericPort3y.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort3y.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort3y.Name = "NumericPort3y"
        Me.NumericPort3y.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort3y.TabIndex = 20
        '
        'LabelSymbol3Y
        '
        Me.LabelSymbol3Y.Location = New System.Drawing.Point(8, 52)
        Me.LabelSymbol3Y.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol3Y.Name = "LabelSymbol3Y"
        Me.LabelSymbol3Y.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol3Y.TabIndex = 19
        Me.LabelSymbol3Y.Text = "y"
        Me.LabelSymbol3Y.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericPort3x
        '
        Me.NumericPort3x.DecimalPlaces = 1
        Me.NumericPort3x.Location = New System.Drawing.Point(52, 23)
        Me.NumericPort3x.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort3x.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort3x.Name = "NumericPort3x"
        Me.NumericPort3x.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort3x.TabIndex = 18
        '
        'LabelSymbol3X
        '
        Me.LabelSymbol3X.Location = New System.Drawing.Point(8, 20)
        Me.LabelSymbol3X.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol3X.Name = "LabelSymbol3X"
        Me.LabelSymbol3X.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol3X.TabIndex = 17
        Me.LabelSymbol3X.Text = "x"
        Me.LabelSymbol3X.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupPort1
        '
        Me.GroupPort1.Controls.Add(Me.NumericPort1z)
        Me.GroupPort1.Controls.Add(Me.LabelSymbol1Z)
        Me.GroupPort1.Controls.Add(Me.NumericPort1y)
        Me.GroupPort1.Controls.Add(Me.LabelSymbol1Y)
        Me.GroupPort1.Controls.Add(Me.NumericPort1x)
        Me.GroupPort1.Controls.Add(Me.LabelSymbol1X)
        Me.GroupPort1.Location = New System.Drawing.Point(16, 111)
        Me.GroupPort1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupPort1.Name = "GroupPort1"
        Me.GroupPort1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupPort1.Size = New System.Drawing.Size(140, 123)
        Me.GroupPort1.TabIndex = 26
        Me.GroupPort1.TabStop = False
        Me.GroupPort1.Text = "Port 1"
        '
        'NumericPort1z
        '
        Me.NumericPort1z.Location = New System.Drawing.Point(52, 87)
        Me.NumericPort1z.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort1z.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort1z.Name = "NumericPort1z"
        Me.NumericPort1z.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort1z.TabIndex = 22
        '
        'LabelSymbol1Z
        '
        Me.LabelSymbol1Z.Location = New System.Drawing.Point(8, 84)
        Me.LabelSymbol1Z.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol1Z.Name = "LabelSymbol1Z"
        Me.LabelSymbol1Z.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol1Z.TabIndex = 21
        Me.LabelSymbol1Z.Text = "z"
        Me.LabelSymbol1Z.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericPort1y
        '
        Me.NumericPort1y.DecimalPlaces = 1
        Me.NumericPort1y.Location = New System.Drawing.Point(52, 55)
        Me.NumericPort1y.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort1y.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort1y.Name = "NumericPort1y"
        Me.NumericPort1y.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort1y.TabIndex = 20
        '
        'LabelSymbol1Y
        '
        Me.LabelSymbol1Y.Location = New System.Drawing.Point(8, 52)
        Me.LabelSymbol1Y.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol1Y.Name = "LabelSymbol1Y"
        Me.LabelSymbol1Y.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol1Y.TabIndex = 19
        Me.LabelSymbol1Y.Text = "y"
        Me.LabelSymbol1Y.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericPort1x
        '
        Me.NumericPort1x.DecimalPlaces = 1
        Me.NumericPort1x.Location = New System.Drawing.Point(52, 23)
        Me.NumericPort1x.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort1x.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort1x.Name = "NumericPort1x"
        Me.NumericPort1x.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort1x.TabIndex = 18
        '
        'LabelSymbol1X
        '
        Me.LabelSymbol1X.Location = New System.Drawing.Point(8, 20)
        Me.LabelSymbol1X.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol1X.Name = "LabelSymbol1X"
        Me.LabelSymbol1X.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol1X.TabIndex = 17
        Me.LabelSymbol1X.Text = "x"
        Me.LabelSymbol1X.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TextWithModelName)
        Me.GroupBox4.Controls.Add(Me.LabelWith)
        Me.GroupBox4.Controls.Add(Me.TextReplaceModelName)
        Me.GroupBox4.Controls.Add(Me.LabelReplace)
        Me.GroupBox4.Location = New System.Drawing.Point(413, 399)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(336, 78)
        Me.GroupBox4.TabIndex = 43
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Model names"
        '
        'TextWithModelName
        '
        Me.TextWithModelName.Location = New System.Drawing.Point(158, 46)
        Me.TextWithModelName.Name = "TextWithModelName"
        Me.TextWithModelName.Size = New System.Drawing.Size(163, 22)
        Me.TextWithModelName.TabIndex = 48
        '
        'LabelWith
        '
        Me.LabelWith.Location = New System.Drawing.Point(10, 46)
        Me.LabelWith.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelWith.Name = "LabelWith"
        Me.LabelWith.Size = New System.Drawing.Size(141, 22)
        Me.LabelWith.TabIndex = 47
        Me.LabelWith.Text = "With"
        Me.LabelWith.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextReplaceModelName
        '
        Me.TextReplaceModelName.Location = New System.Drawing.Point(158, 18)
        Me.TextReplaceModelName.Name = "TextReplaceModelName"
        Me.TextReplaceModelName.Size = New System.Drawing.Size(163, 22)
        Me.TextReplaceModelName.TabIndex = 46
        '
        'LabelReplace
        '
        Me.LabelReplace.Location = New System.Drawing.Point(7, 18)
        Me.LabelReplace.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelReplace.Name = "LabelReplace"
        Me.LabelReplace.Size = New System.Drawing.Size(144, 22)
        Me.LabelReplace.TabIndex = 45
        Me.LabelReplace.Text = "Replace"
        Me.LabelReplace.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TextWithCatalogueNo)
        Me.GroupBox5.Controls.Add(Me.LabelWith2)
        Me.GroupBox5.Controls.Add(Me.TextReplaceCatalogueNo)
        Me.GroupBox5.Controls.Add(Me.LabelReplace2)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 399)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(386, 78)
        Me.GroupBox5.TabIndex = 44
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "CatalogueNos"
        '
        'TextWithCatalogueNo
        '
        Me.TextWithCatalogueNo.Location = New System.Drawing.Point(158, 47)
        Me.TextWithCatalogueNo.Name = "TextWithCatalogueNo"
        Me.TextWithCatalogueNo.Size = New System.Drawing.Size(199, 22)
        Me.TextWithCatalogueNo.TabIndex = 48
        '
        'LabelWith2
        '
        Me.LabelWith2.Location = New System.Drawing.Point(10, 47)
        Me.LabelWith2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelWith2.Name = "LabelWith2"
        Me.LabelWith2.Size = New System.Drawing.Size(141, 22)
        Me.LabelWith2.TabIndex = 47
        Me.LabelWith2.Text = "With"
        Me.LabelWith2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextReplaceCatalogueNo
        '
        Me.TextReplaceCatalogueNo.Location = New System.Drawing.Point(158, 19)
        Me.TextReplaceCatalogueNo.Name = "TextReplaceCatalogueNo"
        Me.TextReplaceCatalogueNo.Size = New System.Drawing.Size(199, 22)
        Me.TextReplaceCatalogueNo.TabIndex = 46
        '
        'LabelReplace2
        '
        Me.LabelReplace2.Location = New System.Drawing.Point(7, 19)
        Me.LabelReplace2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelReplace2.Name = "LabelReplace2"
        Me.LabelReplace2.Size = New System.Drawing.Size(144, 22)
        Me.LabelReplace2.TabIndex = 45
        Me.LabelReplace2.Text = "Replace"
        Me.LabelReplace2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.GroupPort6)
        Me.GroupBox6.Controls.Add(Me.GroupPort5)
        Me.GroupBox6.Location = New System.Drawing.Point(769, 12)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(318, 447)
        Me.GroupBox6.TabIndex = 45
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Radiators bottom connected"
        '
        'GroupPort6
        '
        Me.GroupPort6.Controls.Add(Me.cbPort6ThreadType)
        Me.GroupPort6.Controls.Add(Me.cbPort6DNViewUnit)
        Me.GroupPort6.Controls.Add(Me.NumericPort6z)
        Me.GroupPort6.Controls.Add(Me.LabelSymbol6Z)
        Me.GroupPort6.Controls.Add(Me.NumericPort6y)
        Me.GroupPort6.Controls.Add(Me.LabelSymbol6Y)
        Me.GroupPort6.Controls.Add(Me.NumericPort6x)
        Me.GroupPort6.Controls.Add(Me.LabelSymbol6X)
        Me.GroupPort6.Location = New System.Drawing.Point(16, 253)
        Me.GroupPort6.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupPort6.Name = "GroupPort6"
        Me.GroupPort6.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupPort6.Size = New System.Drawing.Size(295, 145)
        Me.GroupPort6.TabIndex = 28
        Me.GroupPort6.TabStop = False
        Me.GroupPort6.Text = "Port 6"
        '
        'cbPort6ThreadType
        '
        Me.cbPort6ThreadType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPort6ThreadType.FormattingEnabled = True
        Me.cbPort6ThreadType.Location = New System.Drawing.Point(178, 114)
        Me.cbPort6ThreadType.Name = "cbPort6ThreadType"
        Me.cbPort6ThreadType.Size = New System.Drawing.Size(99, 24)
        Me.cbPort6ThreadType.TabIndex = 26
        '
        'cbPort6DNViewUnit
        '
        Me.cbPort6DNViewUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPort6DNViewUnit.FormattingEnabled = True
        Me.cbPort6DNViewUnit.Location = New System.Drawing.Point(52, 114)
        Me.cbPort6DNViewUnit.Name = "cbPort6DNViewUnit"
        Me.cbPort6DNViewUnit.Size = New System.Drawing.Size(105, 24)
        Me.cbPort6DNViewUnit.TabIndex = 25
        '
        'NumericPort6z
        '
        Me.NumericPort6z.Location = New System.Drawing.Point(52, 87)
        Me.NumericPort6z.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort6z.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort6z.Name = "NumericPort6z"
        Me.NumericPort6z.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort6z.TabIndex = 22
        '
        'LabelSymbol6Z
        '
        Me.LabelSymbol6Z.Location = New System.Drawing.Point(8, 84)
        Me.LabelSymbol6Z.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol6Z.Name = "LabelSymbol6Z"
        Me.LabelSymbol6Z.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol6Z.TabIndex = 21
        Me.LabelSymbol6Z.Text = "z"
        Me.LabelSymbol6Z.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericPort6y
        '
        Me.NumericPort6y.DecimalPlaces = 1
        Me.NumericPort6y.Location = New System.Drawing.Point(52, 55)
        Me.NumericPort6y.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort6y.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort6y.Name = "NumericPort6y"
        Me.NumericPort6y.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort6y.TabIndex = 20
        '
        'LabelSymbol6Y
        '
        Me.LabelSymbol6Y.Location = New System.Drawing.Point(8, 52)
        Me.LabelSymbol6Y.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol6Y.Name = "LabelSymbol6Y"
        Me.LabelSymbol6Y.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol6Y.TabIndex = 19
        Me.LabelSymbol6Y.Text = "y"
        Me.LabelSymbol6Y.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericPort6x
        '
        Me.NumericPort6x.DecimalPlaces = 1
        Me.NumericPort6x.Location = New System.Drawing.Point(88, 23)
        Me.NumericPort6x.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort6x.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort6x.Name = "NumericPort6x"
        Me.NumericPort6x.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort6x.TabIndex = 18
        '
        'LabelSymbol6X
        '
        Me.LabelSymbol6X.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelSymbol6X.Location = New System.Drawing.Point(8, 20)
        Me.LabelSymbol6X.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol6X.Name = "LabelSymbol6X"
        Me.LabelSymbol6X.Size = New System.Drawing.Size(72, 28)
        Me.LabelSymbol6X.TabIndex = 17
        Me.LabelSymbol6X.Text = "x = L -"
        Me.LabelSymbol6X.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupPort5
        '
        Me.GroupPort5.Controls.Add(Me.cbPort5ThreadType)
        Me.GroupPort5.Controls.Add(Me.cbPort5DNViewUnit)
        Me.GroupPort5.Controls.Add(Me.NumericPort5z)
        Me.GroupPort5.Controls.Add(Me.LabelSymbol5Z)
        Me.GroupPort5.Controls.Add(Me.NumericPort5y)
        Me.GroupPort5.Controls.Add(Me.LabelSymbol5Y)
        Me.GroupPort5.Controls.Add(Me.NumericPort5x)
        Me.GroupPort5.Controls.Add(Me.LabelSymbol5X)
        Me.GroupPort5.Location = New System.Drawing.Point(16, 88)
        Me.GroupPort5.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupPort5.Name = "GroupPort5"
        Me.GroupPort5.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupPort5.Size = New System.Drawing.Size(295, 151)
        Me.GroupPort5.TabIndex = 27
        Me.GroupPort5.TabStop = False
        Me.GroupPort5.Text = "Port 5"
        '
        'cbPort5ThreadType
        '
        Me.cbPort5ThreadType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPort5ThreadType.FormattingEnabled = True
        Me.cbPort5ThreadType.Location = New System.Drawing.Point(178, 115)
        Me.cbPort5ThreadType.Name = "cbPort5ThreadType"
        Me.cbPort5ThreadType.Size = New System.Drawing.Size(99, 24)
        Me.cbPort5ThreadType.TabIndex = 24
        '
        'cbPort5DNViewUnit
        '
        Me.cbPort5DNViewUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPort5DNViewUnit.FormattingEnabled = True
        Me.cbPort5DNViewUnit.Location = New System.Drawing.Point(52, 115)
        Me.cbPort5DNViewUnit.Name = "cbPort5DNViewUnit"
        Me.cbPort5DNViewUnit.Size = New System.Drawing.Size(105, 24)
        Me.cbPort5DNViewUnit.TabIndex = 23
        '
        'NumericPort5z
        '
        Me.NumericPort5z.Location = New System.Drawing.Point(52, 87)
        Me.NumericPort5z.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort5z.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort5z.Name = "NumericPort5z"
        Me.NumericPort5z.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort5z.TabIndex = 22
        '
        'LabelSymbol5Z
        '
        Me.LabelSymbol5Z.Location = New System.Drawing.Point(8, 84)
        Me.LabelSymbol5Z.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol5Z.Name = "LabelSymbol5Z"
        Me.LabelSymbol5Z.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol5Z.TabIndex = 21
        Me.LabelSymbol5Z.Text = "z"
        Me.LabelSymbol5Z.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericPort5y
        '
        Me.NumericPort5y.DecimalPlaces = 1
        Me.NumericPort5y.Location = New System.Drawing.Point(52, 55)
        Me.NumericPort5y.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort5y.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort5y.Name = "NumericPort5y"
        Me.NumericPort5y.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort5y.TabIndex = 20
        '
        'LabelSymbol5Y
        '
        Me.LabelSymbol5Y.Location = New System.Drawing.Point(8, 52)
        Me.LabelSymbol5Y.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol5Y.Name = "LabelSymbol5Y"
        Me.LabelSymbol5Y.Size = New System.Drawing.Size(36, 28)
        Me.LabelSymbol5Y.TabIndex = 19
        Me.LabelSymbol5Y.Text = "y"
        Me.LabelSymbol5Y.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericPort5x
        '
        Me.NumericPort5x.DecimalPlaces = 1
        Me.NumericPort5x.Location = New System.Drawing.Point(88, 23)
        Me.NumericPort5x.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericPort5x.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericPort5x.Name = "NumericPort5x"
        Me.NumericPort5x.Size = New System.Drawing.Size(75, 22)
        Me.NumericPort5x.TabIndex = 18
        '
        'LabelSymbol5X
        '
        Me.LabelSymbol5X.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelSymbol5X.Location = New System.Drawing.Point(8, 20)
        Me.LabelSymbol5X.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol5X.Name = "LabelSymbol5X"
        Me.LabelSymbol5X.Size = New System.Drawing.Size(72, 28)
        Me.LabelSymbol5X.TabIndex = 17
        Me.LabelSymbol5X.Text = "x = L -"
        Me.LabelSymbol5X.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProductDataSheet
        '
        Me.ProductDataSheet.Location = New System.Drawing.Point(170, 492)
        Me.ProductDataSheet.Name = "ProductDataSheet"
        Me.ProductDataSheet.Size = New System.Drawing.Size(579, 22)
        Me.ProductDataSheet.TabIndex = 47
        '
        'LabelSymbolProduct
        '
        Me.LabelSymbolProduct.Location = New System.Drawing.Point(9, 492)
        Me.LabelSymbolProduct.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolProduct.Name = "LabelSymbolProduct"
        Me.LabelSymbolProduct.Size = New System.Drawing.Size(154, 22)
        Me.LabelSymbolProduct.TabIndex = 48
        Me.LabelSymbolProduct.Text = "Product data sheet"
        Me.LabelSymbolProduct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmRadiatorWizard
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(1099, 544)
        Me.Controls.Add(Me.LabelSymbolProduct)
        Me.Controls.Add(Me.ProductDataSheet)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LabelWarning)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRadiatorWizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Radiator family data wizard"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.NumericHeatOutput22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericHeatOutput30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericHeatOutput42, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericHeatOutput50, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericHeatOutput60, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericWaterContent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericWeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.NumericMuffWall, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericDepth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPort4.ResumeLayout(False)
        CType(Me.NumericPort4z, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericPort4y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericPort4x, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPort2.ResumeLayout(False)
        CType(Me.NumericPort2z, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericPort2y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericPort2x, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPort3.ResumeLayout(False)
        CType(Me.NumericPort3z, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericPort3y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericPort3x, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPort1.ResumeLayout(False)
        CType(Me.NumericPort1z, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericPort1y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericPort1x, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupPort6.ResumeLayout(False)
        CType(Me.NumericPort6z, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericPort6y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericPort6x, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPort5.ResumeLayout(False)
        CType(Me.NumericPort5z, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericPort5y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericPort5x, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents LabelWarning As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents labelSymbolW_45 As Label
    Friend WithEvents labelSymbolW_55 As Label
    Friend WithEvents labelSymbolW_70 As Label
    Friend WithEvents labelSymbolW_90 As Label
    Friend WithEvents labelSymbolW_75 As Label
    Friend WithEvents NumericHeatOutput22 As NumericUpDown
    Friend WithEvents NumericHeatOutput30 As NumericUpDown
    Friend WithEvents NumericHeatOutput42 As NumericUpDown
    Friend WithEvents NumericHeatOutput50 As NumericUpDown
    Friend WithEvents NumericHeatOutput60 As NumericUpDown
    Friend WithEvents NumericWaterContent As NumericUpDown
    Friend WithEvents LabelWaterContent As Label
    Friend WithEvents NumericWeight As NumericUpDown
    Friend WithEvents LabelWeight As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents NumericHeight As NumericUpDown
    Friend WithEvents LabelHeight As Label
    Friend WithEvents GroupPort4 As GroupBox
    Friend WithEvents NumericPort4z As NumericUpDown
    Friend WithEvents LabelSymbol4Z As Label
    Friend WithEvents NumericPort4y As NumericUpDown
    Friend WithEvents LabelSymbol4Y As Label
    Friend WithEvents NumericPort4x As NumericUpDown
    Friend WithEvents LabelSymbol4X As Label
    Friend WithEvents GroupPort2 As GroupBox
    Friend WithEvents NumericPort2z As NumericUpDown
    Friend WithEvents LabelSymbol2Z As Label
    Friend WithEvents NumericPort2y As NumericUpDown
    Friend WithEvents LabelSymbol2Y As Label
    Friend WithEvents NumericPort2x As NumericUpDown
    Friend WithEvents LabelSymbol2X As Label
    Friend WithEvents GroupPort3 As GroupBox
    Friend WithEvents NumericPort3z As NumericUpDown
    Friend WithEvents LabelSymbol3Z As Label
    Friend WithEvents NumericPort3y As NumericUpDown
    Friend WithEvents LabelSymbol3Y As Label
    Friend WithEvents NumericPort3x As NumericUpDown
    Friend WithEvents LabelSymbol3X As Label
    Friend WithEvents GroupPort1 As GroupBox
    Friend WithEvents NumericPort1z As NumericUpDown
    Friend WithEvents LabelSymbol1Z As Label
    Friend WithEvents NumericPort1y As NumericUpDown
    Friend WithEvents LabelSymbol1Y As Label
    Friend WithEvents NumericPort1x As NumericUpDown
    Friend WithEvents LabelSymbol1X As Label
    Friend WithEvents NumericMuffWall As NumericUpDown
    Friend WithEvents LabelMuffWall As Label
    Friend WithEvents NumericDepth As NumericUpDown
    Friend WithEvents LabelDepth As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents LabelReplace As Label
    Friend WithEvents TextWithModelName As TextBox
    Friend WithEvents LabelWith As Label
    Friend WithEvents TextReplaceModelName As TextBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents TextWithCatalogueNo As TextBox
    Friend WithEvents LabelWith2 As Label
    Friend WithEvents TextReplaceCatalogueNo As TextBox
    Friend WithEvents LabelReplace2 As Label
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents GroupPort6 As GroupBox
    Friend WithEvents NumericPort6z As NumericUpDown
    Friend WithEvents LabelSymbol6Z As Label
    Friend WithEvents NumericPort6y As NumericUpDown
    Friend WithEvents LabelSymbol6Y As Label
    Friend WithEvents NumericPort6x As NumericUpDown
    Friend WithEvents LabelSymbol6X As Label
    Friend WithEvents GroupPort5 As GroupBox
    Friend WithEvents NumericPort5z As NumericUpDown
    Friend WithEvents LabelSymbol5Z As Label
    Friend WithEvents NumericPort5y As NumericUpDown
    Friend WithEvents LabelSymbol5Y As Label
    Friend WithEvents NumericPort5x As NumericUpDown
    Friend WithEvents LabelSymbol5X As Label
    Friend WithEvents cbPort5DNViewUnit As ComboBox
    Friend WithEvents cbPort5ThreadType As ComboBox
    Friend WithEvents cbPort6ThreadType As ComboBox
    Friend WithEvents cbPort6DNViewUnit As ComboBox
    Friend WithEvents ProductDataSheet As TextBox
    Friend WithEvents LabelSymbolProduct As Label
End Class
End Namespace
