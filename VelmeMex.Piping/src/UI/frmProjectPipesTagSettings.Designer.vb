Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmProjectPipesTagSettings
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ResourceFiller As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProjectPipesTagSettings))
        Me.PanelBottomButtons = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Help_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupTagProperties = New System.Windows.Forms.GroupBox()
        Me.Button_InitializePipeTags = New System.Windows.Forms.Button()
        Me.LabelTextColor = New System.Windows.Forms.Label()
        Me.Button_TextColor = New System.Windows.Forms.Button()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.LabelTextHeight = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LabelSample = New System.Windows.Forms.Label()
        Me.CheckPipeRouteName = New System.Windows.Forms.CheckBox()
        Me.CheckPipeDiameter = New System.Windows.Forms.CheckBox()
        Me.CheckPipeLength = New System.Windows.Forms.CheckBox()
        Me.GroupAddTag = New System.Windows.Forms.GroupBox()
        Me.RadioNone = New System.Windows.Forms.RadioButton()
        Me.RadioAll = New System.Windows.Forms.RadioButton()
        Me.RadioPerCase = New System.Windows.Forms.RadioButton()
        Me.GridPipes = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.PanelBottomButtons.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupTagProperties.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupAddTag.SuspendLayout()
        CType(Me.GridPipes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBottomButtons
        '
        Me.PanelBottomButtons.Controls.Add(Me.TableLayoutPanel1)
        Me.PanelBottomButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomButtons.Location = New System.Drawing.Point(0, 673)
        Me.PanelBottomButtons.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelBottomButtons.Name = "PanelBottomButtons"
        Me.PanelBottomButtons.Size = New System.Drawing.Size(976, 60)
        Me.PanelBottomButtons.TabIndex = 3
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.7707!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.2293!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 142.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Help_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(509, 9)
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
        Me.Help_Button.Location = New System.Drawing.Point(159, 5)
        Me.Help_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Help_Button.Name = "Help_Button"
        Me.Help_Button.Size = New System.Drawing.Size(133, 35)
        Me.Help_Button.TabIndex = 2
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(11, 5)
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
        Me.Cancel_Button.Location = New System.Drawing.Point(327, 5)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 35)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.NumericUpDown1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupTagProperties)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupAddTag)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GridPipes)
        Me.SplitContainer1.Size = New System.Drawing.Size(976, 673)
        Me.SplitContainer1.SplitterDistance = 242
        Me.SplitContainer1.TabIndex = 4
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(679, 203)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(105, 26)
        Me.NumericUpDown1.TabIndex = 74
        Me.NumericUpDown1.Tag = "table=PipeSettings column=TagPipeMinLength"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(5, 201)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(655, 31)
        Me.Label1.TabIndex = 73
        Me.Label1.Tag = " "
        Me.Label1.Text = "Ετικέτα μπαίνει όταν ο κλάδος έχει τουλάχιστον ένα ευθ.τμήμα μεγαλύτρο από [m]"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupTagProperties
        '
        Me.GroupTagProperties.Controls.Add(Me.Button_InitializePipeTags)
        Me.GroupTagProperties.Controls.Add(Me.LabelTextColor)
        Me.GroupTagProperties.Controls.Add(Me.Button_TextColor)
        Me.GroupTagProperties.Controls.Add(Me.NumericUpDown2)
        Me.GroupTagProperties.Controls.Add(Me.LabelTextHeight)
        Me.GroupTagProperties.Controls.Add(Me.GroupBox2)
        Me.GroupTagProperties.Controls.Add(Me.CheckPipeRouteName)
        Me.GroupTagProperties.Controls.Add(Me.CheckPipeDiameter)
        Me.GroupTagProperties.Controls.Add(Me.CheckPipeLength)
        Me.GroupTagProperties.ForeColor = System.Drawing.Color.Blue
        Me.GroupTagProperties.Location = New System.Drawing.Point(291, 9)
        Me.GroupTagProperties.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupTagProperties.Name = "GroupTagProperties"
        Me.GroupTagProperties.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupTagProperties.Size = New System.Drawing.Size(666, 187)
        Me.GroupTagProperties.TabIndex = 70
        Me.GroupTagProperties.TabStop = False
        Me.GroupTagProperties.Text = "Περιεχόμενο ετικέτας"
        '
        'Button_InitializePipeTags
        '
        Me.Button_InitializePipeTags.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_InitializePipeTags.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button_InitializePipeTags.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_InitializePipeTags.Location = New System.Drawing.Point(302, 133)
        Me.Button_InitializePipeTags.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button_InitializePipeTags.Name = "Button_InitializePipeTags"
        Me.Button_InitializePipeTags.Size = New System.Drawing.Size(350, 44)
        Me.Button_InitializePipeTags.TabIndex = 117
        Me.Button_InitializePipeTags.Text = "Υπολόγισε θέση ετικετών"
        Me.Button_InitializePipeTags.UseVisualStyleBackColor = True
        '
        'LabelTextColor
        '
        Me.LabelTextColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelTextColor.Location = New System.Drawing.Point(8, 146)
        Me.LabelTextColor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTextColor.Name = "LabelTextColor"
        Me.LabelTextColor.Size = New System.Drawing.Size(159, 31)
        Me.LabelTextColor.TabIndex = 116
        Me.LabelTextColor.Text = "Χρωμα κειμένου"
        Me.LabelTextColor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button_TextColor
        '
        Me.Button_TextColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_TextColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button_TextColor.Location = New System.Drawing.Point(176, 146)
        Me.Button_TextColor.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button_TextColor.Name = "Button_TextColor"
        Me.Button_TextColor.Size = New System.Drawing.Size(105, 31)
        Me.Button_TextColor.TabIndex = 115
        Me.Button_TextColor.UseVisualStyleBackColor = True
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(176, 116)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(105, 26)
        Me.NumericUpDown2.TabIndex = 114
        Me.NumericUpDown2.Tag = "table=PipeSettings column=TagTextHeight"
        '
        'LabelTextHeight
        '
        Me.LabelTextHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelTextHeight.Location = New System.Drawing.Point(8, 114)
        Me.LabelTextHeight.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTextHeight.Name = "LabelTextHeight"
        Me.LabelTextHeight.Size = New System.Drawing.Size(160, 31)
        Me.LabelTextHeight.TabIndex = 113
        Me.LabelTextHeight.Tag = " "
        Me.LabelTextHeight.Text = "Ύψος κειμένου [m]"
        Me.LabelTextHeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LabelSample)
        Me.GroupBox2.Location = New System.Drawing.Point(302, 21)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(357, 84)
        Me.GroupBox2.TabIndex = 112
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Δείγμα ετικέτας"
        '
        'LabelSample
        '
        Me.LabelSample.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSample.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSample.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelSample.Location = New System.Drawing.Point(7, 22)
        Me.LabelSample.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSample.Name = "LabelSample"
        Me.LabelSample.Size = New System.Drawing.Size(343, 59)
        Me.LabelSample.TabIndex = 110
        Me.LabelSample.Tag = ""
        Me.LabelSample.Text = "Legend sample"
        Me.LabelSample.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckPipeRouteName
        '
        Me.CheckPipeRouteName.AutoSize = True
        Me.CheckPipeRouteName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckPipeRouteName.Location = New System.Drawing.Point(8, 25)
        Me.CheckPipeRouteName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckPipeRouteName.Name = "CheckPipeRouteName"
        Me.CheckPipeRouteName.Size = New System.Drawing.Size(139, 24)
        Me.CheckPipeRouteName.TabIndex = 12
        Me.CheckPipeRouteName.Tag = "table=PipeSettings column=AddPipeRouteNameToPipeTag"
        Me.CheckPipeRouteName.Text = "Όνομα κλάδου"
        Me.CheckPipeRouteName.UseVisualStyleBackColor = True
        '
        'CheckPipeDiameter
        '
        Me.CheckPipeDiameter.AutoSize = True
        Me.CheckPipeDiameter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckPipeDiameter.Location = New System.Drawing.Point(8, 56)
        Me.CheckPipeDiameter.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckPipeDiameter.Name = "CheckPipeDiameter"
        Me.CheckPipeDiameter.Size = New System.Drawing.Size(240, 24)
        Me.CheckPipeDiameter.TabIndex = 8
        Me.CheckPipeDiameter.Tag = "table=PipeSettings column=AddMaterialAndDiameterToPipeTag"
        Me.CheckPipeDiameter.Text = "Τύπος και διάμετρος σωλήνα"
        Me.CheckPipeDiameter.UseVisualStyleBackColor = True
        '
        'CheckPipeLength
        '
        Me.CheckPipeLength.AutoSize = True
        Me.CheckPipeLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckPipeLength.Location = New System.Drawing.Point(8, 89)
        Me.CheckPipeLength.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckPipeLength.Name = "CheckPipeLength"
        Me.CheckPipeLength.Size = New System.Drawing.Size(139, 24)
        Me.CheckPipeLength.TabIndex = 9
        Me.CheckPipeLength.Tag = "table=PipeSettings column=AddLengthToPipeTag"
        Me.CheckPipeLength.Text = "Μήκος σωλήνα"
        Me.CheckPipeLength.UseVisualStyleBackColor = True
        '
        'GroupAddTag
        '
        Me.GroupAddTag.Controls.Add(Me.RadioNone)
        Me.GroupAddTag.Controls.Add(Me.RadioAll)
        Me.GroupAddTag.Controls.Add(Me.RadioPerCase)
        Me.GroupAddTag.ForeColor = System.Drawing.Color.Blue
        Me.GroupAddTag.Location = New System.Drawing.Point(8, 9)
        Me.GroupAddTag.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupAddTag.Name = "GroupAddTag"
        Me.GroupAddTag.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupAddTag.Size = New System.Drawing.Size(259, 141)
        Me.GroupAddTag.TabIndex = 69
        Me.GroupAddTag.TabStop = False
        Me.GroupAddTag.Text = "Ετικέτες κλάδων σωλήνων"
        '
        'RadioNone
        '
        Me.RadioNone.AutoSize = True
        Me.RadioNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioNone.Location = New System.Drawing.Point(14, 29)
        Me.RadioNone.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioNone.Name = "RadioNone"
        Me.RadioNone.Size = New System.Drawing.Size(153, 24)
        Me.RadioNone.TabIndex = 4
        Me.RadioNone.TabStop = True
        Me.RadioNone.Tag = "table=PipeSettings column=PipeRouteTagEnum Value=0"
        Me.RadioNone.Text = "Σε κανένα κλάδο"
        Me.RadioNone.UseVisualStyleBackColor = True
        '
        'RadioAll
        '
        Me.RadioAll.AutoSize = True
        Me.RadioAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioAll.Location = New System.Drawing.Point(14, 65)
        Me.RadioAll.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioAll.Name = "RadioAll"
        Me.RadioAll.Size = New System.Drawing.Size(208, 24)
        Me.RadioAll.TabIndex = 5
        Me.RadioAll.TabStop = True
        Me.RadioAll.Tag = "table=PipeSettings column=PipeRouteTagEnum Value=1"
        Me.RadioAll.Text = "Σε όλους τους κλάδους"
        Me.RadioAll.UseVisualStyleBackColor = True
        '
        'RadioPerCase
        '
        Me.RadioPerCase.AutoSize = True
        Me.RadioPerCase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioPerCase.Location = New System.Drawing.Point(14, 100)
        Me.RadioPerCase.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioPerCase.Name = "RadioPerCase"
        Me.RadioPerCase.Size = New System.Drawing.Size(207, 24)
        Me.RadioPerCase.TabIndex = 6
        Me.RadioPerCase.TabStop = True
        Me.RadioPerCase.Tag = "table=PipeSettings column=PipeRouteTagEnum Value=2"
        Me.RadioPerCase.Text = "Κατά περίπτωση κλάδου"
        Me.RadioPerCase.UseVisualStyleBackColor = True
        '
        'GridPipes
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridPipes.DisplayLayout.Appearance = Appearance1
        Me.GridPipes.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance7.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance7.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance7.BorderColor = System.Drawing.SystemColors.Window
        Me.GridPipes.DisplayLayout.GroupByBox.Appearance = Appearance7
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridPipes.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance2
        Me.GridPipes.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridPipes.DisplayLayout.GroupByBox.Hidden = True
        Appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridPipes.DisplayLayout.GroupByBox.PromptAppearance = Appearance5
        Me.GridPipes.DisplayLayout.MaxColScrollRegions = 1
        Me.GridPipes.DisplayLayout.MaxRowScrollRegions = 1
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Appearance6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridPipes.DisplayLayout.Override.ActiveCellAppearance = Appearance6
        Appearance33.BackColor = System.Drawing.SystemColors.Highlight
        Appearance33.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridPipes.DisplayLayout.Override.ActiveRowAppearance = Appearance33
        Me.GridPipes.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridPipes.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance34.BackColor = System.Drawing.SystemColors.Window
        Me.GridPipes.DisplayLayout.Override.CardAreaAppearance = Appearance34
        Appearance35.BorderColor = System.Drawing.Color.Silver
        Appearance35.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridPipes.DisplayLayout.Override.CellAppearance = Appearance35
        Me.GridPipes.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridPipes.DisplayLayout.Override.CellPadding = 0
        Appearance36.BackColor = System.Drawing.SystemColors.Control
        Appearance36.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance36.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance36.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance36.BorderColor = System.Drawing.SystemColors.Window
        Me.GridPipes.DisplayLayout.Override.GroupByRowAppearance = Appearance36
        Appearance30.TextHAlignAsString = "Left"
        Me.GridPipes.DisplayLayout.Override.HeaderAppearance = Appearance30
        Me.GridPipes.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridPipes.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.BorderColor = System.Drawing.Color.Silver
        Me.GridPipes.DisplayLayout.Override.RowAppearance = Appearance3
        Me.GridPipes.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridPipes.DisplayLayout.Override.TemplateAddRowAppearance = Appearance4
        Me.GridPipes.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridPipes.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridPipes.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridPipes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridPipes.Location = New System.Drawing.Point(0, 0)
        Me.GridPipes.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.GridPipes.Name = "GridPipes"
        Me.GridPipes.Size = New System.Drawing.Size(974, 425)
        Me.GridPipes.TabIndex = 72
        Me.GridPipes.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'frmProjectPipesTagSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(976, 733)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.PanelBottomButtons)
        Me.Icon = CType(ResourceFiller.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProjectPipesTagSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ρύθμιση ετικετών κλάδων σωλήνων στο Έργο"
        Me.PanelBottomButtons.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupTagProperties.ResumeLayout(False)
        Me.GroupTagProperties.PerformLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupAddTag.ResumeLayout(False)
        Me.GroupAddTag.PerformLayout()
        CType(Me.GridPipes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBottomButtons As Panel
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents Help_Button As Button
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents GroupTagProperties As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents LabelSample As Label
    Friend WithEvents CheckPipeRouteName As CheckBox
    Friend WithEvents CheckPipeDiameter As CheckBox
    Friend WithEvents CheckPipeLength As CheckBox
    Friend WithEvents GroupAddTag As GroupBox
    Friend WithEvents RadioNone As RadioButton
    Friend WithEvents RadioAll As RadioButton
    Friend WithEvents RadioPerCase As RadioButton
    Protected WithEvents GridPipes As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents NumericUpDown2 As NumericUpDown
    Friend WithEvents LabelTextHeight As Label
    Friend WithEvents LabelTextColor As Label
    Friend WithEvents Button_TextColor As Button
    Friend WithEvents Button_InitializePipeTags As Button
End Class
End Namespace
