Namespace UI.CoolingLoad
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlCoolingSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.TableSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.labelAirCirculation = New System.Windows.Forms.Label()
        Me.cbAirCirculation = New System.Windows.Forms.ComboBox()
        Me.labelActivity = New System.Windows.Forms.Label()
        Me.cbActivity = New System.Windows.Forms.ComboBox()
        Me.labelPeopleSchedule = New System.Windows.Forms.Label()
        Me.cbPeopleSchedule = New System.Windows.Forms.ComboBox()
        Me.labelLightingSchedule = New System.Windows.Forms.Label()
        Me.cbLightingSchedule = New System.Windows.Forms.ComboBox()
        Me.labelVentilationSchedule = New System.Windows.Forms.Label()
        Me.cbVentilationSchedule = New System.Windows.Forms.ComboBox()
        Me.labelMiscSchedule = New System.Windows.Forms.Label()
        Me.cbMiscSchedule = New System.Windows.Forms.ComboBox()
        Me.TableSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableSettings
        '
        Me.TableSettings.AutoSize = True
        Me.TableSettings.ColumnCount = 2
        Me.TableSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 420.0!))
        Me.TableSettings.Controls.Add(Me.labelAirCirculation, 0, 0)
        Me.TableSettings.Controls.Add(Me.cbAirCirculation, 1, 0)
        Me.TableSettings.Controls.Add(Me.labelActivity, 0, 1)
        Me.TableSettings.Controls.Add(Me.cbActivity, 1, 1)
        Me.TableSettings.Controls.Add(Me.labelPeopleSchedule, 0, 2)
        Me.TableSettings.Controls.Add(Me.cbPeopleSchedule, 1, 2)
        Me.TableSettings.Controls.Add(Me.labelLightingSchedule, 0, 3)
        Me.TableSettings.Controls.Add(Me.cbLightingSchedule, 1, 3)
        Me.TableSettings.Controls.Add(Me.labelVentilationSchedule, 0, 4)
        Me.TableSettings.Controls.Add(Me.cbVentilationSchedule, 1, 4)
        Me.TableSettings.Controls.Add(Me.labelMiscSchedule, 0, 5)
        Me.TableSettings.Controls.Add(Me.cbMiscSchedule, 1, 5)
        Me.TableSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableSettings.Location = New System.Drawing.Point(0, 0)
        Me.TableSettings.Name = "TableSettings"
        Me.TableSettings.Padding = New System.Windows.Forms.Padding(6)
        Me.TableSettings.RowCount = 6
        Me.TableSettings.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableSettings.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableSettings.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableSettings.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableSettings.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableSettings.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableSettings.TabIndex = 0
        '
        'labelAirCirculation
        '
        Me.labelAirCirculation.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labelAirCirculation.AutoSize = True
        Me.labelAirCirculation.Name = "labelAirCirculation"
        Me.labelAirCirculation.TabIndex = 1
        '
        'cbAirCirculation
        '
        Me.cbAirCirculation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbAirCirculation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirCirculation.Name = "cbAirCirculation"
        Me.cbAirCirculation.TabIndex = 2
        Me.cbAirCirculation.Tag = "table=CoolingSettings column=RTFAirCirculation"
        '
        'labelActivity
        '
        Me.labelActivity.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labelActivity.AutoSize = True
        Me.labelActivity.Name = "labelActivity"
        Me.labelActivity.TabIndex = 3
        '
        'cbActivity
        '
        Me.cbActivity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbActivity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbActivity.Name = "cbActivity"
        Me.cbActivity.TabIndex = 4
        Me.cbActivity.Tag = "table=CoolingSettings column=RoomPeopleActivity"
        '
        'labelPeopleSchedule
        '
        Me.labelPeopleSchedule.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labelPeopleSchedule.AutoSize = True
        Me.labelPeopleSchedule.Name = "labelPeopleSchedule"
        Me.labelPeopleSchedule.TabIndex = 5
        '
        'cbPeopleSchedule
        '
        Me.cbPeopleSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbPeopleSchedule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPeopleSchedule.Name = "cbPeopleSchedule"
        Me.cbPeopleSchedule.TabIndex = 6
        Me.cbPeopleSchedule.Tag = "table=CoolingSettings column=RoomPeopleSchedule"
        '
        'labelLightingSchedule
        '
        Me.labelLightingSchedule.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labelLightingSchedule.AutoSize = True
        Me.labelLightingSchedule.Name = "labelLightingSchedule"
        Me.labelLightingSchedule.TabIndex = 7
        '
        'cbLightingSchedule
        '
        Me.cbLightingSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbLightingSchedule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLightingSchedule.Name = "cbLightingSchedule"
        Me.cbLightingSchedule.TabIndex = 8
        Me.cbLightingSchedule.Tag = "table=CoolingSettings column=RoomLightingSchedule"
        '
        'labelVentilationSchedule
        '
        Me.labelVentilationSchedule.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labelVentilationSchedule.AutoSize = True
        Me.labelVentilationSchedule.Name = "labelVentilationSchedule"
        Me.labelVentilationSchedule.TabIndex = 9
        '
        'cbVentilationSchedule
        '
        Me.cbVentilationSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbVentilationSchedule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVentilationSchedule.Name = "cbVentilationSchedule"
        Me.cbVentilationSchedule.TabIndex = 10
        Me.cbVentilationSchedule.Tag = "table=CoolingSettings column=RoomVentilationSchedule"
        '
        'labelMiscSchedule
        '
        Me.labelMiscSchedule.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labelMiscSchedule.AutoSize = True
        Me.labelMiscSchedule.Name = "labelMiscSchedule"
        Me.labelMiscSchedule.TabIndex = 11
        '
        'cbMiscSchedule
        '
        Me.cbMiscSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbMiscSchedule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMiscSchedule.Name = "cbMiscSchedule"
        Me.cbMiscSchedule.TabIndex = 12
        Me.cbMiscSchedule.Tag = "table=CoolingSettings column=RoomMiscSchedule"
        '
        'pnlCoolingSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.TableSettings)
        Me.Name = "pnlCoolingSettings"
        Me.Size = New System.Drawing.Size(800, 400)
        Me.TableSettings.ResumeLayout(False)
        Me.TableSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableSettings As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents labelAirCirculation As System.Windows.Forms.Label
    Friend WithEvents cbAirCirculation As System.Windows.Forms.ComboBox
    Friend WithEvents labelActivity As System.Windows.Forms.Label
    Friend WithEvents cbActivity As System.Windows.Forms.ComboBox
    Friend WithEvents labelPeopleSchedule As System.Windows.Forms.Label
    Friend WithEvents cbPeopleSchedule As System.Windows.Forms.ComboBox
    Friend WithEvents labelLightingSchedule As System.Windows.Forms.Label
    Friend WithEvents cbLightingSchedule As System.Windows.Forms.ComboBox
    Friend WithEvents labelVentilationSchedule As System.Windows.Forms.Label
    Friend WithEvents cbVentilationSchedule As System.Windows.Forms.ComboBox
    Friend WithEvents labelMiscSchedule As System.Windows.Forms.Label
    Friend WithEvents cbMiscSchedule As System.Windows.Forms.ComboBox
End Class
End Namespace
