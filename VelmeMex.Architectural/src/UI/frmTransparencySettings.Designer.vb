#Region "Imported Namespaces"

Imports VelmeMex.Reflection.Extensions
Imports VectorDraw.Serialize
Imports VectorDraw.Geometry
Imports VelmeMex.Architectural.Elements

Imports VelmeMex.Debugging

#End Region

Namespace UI
Partial Class frmTransparencySettings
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

    'NOTE: The following procedure is required by the Windows Form Designer, it can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTransparencySettings))
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.cmGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuLock = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuUnlock = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuVisible2D = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuInvisible2D = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuInvertVisibile2D = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuVisible3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuInvisible3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuInvertVisible3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuExpandAllRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCollapseAllRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSelectNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmDomainFilters = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuSelectAllDomains = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSelectNoneDomain = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmTypeFilters = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuSelectAllTypes = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSelectNoneType = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmGrid.SuspendLayout()
        Me.cmDomainFilters.SuspendLayout()
        Me.cmTypeFilters.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.Location = New System.Drawing.Point(516, 661)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(100, 25)
        Me.ButtonClose.TabIndex = 2
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'cmGrid
        '
        Me.cmGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuLock, Me.cmnuUnlock, Me.cmnuVisible2D, Me.cmnuInvisible2D, Me.cmnuInvertVisibile2D, Me.cmnuVisible3D, Me.cmnuInvisible3D, Me.cmnuInvertVisible3D, Me.ToolStripSeparator1, Me.cmnuExpandAllRows, Me.cmnuCollapseAllRows, Me.ToolStripSeparator2, Me.cmnuSelectAll, Me.cmnuSelectNone})
        Me.cmGrid.Name = "cmGrid"
        Me.cmGrid.Size = New System.Drawing.Size(204, 280)
        '
        'cmnuLock
        '
        Me.cmnuLock.Name = "cmnuLock"
        Me.cmnuLock.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.cmnuLock.Size = New System.Drawing.Size(203, 22)
        Me.cmnuLock.Text = "Lock"
        '
        'cmnuUnlock
        '
        Me.cmnuUnlock.Name = "cmnuUnlock"
        Me.cmnuUnlock.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.cmnuUnlock.Size = New System.Drawing.Size(203, 22)
        Me.cmnuUnlock.Text = "Unlock"
        '
        'cmnuVisible2D
        '
        Me.cmnuVisible2D.Name = "cmnuVisible2D"
        Me.cmnuVisible2D.Size = New System.Drawing.Size(203, 22)
        Me.cmnuVisible2D.Text = "Visible2D"
        '
        'cmnuInvisible2D
        '
        Me.cmnuInvisible2D.Name = "cmnuInvisible2D"
        Me.cmnuInvisible2D.Size = New System.Drawing.Size(203, 22)
        Me.cmnuInvisible2D.Text = "Invisible2D"
        '
        'cmnuInvertVisibile2D
        '
        Me.cmnuInvertVisibile2D.Name = "cmnuInvertVisibile2D"
        Me.cmnuInvertVisibile2D.Size = New System.Drawing.Size(203, 22)
        Me.cmnuInvertVisibile2D.Text = "Invert visibile 2D"
        '
        'cmnuVisible3D
        '
        Me.cmnuVisible3D.Name = "cmnuVisible3D"
        Me.cmnuVisible3D.Size = New System.Drawing.Size(203, 22)
        Me.cmnuVisible3D.Text = "Visible3D"
        '
        'cmnuInvisible3D
        '
        Me.cmnuInvisible3D.Name = "cmnuInvisible3D"
        Me.cmnuInvisible3D.Size = New System.Drawing.Size(203, 22)
        Me.cmnuInvisible3D.Text = "Invisible3D"
        '
        'cmnuInvertVisible3D
        '
        Me.cmnuInvertVisible3D.Name = "cmnuInvertVisible3D"
        Me.cmnuInvertVisible3D.Size = New System.Drawing.Size(203, 22)
        Me.cmnuInvertVisible3D.Text = "Invert visible 3D"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(200, 6)
        '
        'cmnuExpandAllRows
        '
        Me.cmnuExpandAllRows.Name = "cmnuExpandAllRows"
        Me.cmnuExpandAllRows.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.cmnuExpandAllRows.Size = New System.Drawing.Size(203, 22)
        Me.cmnuExpandAllRows.Text = "Expand all rows"
        '
        'cmnuCollapseAllRows
        '
        Me.cmnuCollapseAllRows.Name = "cmnuCollapseAllRows"
        Me.cmnuCollapseAllRows.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.cmnuCollapseAllRows.Size = New System.Drawing.Size(203, 22)
        Me.cmnuCollapseAllRows.Text = "Collapse all rows"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(200, 6)
        '
        'cmnuSelectAll
        '
        Me.cmnuSelectAll.Name = "cmnuSelectAll"
        Me.cmnuSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.cmnuSelectAll.Size = New System.Drawing.Size(203, 22)
        Me.cmnuSelectAll.Text = "Select all"
        '
        'cmnuSelectNone
        '
        Me.cmnuSelectNone.Name = "cmnuSelectNone"
        Me.cmnuSelectNone.Size = New System.Drawing.Size(203, 22)
        Me.cmnuSelectNone.Text = "Select none"
        '
        'cmDomainFilters
        '
        Me.cmDomainFilters.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuSelectAllDomains, Me.cmnuSelectNoneDomain})
        Me.cmDomainFilters.Name = "cmDomainFilters"
        Me.cmDomainFilters.Size = New System.Drawing.Size(136, 48)
        '
        'cmnuSelectAllDomains
        '
        Me.cmnuSelectAllDomains.Name = "cmnuSelectAllDomains"
        Me.cmnuSelectAllDomains.Size = New System.Drawing.Size(135, 22)
        Me.cmnuSelectAllDomains.Text = "Select all"
        '
        'cmnuSelectNoneDomain
        '
        Me.cmnuSelectNoneDomain.Name = "cmnuSelectNoneDomain"
        Me.cmnuSelectNoneDomain.Size = New System.Drawing.Size(135, 22)
        Me.cmnuSelectNoneDomain.Text = "Select none"
        '
        'cmTypeFilters
        '
        Me.cmTypeFilters.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuSelectAllTypes, Me.cmnuSelectNoneType})
        Me.cmTypeFilters.Name = "cmDomainFilters"
        Me.cmTypeFilters.Size = New System.Drawing.Size(136, 48)
        '
        'cmnuSelectAllTypes
        '
        Me.cmnuSelectAllTypes.Name = "cmnuSelectAllTypes"
        Me.cmnuSelectAllTypes.Size = New System.Drawing.Size(135, 22)
        Me.cmnuSelectAllTypes.Text = "Select all"
        '
        'cmnuSelectNoneType
        '
        Me.cmnuSelectNoneType.Name = "cmnuSelectNoneType"
        Me.cmnuSelectNoneType.Size = New System.Drawing.Size(135, 22)
        Me.cmnuSelectNoneType.Text = "Select none"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(604, 643)
        Me.FlowLayoutPanel1.TabIndex = 4
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 300
        '
        'frmTransparencySettings
        '
        Me.AcceptButton = Me.ButtonClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(628, 698)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.ButtonClose)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTransparencySettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Transparency settings"
        Me.TopMost = True
        Me.cmGrid.ResumeLayout(False)
        Me.cmDomainFilters.ResumeLayout(False)
        Me.cmTypeFilters.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents cmGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuLock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuUnlock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuVisible2D As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuInvisible2D As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuVisible3D As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuInvisible3D As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuExpandAllRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCollapseAllRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSelectNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuInvertVisibile2D As ToolStripMenuItem
    Friend WithEvents cmnuInvertVisible3D As ToolStripMenuItem
    Friend WithEvents cmDomainFilters As ContextMenuStrip
    Friend WithEvents cmnuSelectAllDomains As ToolStripMenuItem
    Friend WithEvents cmnuSelectNoneDomain As ToolStripMenuItem
    Friend WithEvents cmTypeFilters As ContextMenuStrip
    Friend WithEvents cmnuSelectAllTypes As ToolStripMenuItem
    Friend WithEvents cmnuSelectNoneType As ToolStripMenuItem
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents Timer1 As Timer
End Class
End Namespace
