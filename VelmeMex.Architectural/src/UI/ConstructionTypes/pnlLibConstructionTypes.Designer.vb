Namespace UI.ConstructionTypes
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlLibConstructionTypes
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            If disposing AndAlso MyTree IsNot Nothing Then MyTree.Dispose()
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Favorites", -1)
        Dim UltraGridColumn13 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID")
        Dim UltraGridColumn16 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Thickness", -1, Nothing, 0, Infragistics.Win.UltraWinGrid.SortIndicator.Ascending, False)
        Dim UltraGridColumn17 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Code", 0)
        Dim UltraGridColumn14 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Name", 1)
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("UNBOUND_Image", 2)
        Dim UltraGridColumn15 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.U", 3)
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.cmnuMyTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuNewCategory = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuNewConstructionType = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuAddToFavorites = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpEN12831_UequivExample = New System.Windows.Forms.GroupBox()
        Me.lblExampleUequiv = New System.Windows.Forms.Label()
        Me.lblUequivUnit = New System.Windows.Forms.Label()
        Me.lblUFloorUnit = New System.Windows.Forms.Label()
        Me.lblBValue = New System.Windows.Forms.Label()
        Me.lblZValue = New System.Windows.Forms.Label()
        Me.lblFloorEquivalentThermalTransmittance = New System.Windows.Forms.Label()
        Me.txtExampleUFloor = New System.Windows.Forms.NumericUpDown()
        Me.lblThermalTransmittanceOfTheFloor = New System.Windows.Forms.Label()
        Me.txtExampleB = New System.Windows.Forms.NumericUpDown()
        Me.lblCharacteristicParameter = New System.Windows.Forms.Label()
        Me.txtExampleDepthZ = New System.Windows.Forms.NumericUpDown()
        Me.lblDepthOfFloorSlabBeneathGroundLevel = New System.Windows.Forms.Label()
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.splitCType = New System.Windows.Forms.SplitContainer()
        Me.splitGrid = New System.Windows.Forms.SplitContainer()
        Me.GridConstructionTypes = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.DBGridFavorites = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.cmnuFavorites = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuRemoveFavorite = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuMyTree.SuspendLayout()
        Me.grpEN12831_UequivExample.SuspendLayout()
        CType(Me.txtExampleUFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExampleB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExampleDepthZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        CType(Me.splitCType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitCType.Panel2.SuspendLayout()
        Me.splitCType.SuspendLayout()
        CType(Me.splitGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitGrid.Panel1.SuspendLayout()
        Me.splitGrid.SuspendLayout()
        CType(Me.GridConstructionTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DBGridFavorites, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnuFavorites.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmnuMyTree
        '
        Me.cmnuMyTree.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmnuMyTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuNewCategory, Me.cmnuNewConstructionType, Me.cmnuAddToFavorites, Me.cmnuSeparator, Me.cmnuCopy, Me.cmnuCut, Me.cmnuPaste, Me.cmnuDelete, Me.cmnuRename, Me.ToolStripSeparator1, Me.cmnuPrint, Me.cmnuPreview})
        Me.cmnuMyTree.Name = "cmnuMyTree"
        Me.cmnuMyTree.Size = New System.Drawing.Size(394, 336)
        '
        'cmnuNewCategory
        '
        Me.cmnuNewCategory.Name = "cmnuNewCategory"
        Me.cmnuNewCategory.Size = New System.Drawing.Size(393, 32)
        Me.cmnuNewCategory.Text = "New category"
        '
        'cmnuNewConstructionType
        '
        Me.cmnuNewConstructionType.Name = "cmnuNewConstructionType"
        Me.cmnuNewConstructionType.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.cmnuNewConstructionType.Size = New System.Drawing.Size(393, 32)
        Me.cmnuNewConstructionType.Text = "New construction type (simple)"
        '
        'cmnuAddToFavorites
        '
        Me.cmnuAddToFavorites.Name = "cmnuAddToFavorites"
        Me.cmnuAddToFavorites.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.cmnuAddToFavorites.Size = New System.Drawing.Size(393, 32)
        Me.cmnuAddToFavorites.Text = "Add to favorites"
        '
        'cmnuSeparator
        '
        Me.cmnuSeparator.Name = "cmnuSeparator"
        Me.cmnuSeparator.Size = New System.Drawing.Size(390, 6)
        '
        'cmnuCopy
        '
        Me.cmnuCopy.Name = "cmnuCopy"
        Me.cmnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmnuCopy.Size = New System.Drawing.Size(393, 32)
        Me.cmnuCopy.Text = "Copy"
        '
        'cmnuCut
        '
        Me.cmnuCut.Name = "cmnuCut"
        Me.cmnuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.cmnuCut.Size = New System.Drawing.Size(393, 32)
        Me.cmnuCut.Text = "Cut"
        '
        'cmnuPaste
        '
        Me.cmnuPaste.Name = "cmnuPaste"
        Me.cmnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmnuPaste.Size = New System.Drawing.Size(393, 32)
        Me.cmnuPaste.Text = "Paste"
        '
        'cmnuDelete
        '
        Me.cmnuDelete.Name = "cmnuDelete"
        Me.cmnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmnuDelete.Size = New System.Drawing.Size(393, 32)
        Me.cmnuDelete.Text = "Delete"
        '
        'cmnuRename
        '
        Me.cmnuRename.Name = "cmnuRename"
        Me.cmnuRename.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.cmnuRename.Size = New System.Drawing.Size(393, 32)
        Me.cmnuRename.Text = "Rename"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(390, 6)
        '
        'cmnuPrint
        '
        Me.cmnuPrint.Name = "cmnuPrint"
        Me.cmnuPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.cmnuPrint.Size = New System.Drawing.Size(393, 32)
        Me.cmnuPrint.Text = "Print"
        '
        'cmnuPreview
        '
        Me.cmnuPreview.Name = "cmnuPreview"
        Me.cmnuPreview.Size = New System.Drawing.Size(393, 32)
        Me.cmnuPreview.Text = "Preview"
        '
        'grpEN12831_UequivExample
        '
        Me.grpEN12831_UequivExample.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpEN12831_UequivExample.Controls.Add(Me.lblExampleUequiv)
        Me.grpEN12831_UequivExample.Controls.Add(Me.lblUequivUnit)
        Me.grpEN12831_UequivExample.Controls.Add(Me.lblUFloorUnit)
        Me.grpEN12831_UequivExample.Controls.Add(Me.lblBValue)
        Me.grpEN12831_UequivExample.Controls.Add(Me.lblZValue)
        Me.grpEN12831_UequivExample.Controls.Add(Me.lblFloorEquivalentThermalTransmittance)
        Me.grpEN12831_UequivExample.Controls.Add(Me.txtExampleUFloor)
        Me.grpEN12831_UequivExample.Controls.Add(Me.lblThermalTransmittanceOfTheFloor)
        Me.grpEN12831_UequivExample.Controls.Add(Me.txtExampleB)
        Me.grpEN12831_UequivExample.Controls.Add(Me.lblCharacteristicParameter)
        Me.grpEN12831_UequivExample.Controls.Add(Me.txtExampleDepthZ)
        Me.grpEN12831_UequivExample.Controls.Add(Me.lblDepthOfFloorSlabBeneathGroundLevel)
        Me.grpEN12831_UequivExample.Location = New System.Drawing.Point(6, 6)
        Me.grpEN12831_UequivExample.Name = "grpEN12831_UequivExample"
        Me.grpEN12831_UequivExample.Size = New System.Drawing.Size(505, 126)
        Me.grpEN12831_UequivExample.TabIndex = 1
        Me.grpEN12831_UequivExample.TabStop = False
        Me.grpEN12831_UequivExample.Text = "grpEN12831_UequivExample"
        '
        'lblExampleUequiv
        '
        Me.lblExampleUequiv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExampleUequiv.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblExampleUequiv.Location = New System.Drawing.Point(291, 95)
        Me.lblExampleUequiv.Name = "lblExampleUequiv"
        Me.lblExampleUequiv.Size = New System.Drawing.Size(69, 21)
        Me.lblExampleUequiv.TabIndex = 110
        Me.lblExampleUequiv.Text = "lblExampleUequiv"
        Me.lblExampleUequiv.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUequivUnit
        '
        Me.lblUequivUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUequivUnit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUequivUnit.Location = New System.Drawing.Point(366, 94)
        Me.lblUequivUnit.Name = "lblUequivUnit"
        Me.lblUequivUnit.Size = New System.Drawing.Size(133, 21)
        Me.lblUequivUnit.TabIndex = 109
        Me.lblUequivUnit.Text = "lblUequivUnit"
        Me.lblUequivUnit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUFloorUnit
        '
        Me.lblUFloorUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUFloorUnit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUFloorUnit.Location = New System.Drawing.Point(366, 70)
        Me.lblUFloorUnit.Name = "lblUFloorUnit"
        Me.lblUFloorUnit.Size = New System.Drawing.Size(133, 21)
        Me.lblUFloorUnit.TabIndex = 108
        Me.lblUFloorUnit.Text = "lblUFloorUnit"
        Me.lblUFloorUnit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBValue
        '
        Me.lblBValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBValue.Location = New System.Drawing.Point(366, 44)
        Me.lblBValue.Name = "lblBValue"
        Me.lblBValue.Size = New System.Drawing.Size(133, 21)
        Me.lblBValue.TabIndex = 107
        Me.lblBValue.Text = "lblBValue"
        Me.lblBValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblZValue
        '
        Me.lblZValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblZValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZValue.Location = New System.Drawing.Point(366, 18)
        Me.lblZValue.Name = "lblZValue"
        Me.lblZValue.Size = New System.Drawing.Size(133, 21)
        Me.lblZValue.TabIndex = 106
        Me.lblZValue.Text = "lblZValue"
        Me.lblZValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFloorEquivalentThermalTransmittance
        '
        Me.lblFloorEquivalentThermalTransmittance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFloorEquivalentThermalTransmittance.Location = New System.Drawing.Point(6, 95)
        Me.lblFloorEquivalentThermalTransmittance.Name = "lblFloorEquivalentThermalTransmittance"
        Me.lblFloorEquivalentThermalTransmittance.Size = New System.Drawing.Size(279, 20)
        Me.lblFloorEquivalentThermalTransmittance.TabIndex = 105
        Me.lblFloorEquivalentThermalTransmittance.Text = "lblFloorEquivalentThermalTransmittance"
        Me.lblFloorEquivalentThermalTransmittance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtExampleUFloor
        '
        Me.txtExampleUFloor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExampleUFloor.Location = New System.Drawing.Point(291, 71)
        Me.txtExampleUFloor.Name = "txtExampleUFloor"
        Me.txtExampleUFloor.Size = New System.Drawing.Size(69, 26)
        Me.txtExampleUFloor.TabIndex = 101
        '
        'lblThermalTransmittanceOfTheFloor
        '
        Me.lblThermalTransmittanceOfTheFloor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblThermalTransmittanceOfTheFloor.Location = New System.Drawing.Point(6, 69)
        Me.lblThermalTransmittanceOfTheFloor.Name = "lblThermalTransmittanceOfTheFloor"
        Me.lblThermalTransmittanceOfTheFloor.Size = New System.Drawing.Size(279, 20)
        Me.lblThermalTransmittanceOfTheFloor.TabIndex = 104
        Me.lblThermalTransmittanceOfTheFloor.Text = "lblThermalTransmittanceOfTheFloor"
        Me.lblThermalTransmittanceOfTheFloor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtExampleB
        '
        Me.txtExampleB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExampleB.Location = New System.Drawing.Point(291, 45)
        Me.txtExampleB.Name = "txtExampleB"
        Me.txtExampleB.Size = New System.Drawing.Size(69, 26)
        Me.txtExampleB.TabIndex = 100
        '
        'lblCharacteristicParameter
        '
        Me.lblCharacteristicParameter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCharacteristicParameter.Location = New System.Drawing.Point(6, 43)
        Me.lblCharacteristicParameter.Name = "lblCharacteristicParameter"
        Me.lblCharacteristicParameter.Size = New System.Drawing.Size(279, 20)
        Me.lblCharacteristicParameter.TabIndex = 103
        Me.lblCharacteristicParameter.Text = "lblCharacteristicParameter"
        Me.lblCharacteristicParameter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtExampleDepthZ
        '
        Me.txtExampleDepthZ.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExampleDepthZ.Location = New System.Drawing.Point(291, 19)
        Me.txtExampleDepthZ.Name = "txtExampleDepthZ"
        Me.txtExampleDepthZ.Size = New System.Drawing.Size(69, 26)
        Me.txtExampleDepthZ.TabIndex = 99
        '
        'lblDepthOfFloorSlabBeneathGroundLevel
        '
        Me.lblDepthOfFloorSlabBeneathGroundLevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDepthOfFloorSlabBeneathGroundLevel.Location = New System.Drawing.Point(6, 18)
        Me.lblDepthOfFloorSlabBeneathGroundLevel.Name = "lblDepthOfFloorSlabBeneathGroundLevel"
        Me.lblDepthOfFloorSlabBeneathGroundLevel.Size = New System.Drawing.Size(279, 20)
        Me.lblDepthOfFloorSlabBeneathGroundLevel.TabIndex = 102
        Me.lblDepthOfFloorSlabBeneathGroundLevel.Text = "lblDepthOfFloorSlabBeneathGroundLevel"
        Me.lblDepthOfFloorSlabBeneathGroundLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitMain.Location = New System.Drawing.Point(0, 0)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.splitCType)
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.DBGridFavorites)
        Me.splitMain.Panel2Collapsed = True
        Me.splitMain.Size = New System.Drawing.Size(1233, 631)
        Me.splitMain.SplitterDistance = 448
        Me.splitMain.TabIndex = 105
        '
        'splitCType
        '
        Me.splitCType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitCType.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitCType.Location = New System.Drawing.Point(0, 0)
        Me.splitCType.Name = "splitCType"
        '
        'splitCType.Panel2
        '
        Me.splitCType.Panel2.Controls.Add(Me.splitGrid)
        Me.splitCType.Size = New System.Drawing.Size(1233, 631)
        Me.splitCType.SplitterDistance = 274
        Me.splitCType.TabIndex = 4
        '
        'splitGrid
        '
        Me.splitGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splitGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitGrid.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitGrid.Location = New System.Drawing.Point(0, 0)
        Me.splitGrid.Name = "splitGrid"
        Me.splitGrid.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitGrid.Panel1
        '
        Me.splitGrid.Panel1.Controls.Add(Me.GridConstructionTypes)
        Me.splitGrid.Size = New System.Drawing.Size(955, 631)
        Me.splitGrid.SplitterDistance = 432
        Me.splitGrid.TabIndex = 85
        '
        'GridConstructionTypes
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridConstructionTypes.DisplayLayout.Appearance = Appearance1
        Me.GridConstructionTypes.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridConstructionTypes.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridConstructionTypes.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridConstructionTypes.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridConstructionTypes.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridConstructionTypes.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridConstructionTypes.DisplayLayout.MaxColScrollRegions = 1
        Me.GridConstructionTypes.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridConstructionTypes.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridConstructionTypes.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridConstructionTypes.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridConstructionTypes.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridConstructionTypes.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridConstructionTypes.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridConstructionTypes.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridConstructionTypes.DisplayLayout.Override.CellPadding = 0
        Appearance18.BackColor = System.Drawing.SystemColors.Control
        Appearance18.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance18.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance18.BorderColor = System.Drawing.SystemColors.Window
        Me.GridConstructionTypes.DisplayLayout.Override.GroupByRowAppearance = Appearance18
        Appearance9.TextHAlignAsString = "Left"
        Me.GridConstructionTypes.DisplayLayout.Override.HeaderAppearance = Appearance9
        Me.GridConstructionTypes.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridConstructionTypes.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Appearance10.BorderColor = System.Drawing.Color.Silver
        Me.GridConstructionTypes.DisplayLayout.Override.RowAppearance = Appearance10
        Me.GridConstructionTypes.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance11.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridConstructionTypes.DisplayLayout.Override.TemplateAddRowAppearance = Appearance11
        Me.GridConstructionTypes.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridConstructionTypes.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridConstructionTypes.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridConstructionTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridConstructionTypes.Location = New System.Drawing.Point(0, 0)
        Me.GridConstructionTypes.Name = "GridConstructionTypes"
        Me.GridConstructionTypes.Size = New System.Drawing.Size(953, 430)
        Me.GridConstructionTypes.TabIndex = 9
        Me.GridConstructionTypes.Text = "GridConstructionTypes"
        Me.GridConstructionTypes.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'DBGridFavorites
        '
        Me.DBGridFavorites.ContextMenuStrip = Me.cmnuFavorites
        Appearance12.BackColor = System.Drawing.SystemColors.Window
        Appearance12.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridFavorites.DisplayLayout.Appearance = Appearance12
        UltraGridBand1.CardSettings.Style = Infragistics.Win.UltraWinGrid.CardStyle.Compressed
        UltraGridColumn13.Header.VisiblePosition = 0
        UltraGridColumn13.Hidden = True
        UltraGridColumn16.CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        UltraGridColumn16.Header.VisiblePosition = 1
        UltraGridColumn16.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn16.RowLayoutColumnInfo.OriginY = 13
        UltraGridColumn16.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn16.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 20)
        UltraGridColumn16.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn16.RowLayoutColumnInfo.SpanY = 1
        UltraGridColumn16.Width = 214
        UltraGridColumn17.Header.VisiblePosition = 2
        UltraGridColumn17.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn17.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn17.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn17.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 0)
        UltraGridColumn17.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn17.RowLayoutColumnInfo.SpanY = 2
        UltraGridColumn14.Header.VisiblePosition = 3
        UltraGridColumn14.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn14.RowLayoutColumnInfo.OriginY = 2
        UltraGridColumn14.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn14.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 24)
        UltraGridColumn14.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn14.RowLayoutColumnInfo.SpanY = 3
        UltraGridColumn1.DataType = GetType(System.Drawing.Bitmap)
        UltraGridColumn1.Header.VisiblePosition = 4
        UltraGridColumn1.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
        UltraGridColumn1.RowLayoutColumnInfo.OriginX = 0
        UltraGridColumn1.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn1.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(80, 80)
        UltraGridColumn1.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn1.RowLayoutColumnInfo.SpanY = 14
        UltraGridColumn1.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
        UltraGridColumn15.DataType = GetType(Single)
        UltraGridColumn15.Format = "N3"
        UltraGridColumn15.Header.VisiblePosition = 5
        UltraGridColumn15.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn15.RowLayoutColumnInfo.OriginY = 12
        UltraGridColumn15.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn15.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 24)
        UltraGridColumn15.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn15.RowLayoutColumnInfo.SpanY = 1
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn13, UltraGridColumn16, UltraGridColumn17, UltraGridColumn14, UltraGridColumn1, UltraGridColumn15})
        UltraGridBand1.RowLayoutLabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.Left
        UltraGridBand1.RowLayoutLabelStyle = Infragistics.Win.UltraWinGrid.RowLayoutLabelStyle.WithCellData
        UltraGridBand1.RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.GroupLayout
        Me.DBGridFavorites.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.DBGridFavorites.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        Appearance13.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance13.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance13.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.GroupByBox.Appearance = Appearance13
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridFavorites.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.DBGridFavorites.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridFavorites.DisplayLayout.GroupByBox.Hidden = True
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridFavorites.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.DBGridFavorites.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridFavorites.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridFavorites.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance20.BackColor = System.Drawing.SystemColors.Highlight
        Appearance20.BorderColor = System.Drawing.Color.Black
        Appearance20.BorderColor2 = System.Drawing.Color.DarkBlue
        Appearance20.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridFavorites.DisplayLayout.Override.ActiveRowAppearance = Appearance20
        Me.DBGridFavorites.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridFavorites.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Rounded4
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance21.BorderColor = System.Drawing.Color.Silver
        Appearance21.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridFavorites.DisplayLayout.Override.CellAppearance = Appearance21
        Me.DBGridFavorites.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DBGridFavorites.DisplayLayout.Override.CellPadding = 0
        Appearance22.BackColor = System.Drawing.SystemColors.Control
        Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance22.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance22.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.Override.GroupByRowAppearance = Appearance22
        Appearance30.TextHAlignAsString = "Left"
        Me.DBGridFavorites.DisplayLayout.Override.HeaderAppearance = Appearance30
        Me.DBGridFavorites.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGridFavorites.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Appearance31.BorderColor = System.Drawing.Color.Silver
        Me.DBGridFavorites.DisplayLayout.Override.RowAppearance = Appearance31
        Appearance32.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridFavorites.DisplayLayout.Override.TemplateAddRowAppearance = Appearance32
        Me.DBGridFavorites.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridFavorites.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridFavorites.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridFavorites.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBGridFavorites.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.DBGridFavorites.Location = New System.Drawing.Point(0, 0)
        Me.DBGridFavorites.Name = "DBGridFavorites"
        Me.DBGridFavorites.Size = New System.Drawing.Size(96, 100)
        Me.DBGridFavorites.TabIndex = 11
        Me.DBGridFavorites.Text = "DBGridFavorites"
        Me.DBGridFavorites.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'cmnuFavorites
        '
        Me.cmnuFavorites.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmnuFavorites.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuRemoveFavorite})
        Me.cmnuFavorites.Name = "cmnuFavorites"
        Me.cmnuFavorites.Size = New System.Drawing.Size(193, 36)
        '
        'cmnuRemoveFavorite
        '
        Me.cmnuRemoveFavorite.Name = "cmnuRemoveFavorite"
        Me.cmnuRemoveFavorite.Size = New System.Drawing.Size(192, 32)
        Me.cmnuRemoveFavorite.Text = "cmnuRemove"
        '
        'pnlLibConstructionTypes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splitMain)
        Me.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.Name = "pnlLibConstructionTypes"
        Me.Size = New System.Drawing.Size(1233, 631)
        Me.cmnuMyTree.ResumeLayout(False)
        Me.grpEN12831_UequivExample.ResumeLayout(False)
        CType(Me.txtExampleUFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExampleB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExampleDepthZ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMain.ResumeLayout(False)
        Me.splitCType.Panel2.ResumeLayout(False)
        CType(Me.splitCType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitCType.ResumeLayout(False)
        Me.splitGrid.Panel1.ResumeLayout(False)
        CType(Me.splitGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitGrid.ResumeLayout(False)
        CType(Me.GridConstructionTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DBGridFavorites, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuFavorites.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmnuMyTree As ContextMenuStrip
    Friend WithEvents cmnuRename As ToolStripMenuItem
    Friend WithEvents cmnuDelete As ToolStripMenuItem
    Friend WithEvents grpEN12831_UequivExample As GroupBox
    Friend WithEvents lblExampleUequiv As Label
    Friend WithEvents lblUequivUnit As Label
    Friend WithEvents lblUFloorUnit As Label
    Friend WithEvents lblBValue As Label
    Friend WithEvents lblZValue As Label
    Friend WithEvents lblFloorEquivalentThermalTransmittance As Label
    Friend WithEvents txtExampleUFloor As NumericUpDown
    Friend WithEvents lblThermalTransmittanceOfTheFloor As Label
    Friend WithEvents txtExampleB As NumericUpDown
    Friend WithEvents lblCharacteristicParameter As Label
    Friend WithEvents txtExampleDepthZ As NumericUpDown
    Friend WithEvents lblDepthOfFloorSlabBeneathGroundLevel As Label
    Friend WithEvents cmnuNewConstructionType As ToolStripMenuItem
    Friend WithEvents cmnuSeparator As ToolStripSeparator
    Friend WithEvents cmnuCopy As ToolStripMenuItem
    Friend WithEvents cmnuCut As ToolStripMenuItem
    Friend WithEvents cmnuPaste As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents cmnuPrint As ToolStripMenuItem
    Friend WithEvents cmnuPreview As ToolStripMenuItem
    Friend WithEvents cmnuAddToFavorites As ToolStripMenuItem
    Friend WithEvents splitMain As SplitContainer
    Friend WithEvents splitCType As SplitContainer
    Friend WithEvents splitGrid As SplitContainer
    Friend WithEvents GridConstructionTypes As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents DBGridFavorites As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmnuFavorites As ContextMenuStrip
    Friend WithEvents cmnuRemoveFavorite As ToolStripMenuItem
    Friend WithEvents cmnuNewCategory As ToolStripMenuItem
End Class
End Namespace
