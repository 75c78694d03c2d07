<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmProjectMain
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.PanelContainer = New System.Windows.Forms.Panel()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_frmThermoCADMain_Toolbars_Dock_Area_Top
        '
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.Name = "_frmThermoCADMain_Toolbars_Dock_Area_Top"
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(1238, 68)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraToolbarsManager1
        '
        Appearance1.FontData.Name = "Segoe UI"
        Appearance1.FontData.SizeInPoints = 7.5!
        Me.UltraToolbarsManager1.Appearance = Appearance1
        Me.UltraToolbarsManager1.AutoGenerateKeyTips = False
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.UltraToolbarsManager1.IsGlassSupported = False
        Me.UltraToolbarsManager1.Office2007UICompatibility = False
        Me.UltraToolbarsManager1.Ribbon.Visible = True
        Me.UltraToolbarsManager1.ShowFullMenusDelay = 500
        Me.UltraToolbarsManager1.ShowQuickCustomizeButton = False
        Me.UltraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2013
        '
        '_frmThermoCADMain_Toolbars_Dock_Area_Bottom
        '
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom.InitialResizeAreaExtent = 1
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 754)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom.Name = "_frmThermoCADMain_Toolbars_Dock_Area_Bottom"
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(1238, 1)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmThermoCADMain_Toolbars_Dock_Area_Left
        '
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.InitialResizeAreaExtent = 1
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 68)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.Name = "_frmThermoCADMain_Toolbars_Dock_Area_Left"
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(1, 686)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmThermoCADMain_Toolbars_Dock_Area_Right
        '
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.InitialResizeAreaExtent = 1
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(1237, 68)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.Name = "_frmThermoCADMain_Toolbars_Dock_Area_Right"
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(1, 686)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'PanelContainer
        '
        Me.PanelContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelContainer.Location = New System.Drawing.Point(1, 68)
        Me.PanelContainer.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelContainer.Name = "PanelContainer"
        Me.PanelContainer.Size = New System.Drawing.Size(1236, 686)
        Me.PanelContainer.TabIndex = 5
        '
        'frmProjectMain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1238, 755)
        Me.Controls.Add(Me.PanelContainer)
        Me.Controls.Add(Me._frmThermoCADMain_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmThermoCADMain_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmThermoCADMain_Toolbars_Dock_Area_Top)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmProjectMain"
        Me.Text = "Initializing..."
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmThermoCADMain_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmThermoCADMain_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmThermoCADMain_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmThermoCADMain_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Public WithEvents PanelContainer As System.Windows.Forms.Panel
End Class
