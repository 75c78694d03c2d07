Namespace Pricing.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlQuantitiesWithPrices
    Inherits System.Windows.Forms.UserControl

    'Component overrides dispose to clean up the component list.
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

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SuppliersPlaceholder = New System.Windows.Forms.Panel()
        Me.ItemsPlaceholder = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(14, 22)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 160)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'SuppliersPlaceholder
        '
        Me.SuppliersPlaceholder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SuppliersPlaceholder.Location = New System.Drawing.Point(14, 209)
        Me.SuppliersPlaceholder.Name = "SuppliersPlaceholder"
        Me.SuppliersPlaceholder.Size = New System.Drawing.Size(400, 358)
        Me.SuppliersPlaceholder.TabIndex = 1
        '
        'ItemsPlaceholder
        '
        Me.ItemsPlaceholder.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ItemsPlaceholder.Location = New System.Drawing.Point(443, 22)
        Me.ItemsPlaceholder.Name = "ItemsPlaceholder"
        Me.ItemsPlaceholder.Size = New System.Drawing.Size(742, 544)
        Me.ItemsPlaceholder.TabIndex = 2
        '
        'pnlQuantitiesWithPrices
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ItemsPlaceholder)
        Me.Controls.Add(Me.SuppliersPlaceholder)
        Me.Controls.Add(Me.GroupBox1)
        Me.MinimumSize = New System.Drawing.Size(1200, 580)
        Me.Name = "pnlQuantitiesWithPrices"
        Me.Size = New System.Drawing.Size(1200, 580)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SuppliersPlaceholder As System.Windows.Forms.Panel
    Friend WithEvents ItemsPlaceholder As System.Windows.Forms.Panel

End Class
End Namespace
