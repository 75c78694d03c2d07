Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmElementAccessories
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
		Me.components = New System.ComponentModel.Container()
		Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Favorites", -1)
		Dim UltraGridColumn18 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("GUID")
		Dim UltraGridColumn19 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Table")
		Dim UltraGridColumn20 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Model", 0)
		Dim UltraGridColumn21 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("RotationOnAxis", 1)
		Dim UltraGridColumn22 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("UNBOUND_Image", 2)
		Dim UltraGridColumn23 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("InvertDirection", 3)
		Dim UltraGridColumn24 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DetailSizing", 4, Nothing, 0, Infragistics.Win.UltraWinGrid.SortIndicator.Ascending, False)
		Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Me.ContextMenuGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.cmnuReplace = New System.Windows.Forms.ToolStripMenuItem()
		Me.cmnuMoveUp = New System.Windows.Forms.ToolStripMenuItem()
		Me.cmnuMoveDown = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
		Me.cmnuCut = New System.Windows.Forms.ToolStripMenuItem()
		Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem()
		Me.cmnuPaste = New System.Windows.Forms.ToolStripMenuItem()
		Me.cmnuPasteToAllPorts = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
		Me.cmnuDelete = New System.Windows.Forms.ToolStripMenuItem()
		Me.vdToolstrip = New System.Windows.Forms.ToolStrip()
		Me.vd = New VectorDraw.Professional.Control.VectorDrawBaseControl()
		Me.ContextMenuTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.cmnuAddToPipe = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		Me.cmnuAddFromLibrary = New System.Windows.Forms.ToolStripMenuItem()
		Me.PanelBottomButtons = New System.Windows.Forms.Panel()
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.OK_Button = New System.Windows.Forms.Button()
		Me.Cancel_Button = New System.Windows.Forms.Button()
		Me.CheckDrawBothLists = New System.Windows.Forms.CheckBox()
		Me.ButtonToggleLib = New System.Windows.Forms.Button()
		Me.CheckDrawEntirePipes = New System.Windows.Forms.CheckBox()
		Me.CheckAssembledView = New System.Windows.Forms.CheckBox()
		Me.SplitMain = New System.Windows.Forms.SplitContainer()
		Me.SplitAccessoresAndLib = New System.Windows.Forms.SplitContainer()
		Me.PictureNoAccessories = New System.Windows.Forms.PictureBox()
		Me.LabelNoAccessories = New System.Windows.Forms.Label()
		Me.GridAccessories = New Infragistics.Win.UltraWinGrid.UltraGrid()
		Me.pnlListButtons = New System.Windows.Forms.Panel()
		Me.ButtonImport = New System.Windows.Forms.Button()
		Me.ButtonSave = New System.Windows.Forms.Button()
		Me.ButtonReplace = New System.Windows.Forms.Button()
		Me.LabelSpacing = New System.Windows.Forms.Label()
		Me.NumericSpacing = New System.Windows.Forms.NumericUpDown()
		Me.LabelConnectionPort = New System.Windows.Forms.Label()
		Me.ComboAccessoriesList = New System.Windows.Forms.ComboBox()
		Me.ButtonAddDialog = New System.Windows.Forms.Button()
		Me.ButtonDelete = New System.Windows.Forms.Button()
		Me.ButtonUp = New System.Windows.Forms.Button()
		Me.ButtonDown = New System.Windows.Forms.Button()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.ContextMenuGrid.SuspendLayout()
		Me.ContextMenuTree.SuspendLayout()
		Me.PanelBottomButtons.SuspendLayout()
		Me.TableLayoutPanel1.SuspendLayout()
		CType(Me.SplitMain, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SplitMain.Panel1.SuspendLayout()
		Me.SplitMain.Panel2.SuspendLayout()
		Me.SplitMain.SuspendLayout()
		CType(Me.SplitAccessoresAndLib, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SplitAccessoresAndLib.Panel2.SuspendLayout()
		Me.SplitAccessoresAndLib.SuspendLayout()
		CType(Me.PictureNoAccessories, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GridAccessories, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlListButtons.SuspendLayout()
		CType(Me.NumericSpacing, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'ContextMenuGrid
		'
		Me.ContextMenuGrid.ImageScalingSize = New System.Drawing.Size(20, 20)
		Me.ContextMenuGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuReplace, Me.cmnuMoveUp, Me.cmnuMoveDown, Me.ToolStripSeparator2, Me.cmnuCut, Me.cmnuCopy, Me.cmnuPaste, Me.cmnuPasteToAllPorts, Me.ToolStripSeparator3, Me.cmnuDelete})
		Me.ContextMenuGrid.Name = "ContextMenuTree"
		Me.ContextMenuGrid.Size = New System.Drawing.Size(304, 272)
		'
		'cmnuReplace
		'
		Me.cmnuReplace.Name = "cmnuReplace"
		Me.cmnuReplace.Size = New System.Drawing.Size(303, 32)
		Me.cmnuReplace.Text = "cmnuReplace"
		'
		'cmnuMoveUp
		'
		Me.cmnuMoveUp.Name = "cmnuMoveUp"
		Me.cmnuMoveUp.Size = New System.Drawing.Size(303, 32)
		Me.cmnuMoveUp.Text = "Μετακίνηση προς τα πάνω"
		'
		'cmnuMoveDown
		'
		Me.cmnuMoveDown.Name = "cmnuMoveDown"
		Me.cmnuMoveDown.Size = New System.Drawing.Size(303, 32)
		Me.cmnuMoveDown.Text = "Μετακίνηση προς τα κάτω"
		'
		'ToolStripSeparator2
		'
		Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
		Me.ToolStripSeparator2.Size = New System.Drawing.Size(300, 6)
		'
		'cmnuCut
		'
		Me.cmnuCut.Name = "cmnuCut"
		Me.cmnuCut.Size = New System.Drawing.Size(303, 32)
		Me.cmnuCut.Text = "Cut"
		'
		'cmnuCopy
		'
		Me.cmnuCopy.Name = "cmnuCopy"
		Me.cmnuCopy.Size = New System.Drawing.Size(303, 32)
		Me.cmnuCopy.Text = "Copy"
		'
		'cmnuPaste
		'
		Me.cmnuPaste.Name = "cmnuPaste"
		Me.cmnuPaste.Size = New System.Drawing.Size(303, 32)
		Me.cmnuPaste.Text = "Paste"
		'
		'cmnuPasteToAllPorts
		'
		Me.cmnuPasteToAllPorts.Name = "cmnuPasteToAllPorts"
		Me.cmnuPasteToAllPorts.Size = New System.Drawing.Size(303, 32)
		Me.cmnuPasteToAllPorts.Text = "Copy to all ports"
		'
		'ToolStripSeparator3
		'
		Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
		Me.ToolStripSeparator3.Size = New System.Drawing.Size(300, 6)
		'
		'cmnuDelete
		'
		Me.cmnuDelete.Name = "cmnuDelete"
		Me.cmnuDelete.Size = New System.Drawing.Size(303, 32)
		Me.cmnuDelete.Text = "Αφαίρεση"
		'
		'vdToolstrip
		'
		Me.vdToolstrip.ImageScalingSize = New System.Drawing.Size(20, 20)
		Me.vdToolstrip.Location = New System.Drawing.Point(0, 0)
		Me.vdToolstrip.Name = "vdToolstrip"
		Me.vdToolstrip.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
		Me.vdToolstrip.Size = New System.Drawing.Size(1137, 25)
		Me.vdToolstrip.TabIndex = 83
		Me.vdToolstrip.Text = "ToolStrip1"
		'
		'vd
		'
		Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
		Me.vd.AllowDrop = True
		Me.vd.Cursor = System.Windows.Forms.Cursors.Default
		Me.vd.Dock = System.Windows.Forms.DockStyle.Fill
		Me.vd.Location = New System.Drawing.Point(0, 0)
		Me.vd.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
		Me.vd.Name = "vd"
		Me.vd.Size = New System.Drawing.Size(1137, 917)
		Me.vd.TabIndex = 64
		'
		'ContextMenuTree
		'
		Me.ContextMenuTree.ImageScalingSize = New System.Drawing.Size(20, 20)
		Me.ContextMenuTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuAddToPipe, Me.ToolStripSeparator1, Me.cmnuAddFromLibrary})
		Me.ContextMenuTree.Name = "ContextMenuTree"
		Me.ContextMenuTree.Size = New System.Drawing.Size(320, 74)
		'
		'cmnuAddToPipe
		'
		Me.cmnuAddToPipe.Name = "cmnuAddToPipe"
		Me.cmnuAddToPipe.Size = New System.Drawing.Size(319, 32)
		Me.cmnuAddToPipe.Text = "Προσθήκη στο σωλήνα"
		'
		'ToolStripSeparator1
		'
		Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
		Me.ToolStripSeparator1.Size = New System.Drawing.Size(316, 6)
		Me.ToolStripSeparator1.Visible = False
		'
		'cmnuAddFromLibrary
		'
		Me.cmnuAddFromLibrary.Name = "cmnuAddFromLibrary"
		Me.cmnuAddFromLibrary.Size = New System.Drawing.Size(319, 32)
		Me.cmnuAddFromLibrary.Text = "Εισαγωγή από τη βιβλιοθήκη"
		Me.cmnuAddFromLibrary.Visible = False
		'
		'PanelBottomButtons
		'
		Me.PanelBottomButtons.Controls.Add(Me.TableLayoutPanel1)
		Me.PanelBottomButtons.Controls.Add(Me.CheckDrawBothLists)
		Me.PanelBottomButtons.Controls.Add(Me.ButtonToggleLib)
		Me.PanelBottomButtons.Controls.Add(Me.CheckDrawEntirePipes)
		Me.PanelBottomButtons.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.PanelBottomButtons.Location = New System.Drawing.Point(0, 917)
		Me.PanelBottomButtons.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.PanelBottomButtons.Name = "PanelBottomButtons"
		Me.PanelBottomButtons.Size = New System.Drawing.Size(1833, 60)
		Me.PanelBottomButtons.TabIndex = 3
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TableLayoutPanel1.ColumnCount = 2
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(1596, 9)
		Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.RowCount = 1
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(219, 45)
		Me.TableLayoutPanel1.TabIndex = 0
		'
		'OK_Button
		'
		Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.OK_Button.Location = New System.Drawing.Point(4, 5)
		Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.OK_Button.Name = "OK_Button"
		Me.OK_Button.Size = New System.Drawing.Size(100, 35)
		Me.OK_Button.TabIndex = 0
		Me.OK_Button.Text = "OK"
		'
		'Cancel_Button
		'
		Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Cancel_Button.Location = New System.Drawing.Point(114, 5)
		Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.Cancel_Button.Name = "Cancel_Button"
		Me.Cancel_Button.Size = New System.Drawing.Size(100, 35)
		Me.Cancel_Button.TabIndex = 1
		Me.Cancel_Button.Text = "Cancel"
		'
		'CheckDrawBothLists
		'
		Me.CheckDrawBothLists.AutoSize = True
		Me.CheckDrawBothLists.Location = New System.Drawing.Point(46, 15)
		Me.CheckDrawBothLists.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.CheckDrawBothLists.Name = "CheckDrawBothLists"
		Me.CheckDrawBothLists.Size = New System.Drawing.Size(139, 24)
		Me.CheckDrawBothLists.TabIndex = 79
		Me.CheckDrawBothLists.Text = "Draw both lists"
		Me.CheckDrawBothLists.UseVisualStyleBackColor = True
		Me.CheckDrawBothLists.Visible = False
		'
		'ButtonToggleLib
		'
		Me.ButtonToggleLib.Location = New System.Drawing.Point(280, 8)
		Me.ButtonToggleLib.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.ButtonToggleLib.Name = "ButtonToggleLib"
		Me.ButtonToggleLib.Size = New System.Drawing.Size(38, 38)
		Me.ButtonToggleLib.TabIndex = 81
		Me.ButtonToggleLib.Text = "Button6"
		Me.ButtonToggleLib.UseVisualStyleBackColor = True
		Me.ButtonToggleLib.Visible = False
		'
		'CheckDrawEntirePipes
		'
		Me.CheckDrawEntirePipes.AutoSize = True
		Me.CheckDrawEntirePipes.Location = New System.Drawing.Point(110, 14)
		Me.CheckDrawEntirePipes.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.CheckDrawEntirePipes.Name = "CheckDrawEntirePipes"
		Me.CheckDrawEntirePipes.Size = New System.Drawing.Size(158, 24)
		Me.CheckDrawEntirePipes.TabIndex = 80
		Me.CheckDrawEntirePipes.Text = "Draw entire pipes"
		Me.CheckDrawEntirePipes.UseVisualStyleBackColor = True
		Me.CheckDrawEntirePipes.Visible = False
		'
		'CheckAssembledView
		'
		Me.CheckAssembledView.AutoSize = True
		Me.CheckAssembledView.Checked = True
		Me.CheckAssembledView.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckAssembledView.Location = New System.Drawing.Point(198, 68)
		Me.CheckAssembledView.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.CheckAssembledView.Name = "CheckAssembledView"
		Me.CheckAssembledView.Size = New System.Drawing.Size(137, 24)
		Me.CheckAssembledView.TabIndex = 78
		Me.CheckAssembledView.Text = "Assembly view"
		Me.CheckAssembledView.UseVisualStyleBackColor = True
		'
		'SplitMain
		'
		Me.SplitMain.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SplitMain.Location = New System.Drawing.Point(0, 0)
		Me.SplitMain.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.SplitMain.Name = "SplitMain"
		'
		'SplitMain.Panel1
		'
		Me.SplitMain.Panel1.Controls.Add(Me.SplitAccessoresAndLib)
		'
		'SplitMain.Panel2
		'
		Me.SplitMain.Panel2.Controls.Add(Me.vdToolstrip)
		Me.SplitMain.Panel2.Controls.Add(Me.vd)
		Me.SplitMain.Size = New System.Drawing.Size(1833, 917)
		Me.SplitMain.SplitterDistance = 690
		Me.SplitMain.SplitterWidth = 6
		Me.SplitMain.TabIndex = 0
		'
		'SplitAccessoresAndLib
		'
		Me.SplitAccessoresAndLib.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SplitAccessoresAndLib.Location = New System.Drawing.Point(0, 0)
		Me.SplitAccessoresAndLib.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.SplitAccessoresAndLib.Name = "SplitAccessoresAndLib"
		'
		'SplitAccessoresAndLib.Panel1
		'
		Me.SplitAccessoresAndLib.Panel1Collapsed = True
		'
		'SplitAccessoresAndLib.Panel2
		'
		Me.SplitAccessoresAndLib.Panel2.Controls.Add(Me.PictureNoAccessories)
		Me.SplitAccessoresAndLib.Panel2.Controls.Add(Me.LabelNoAccessories)
		Me.SplitAccessoresAndLib.Panel2.Controls.Add(Me.GridAccessories)
		Me.SplitAccessoresAndLib.Panel2.Controls.Add(Me.pnlListButtons)
		Me.SplitAccessoresAndLib.Size = New System.Drawing.Size(690, 917)
		Me.SplitAccessoresAndLib.SplitterDistance = 167
		Me.SplitAccessoresAndLib.SplitterWidth = 6
		Me.SplitAccessoresAndLib.TabIndex = 79
		'
		'PictureNoAccessories
		'
		Me.PictureNoAccessories.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
		Me.PictureNoAccessories.BackColor = System.Drawing.Color.Transparent
		Me.PictureNoAccessories.ImageLocation = ""
		Me.PictureNoAccessories.Location = New System.Drawing.Point(183, 462)
		Me.PictureNoAccessories.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.PictureNoAccessories.Name = "PictureNoAccessories"
		Me.PictureNoAccessories.Size = New System.Drawing.Size(72, 74)
		Me.PictureNoAccessories.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
		Me.PictureNoAccessories.TabIndex = 86
		Me.PictureNoAccessories.TabStop = False
		'
		'LabelNoAccessories
		'
		Me.LabelNoAccessories.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
		Me.LabelNoAccessories.BackColor = System.Drawing.Color.Transparent
		Me.LabelNoAccessories.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.LabelNoAccessories.Location = New System.Drawing.Point(264, 466)
		Me.LabelNoAccessories.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.LabelNoAccessories.Name = "LabelNoAccessories"
		Me.LabelNoAccessories.Size = New System.Drawing.Size(280, 66)
		Me.LabelNoAccessories.TabIndex = 85
		Me.LabelNoAccessories.Text = "H λίστα εξαρτημάτων είναι άδεια"
		Me.LabelNoAccessories.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'GridAccessories
		'
		Me.GridAccessories.ContextMenuStrip = Me.ContextMenuGrid
		Appearance8.BackColor = System.Drawing.SystemColors.Window
		Appearance8.BorderColor = System.Drawing.SystemColors.InactiveCaption
		Me.GridAccessories.DisplayLayout.Appearance = Appearance8
		UltraGridBand1.CardSettings.Style = Infragistics.Win.UltraWinGrid.CardStyle.Compressed
		UltraGridColumn18.CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
		UltraGridColumn18.Header.VisiblePosition = 0
		UltraGridColumn18.Hidden = True
		UltraGridColumn19.Header.VisiblePosition = 1
		UltraGridColumn19.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
		UltraGridColumn19.RowLayoutColumnInfo.OriginX = 3
		UltraGridColumn19.RowLayoutColumnInfo.OriginY = 0
		UltraGridColumn19.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(0, 44)
		UltraGridColumn19.RowLayoutColumnInfo.SpanX = 2
		UltraGridColumn19.RowLayoutColumnInfo.SpanY = 2
		UltraGridColumn19.Width = 214
		UltraGridColumn20.Header.VisiblePosition = 2
		UltraGridColumn20.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
		UltraGridColumn20.RowLayoutColumnInfo.OriginX = 3
		UltraGridColumn20.RowLayoutColumnInfo.OriginY = 8
		UltraGridColumn20.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(0, 21)
		UltraGridColumn20.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(0, 16)
		UltraGridColumn20.RowLayoutColumnInfo.SpanX = 2
		UltraGridColumn20.RowLayoutColumnInfo.SpanY = 2
		UltraGridColumn21.Header.VisiblePosition = 3
		UltraGridColumn21.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
		UltraGridColumn21.RowLayoutColumnInfo.OriginX = 3
		UltraGridColumn21.RowLayoutColumnInfo.OriginY = 22
		UltraGridColumn21.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(0, 21)
		UltraGridColumn21.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(0, 20)
		UltraGridColumn21.RowLayoutColumnInfo.SpanX = 2
		UltraGridColumn21.RowLayoutColumnInfo.SpanY = 1
		UltraGridColumn22.DataType = GetType(System.Drawing.Bitmap)
		UltraGridColumn22.Header.VisiblePosition = 4
		UltraGridColumn22.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
		UltraGridColumn22.RowLayoutColumnInfo.OriginX = 0
		UltraGridColumn22.RowLayoutColumnInfo.OriginY = 0
		UltraGridColumn22.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(120, 111)
		UltraGridColumn22.RowLayoutColumnInfo.SpanX = 3
		UltraGridColumn22.RowLayoutColumnInfo.SpanY = 23
		UltraGridColumn22.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
		UltraGridColumn23.Header.VisiblePosition = 5
		UltraGridColumn23.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
		UltraGridColumn23.RowLayoutColumnInfo.OriginX = 3
		UltraGridColumn23.RowLayoutColumnInfo.OriginY = 18
		UltraGridColumn23.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(0, 21)
		UltraGridColumn23.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(0, 20)
		UltraGridColumn23.RowLayoutColumnInfo.SpanX = 2
		UltraGridColumn23.RowLayoutColumnInfo.SpanY = 2
		UltraGridColumn24.Header.VisiblePosition = 6
		UltraGridColumn24.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
		UltraGridColumn24.RowLayoutColumnInfo.OriginX = 3
		UltraGridColumn24.RowLayoutColumnInfo.OriginY = 17
		UltraGridColumn24.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(0, 21)
		UltraGridColumn24.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(0, 22)
		UltraGridColumn24.RowLayoutColumnInfo.SpanX = 2
		UltraGridColumn24.RowLayoutColumnInfo.SpanY = 1
		UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn18, UltraGridColumn19, UltraGridColumn20, UltraGridColumn21, UltraGridColumn22, UltraGridColumn23, UltraGridColumn24})
		UltraGridBand1.RowLayoutLabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.Top
		UltraGridBand1.RowLayoutLabelStyle = Infragistics.Win.UltraWinGrid.RowLayoutLabelStyle.WithCellData
		UltraGridBand1.RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.GroupLayout
		Me.GridAccessories.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
		Appearance1.TextHAlignAsString = "Center"
		Me.GridAccessories.DisplayLayout.CaptionAppearance = Appearance1
		Me.GridAccessories.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
		Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
		Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
		Appearance2.BorderColor = System.Drawing.SystemColors.Window
		Me.GridAccessories.DisplayLayout.GroupByBox.Appearance = Appearance2
		Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
		Me.GridAccessories.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance16
		Me.GridAccessories.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.GridAccessories.DisplayLayout.GroupByBox.Hidden = True
		Appearance17.BackColor = System.Drawing.SystemColors.ControlLightLight
		Appearance17.BackColor2 = System.Drawing.SystemColors.Control
		Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
		Appearance17.ForeColor = System.Drawing.SystemColors.GrayText
		Me.GridAccessories.DisplayLayout.GroupByBox.PromptAppearance = Appearance17
		Me.GridAccessories.DisplayLayout.MaxColScrollRegions = 1
		Me.GridAccessories.DisplayLayout.MaxRowScrollRegions = 1
		Appearance9.BackColor = System.Drawing.SystemColors.Window
		Appearance9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GridAccessories.DisplayLayout.Override.ActiveCellAppearance = Appearance9
		Appearance10.BackColor = System.Drawing.SystemColors.Highlight
		Appearance10.BorderColor = System.Drawing.Color.Black
		Appearance10.BorderColor2 = System.Drawing.Color.DarkBlue
		Appearance10.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.GridAccessories.DisplayLayout.Override.ActiveRowAppearance = Appearance10
		Me.GridAccessories.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
		Me.GridAccessories.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Etched
		Appearance3.BackColor = System.Drawing.SystemColors.Window
		Me.GridAccessories.DisplayLayout.Override.CardAreaAppearance = Appearance3
		Appearance4.BorderColor = System.Drawing.Color.Silver
		Appearance4.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
		Me.GridAccessories.DisplayLayout.Override.CellAppearance = Appearance4
		Me.GridAccessories.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
		Me.GridAccessories.DisplayLayout.Override.CellPadding = 0
		Appearance11.BackColor = System.Drawing.SystemColors.Control
		Appearance11.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance11.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
		Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
		Appearance11.BorderColor = System.Drawing.SystemColors.Window
		Me.GridAccessories.DisplayLayout.Override.GroupByRowAppearance = Appearance11
		Appearance25.TextHAlignAsString = "Left"
		Me.GridAccessories.DisplayLayout.Override.HeaderAppearance = Appearance25
		Me.GridAccessories.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
		Me.GridAccessories.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
		Appearance26.BackColor = System.Drawing.SystemColors.Window
		Appearance26.BorderColor = System.Drawing.Color.Silver
		Me.GridAccessories.DisplayLayout.Override.RowAppearance = Appearance26
		Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
		Me.GridAccessories.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
		Me.GridAccessories.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
		Me.GridAccessories.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.GridAccessories.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
		Me.GridAccessories.Dock = System.Windows.Forms.DockStyle.Fill
		Me.GridAccessories.Font = New System.Drawing.Font("Tahoma", 7.5!)
		Me.GridAccessories.Location = New System.Drawing.Point(0, 155)
		Me.GridAccessories.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.GridAccessories.Name = "GridAccessories"
		Me.GridAccessories.Size = New System.Drawing.Size(690, 762)
		Me.GridAccessories.TabIndex = 13
		Me.GridAccessories.Text = "Assembly list"
		Me.GridAccessories.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
		'
		'pnlListButtons
		'
		Me.pnlListButtons.Controls.Add(Me.ButtonImport)
		Me.pnlListButtons.Controls.Add(Me.ButtonSave)
		Me.pnlListButtons.Controls.Add(Me.ButtonReplace)
		Me.pnlListButtons.Controls.Add(Me.LabelSpacing)
		Me.pnlListButtons.Controls.Add(Me.NumericSpacing)
		Me.pnlListButtons.Controls.Add(Me.CheckAssembledView)
		Me.pnlListButtons.Controls.Add(Me.LabelConnectionPort)
		Me.pnlListButtons.Controls.Add(Me.ComboAccessoriesList)
		Me.pnlListButtons.Controls.Add(Me.ButtonAddDialog)
		Me.pnlListButtons.Controls.Add(Me.ButtonDelete)
		Me.pnlListButtons.Controls.Add(Me.ButtonUp)
		Me.pnlListButtons.Controls.Add(Me.ButtonDown)
		Me.pnlListButtons.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlListButtons.Location = New System.Drawing.Point(0, 0)
		Me.pnlListButtons.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.pnlListButtons.Name = "pnlListButtons"
		Me.pnlListButtons.Size = New System.Drawing.Size(690, 155)
		Me.pnlListButtons.TabIndex = 78
		'
		'ButtonImport
		'
		Me.ButtonImport.Location = New System.Drawing.Point(550, 78)
		Me.ButtonImport.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.ButtonImport.Name = "ButtonImport"
		Me.ButtonImport.Size = New System.Drawing.Size(58, 65)
		Me.ButtonImport.TabIndex = 89
		Me.ButtonImport.Text = "Button6"
		Me.ButtonImport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.ButtonImport.UseVisualStyleBackColor = True
		'
		'ButtonSave
		'
		Me.ButtonSave.Location = New System.Drawing.Point(618, 78)
		Me.ButtonSave.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.ButtonSave.Name = "ButtonSave"
		Me.ButtonSave.Size = New System.Drawing.Size(58, 65)
		Me.ButtonSave.TabIndex = 88
		Me.ButtonSave.Text = "Button6"
		Me.ButtonSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.ButtonSave.UseVisualStyleBackColor = True
		'
		'ButtonReplace
		'
		Me.ButtonReplace.Location = New System.Drawing.Point(106, 60)
		Me.ButtonReplace.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.ButtonReplace.Name = "ButtonReplace"
		Me.ButtonReplace.Size = New System.Drawing.Size(38, 38)
		Me.ButtonReplace.TabIndex = 87
		Me.ButtonReplace.Text = "Button5"
		Me.ButtonReplace.UseVisualStyleBackColor = True
		'
		'LabelSpacing
		'
		Me.LabelSpacing.AutoSize = True
		Me.LabelSpacing.Location = New System.Drawing.Point(268, 114)
		Me.LabelSpacing.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.LabelSpacing.Name = "LabelSpacing"
		Me.LabelSpacing.Size = New System.Drawing.Size(154, 20)
		Me.LabelSpacing.TabIndex = 86
		Me.LabelSpacing.Text = "Accessories spacing"
		'
		'NumericSpacing
		'
		Me.NumericSpacing.DecimalPlaces = 1
		Me.NumericSpacing.Location = New System.Drawing.Point(198, 111)
		Me.NumericSpacing.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.NumericSpacing.Name = "NumericSpacing"
		Me.NumericSpacing.Size = New System.Drawing.Size(62, 26)
		Me.NumericSpacing.TabIndex = 85
		Me.NumericSpacing.Value = New Decimal(New Integer() {4, 0, 0, 0})
		'
		'LabelConnectionPort
		'
		Me.LabelConnectionPort.Location = New System.Drawing.Point(14, 15)
		Me.LabelConnectionPort.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.LabelConnectionPort.Name = "LabelConnectionPort"
		Me.LabelConnectionPort.Size = New System.Drawing.Size(174, 32)
		Me.LabelConnectionPort.TabIndex = 84
		Me.LabelConnectionPort.Text = "Πόρτα σύνδεσης"
		Me.LabelConnectionPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ComboAccessoriesList
		'
		Me.ComboAccessoriesList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboAccessoriesList.FormattingEnabled = True
		Me.ComboAccessoriesList.Location = New System.Drawing.Point(196, 15)
		Me.ComboAccessoriesList.Margin = New System.Windows.Forms.Padding(4, 8, 4, 5)
		Me.ComboAccessoriesList.Name = "ComboAccessoriesList"
		Me.ComboAccessoriesList.Size = New System.Drawing.Size(480, 28)
		Me.ComboAccessoriesList.TabIndex = 83
		'
		'ButtonAddDialog
		'
		Me.ButtonAddDialog.Location = New System.Drawing.Point(16, 60)
		Me.ButtonAddDialog.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.ButtonAddDialog.Name = "ButtonAddDialog"
		Me.ButtonAddDialog.Size = New System.Drawing.Size(81, 83)
		Me.ButtonAddDialog.TabIndex = 80
		Me.ButtonAddDialog.Text = "Button6"
		Me.ButtonAddDialog.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.ButtonAddDialog.UseVisualStyleBackColor = True
		'
		'ButtonDelete
		'
		Me.ButtonDelete.Location = New System.Drawing.Point(106, 105)
		Me.ButtonDelete.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.ButtonDelete.Name = "ButtonDelete"
		Me.ButtonDelete.Size = New System.Drawing.Size(38, 38)
		Me.ButtonDelete.TabIndex = 82
		Me.ButtonDelete.Text = "Button5"
		Me.ButtonDelete.UseVisualStyleBackColor = True
		'
		'ButtonUp
		'
		Me.ButtonUp.Location = New System.Drawing.Point(152, 60)
		Me.ButtonUp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.ButtonUp.Name = "ButtonUp"
		Me.ButtonUp.Size = New System.Drawing.Size(38, 38)
		Me.ButtonUp.TabIndex = 79
		Me.ButtonUp.Text = "Button3"
		Me.ButtonUp.UseVisualStyleBackColor = True
		'
		'ButtonDown
		'
		Me.ButtonDown.Location = New System.Drawing.Point(152, 105)
		Me.ButtonDown.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.ButtonDown.Name = "ButtonDown"
		Me.ButtonDown.Size = New System.Drawing.Size(38, 38)
		Me.ButtonDown.TabIndex = 78
		Me.ButtonDown.Text = "Button4"
		Me.ButtonDown.UseVisualStyleBackColor = True
		'
		'frmElementAccessories
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1833, 977)
		Me.Controls.Add(Me.SplitMain)
		Me.Controls.Add(Me.PanelBottomButtons)
		Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.Name = "frmElementAccessories"
		Me.Text = "frmElementAccessories"
		Me.ContextMenuGrid.ResumeLayout(False)
		Me.ContextMenuTree.ResumeLayout(False)
		Me.PanelBottomButtons.ResumeLayout(False)
		Me.PanelBottomButtons.PerformLayout()
		Me.TableLayoutPanel1.ResumeLayout(False)
		Me.SplitMain.Panel1.ResumeLayout(False)
		Me.SplitMain.Panel2.ResumeLayout(False)
		Me.SplitMain.Panel2.PerformLayout()
		CType(Me.SplitMain, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SplitMain.ResumeLayout(False)
		Me.SplitAccessoresAndLib.Panel2.ResumeLayout(False)
		CType(Me.SplitAccessoresAndLib, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SplitAccessoresAndLib.ResumeLayout(False)
		CType(Me.PictureNoAccessories, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GridAccessories, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlListButtons.ResumeLayout(False)
		Me.pnlListButtons.PerformLayout()
		CType(Me.NumericSpacing, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents vdToolstrip As System.Windows.Forms.ToolStrip
	Friend WithEvents vd As VectorDraw.Professional.Control.VectorDrawBaseControl
	Friend WithEvents ContextMenuGrid As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents cmnuMoveUp As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuMoveDown As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents cmnuDelete As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ContextMenuTree As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents cmnuAddToPipe As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents cmnuAddFromLibrary As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents PanelBottomButtons As System.Windows.Forms.Panel
	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents OK_Button As System.Windows.Forms.Button
	Friend WithEvents Cancel_Button As System.Windows.Forms.Button
	Friend WithEvents SplitMain As System.Windows.Forms.SplitContainer
	Friend WithEvents SplitAccessoresAndLib As System.Windows.Forms.SplitContainer
	Friend WithEvents GridAccessories As Infragistics.Win.UltraWinGrid.UltraGrid
	Friend WithEvents CheckAssembledView As System.Windows.Forms.CheckBox
	Friend WithEvents CheckDrawBothLists As System.Windows.Forms.CheckBox
	Friend WithEvents pnlListButtons As System.Windows.Forms.Panel
	Friend WithEvents ButtonToggleLib As System.Windows.Forms.Button
	Friend WithEvents ComboAccessoriesList As System.Windows.Forms.ComboBox
	Friend WithEvents ButtonAddDialog As System.Windows.Forms.Button
	Friend WithEvents ButtonDelete As System.Windows.Forms.Button
	Friend WithEvents ButtonUp As System.Windows.Forms.Button
	Friend WithEvents ButtonDown As System.Windows.Forms.Button
	Friend WithEvents CheckDrawEntirePipes As System.Windows.Forms.CheckBox
	Friend WithEvents LabelConnectionPort As System.Windows.Forms.Label
	Friend WithEvents NumericSpacing As System.Windows.Forms.NumericUpDown
	Friend WithEvents LabelSpacing As System.Windows.Forms.Label
	Friend WithEvents cmnuCut As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuCopy As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuPaste As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents PictureNoAccessories As System.Windows.Forms.PictureBox
	Friend WithEvents LabelNoAccessories As System.Windows.Forms.Label
	Friend WithEvents ButtonReplace As System.Windows.Forms.Button
	Friend WithEvents cmnuReplace As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuPasteToAllPorts As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ButtonImport As System.Windows.Forms.Button
	Friend WithEvents ButtonSave As System.Windows.Forms.Button
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
End Namespace
