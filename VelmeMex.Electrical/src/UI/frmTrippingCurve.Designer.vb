Namespace UI
Partial Class frmTrippingCurve
    Inherits Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TimerUpdateChart = New System.Windows.Forms.Timer(Me.components)
        Me.LabelSymbolIkmin_more_I5 = New System.Windows.Forms.Label()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnlDiscrimination = New System.Windows.Forms.Panel()
        Me.checkAllUpstreamDevices = New System.Windows.Forms.CheckBox()
        Me.TreeDiscrimination = New System.Windows.Forms.TreeView()
        Me.pnlOverloadProtection = New System.Windows.Forms.Panel()
        Me.GroupCondition2 = New System.Windows.Forms.GroupBox()
        Me.LabelSymbol_Condition2a = New System.Windows.Forms.Label()
        Me.LabelSymbol_Condition2 = New System.Windows.Forms.Label()
        Me.LabelSymbol_Condition2_check = New System.Windows.Forms.Label()
        Me.GroupCondition1 = New System.Windows.Forms.GroupBox()
        Me.LabelSymbol_Condition1 = New System.Windows.Forms.Label()
        Me.LabelSymbol_Condition1_check = New System.Windows.Forms.Label()
        Me.GroupCable = New System.Windows.Forms.GroupBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupLoad = New System.Windows.Forms.GroupBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.GroupMCBProperties = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlSettingsEditorHolder = New System.Windows.Forms.Panel()
        Me.pnlShortcircuitProtection = New System.Windows.Forms.Panel()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.GroupCondition3 = New System.Windows.Forms.GroupBox()
        Me.LabelSymbol_Condition3_check = New System.Windows.Forms.Label()
        Me.LabelSymbol_Condition3 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.pnlIkmin = New System.Windows.Forms.Panel()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.GroupCondition4 = New System.Windows.Forms.GroupBox()
        Me.LabelSymbol_Condition4 = New System.Windows.Forms.Label()
        Me.LabelSymbol_condition4_check = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LabelSymbolIkmin = New System.Windows.Forms.Label()
        Me.pnlEarthFault = New System.Windows.Forms.Panel()
        Me.GroupCondition6 = New System.Windows.Forms.GroupBox()
        Me.LabelSymbol_condition6 = New System.Windows.Forms.Label()
        Me.LabelSymbol_condition6_check = New System.Windows.Forms.Label()
        Me.GroupCondition5 = New System.Windows.Forms.GroupBox()
        Me.LabelSymbol_condition5 = New System.Windows.Forms.Label()
        Me.LabelSymbol_condition5_check = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label_ta = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LabelSymbolIa = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.VD = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.TabStrip = New Infragistics.Win.UltraWinTabControl.UltraTabStripControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelSelectivityModuleNotFound = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.UltraTabSharedControlsPage1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlDiscrimination.SuspendLayout()
        Me.pnlOverloadProtection.SuspendLayout()
        Me.GroupCondition2.SuspendLayout()
        Me.GroupCondition1.SuspendLayout()
        Me.GroupCable.SuspendLayout()
        Me.GroupLoad.SuspendLayout()
        Me.GroupMCBProperties.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlShortcircuitProtection.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupCondition3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.pnlIkmin.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupCondition4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.pnlEarthFault.SuspendLayout()
        Me.GroupCondition6.SuspendLayout()
        Me.GroupCondition5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.TabStrip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabStrip.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        'TableLayoutPanel1
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(1246, 9)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(219, 45)
        Me.TableLayoutPanel1.TabIndex = 0
        'OK_Button
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(4, 5)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 35)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        'Cancel_Button
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(114, 5)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 35)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        'LabelSymbolIkmin_more_I5
        Me.LabelSymbolIkmin_more_I5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbolIkmin_more_I5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbolIkmin_more_I5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolIkmin_more_I5.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolIkmin_more_I5.Location = New System.Drawing.Point(6, 403)
        Me.LabelSymbolIkmin_more_I5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolIkmin_more_I5.Name = "LabelSymbolIkmin_more_I5"
        Me.LabelSymbolIkmin_more_I5.Size = New System.Drawing.Size(376, 33)
        Me.LabelSymbolIkmin_more_I5.TabIndex = 63
        Me.LabelSymbolIkmin_more_I5.Tag = ""
        Me.LabelSymbolIkmin_more_I5.Text = "Ikmin > 1.3*I5 "
        Me.LabelSymbolIkmin_more_I5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'UltraTabSharedControlsPage1
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.SplitContainer1)
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(1, 28)
        Me.UltraTabSharedControlsPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1480, 980)
        'SplitContainer1
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitContainer1.Name = "SplitContainer1"
        'SplitContainer1.Panel1
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlDiscrimination)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlSettingsEditorHolder)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlOverloadProtection)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlShortcircuitProtection)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlIkmin)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlEarthFault)
        'SplitContainer1.Panel2
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1482, 989)
        Me.SplitContainer1.SplitterDistance = 594
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 1
        'pnlDiscrimination
        Me.pnlDiscrimination.Controls.Add(Me.LabelSelectivityModuleNotFound)
        Me.pnlDiscrimination.Controls.Add(Me.checkAllUpstreamDevices)
        Me.pnlDiscrimination.Controls.Add(Me.TreeDiscrimination)
        Me.pnlDiscrimination.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDiscrimination.Location = New System.Drawing.Point(0, 0)
        Me.pnlDiscrimination.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlDiscrimination.Name = "pnlDiscrimination"
        Me.pnlDiscrimination.Size = New System.Drawing.Size(594, 989)
        Me.pnlDiscrimination.TabIndex = 62
        'checkAllUpstreamDevices
        Me.checkAllUpstreamDevices.AutoSize = True
        Me.checkAllUpstreamDevices.ForeColor = System.Drawing.Color.Black
        Me.checkAllUpstreamDevices.Location = New System.Drawing.Point(4, 15)
        Me.checkAllUpstreamDevices.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.checkAllUpstreamDevices.Name = "checkAllUpstreamDevices"
        Me.checkAllUpstreamDevices.Size = New System.Drawing.Size(380, 24)
        Me.checkAllUpstreamDevices.TabIndex = 61
        Me.checkAllUpstreamDevices.Tag = ""
        Me.checkAllUpstreamDevices.Text = "Επιλογή όλων των ανάντη συσκευών υπερέντασης"
        Me.checkAllUpstreamDevices.UseVisualStyleBackColor = True
        'TreeDiscrimination
        Me.TreeDiscrimination.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeDiscrimination.HideSelection = False
        Me.TreeDiscrimination.HotTracking = True
        Me.TreeDiscrimination.Location = New System.Drawing.Point(3, 51)
        Me.TreeDiscrimination.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.TreeDiscrimination.Name = "TreeDiscrimination"
        Me.TreeDiscrimination.ShowLines = False
        Me.TreeDiscrimination.Size = New System.Drawing.Size(582, 495)
        Me.TreeDiscrimination.TabIndex = 1
        Me.TreeDiscrimination.TabStop = False
        'pnlOverloadProtection
        Me.pnlOverloadProtection.Controls.Add(Me.GroupCondition2)
        Me.pnlOverloadProtection.Controls.Add(Me.GroupCondition1)
        Me.pnlOverloadProtection.Controls.Add(Me.GroupCable)
        Me.pnlOverloadProtection.Controls.Add(Me.GroupLoad)
        Me.pnlOverloadProtection.Controls.Add(Me.GroupMCBProperties)
        Me.pnlOverloadProtection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOverloadProtection.Location = New System.Drawing.Point(0, 0)
        Me.pnlOverloadProtection.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlOverloadProtection.Name = "pnlOverloadProtection"
        Me.pnlOverloadProtection.Size = New System.Drawing.Size(594, 989)
        Me.pnlOverloadProtection.TabIndex = 63
        'GroupCondition2
        Me.GroupCondition2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupCondition2.Controls.Add(Me.LabelSymbol_Condition2a)
        Me.GroupCondition2.Controls.Add(Me.LabelSymbol_Condition2)
        Me.GroupCondition2.Controls.Add(Me.LabelSymbol_Condition2_check)
        Me.GroupCondition2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCondition2.Location = New System.Drawing.Point(12, 669)
        Me.GroupCondition2.Name = "GroupCondition2"
        Me.GroupCondition2.Size = New System.Drawing.Size(574, 154)
        Me.GroupCondition2.TabIndex = 67
        Me.GroupCondition2.TabStop = False
        Me.GroupCondition2.Text = "Συνθήκη 2 που πρέπει να ικανοποιείται"
        'LabelSymbol_Condition2a
        Me.LabelSymbol_Condition2a.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol_Condition2a.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbol_Condition2a.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol_Condition2a.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbol_Condition2a.Location = New System.Drawing.Point(4, 117)
        Me.LabelSymbol_Condition2a.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol_Condition2a.Name = "LabelSymbol_Condition2a"
        Me.LabelSymbol_Condition2a.Size = New System.Drawing.Size(560, 28)
        Me.LabelSymbol_Condition2a.TabIndex = 69
        Me.LabelSymbol_Condition2a.Tag = ""
        Me.LabelSymbol_Condition2a.Text = "PD open in a conventional time"
        Me.LabelSymbol_Condition2a.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LabelSymbol_Condition2
        Me.LabelSymbol_Condition2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol_Condition2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbol_Condition2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol_Condition2.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbol_Condition2.Location = New System.Drawing.Point(4, 80)
        Me.LabelSymbol_Condition2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol_Condition2.Name = "LabelSymbol_Condition2"
        Me.LabelSymbol_Condition2.Size = New System.Drawing.Size(560, 28)
        Me.LabelSymbol_Condition2.TabIndex = 68
        Me.LabelSymbol_Condition2.Tag = ""
        Me.LabelSymbol_Condition2.Text = "Tript time = t1 - t2 s"
        Me.LabelSymbol_Condition2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LabelSymbol_Condition2_check
        Me.LabelSymbol_Condition2_check.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol_Condition2_check.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbol_Condition2_check.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol_Condition2_check.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelSymbol_Condition2_check.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbol_Condition2_check.Location = New System.Drawing.Point(8, 26)
        Me.LabelSymbol_Condition2_check.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol_Condition2_check.Name = "LabelSymbol_Condition2_check"
        Me.LabelSymbol_Condition2_check.Size = New System.Drawing.Size(558, 35)
        Me.LabelSymbol_Condition2_check.TabIndex = 66
        Me.LabelSymbol_Condition2_check.Tag = ""
        Me.LabelSymbol_Condition2_check.Text = "For I2 < 1.45*Iz  PD trips"
        Me.LabelSymbol_Condition2_check.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupCondition1
        Me.GroupCondition1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupCondition1.Controls.Add(Me.LabelSymbol_Condition1)
        Me.GroupCondition1.Controls.Add(Me.LabelSymbol_Condition1_check)
        Me.GroupCondition1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCondition1.Location = New System.Drawing.Point(10, 531)
        Me.GroupCondition1.Name = "GroupCondition1"
        Me.GroupCondition1.Size = New System.Drawing.Size(574, 115)
        Me.GroupCondition1.TabIndex = 66
        Me.GroupCondition1.TabStop = False
        Me.GroupCondition1.Text = "Συνθήκη 1 που πρέπει να ικανοποιείται"
        'LabelSymbol_Condition1
        Me.LabelSymbol_Condition1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol_Condition1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbol_Condition1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol_Condition1.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbol_Condition1.Location = New System.Drawing.Point(8, 74)
        Me.LabelSymbol_Condition1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol_Condition1.Name = "LabelSymbol_Condition1"
        Me.LabelSymbol_Condition1.Size = New System.Drawing.Size(560, 28)
        Me.LabelSymbol_Condition1.TabIndex = 67
        Me.LabelSymbol_Condition1.Tag = ""
        Me.LabelSymbol_Condition1.Text = "Ib < In < Iz ......."
        Me.LabelSymbol_Condition1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LabelSymbol_Condition1_check
        Me.LabelSymbol_Condition1_check.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol_Condition1_check.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbol_Condition1_check.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol_Condition1_check.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelSymbol_Condition1_check.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbol_Condition1_check.Location = New System.Drawing.Point(8, 26)
        Me.LabelSymbol_Condition1_check.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol_Condition1_check.Name = "LabelSymbol_Condition1_check"
        Me.LabelSymbol_Condition1_check.Size = New System.Drawing.Size(558, 35)
        Me.LabelSymbol_Condition1_check.TabIndex = 66
        Me.LabelSymbol_Condition1_check.Tag = ""
        Me.LabelSymbol_Condition1_check.Text = "Ib < In < Iz"
        Me.LabelSymbol_Condition1_check.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupCable
        Me.GroupCable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupCable.Controls.Add(Me.Label32)
        Me.GroupCable.Controls.Add(Me.Label31)
        Me.GroupCable.Controls.Add(Me.Label2)
        Me.GroupCable.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCable.Location = New System.Drawing.Point(9, 382)
        Me.GroupCable.Name = "GroupCable"
        Me.GroupCable.Size = New System.Drawing.Size(576, 132)
        Me.GroupCable.TabIndex = 64
        Me.GroupCable.TabStop = False
        Me.GroupCable.Text = "Ιδιότητες καλωδίου"
        'Label32
        Me.Label32.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label32.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label32.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(8, 98)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(560, 28)
        Me.Label32.TabIndex = 47
        Me.Label32.Tag = "table=Circuit column=Iz merge=Iz=@A"
        Me.Label32.Text = "Iz=...A"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label31
        Me.Label31.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label31.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label31.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(6, 58)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(560, 28)
        Me.Label31.TabIndex = 46
        Me.Label31.Tag = "table=Circuit column=Ir merge=Ir=@A"
        Me.Label31.Text = "Ir=...A"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label2
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(6, 23)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(560, 28)
        Me.Label2.TabIndex = 45
        Me.Label2.Tag = "table=Circuit column=cable.form"
        Me.Label2.Text = "Cable form"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupLoad
        Me.GroupLoad.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupLoad.Controls.Add(Me.Label33)
        Me.GroupLoad.Controls.Add(Me.Label29)
        Me.GroupLoad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupLoad.Location = New System.Drawing.Point(9, 9)
        Me.GroupLoad.Name = "GroupLoad"
        Me.GroupLoad.Size = New System.Drawing.Size(576, 103)
        Me.GroupLoad.TabIndex = 63
        Me.GroupLoad.TabStop = False
        Me.GroupLoad.Text = "Ιδιότητες φορτίου"
        'Label33
        Me.Label33.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label33.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label33.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(6, 58)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(560, 28)
        Me.Label33.TabIndex = 46
        Me.Label33.Tag = "table=Circuit column=Ib merge=Ib=@A"
        Me.Label33.Text = "Ib=...A"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label29
        Me.Label29.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label29.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(6, 23)
        Me.Label29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(560, 28)
        Me.Label29.TabIndex = 45
        Me.Label29.Tag = "table=Circuit column=load.kw merge=P=@kW"
        Me.Label29.Text = "P=... kW"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupMCBProperties
        Me.GroupMCBProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupMCBProperties.Controls.Add(Me.Label30)
        Me.GroupMCBProperties.Controls.Add(Me.Label4)
        Me.GroupMCBProperties.Controls.Add(Me.PictureBox1)
        Me.GroupMCBProperties.Controls.Add(Me.Label5)
        Me.GroupMCBProperties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupMCBProperties.Location = New System.Drawing.Point(9, 117)
        Me.GroupMCBProperties.Name = "GroupMCBProperties"
        Me.GroupMCBProperties.Size = New System.Drawing.Size(576, 249)
        Me.GroupMCBProperties.TabIndex = 0
        Me.GroupMCBProperties.TabStop = False
        Me.GroupMCBProperties.Text = "Ιδιότητες προστατευτικής διάταξης"
        'Label30
        Me.Label30.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label30.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(6, 26)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(560, 28)
        Me.Label30.TabIndex = 63
        Me.Label30.Tag = "table=Circuit column=OvercurrentCharacteristicsGroupName"
        Me.Label30.Text = "CharacteristicsGroupName"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label4
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(8, 97)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(560, 28)
        Me.Label4.TabIndex = 51
        Me.Label4.Tag = "table=SwitchgearMaterial column=libMaterial.I_cn merge=Icn=@kA"
        Me.Label4.Text = "Icn= .. kA"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'PictureBox1
        Me.PictureBox1.Location = New System.Drawing.Point(4, 135)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(429, 103)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 62
        Me.PictureBox1.TabStop = False
        'Label5
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(8, 60)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(560, 28)
        Me.Label5.TabIndex = 44
        Me.Label5.Tag = "table=Circuit column=I1 merge=In=@A"
        Me.Label5.Text = "In="
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'pnlSettingsEditorHolder
        Me.pnlSettingsEditorHolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSettingsEditorHolder.Location = New System.Drawing.Point(0, 0)
        Me.pnlSettingsEditorHolder.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlSettingsEditorHolder.Name = "pnlSettingsEditorHolder"
        Me.pnlSettingsEditorHolder.Size = New System.Drawing.Size(594, 989)
        Me.pnlSettingsEditorHolder.TabIndex = 61
        'pnlShortcircuitProtection
        Me.pnlShortcircuitProtection.Controls.Add(Me.GroupBox7)
        Me.pnlShortcircuitProtection.Controls.Add(Me.GroupCondition3)
        Me.pnlShortcircuitProtection.Controls.Add(Me.GroupBox6)
        Me.pnlShortcircuitProtection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlShortcircuitProtection.Location = New System.Drawing.Point(0, 0)
        Me.pnlShortcircuitProtection.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlShortcircuitProtection.Name = "pnlShortcircuitProtection"
        Me.pnlShortcircuitProtection.Size = New System.Drawing.Size(594, 989)
        Me.pnlShortcircuitProtection.TabIndex = 64
        'GroupBox7
        Me.GroupBox7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox7.Controls.Add(Me.Label26)
        Me.GroupBox7.Controls.Add(Me.Label28)
        Me.GroupBox7.Controls.Add(Me.Label34)
        Me.GroupBox7.Controls.Add(Me.Label36)
        Me.GroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox7.Location = New System.Drawing.Point(9, 231)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(576, 175)
        Me.GroupBox7.TabIndex = 68
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Διερχόμενη ενέργεια προστατευτικής διάταξης"
        'Label26
        Me.Label26.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label26.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label26.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label26.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(6, 100)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(558, 31)
        Me.Label26.TabIndex = 69
        Me.Label26.Tag = "table=Circuit column=pinakas.Ik merge=Ikmax=Ik=@kA"
        Me.Label26.Text = "Ikmax = Ik =  .... kA"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label28
        Me.Label28.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label28.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label28.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(6, 138)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(556, 28)
        Me.Label28.TabIndex = 65
        Me.Label28.Tag = "table=Circuit column=cable.i2t merge=I²t = @kA²·s "
        Me.Label28.Text = "I²t =....  kA²·s "
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label34
        Me.Label34.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label34.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label34.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(6, 26)
        Me.Label34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(560, 28)
        Me.Label34.TabIndex = 63
        Me.Label34.Tag = "table=Circuit column=OvercurrentCharacteristicsGroupName"
        Me.Label34.Text = "CharacteristicsGroupName"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label36
        Me.Label36.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label36.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label36.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label36.ForeColor = System.Drawing.Color.Black
        Me.Label36.Location = New System.Drawing.Point(8, 60)
        Me.Label36.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(560, 28)
        Me.Label36.TabIndex = 44
        Me.Label36.Tag = "table=Circuit column=In merge=In=@A"
        Me.Label36.Text = "In="
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupCondition3
        Me.GroupCondition3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupCondition3.Controls.Add(Me.LabelSymbol_Condition3_check)
        Me.GroupCondition3.Controls.Add(Me.LabelSymbol_Condition3)
        Me.GroupCondition3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCondition3.Location = New System.Drawing.Point(9, 428)
        Me.GroupCondition3.Name = "GroupCondition3"
        Me.GroupCondition3.Size = New System.Drawing.Size(574, 126)
        Me.GroupCondition3.TabIndex = 67
        Me.GroupCondition3.TabStop = False
        Me.GroupCondition3.Text = "Συνθήκη No 3 που πρέπει να ικανοποιείται"
        'LabelSymbol_Condition3_check
        Me.LabelSymbol_Condition3_check.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol_Condition3_check.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbol_Condition3_check.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol_Condition3_check.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbol_Condition3_check.Location = New System.Drawing.Point(6, 34)
        Me.LabelSymbol_Condition3_check.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol_Condition3_check.Name = "LabelSymbol_Condition3_check"
        Me.LabelSymbol_Condition3_check.Size = New System.Drawing.Size(558, 35)
        Me.LabelSymbol_Condition3_check.TabIndex = 68
        Me.LabelSymbol_Condition3_check.Tag = ""
        Me.LabelSymbol_Condition3_check.Text = "I²t  < k²s²"
        Me.LabelSymbol_Condition3_check.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LabelSymbol_Condition3
        Me.LabelSymbol_Condition3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol_Condition3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbol_Condition3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol_Condition3.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbol_Condition3.Location = New System.Drawing.Point(6, 80)
        Me.LabelSymbol_Condition3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol_Condition3.Name = "LabelSymbol_Condition3"
        Me.LabelSymbol_Condition3.Size = New System.Drawing.Size(560, 28)
        Me.LabelSymbol_Condition3.TabIndex = 67
        Me.LabelSymbol_Condition3.Tag = "table=Circuit column=Iz merge=Iz=@A"
        Me.LabelSymbol_Condition3.Text = "Ib < In < Iz "
        Me.LabelSymbol_Condition3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupBox6
        Me.GroupBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Controls.Add(Me.Label24)
        Me.GroupBox6.Controls.Add(Me.Label23)
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox6.Location = New System.Drawing.Point(14, 11)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(572, 155)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Αντοχή καλωδίου σε διερχόμενη ενέργεια"
        'Label25
        Me.Label25.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label25.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(6, 111)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(558, 31)
        Me.Label25.TabIndex = 60
        Me.Label25.Tag = "table=Circuit column=cable.k2S2 merge=k²S²=@kA²·s"
        Me.Label25.Text = "k²s² =....  kA²·s "
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label24
        Me.Label24.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label24.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(6, 72)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(558, 31)
        Me.Label24.TabIndex = 59
        Me.Label24.Tag = "table=Circuit column=cable.type.k merge=k=@A/mm2"
        Me.Label24.Text = "k =.. "
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label23
        Me.Label23.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label23.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(6, 35)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(558, 28)
        Me.Label23.TabIndex = 58
        Me.Label23.Tag = "table=Circuit column=cable.mm2 merge=S=@mm2"
        Me.Label23.Text = "S =.. mm2"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'pnlIkmin
        Me.pnlIkmin.Controls.Add(Me.GroupBox8)
        Me.pnlIkmin.Controls.Add(Me.GroupCondition4)
        Me.pnlIkmin.Controls.Add(Me.GroupBox5)
        Me.pnlIkmin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlIkmin.Location = New System.Drawing.Point(0, 0)
        Me.pnlIkmin.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlIkmin.Name = "pnlIkmin"
        Me.pnlIkmin.Size = New System.Drawing.Size(594, 989)
        Me.pnlIkmin.TabIndex = 62
        'GroupBox8
        Me.GroupBox8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Controls.Add(Me.Label22)
        Me.GroupBox8.Controls.Add(Me.Label35)
        Me.GroupBox8.Controls.Add(Me.Label37)
        Me.GroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox8.Location = New System.Drawing.Point(14, 431)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(576, 137)
        Me.GroupBox8.TabIndex = 69
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Ρύθμιση στιγμιαίου προστατευτική διάταξης"
        'Label22
        Me.Label22.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(8, 102)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(558, 28)
        Me.Label22.TabIndex = 64
        Me.Label22.Tag = "table=Circuit column=I5 merge=I3=@A"
        Me.Label22.Text = "I3 = .... A"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label35
        Me.Label35.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label35.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label35.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label35.ForeColor = System.Drawing.Color.Black
        Me.Label35.Location = New System.Drawing.Point(6, 26)
        Me.Label35.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(560, 28)
        Me.Label35.TabIndex = 63
        Me.Label35.Tag = "table=Circuit column=OvercurrentCharacteristicsGroupName"
        Me.Label35.Text = "CharacteristicsGroupName"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label37
        Me.Label37.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label37.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label37.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label37.ForeColor = System.Drawing.Color.Black
        Me.Label37.Location = New System.Drawing.Point(8, 60)
        Me.Label37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(560, 28)
        Me.Label37.TabIndex = 44
        Me.Label37.Tag = "table=Circuit column=In merge=In=@A"
        Me.Label37.Text = "In="
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupCondition4
        Me.GroupCondition4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupCondition4.Controls.Add(Me.LabelSymbol_Condition4)
        Me.GroupCondition4.Controls.Add(Me.LabelSymbol_condition4_check)
        Me.GroupCondition4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCondition4.Location = New System.Drawing.Point(14, 582)
        Me.GroupCondition4.Name = "GroupCondition4"
        Me.GroupCondition4.Size = New System.Drawing.Size(576, 149)
        Me.GroupCondition4.TabIndex = 2
        Me.GroupCondition4.TabStop = False
        Me.GroupCondition4.Text = "Συνθήκη No 4 που πρέπει να ικανοποιείται"
        'LabelSymbol_Condition4
        Me.LabelSymbol_Condition4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol_Condition4.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbol_Condition4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol_Condition4.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbol_Condition4.Location = New System.Drawing.Point(8, 88)
        Me.LabelSymbol_Condition4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol_Condition4.Name = "LabelSymbol_Condition4"
        Me.LabelSymbol_Condition4.Size = New System.Drawing.Size(562, 28)
        Me.LabelSymbol_Condition4.TabIndex = 65
        Me.LabelSymbol_Condition4.Tag = ""
        Me.LabelSymbol_Condition4.Text = "I3 = .... A"
        Me.LabelSymbol_Condition4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LabelSymbol_condition4_check
        Me.LabelSymbol_condition4_check.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol_condition4_check.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbol_condition4_check.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol_condition4_check.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbol_condition4_check.Location = New System.Drawing.Point(6, 37)
        Me.LabelSymbol_condition4_check.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol_condition4_check.Name = "LabelSymbol_condition4_check"
        Me.LabelSymbol_condition4_check.Size = New System.Drawing.Size(562, 42)
        Me.LabelSymbol_condition4_check.TabIndex = 64
        Me.LabelSymbol_condition4_check.Tag = ""
        Me.LabelSymbol_condition4_check.Text = "Ikmin > 1.2*I3"
        Me.LabelSymbol_condition4_check.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupBox5
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.LabelSymbolIkmin)
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(14, 11)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(572, 403)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Ρεύμα βραχυκυκλώματος στο τέλος της γραμμής"
        'Label21
        Me.Label21.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label21.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(8, 368)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(558, 28)
        Me.Label21.TabIndex = 61
        Me.Label21.Tag = "table=Circuit column=Ikmin merge=Ikmin=@A"
        Me.Label21.Text = "Ikmin = .... A"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label20
        Me.Label20.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label20.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(8, 329)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(558, 28)
        Me.Label20.TabIndex = 60
        Me.Label20.Tag = "table=Circuit column=cable.length merge=L=@m"
        Me.Label20.Text = "L= .... m"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label19
        Me.Label19.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(8, 289)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(558, 28)
        Me.Label19.TabIndex = 59
        Me.Label19.Tag = "table=Circuit column=cable.m merge=m =@"
        Me.Label19.Text = "m= ...."
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label18
        Me.Label18.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(8, 249)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(558, 28)
        Me.Label18.TabIndex = 58
        Me.Label18.Tag = "table=Circuit column=cable.type.resistivity merge=ρ =@Ohm*mm²/m"
        Me.Label18.Text = "ρ = .... Ohms*mm²/m"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label16
        Me.Label16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(8, 209)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(558, 28)
        Me.Label16.TabIndex = 57
        Me.Label16.Tag = "table=Circuit column=cable.mm2 merge=S=@mm2"
        Me.Label16.Text = "S =.. mm2"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label15
        Me.Label15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(8, 89)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(556, 28)
        Me.Label15.TabIndex = 56
        Me.Label15.Tag = "table=Circuit column=pinakas.Uo merge=Vo=@V"
        Me.Label15.Text = "Vo= .... V"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label14
        Me.Label14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(8, 169)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(558, 28)
        Me.Label14.TabIndex = 51
        Me.Label14.Tag = "table=Circuit column=cable.kpar merge=Kpar=@"
        Me.Label14.Text = "kpar =.."
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label17
        Me.Label17.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(8, 128)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(558, 28)
        Me.Label17.TabIndex = 46
        Me.Label17.Tag = "table=Circuit column=cable.ksec merge=Ksec=@"
        Me.Label17.Text = "ksec =.."
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LabelSymbolIkmin
        Me.LabelSymbolIkmin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbolIkmin.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbolIkmin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolIkmin.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbolIkmin.Location = New System.Drawing.Point(8, 32)
        Me.LabelSymbolIkmin.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolIkmin.Name = "LabelSymbolIkmin"
        Me.LabelSymbolIkmin.Size = New System.Drawing.Size(556, 43)
        Me.LabelSymbolIkmin.TabIndex = 44
        Me.LabelSymbolIkmin.Tag = ""
        Me.LabelSymbolIkmin.Text = "Ikmin = (0.8*Uo*Ksec*Kpar*S)/(1.5*ρ*(1+m)*L)"
        Me.LabelSymbolIkmin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'pnlEarthFault
        Me.pnlEarthFault.Controls.Add(Me.GroupCondition6)
        Me.pnlEarthFault.Controls.Add(Me.GroupCondition5)
        Me.pnlEarthFault.Controls.Add(Me.GroupBox4)
        Me.pnlEarthFault.Controls.Add(Me.GroupBox3)
        Me.pnlEarthFault.Controls.Add(Me.GroupBox2)
        Me.pnlEarthFault.Controls.Add(Me.GroupBox1)
        Me.pnlEarthFault.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEarthFault.Location = New System.Drawing.Point(0, 0)
        Me.pnlEarthFault.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlEarthFault.Name = "pnlEarthFault"
        Me.pnlEarthFault.Size = New System.Drawing.Size(594, 989)
        Me.pnlEarthFault.TabIndex = 1
        'GroupCondition6
        Me.GroupCondition6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupCondition6.Controls.Add(Me.LabelSymbol_condition6)
        Me.GroupCondition6.Controls.Add(Me.LabelSymbol_condition6_check)
        Me.GroupCondition6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCondition6.Location = New System.Drawing.Point(8, 782)
        Me.GroupCondition6.Name = "GroupCondition6"
        Me.GroupCondition6.Size = New System.Drawing.Size(578, 129)
        Me.GroupCondition6.TabIndex = 58
        Me.GroupCondition6.TabStop = False
        Me.GroupCondition6.Text = "Συνθήκη No 6 που πρέπει να ικανοποιείται"
        'LabelSymbol_condition6
        Me.LabelSymbol_condition6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol_condition6.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbol_condition6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol_condition6.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbol_condition6.Location = New System.Drawing.Point(6, 78)
        Me.LabelSymbol_condition6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol_condition6.Name = "LabelSymbol_condition6"
        Me.LabelSymbol_condition6.Size = New System.Drawing.Size(564, 28)
        Me.LabelSymbol_condition6.TabIndex = 65
        Me.LabelSymbol_condition6.Tag = ""
        Me.LabelSymbol_condition6.Text = ".... > ....... mm2"
        Me.LabelSymbol_condition6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LabelSymbol_condition6_check
        Me.LabelSymbol_condition6_check.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol_condition6_check.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbol_condition6_check.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol_condition6_check.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelSymbol_condition6_check.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbol_condition6_check.Location = New System.Drawing.Point(8, 23)
        Me.LabelSymbol_condition6_check.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol_condition6_check.Name = "LabelSymbol_condition6_check"
        Me.LabelSymbol_condition6_check.Size = New System.Drawing.Size(564, 42)
        Me.LabelSymbol_condition6_check.TabIndex = 64
        Me.LabelSymbol_condition6_check.Tag = ""
        Me.LabelSymbol_condition6_check.Text = "SPE > SPE,min"
        Me.LabelSymbol_condition6_check.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupCondition5
        Me.GroupCondition5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupCondition5.Controls.Add(Me.LabelSymbol_condition5)
        Me.GroupCondition5.Controls.Add(Me.LabelSymbol_condition5_check)
        Me.GroupCondition5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCondition5.Location = New System.Drawing.Point(12, 457)
        Me.GroupCondition5.Name = "GroupCondition5"
        Me.GroupCondition5.Size = New System.Drawing.Size(578, 118)
        Me.GroupCondition5.TabIndex = 57
        Me.GroupCondition5.TabStop = False
        Me.GroupCondition5.Text = "Συνθήκη No 5 που πρέπει να ικανοποιείται"
        'LabelSymbol_condition5
        Me.LabelSymbol_condition5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol_condition5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbol_condition5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol_condition5.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbol_condition5.Location = New System.Drawing.Point(8, 80)
        Me.LabelSymbol_condition5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol_condition5.Name = "LabelSymbol_condition5"
        Me.LabelSymbol_condition5.Size = New System.Drawing.Size(564, 28)
        Me.LabelSymbol_condition5.TabIndex = 65
        Me.LabelSymbol_condition5.Tag = ""
        Me.LabelSymbol_condition5.Text = ".... < ...  s"
        Me.LabelSymbol_condition5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LabelSymbol_condition5_check
        Me.LabelSymbol_condition5_check.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol_condition5_check.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbol_condition5_check.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol_condition5_check.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelSymbol_condition5_check.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbol_condition5_check.Location = New System.Drawing.Point(9, 29)
        Me.LabelSymbol_condition5_check.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol_condition5_check.Name = "LabelSymbol_condition5_check"
        Me.LabelSymbol_condition5_check.Size = New System.Drawing.Size(564, 42)
        Me.LabelSymbol_condition5_check.TabIndex = 64
        Me.LabelSymbol_condition5_check.Tag = ""
        Me.LabelSymbol_condition5_check.Text = "ta < ta,max"
        Me.LabelSymbol_condition5_check.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupBox4
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(8, 595)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(578, 151)
        Me.GroupBox4.TabIndex = 56
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Ελάχιστη διατομή αγωγού προστασίας"
        'Label13
        Me.Label13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(12, 74)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(550, 28)
        Me.Label13.TabIndex = 55
        Me.Label13.Tag = "table=Circuit column=cable.type.k merge=k = @A*√s/mm²"
        Me.Label13.Text = "k = .... A*√s/mm²"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label10
        Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(12, 111)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(550, 28)
        Me.Label10.TabIndex = 54
        Me.Label10.Tag = "table=Circuit column=cable.cpc_mm2 merge=SPE = @mm²"
        Me.Label10.Text = "SPE  = ....mm²"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label11
        Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(12, 35)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(550, 28)
        Me.Label11.TabIndex = 53
        Me.Label11.Tag = "table=Circuit column=cable.cpc_min_mm2 merge=SPEmin =Ia*√ta/k= @mm²"
        Me.Label11.Text = "SPE,min=Ia*√ta/k = .... mm²"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupBox3
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label_ta)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(8, 346)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(578, 102)
        Me.GroupBox3.TabIndex = 55
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Χρόνος απόζευξης προστατευτικής διάταξης"
        'Label8
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(12, 31)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(560, 28)
        Me.Label8.TabIndex = 64
        Me.Label8.Tag = "table=Circuit column=OvercurrentCharacteristicsGroupName"
        Me.Label8.Text = "CharacteristicsGroupName"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label_ta
        Me.Label_ta.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_ta.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label_ta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_ta.ForeColor = System.Drawing.Color.Black
        Me.Label_ta.Location = New System.Drawing.Point(12, 63)
        Me.Label_ta.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label_ta.Name = "Label_ta"
        Me.Label_ta.Size = New System.Drawing.Size(550, 28)
        Me.Label_ta.TabIndex = 53
        Me.Label_ta.Tag = "table=Circuit column=cable.ta merge=ta = @s"
        Me.Label_ta.Text = "ta  = .... s"
        Me.Label_ta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupBox2
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.LabelSymbolIa)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(8, 197)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(578, 140)
        Me.GroupBox2.TabIndex = 54
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Ρεύμα βρόχου σφάλματος γής"
        'Label9
        Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(12, 103)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(550, 28)
        Me.Label9.TabIndex = 56
        Me.Label9.Tag = "table=Circuit column=cable.tmax merge=ta,max = @s"
        Me.Label9.Text = "tmax  = .... s"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label12
        Me.Label12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(12, 71)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(550, 28)
        Me.Label12.TabIndex = 55
        Me.Label12.Tag = "table=Circuit column=pinakas.Uo merge=Vo=@V"
        Me.Label12.Text = "Vo= .... V"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LabelSymbolIa
        Me.LabelSymbolIa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbolIa.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSymbolIa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolIa.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolIa.Location = New System.Drawing.Point(12, 31)
        Me.LabelSymbolIa.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolIa.Name = "LabelSymbolIa"
        Me.LabelSymbolIa.Size = New System.Drawing.Size(550, 28)
        Me.LabelSymbolIa.TabIndex = 53
        Me.LabelSymbolIa.Tag = "table=Circuit column=cable.Ia merge=Ia = Vo/Zs = @A"
        Me.LabelSymbolIa.Text = "Ia = Vo/Zs = .... A"
        Me.LabelSymbolIa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupBox1
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 14)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(578, 177)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Αντίσταση βρόχου σφάλματος γής"
        'Label7
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(12, 138)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(550, 28)
        Me.Label7.TabIndex = 57
        Me.Label7.Tag = "table=Circuit column=cable.Zs merge=Zs=Zs =Ze+Z1+Z2 =@Ohms"
        Me.Label7.Text = "Zs =Ze+Z1+Z2 = .... .Ohms"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label6
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(12, 103)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(550, 28)
        Me.Label6.TabIndex = 56
        Me.Label6.Tag = "table=Circuit column=cable.Z2 merge=Z2=@Ohms"
        Me.Label6.Text = "Z2 = .... .Ohms"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label3
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(12, 63)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(550, 28)
        Me.Label3.TabIndex = 55
        Me.Label3.Tag = "table=Circuit column=cable.z1 merge=Z1=@Ohms"
        Me.Label3.Text = "Z1 = .... .Ohms"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label1
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(12, 26)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(550, 28)
        Me.Label1.TabIndex = 54
        Me.Label1.Tag = "table=Circuit column=pinakas.ze merge=Ze=@Ohms"
        Me.Label1.Text = "Ze = .... .Ohms"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'SplitContainer2
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitContainer2.Name = "SplitContainer2"
        'SplitContainer2.Panel1
        Me.SplitContainer2.Panel1.Controls.Add(Me.VD)
        Me.SplitContainer2.Panel2Collapsed = True
        Me.SplitContainer2.Size = New System.Drawing.Size(882, 989)
        Me.SplitContainer2.SplitterDistance = 534
        Me.SplitContainer2.SplitterWidth = 6
        Me.SplitContainer2.TabIndex = 1
        'VD
        Me.VD.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.VD.AllowDrop = True
        Me.VD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VD.Cursor = System.Windows.Forms.Cursors.Default
        Me.VD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VD.Location = New System.Drawing.Point(0, 0)
        Me.VD.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.VD.Name = "VD"
        Me.VD.Size = New System.Drawing.Size(882, 989)
        Me.VD.TabIndex = 72
        'TabStrip
        Me.TabStrip.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.TabStrip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabStrip.Location = New System.Drawing.Point(0, 0)
        Me.TabStrip.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabStrip.MultiRowSelectionStyle = CType(4, Infragistics.Win.UltraWinTabs.MultiRowSelectionStyle)
        Me.TabStrip.Name = "TabStrip"
        Me.TabStrip.SharedControls.AddRange(New System.Windows.Forms.Control() {Me.SplitContainer1})
        Me.TabStrip.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.TabStrip.ShowButtonSeparators = True
        Me.TabStrip.Size = New System.Drawing.Size(1484, 1011)
        Me.TabStrip.TabIndex = 3
        Me.TabStrip.TabLayoutStyle = CType(6, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
        UltraTab1.Key = "tabOverLoad"
        UltraTab1.Text = "tabOverload"
        UltraTab2.Key = "tabMCCBSettings"
        UltraTab2.Text = "tabMCCBSettings"
        UltraTab3.Key = "tabShortCircuit"
        UltraTab3.Text = "tabShortCircuit"
        UltraTab4.Key = "tabIkmin"
        UltraTab4.Text = "tabIkmin"
        UltraTab5.Key = "tabCPC"
        UltraTab5.Text = "tabCPC"
        UltraTab6.Key = "tabDiscrimination"
        UltraTab6.Text = "tabDiscrimination"
        Me.TabStrip.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4, UltraTab5, UltraTab6})
        'Panel1
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 1011)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1484, 72)
        Me.Panel1.TabIndex = 62
        'LabelSelectivityModuleNotFound
        Me.LabelSelectivityModuleNotFound.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSelectivityModuleNotFound.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelSelectivityModuleNotFound.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSelectivityModuleNotFound.ForeColor = System.Drawing.Color.Red
        Me.LabelSelectivityModuleNotFound.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelSelectivityModuleNotFound.Location = New System.Drawing.Point(14, 4)
        Me.LabelSelectivityModuleNotFound.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSelectivityModuleNotFound.Name = "LabelSelectivityModuleNotFound"
        Me.LabelSelectivityModuleNotFound.Size = New System.Drawing.Size(569, 476)
        Me.LabelSelectivityModuleNotFound.TabIndex = 62
        Me.LabelSelectivityModuleNotFound.Tag = ""
        Me.LabelSelectivityModuleNotFound.Text = "Δεν βρίσκω ...."
        Me.LabelSelectivityModuleNotFound.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'frmTrippingCurve
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(1484, 1083)
        Me.Controls.Add(Me.TabStrip)
        Me.Controls.Add(Me.Panel1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTrippingCurve"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmTrippingCurve"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.UltraTabSharedControlsPage1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlDiscrimination.ResumeLayout(False)
        Me.pnlDiscrimination.PerformLayout()
        Me.pnlOverloadProtection.ResumeLayout(False)
        Me.GroupCondition2.ResumeLayout(False)
        Me.GroupCondition1.ResumeLayout(False)
        Me.GroupCable.ResumeLayout(False)
        Me.GroupLoad.ResumeLayout(False)
        Me.GroupMCBProperties.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlShortcircuitProtection.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupCondition3.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.pnlIkmin.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupCondition4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.pnlEarthFault.ResumeLayout(False)
        Me.GroupCondition6.ResumeLayout(False)
        Me.GroupCondition5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.TabStrip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabStrip.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
