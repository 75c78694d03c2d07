<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRefLibraries
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.Splitter = New System.Windows.Forms.SplitContainer()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Splitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Splitter.SuspendLayout()
        Me.SuspendLayout()
        '
        '_frmThermoCADMain_Toolbars_Dock_Area_Top
        '
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.Name = "_frmThermoCADMain_Toolbars_Dock_Area_Top"
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(834, 0)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraToolbarsManager1
        '
        Appearance1.FontData.SizeInPoints = 7.5!
        Me.UltraToolbarsManager1.Appearance = Appearance1
        Me.UltraToolbarsManager1.AutoGenerateKeyTips = False
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.UltraToolbarsManager1.Office2007UICompatibility = False
        Me.UltraToolbarsManager1.Ribbon.AllowAutoHide = Infragistics.Win.DefaultableBoolean.[False]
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
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 468)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom.Name = "_frmThermoCADMain_Toolbars_Dock_Area_Bottom"
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(834, 0)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmThermoCADMain_Toolbars_Dock_Area_Left
        '
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 0)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.Name = "_frmThermoCADMain_Toolbars_Dock_Area_Left"
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 468)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmThermoCADMain_Toolbars_Dock_Area_Right
        '
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(834, 0)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.Name = "_frmThermoCADMain_Toolbars_Dock_Area_Right"
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 468)
        Me._frmThermoCADMain_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'Splitter
        '
        Me.Splitter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Splitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Splitter.Location = New System.Drawing.Point(0, 0)
        Me.Splitter.Name = "Splitter"
        Me.Splitter.Panel2Collapsed = True
        Me.Splitter.Size = New System.Drawing.Size(834, 468)
        Me.Splitter.SplitterDistance = 615
        Me.Splitter.TabIndex = 0
        '
        'frmRefLibraries
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(834, 468)
        Me.Controls.Add(Me.Splitter)
        Me.Controls.Add(Me._frmThermoCADMain_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmThermoCADMain_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmThermoCADMain_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmThermoCADMain_Toolbars_Dock_Area_Top)
        Me.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.KeyPreview = True
        Me.Name = "frmRefLibraries"
        Me.Text = "frmRefLibraries"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Splitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Splitter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmThermoCADMain_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmThermoCADMain_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmThermoCADMain_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmThermoCADMain_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents Splitter As SplitContainer
End Class
