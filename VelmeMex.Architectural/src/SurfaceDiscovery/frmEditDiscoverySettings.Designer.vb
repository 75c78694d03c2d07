Namespace SurfaceDiscovery
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditDiscoverySettings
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
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.LabelMinimumAreaThreshold = New System.Windows.Forms.Label()
        Me.nmMinimumSurfaceArea = New System.Windows.Forms.NumericUpDown()
        Me.LabelWallDistanceTolerance = New System.Windows.Forms.Label()
        Me.nmWallDistanceTolerance = New System.Windows.Forms.NumericUpDown()
        Me.CheckTryMergeOtherElementSurfaces = New System.Windows.Forms.CheckBox()
        CType(Me.nmMinimumSurfaceArea, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmWallDistanceTolerance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(337, 205)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(100, 25)
        Me.ButtonOK.TabIndex = 0
        Me.ButtonOK.Text = "ΟΚ"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(443, 205)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 25)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'LabelMinimumAreaThreshold
        '
        Me.LabelMinimumAreaThreshold.AutoSize = True
        Me.LabelMinimumAreaThreshold.Location = New System.Drawing.Point(33, 30)
        Me.LabelMinimumAreaThreshold.Name = "LabelMinimumAreaThreshold"
        Me.LabelMinimumAreaThreshold.Size = New System.Drawing.Size(145, 13)
        Me.LabelMinimumAreaThreshold.TabIndex = 1
        Me.LabelMinimumAreaThreshold.Text = "Ignore surfaces less than (m²)"
        '
        'nmMinimumSurfaceArea
        '
        Me.nmMinimumSurfaceArea.DecimalPlaces = 3
        Me.nmMinimumSurfaceArea.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.nmMinimumSurfaceArea.Location = New System.Drawing.Point(366, 30)
        Me.nmMinimumSurfaceArea.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nmMinimumSurfaceArea.Name = "nmMinimumSurfaceArea"
        Me.nmMinimumSurfaceArea.Size = New System.Drawing.Size(71, 20)
        Me.nmMinimumSurfaceArea.TabIndex = 0
        '
        'LabelWallDistanceTolerance
        '
        Me.LabelWallDistanceTolerance.AutoSize = True
        Me.LabelWallDistanceTolerance.Location = New System.Drawing.Point(33, 56)
        Me.LabelWallDistanceTolerance.Name = "LabelWallDistanceTolerance"
        Me.LabelWallDistanceTolerance.Size = New System.Drawing.Size(135, 13)
        Me.LabelWallDistanceTolerance.TabIndex = 3
        Me.LabelWallDistanceTolerance.Text = "Wall distance tolerance (m)"
        '
        'nmWallDistanceTolerance
        '
        Me.nmWallDistanceTolerance.DecimalPlaces = 3
        Me.nmWallDistanceTolerance.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.nmWallDistanceTolerance.Location = New System.Drawing.Point(366, 56)
        Me.nmWallDistanceTolerance.Maximum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nmWallDistanceTolerance.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.nmWallDistanceTolerance.Name = "nmWallDistanceTolerance"
        Me.nmWallDistanceTolerance.Size = New System.Drawing.Size(71, 20)
        Me.nmWallDistanceTolerance.TabIndex = 2
        Me.nmWallDistanceTolerance.Value = New Decimal(New Integer() {1, 0, 0, 196608})
        '
        'CheckTryMergeOtherElementSurfaces
        '
        Me.CheckTryMergeOtherElementSurfaces.AutoSize = True
        Me.CheckTryMergeOtherElementSurfaces.Location = New System.Drawing.Point(36, 114)
        Me.CheckTryMergeOtherElementSurfaces.Name = "CheckTryMergeOtherElementSurfaces"
        Me.CheckTryMergeOtherElementSurfaces.Size = New System.Drawing.Size(255, 17)
        Me.CheckTryMergeOtherElementSurfaces.TabIndex = 4
        Me.CheckTryMergeOtherElementSurfaces.Text = "Try to merge arch. element surfaces with nearest"
        Me.CheckTryMergeOtherElementSurfaces.UseVisualStyleBackColor = True
        '
        'frmEditDiscoverySettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 242)
        Me.ControlBox = False
        Me.Controls.Add(Me.CheckTryMergeOtherElementSurfaces)
        Me.Controls.Add(Me.LabelWallDistanceTolerance)
        Me.Controls.Add(Me.nmWallDistanceTolerance)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelMinimumAreaThreshold)
        Me.Controls.Add(Me.nmMinimumSurfaceArea)
        Me.Name = "frmEditDiscoverySettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSelectDiscoverySource"
        CType(Me.nmMinimumSurfaceArea, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmWallDistanceTolerance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ButtonOK As Windows.Forms.Button
    Friend WithEvents ButtonCancel As Windows.Forms.Button
    Friend WithEvents LabelMinimumAreaThreshold As Windows.Forms.Label
    Friend WithEvents nmMinimumSurfaceArea As Windows.Forms.NumericUpDown
    Friend WithEvents LabelWallDistanceTolerance As Windows.Forms.Label
    Friend WithEvents nmWallDistanceTolerance As Windows.Forms.NumericUpDown
    Friend WithEvents CheckTryMergeOtherElementSurfaces As Windows.Forms.CheckBox
End Class
End Namespace
