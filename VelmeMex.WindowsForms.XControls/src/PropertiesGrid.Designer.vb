Partial Class PropertiesGrid
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents _UltraTreePropertyGrid_Toolbars_Dock_Area_Top As Global.Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _UltraTreePropertyGrid_Toolbars_Dock_Area_Bottom As Global.Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents pnlDescriptionControl As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents UltraToolTipManager1 As Global.Infragistics.Win.UltraWinToolTip.UltraToolTipManager
    Friend WithEvents ultraTree1 As Global.Infragistics.Win.UltraWinTree.UltraTree

    Private _Strings As Dictionary(Of String, String)
    Private _EdittingCellOriginalValue As Object
    Private _ActiveObjectIndex As Integer
    Private _Source As Object
    Private _Items As PropDataCollection
    Private _HiddenCategories As List(Of String)
    Private _ListObjectIndexes As Dictionary(Of String, Integer)
    Private _RebindingListObjectsFlag As Boolean
    Private _UpdatingComboItemsFlag As Boolean
    Private _lCellValueChangedByCode As Boolean
    Private _lClickByCode As Boolean
    Private _ToolbarLabel As Global.Infragistics.Win.UltraWinToolbars.LabelTool
    Private _pinButton As Global.Infragistics.Win.UltraWinToolbars.StateButtonTool
    Private _subHelpTopic As String
    Private _RetractedCategories As Dictionary(Of Type, List(Of String))
    Private _PropertyEditors As Dictionary(Of Global.Infragistics.Win.UltraWinTree.UltraTreeNode, List(Of Object))

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Global.Infragistics.Win.Appearance = New Global.Infragistics.Win.Appearance()
        Dim OptionSet1 As Global.Infragistics.Win.UltraWinToolbars.OptionSet = New Global.Infragistics.Win.UltraWinToolbars.OptionSet("Main")
        Dim UltraToolbar1 As Global.Infragistics.Win.UltraWinToolbars.UltraToolbar = New Global.Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim Appearance3 As Global.Infragistics.Win.Appearance = New Global.Infragistics.Win.Appearance()
        Dim Appearance4 As Global.Infragistics.Win.Appearance = New Global.Infragistics.Win.Appearance()
        Me.ultraTree1 = New Global.Infragistics.Win.UltraWinTree.UltraTree()
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Top = New Global.Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.ultraToolbarsManager1 = New Global.Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Bottom = New Global.Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Left = New Global.Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Right = New Global.Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.pnlDescription = New System.Windows.Forms.Panel()
        Me.lblPropertyName = New Global.Infragistics.Win.Misc.UltraLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlDescriptionControl = New System.Windows.Forms.Panel()
        Me.lblDescription = New Global.Infragistics.Win.Misc.UltraLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.UltraToolTipManager1 = New Global.Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        CType(Me.ultraTree1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ultraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDescription.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ultraTree1
        '
        Appearance1.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.ultraTree1.Appearance = Appearance1
        Me.ultraTree1.BorderStyle = Global.Infragistics.Win.UIElementBorderStyle.None
        Me.ultraTree1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ultraTree1.Location = New System.Drawing.Point(0, 0)
        Me.ultraTree1.Name = "ultraTree1"
        Me.ultraTree1.ScrollBounds = Global.Infragistics.Win.UltraWinTree.ScrollBounds.ScrollToLastItem
        Me.ultraTree1.Size = New System.Drawing.Size(148, 163)
        Me.ultraTree1.TabIndex = 10
        '
        '_UltraTreePropertyGrid_Toolbars_Dock_Area_Top
        '
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Top.DockedPosition = Global.Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Top.Name = "_UltraTreePropertyGrid_Toolbars_Dock_Area_Top"
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(150, 18)
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Top.ToolbarsManager = Me.ultraToolbarsManager1
        '
        'ultraToolbarsManager1
        '
        Me.ultraToolbarsManager1.DesignerFlags = 1
        Me.ultraToolbarsManager1.DockWithinContainer = Me
        Me.ultraToolbarsManager1.ImageSizeSmall = New System.Drawing.Size(20, 20)
        Me.ultraToolbarsManager1.ImageTransparentColor = System.Drawing.Color.Magenta
        OptionSet1.AllowAllUp = False
        Me.ultraToolbarsManager1.OptionSets.Add(OptionSet1)
        Me.ultraToolbarsManager1.ShowFullMenusDelay = 500
        Me.ultraToolbarsManager1.Style = Global.Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2010
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.Text = "UltraToolbar1"
        Me.ultraToolbarsManager1.Toolbars.AddRange(New Global.Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.ultraToolbarsManager1.ToolbarSettings.AllowCustomize = Global.Infragistics.Win.DefaultableBoolean.[False]
        '
        '_UltraTreePropertyGrid_Toolbars_Dock_Area_Bottom
        '
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Bottom.DockedPosition = Global.Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 261)
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Bottom.Name = "_UltraTreePropertyGrid_Toolbars_Dock_Area_Bottom"
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(150, 0)
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.ultraToolbarsManager1
        '
        '_UltraTreePropertyGrid_Toolbars_Dock_Area_Left
        '
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Left.DockedPosition = Global.Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 18)
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Left.Name = "_UltraTreePropertyGrid_Toolbars_Dock_Area_Left"
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 243)
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Left.ToolbarsManager = Me.ultraToolbarsManager1
        '
        '_UltraTreePropertyGrid_Toolbars_Dock_Area_Right
        '
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Right.DockedPosition = Global.Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(150, 18)
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Right.Name = "_UltraTreePropertyGrid_Toolbars_Dock_Area_Right"
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 243)
        Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Right.ToolbarsManager = Me.ultraToolbarsManager1
        '
        'pnlDescription
        '
        Me.pnlDescription.Controls.Add(Me.lblPropertyName)
        Me.pnlDescription.Controls.Add(Me.Panel1)
        Me.pnlDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDescription.Location = New System.Drawing.Point(0, 0)
        Me.pnlDescription.Name = "pnlDescription"
        Me.pnlDescription.Size = New System.Drawing.Size(148, 72)
        Me.pnlDescription.TabIndex = 25
        '
        'lblPropertyName
        '
        Appearance3.FontData.BoldAsString = "True"
        Me.lblPropertyName.Appearance = Appearance3
        Me.lblPropertyName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPropertyName.Location = New System.Drawing.Point(0, 0)
        Me.lblPropertyName.Name = "lblPropertyName"
        Me.lblPropertyName.Size = New System.Drawing.Size(148, 16)
        Me.lblPropertyName.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.pnlDescriptionControl)
        Me.Panel1.Controls.Add(Me.lblDescription)
        Me.Panel1.Location = New System.Drawing.Point(0, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(148, 56)
        Me.Panel1.TabIndex = 3
        '
        'pnlDescriptionControl
        '
        Me.pnlDescriptionControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDescriptionControl.Location = New System.Drawing.Point(0, 0)
        Me.pnlDescriptionControl.Name = "pnlDescriptionControl"
        Me.pnlDescriptionControl.Size = New System.Drawing.Size(148, 56)
        Me.pnlDescriptionControl.TabIndex = 2
        '
        'lblDescription
        '
        Appearance4.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.lblDescription.Appearance = Appearance4
        Me.lblDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDescription.Location = New System.Drawing.Point(0, 0)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(148, 56)
        Me.lblDescription.TabIndex = 1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 18)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ultraTree1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlDescription)
        Me.SplitContainer1.Size = New System.Drawing.Size(150, 243)
        Me.SplitContainer1.SplitterDistance = 165
        Me.SplitContainer1.TabIndex = 17
        '
        'UltraToolTipManager1
        '
        Me.UltraToolTipManager1.ContainingControl = Me
        Me.UltraToolTipManager1.DisplayStyle = Global.Infragistics.Win.ToolTipDisplayStyle.Office2007
        '
        'PropertiesGrid
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._UltraTreePropertyGrid_Toolbars_Dock_Area_Bottom)
        Me.Name = "PropertiesGrid"
        Me.Size = New System.Drawing.Size(150, 261)
        CType(Me.ultraTree1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ultraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDescription.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ultraToolbarsManager1 As Global.Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents pnlDescription As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblDescription As Global.Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblPropertyName As Global.Infragistics.Win.Misc.UltraLabel

#End Region
    Friend WithEvents _UltraTreePropertyGrid_Toolbars_Dock_Area_Left As Global.Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _UltraTreePropertyGrid_Toolbars_Dock_Area_Right As Global.Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea

End Class
