Namespace UI.ConstructionTypes
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlEditOpeningType
	Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            If disposing AndAlso _xpGrid IsNot Nothing Then
                _xpGrid.Control.Dispose()
            End If

        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.tab3D = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.vd3d = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.tab2D = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.vd2d = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.TimerUpdateDrawing = New System.Windows.Forms.Timer(Me.components)
        Me.SplitDrawingAndPGrid = New System.Windows.Forms.SplitContainer()
        Me.TabControlDrawings = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.LabelU = New System.Windows.Forms.Label()
        Me.tab3D.SuspendLayout()
        Me.tab2D.SuspendLayout()
        CType(Me.SplitDrawingAndPGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitDrawingAndPGrid.Panel1.SuspendLayout()
        Me.SplitDrawingAndPGrid.SuspendLayout()
        CType(Me.TabControlDrawings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlDrawings.SuspendLayout()
        Me.SuspendLayout()
        '
        'tab3D
        '
        Me.tab3D.Controls.Add(Me.LabelU)
        Me.tab3D.Controls.Add(Me.vd3d)
        Me.tab3D.Location = New System.Drawing.Point(1, 21)
        Me.tab3D.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tab3D.Name = "tab3D"
        Me.tab3D.Size = New System.Drawing.Size(641, 708)
        '
        'vd3d
        '
        Me.vd3d.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd3d.AllowDrop = True
        Me.vd3d.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd3d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd3d.Location = New System.Drawing.Point(0, 0)
        Me.vd3d.Name = "vd3d"
        Me.vd3d.Size = New System.Drawing.Size(641, 708)
        Me.vd3d.TabIndex = 90
        '
        'tab2D
        '
        Me.tab2D.Controls.Add(Me.vd2d)
        Me.tab2D.Location = New System.Drawing.Point(-10000, -10000)
        Me.tab2D.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tab2D.Name = "tab2D"
        Me.tab2D.Size = New System.Drawing.Size(641, 708)
        '
        'vd2d
        '
        Me.vd2d.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd2d.AllowDrop = True
        Me.vd2d.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd2d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd2d.Location = New System.Drawing.Point(0, 0)
        Me.vd2d.Name = "vd2d"
        Me.vd2d.Size = New System.Drawing.Size(641, 708)
        Me.vd2d.TabIndex = 89
        '
        'TimerUpdateDrawing
        '
        Me.TimerUpdateDrawing.Interval = 500
        '
        'SplitDrawingAndPGrid
        '
        Me.SplitDrawingAndPGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitDrawingAndPGrid.Location = New System.Drawing.Point(0, 0)
        Me.SplitDrawingAndPGrid.Name = "SplitDrawingAndPGrid"
        '
        'SplitDrawingAndPGrid.Panel1
        '
        Me.SplitDrawingAndPGrid.Panel1.Controls.Add(Me.TabControlDrawings)
        Me.SplitDrawingAndPGrid.Size = New System.Drawing.Size(1054, 730)
        Me.SplitDrawingAndPGrid.SplitterDistance = 643
        Me.SplitDrawingAndPGrid.TabIndex = 122
        '
        'TabControlDrawings
        '
        Me.TabControlDrawings.Controls.Add(Me.tab2D)
        Me.TabControlDrawings.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.TabControlDrawings.Controls.Add(Me.tab3D)
        Me.TabControlDrawings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlDrawings.Location = New System.Drawing.Point(0, 0)
        Me.TabControlDrawings.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabControlDrawings.Name = "TabControlDrawings"
        Me.TabControlDrawings.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.TabControlDrawings.Size = New System.Drawing.Size(643, 730)
        Me.TabControlDrawings.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Excel2007Alternate
        Me.TabControlDrawings.TabIndex = 92
        UltraTab1.TabPage = Me.tab3D
        UltraTab1.Text = "tab3D"
        UltraTab2.TabPage = Me.tab2D
        UltraTab2.Text = "tab2D"
        Me.TabControlDrawings.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        Me.TabControlDrawings.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2010
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(641, 708)
        '
        'LabelU
        '
        Me.LabelU.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelU.Location = New System.Drawing.Point(426, 535)
        Me.LabelU.Name = "LabelU"
        Me.LabelU.Size = New System.Drawing.Size(212, 173)
        Me.LabelU.TabIndex = 0
        Me.LabelU.Text = "Label1"
        '
        'pnlEditOpeningType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitDrawingAndPGrid)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "pnlEditOpeningType"
        Me.Size = New System.Drawing.Size(1054, 730)
        Me.tab3D.ResumeLayout(False)
        Me.tab2D.ResumeLayout(False)
        Me.SplitDrawingAndPGrid.Panel1.ResumeLayout(False)
        CType(Me.SplitDrawingAndPGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitDrawingAndPGrid.ResumeLayout(False)
        CType(Me.TabControlDrawings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlDrawings.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tab3D As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents vd3d As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents tab2D As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents vd2d As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents TimerUpdateDrawing As Timer
    Friend WithEvents SplitDrawingAndPGrid As SplitContainer
    Friend WithEvents TabControlDrawings As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents LabelU As Label
End Class
End Namespace
