Namespace UI.ConstructionTypes
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShowConTypeSketch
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
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.pnlBottom = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.tabControlDrawings = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.tab2D = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tab3D = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.vd2d = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.vd3d = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.pnlBottom.SuspendLayout()
        CType(Me.tabControlDrawings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabControlDrawings.SuspendLayout()
        Me.tab2D.SuspendLayout()
        Me.tab3D.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 640)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.pnlBottom.Size = New System.Drawing.Size(1174, 40)
        Me.pnlBottom.TabIndex = 93
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(1007, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(164, 25)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'tabControlDrawings
        '
        Me.tabControlDrawings.Controls.Add(Me.tab2D)
        Me.tabControlDrawings.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabControlDrawings.Controls.Add(Me.tab3D)
        Me.tabControlDrawings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabControlDrawings.Location = New System.Drawing.Point(0, 0)
        Me.tabControlDrawings.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabControlDrawings.Name = "tabControlDrawings"
        Me.tabControlDrawings.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabControlDrawings.Size = New System.Drawing.Size(1174, 640)
        Me.tabControlDrawings.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2010Ribbon
        Me.tabControlDrawings.TabIndex = 94
        UltraTab1.TabPage = Me.tab3D
        UltraTab1.Text = "tab3D"
        UltraTab2.TabPage = Me.tab2D
        UltraTab2.Text = "tab2D"
        Me.tabControlDrawings.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        Me.tabControlDrawings.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2010
        '
        'tab2D
        '
        Me.tab2D.Controls.Add(Me.vd2d)
        Me.tab2D.Location = New System.Drawing.Point(-10000, -10000)
        Me.tab2D.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tab2D.Name = "tab2D"
        Me.tab2D.Size = New System.Drawing.Size(1172, 610)
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1172, 610)
        '
        'tab3D
        '
        Me.tab3D.Controls.Add(Me.vd3d)
        Me.tab3D.Location = New System.Drawing.Point(1, 29)
        Me.tab3D.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tab3D.Name = "tab3D"
        Me.tab3D.Size = New System.Drawing.Size(1172, 610)
        '
        'vd2d
        '
        Me.vd2d.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd2d.AllowDrop = True
        Me.vd2d.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd2d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd2d.Location = New System.Drawing.Point(0, 0)
        Me.vd2d.Name = "vd2d"
        Me.vd2d.Size = New System.Drawing.Size(1172, 610)
        Me.vd2d.TabIndex = 89
        '
        'vd3d
        '
        Me.vd3d.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd3d.AllowDrop = True
        Me.vd3d.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd3d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd3d.Location = New System.Drawing.Point(0, 0)
        Me.vd3d.Name = "vd3d"
        Me.vd3d.Size = New System.Drawing.Size(1172, 610)
        Me.vd3d.TabIndex = 90
        '
        'frmShowConTypeSketch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1174, 680)
        Me.Controls.Add(Me.tabControlDrawings)
        Me.Controls.Add(Me.pnlBottom)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "frmShowConTypeSketch"
        Me.Text = "frmShowOpenTypeSketch"
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.tabControlDrawings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabControlDrawings.ResumeLayout(False)
        Me.tab2D.ResumeLayout(False)
        Me.tab3D.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As FlowLayoutPanel
    Friend WithEvents btnOK As Button
    Friend WithEvents tabControlDrawings As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents tab2D As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents vd2d As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tab3D As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents vd3d As VectorDraw.Professional.Control.VectorDrawBaseControl
End Class
End Namespace
