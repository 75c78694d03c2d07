<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShowGraph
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
        Me.vd = New vdControls.vdFramedControl()
        Me.fsw = New System.IO.FileSystemWatcher()
        Me.nmCircleRadius = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nmArrowHeads = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nmTextOffset = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.nmTextHeight = New System.Windows.Forms.NumericUpDown()
        CType(Me.fsw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmCircleRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmArrowHeads, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmTextOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmTextHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Pane
        Me.vd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vd.DisplayPolarCoord = False
        Me.vd.HistoryLines = CType(3UI, UInteger)
        Me.vd.Location = New System.Drawing.Point(0, 48)
        Me.vd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.vd.Name = "vd"
        Me.vd.PropertyGridWidth = CType(300UI, UInteger)
        Me.vd.Size = New System.Drawing.Size(1596, 713)
        Me.vd.TabIndex = 0
        '
        'fsw
        '
        Me.fsw.EnableRaisingEvents = True
        Me.fsw.SynchronizingObject = Me
        '
        'nmCircleRadius
        '
        Me.nmCircleRadius.DecimalPlaces = 2
        Me.nmCircleRadius.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.nmCircleRadius.Location = New System.Drawing.Point(130, 12)
        Me.nmCircleRadius.Name = "nmCircleRadius"
        Me.nmCircleRadius.Size = New System.Drawing.Size(102, 22)
        Me.nmCircleRadius.TabIndex = 1
        Me.nmCircleRadius.Value = New Decimal(New Integer() {5, 0, 0, 131072})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Circle radius"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(289, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 17)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Arrow heads"
        '
        'nmArrowHeads
        '
        Me.nmArrowHeads.DecimalPlaces = 2
        Me.nmArrowHeads.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.nmArrowHeads.Location = New System.Drawing.Point(404, 10)
        Me.nmArrowHeads.Name = "nmArrowHeads"
        Me.nmArrowHeads.Size = New System.Drawing.Size(102, 22)
        Me.nmArrowHeads.TabIndex = 3
        Me.nmArrowHeads.Value = New Decimal(New Integer() {5, 0, 0, 131072})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(604, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 17)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Text offset"
        '
        'nmTextOffset
        '
        Me.nmTextOffset.DecimalPlaces = 2
        Me.nmTextOffset.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.nmTextOffset.Location = New System.Drawing.Point(719, 10)
        Me.nmTextOffset.Name = "nmTextOffset"
        Me.nmTextOffset.Size = New System.Drawing.Size(102, 22)
        Me.nmTextOffset.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(912, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 17)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Text height"
        '
        'nmTextHeight
        '
        Me.nmTextHeight.DecimalPlaces = 2
        Me.nmTextHeight.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.nmTextHeight.Location = New System.Drawing.Point(1027, 10)
        Me.nmTextHeight.Name = "nmTextHeight"
        Me.nmTextHeight.Size = New System.Drawing.Size(102, 22)
        Me.nmTextHeight.TabIndex = 7
        Me.nmTextHeight.Value = New Decimal(New Integer() {5, 0, 0, 131072})
        '
        'frmShowGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1596, 761)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.nmTextHeight)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.nmTextOffset)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.nmArrowHeads)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.nmCircleRadius)
        Me.Controls.Add(Me.vd)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmShowGraph"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Debug drawings"
        CType(Me.fsw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmCircleRadius, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmArrowHeads, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmTextOffset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmTextHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents vd As vdControls.vdFramedControl
    Friend WithEvents fsw As System.IO.FileSystemWatcher
    Friend WithEvents Label1 As Label
    Friend WithEvents nmCircleRadius As NumericUpDown
    Friend WithEvents Label2 As Label
    Friend WithEvents nmArrowHeads As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents nmTextHeight As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents nmTextOffset As NumericUpDown
End Class
