Imports System.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms

Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModelSettings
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.buttonOk = New System.Windows.Forms.Button()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.checkShowTooltip = New System.Windows.Forms.CheckBox()
        Me.checkEnableVdrawAutoGarbageCollector = New System.Windows.Forms.CheckBox()
        Me.checkShowLabelWhenCreatingSymbols = New System.Windows.Forms.CheckBox()
        Me.checkEmptyCustomRenderTypeName = New System.Windows.Forms.CheckBox()
        Me.CheckDebugLoggingEnabled = New System.Windows.Forms.CheckBox()
        Me.ButtonViewLogs = New System.Windows.Forms.Button()
        Me.ButtonClearLog = New System.Windows.Forms.Button()
        Me.RadioCopyAddSuffix = New System.Windows.Forms.RadioButton()
        Me.RadioCopyAddNumber = New System.Windows.Forms.RadioButton()
        Me.LabelCopyNames = New System.Windows.Forms.Label()
        Me.SettingsTabs = New System.Windows.Forms.TabControl()
        Me.TabObjects = New System.Windows.Forms.TabPage()
        Me.TabDebug = New System.Windows.Forms.TabPage()
        Me.LabelEditor2dBackcolor = New System.Windows.Forms.Label()
        Me.LabelEditor2dGridColor = New System.Windows.Forms.Label()
        Me.LabelViewer3dBackcolor = New System.Windows.Forms.Label()
        Me.colorEditor2dBack = New Infragistics.Win.UltraWinEditors.UltraColorPicker()
        Me.TabColors = New System.Windows.Forms.TabPage()
        Me.colorEditor2dGrid = New Infragistics.Win.UltraWinEditors.UltraColorPicker()
        Me.colorViewer3dBack = New Infragistics.Win.UltraWinEditors.UltraColorPicker()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SettingsTabs.SuspendLayout()
        Me.TabObjects.SuspendLayout()
        Me.TabDebug.SuspendLayout()
        CType(Me.colorEditor2dBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabColors.SuspendLayout()
        CType(Me.colorEditor2dGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.colorViewer3dBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.buttonOk, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.buttonCancel, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(768, 521)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'buttonOk
        '
        Me.buttonOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.buttonOk.Location = New System.Drawing.Point(3, 3)
        Me.buttonOk.Name = "buttonOk"
        Me.buttonOk.Size = New System.Drawing.Size(67, 23)
        Me.buttonOk.TabIndex = 0
        Me.buttonOk.Text = "OK"
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(76, 3)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(67, 23)
        Me.buttonCancel.TabIndex = 1
        Me.buttonCancel.Text = "Cancel"
        '
        'checkShowTooltip
        '
        Me.checkShowTooltip.AutoSize = True
        Me.checkShowTooltip.Location = New System.Drawing.Point(23, 21)
        Me.checkShowTooltip.Name = "checkShowTooltip"
        Me.checkShowTooltip.Size = New System.Drawing.Size(454, 17)
        Me.checkShowTooltip.TabIndex = 1
        Me.checkShowTooltip.Tag = "object=Settings Property=Tooltip"
        Me.checkShowTooltip.Text = "Εμφάνιση πληροφοριών όταν το ποντίκι βρίσκεται πάνω από αντικείμενα (Tooltip)"
        Me.checkShowTooltip.UseVisualStyleBackColor = True
        '
        'checkEnableVdrawAutoGarbageCollector
        '
        Me.checkEnableVdrawAutoGarbageCollector.AutoSize = True
        Me.checkEnableVdrawAutoGarbageCollector.Location = New System.Drawing.Point(22, 21)
        Me.checkEnableVdrawAutoGarbageCollector.Name = "checkEnableVdrawAutoGarbageCollector"
        Me.checkEnableVdrawAutoGarbageCollector.Size = New System.Drawing.Size(253, 17)
        Me.checkEnableVdrawAutoGarbageCollector.TabIndex = 2
        Me.checkEnableVdrawAutoGarbageCollector.Tag = "object=Settings Property=VdrawGarbageCollector"
        Me.checkEnableVdrawAutoGarbageCollector.Text = "Περιοδικό καθάρισμα σχεδιαστικής μνήμης"
        Me.checkEnableVdrawAutoGarbageCollector.UseVisualStyleBackColor = True
        '
        'checkShowLabelWhenCreatingSymbols
        '
        Me.checkShowLabelWhenCreatingSymbols.AutoSize = True
        Me.checkShowLabelWhenCreatingSymbols.Location = New System.Drawing.Point(23, 107)
        Me.checkShowLabelWhenCreatingSymbols.Name = "checkShowLabelWhenCreatingSymbols"
        Me.checkShowLabelWhenCreatingSymbols.Size = New System.Drawing.Size(286, 17)
        Me.checkShowLabelWhenCreatingSymbols.TabIndex = 4
        Me.checkShowLabelWhenCreatingSymbols.Tag = "object=Settings Property=ShowLabelWhenCreatingSymbols"
        Me.checkShowLabelWhenCreatingSymbols.Text = "Εμφάνιση ετικέτας κατά τη δημιουργία συμβόλων"
        Me.checkShowLabelWhenCreatingSymbols.UseVisualStyleBackColor = True
        '
        'checkEmptyCustomRenderTypeName
        '
        Me.checkEmptyCustomRenderTypeName.AutoSize = True
        Me.checkEmptyCustomRenderTypeName.Location = New System.Drawing.Point(22, 54)
        Me.checkEmptyCustomRenderTypeName.Name = "checkEmptyCustomRenderTypeName"
        Me.checkEmptyCustomRenderTypeName.Size = New System.Drawing.Size(176, 17)
        Me.checkEmptyCustomRenderTypeName.TabIndex = 5
        Me.checkEmptyCustomRenderTypeName.Tag = "object=Settings Property=EmptyCustomRenderTypeName"
        Me.checkEmptyCustomRenderTypeName.Text = "CustomRenderTypeName = """""
        Me.checkEmptyCustomRenderTypeName.UseVisualStyleBackColor = True
        '
        'CheckDebugLoggingEnabled
        '
        Me.CheckDebugLoggingEnabled.AutoSize = True
        Me.CheckDebugLoggingEnabled.Location = New System.Drawing.Point(22, 83)
        Me.CheckDebugLoggingEnabled.Name = "CheckDebugLoggingEnabled"
        Me.CheckDebugLoggingEnabled.Size = New System.Drawing.Size(86, 17)
        Me.CheckDebugLoggingEnabled.TabIndex = 6
        Me.CheckDebugLoggingEnabled.Tag = ""
        Me.CheckDebugLoggingEnabled.Text = "Debug logs"
        Me.CheckDebugLoggingEnabled.UseVisualStyleBackColor = True
        '
        'ButtonViewLogs
        '
        Me.ButtonViewLogs.Location = New System.Drawing.Point(183, 81)
        Me.ButtonViewLogs.Name = "ButtonViewLogs"
        Me.ButtonViewLogs.Size = New System.Drawing.Size(93, 29)
        Me.ButtonViewLogs.TabIndex = 7
        Me.ButtonViewLogs.Text = "View log"
        Me.ButtonViewLogs.UseVisualStyleBackColor = True
        '
        'ButtonClearLog
        '
        Me.ButtonClearLog.Location = New System.Drawing.Point(282, 80)
        Me.ButtonClearLog.Name = "ButtonClearLog"
        Me.ButtonClearLog.Size = New System.Drawing.Size(145, 29)
        Me.ButtonClearLog.TabIndex = 8
        Me.ButtonClearLog.Text = "Clear log"
        Me.ButtonClearLog.UseVisualStyleBackColor = True
        '
        'RadioCopyAddSuffix
        '
        Me.RadioCopyAddSuffix.AutoSize = True
        Me.RadioCopyAddSuffix.Location = New System.Drawing.Point(354, 80)
        Me.RadioCopyAddSuffix.Name = "RadioCopyAddSuffix"
        Me.RadioCopyAddSuffix.Size = New System.Drawing.Size(109, 17)
        Me.RadioCopyAddSuffix.TabIndex = 9
        Me.RadioCopyAddSuffix.TabStop = True
        Me.RadioCopyAddSuffix.Tag = "object=Settings Property=CopyNames value=1"
        Me.RadioCopyAddSuffix.Text = "Επίθεμα ""_Copy"""
        Me.RadioCopyAddSuffix.UseVisualStyleBackColor = True
        '
        'RadioCopyAddNumber
        '
        Me.RadioCopyAddNumber.AutoSize = True
        Me.RadioCopyAddNumber.Location = New System.Drawing.Point(222, 80)
        Me.RadioCopyAddNumber.Name = "RadioCopyAddNumber"
        Me.RadioCopyAddNumber.Size = New System.Drawing.Size(105, 17)
        Me.RadioCopyAddNumber.TabIndex = 10
        Me.RadioCopyAddNumber.TabStop = True
        Me.RadioCopyAddNumber.Tag = "object=Settings Property=CopyNames value=0"
        Me.RadioCopyAddNumber.Text = "Αύξων αριθμός"
        Me.RadioCopyAddNumber.UseVisualStyleBackColor = True
        '
        'LabelCopyNames
        '
        Me.LabelCopyNames.AutoSize = True
        Me.LabelCopyNames.Location = New System.Drawing.Point(25, 80)
        Me.LabelCopyNames.Name = "LabelCopyNames"
        Me.LabelCopyNames.Size = New System.Drawing.Size(157, 13)
        Me.LabelCopyNames.TabIndex = 11
        Me.LabelCopyNames.Text = "Ονοματοδοσία αντιγράφων:"
        '
        'SettingsTabs
        '
        Me.SettingsTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SettingsTabs.Controls.Add(Me.TabObjects)
        Me.SettingsTabs.Controls.Add(Me.TabDebug)
        Me.SettingsTabs.Controls.Add(Me.TabColors)
        Me.SettingsTabs.Location = New System.Drawing.Point(12, 12)
        Me.SettingsTabs.Name = "SettingsTabs"
        Me.SettingsTabs.SelectedIndex = 0
        Me.SettingsTabs.Size = New System.Drawing.Size(899, 503)
        Me.SettingsTabs.TabIndex = 12
        '
        'TabObjects
        '
        Me.TabObjects.Controls.Add(Me.checkShowTooltip)
        Me.TabObjects.Controls.Add(Me.LabelCopyNames)
        Me.TabObjects.Controls.Add(Me.checkShowLabelWhenCreatingSymbols)
        Me.TabObjects.Controls.Add(Me.RadioCopyAddNumber)
        Me.TabObjects.Controls.Add(Me.RadioCopyAddSuffix)
        Me.TabObjects.Location = New System.Drawing.Point(4, 22)
        Me.TabObjects.Name = "TabObjects"
        Me.TabObjects.Padding = New System.Windows.Forms.Padding(3)
        Me.TabObjects.Size = New System.Drawing.Size(891, 477)
        Me.TabObjects.TabIndex = 0
        Me.TabObjects.Text = "Αντικείμενα"
        Me.TabObjects.UseVisualStyleBackColor = True
        '
        'TabDebug
        '
        Me.TabDebug.Controls.Add(Me.checkEnableVdrawAutoGarbageCollector)
        Me.TabDebug.Controls.Add(Me.checkEmptyCustomRenderTypeName)
        Me.TabDebug.Controls.Add(Me.CheckDebugLoggingEnabled)
        Me.TabDebug.Controls.Add(Me.ButtonViewLogs)
        Me.TabDebug.Controls.Add(Me.ButtonClearLog)
        Me.TabDebug.Location = New System.Drawing.Point(4, 22)
        Me.TabDebug.Name = "TabDebug"
        Me.TabDebug.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDebug.Size = New System.Drawing.Size(891, 477)
        Me.TabDebug.TabIndex = 1
        Me.TabDebug.Text = "Debug"
        Me.TabDebug.UseVisualStyleBackColor = True
        '
        'LabelEditor2dBackcolor
        '
        Me.LabelEditor2dBackcolor.AutoSize = True
        Me.LabelEditor2dBackcolor.Location = New System.Drawing.Point(44, 43)
        Me.LabelEditor2dBackcolor.Name = "LabelEditor2dBackcolor"
        Me.LabelEditor2dBackcolor.Size = New System.Drawing.Size(124, 13)
        Me.LabelEditor2dBackcolor.TabIndex = 1
        Me.LabelEditor2dBackcolor.Text = "Χρώμα υπόβαθρου 2Δ"
        '
        'LabelEditor2dGridColor
        '
        Me.LabelEditor2dGridColor.AutoSize = True
        Me.LabelEditor2dGridColor.Location = New System.Drawing.Point(44, 77)
        Me.LabelEditor2dGridColor.Name = "LabelEditor2dGridColor"
        Me.LabelEditor2dGridColor.Size = New System.Drawing.Size(108, 13)
        Me.LabelEditor2dGridColor.TabIndex = 3
        Me.LabelEditor2dGridColor.Text = "Χρώμα κανάβου 2Δ"
        '
        'LabelViewer3dBackcolor
        '
        Me.LabelViewer3dBackcolor.AutoSize = True
        Me.LabelViewer3dBackcolor.Location = New System.Drawing.Point(44, 111)
        Me.LabelViewer3dBackcolor.Name = "LabelViewer3dBackcolor"
        Me.LabelViewer3dBackcolor.Size = New System.Drawing.Size(124, 13)
        Me.LabelViewer3dBackcolor.TabIndex = 5
        Me.LabelViewer3dBackcolor.Text = "Χρώμα υπόβαθρου 3Δ"
        '
        'colorEditor2dBack
        '
        Me.colorEditor2dBack.Color = System.Drawing.Color.Red
        Me.colorEditor2dBack.Location = New System.Drawing.Point(237, 39)
        Me.colorEditor2dBack.Name = "colorEditor2dBack"
        Me.colorEditor2dBack.Size = New System.Drawing.Size(158, 24)
        Me.colorEditor2dBack.TabIndex = 8
        Me.colorEditor2dBack.Text = "Red"
        '
        'TabColors
        '
        Me.TabColors.Controls.Add(Me.colorViewer3dBack)
        Me.TabColors.Controls.Add(Me.colorEditor2dGrid)
        Me.TabColors.Controls.Add(Me.colorEditor2dBack)
        Me.TabColors.Controls.Add(Me.LabelViewer3dBackcolor)
        Me.TabColors.Controls.Add(Me.LabelEditor2dGridColor)
        Me.TabColors.Controls.Add(Me.LabelEditor2dBackcolor)
        Me.TabColors.Location = New System.Drawing.Point(4, 22)
        Me.TabColors.Name = "TabColors"
        Me.TabColors.Size = New System.Drawing.Size(891, 477)
        Me.TabColors.TabIndex = 2
        Me.TabColors.Text = "Χρώματα"
        Me.TabColors.UseVisualStyleBackColor = True
        '
        'colorEditor2dGrid
        '
        Me.colorEditor2dGrid.Color = System.Drawing.Color.Red
        Me.colorEditor2dGrid.Location = New System.Drawing.Point(237, 73)
        Me.colorEditor2dGrid.Name = "colorEditor2dGrid"
        Me.colorEditor2dGrid.Size = New System.Drawing.Size(158, 24)
        Me.colorEditor2dGrid.TabIndex = 9
        Me.colorEditor2dGrid.Text = "Red"
        '
        'colorViewer3dBack
        '
        Me.colorViewer3dBack.Color = System.Drawing.Color.Red
        Me.colorViewer3dBack.Location = New System.Drawing.Point(237, 107)
        Me.colorViewer3dBack.Name = "colorViewer3dBack"
        Me.colorViewer3dBack.Size = New System.Drawing.Size(158, 24)
        Me.colorViewer3dBack.TabIndex = 10
        Me.colorViewer3dBack.Text = "Red"
        '
        'frmModelSettings
        '
        Me.AcceptButton = Me.buttonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(926, 562)
        Me.Controls.Add(Me.SettingsTabs)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmModelSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ρυθμίσεις"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.SettingsTabs.ResumeLayout(False)
        Me.TabObjects.ResumeLayout(False)
        Me.TabObjects.PerformLayout()
        Me.TabDebug.ResumeLayout(False)
        Me.TabDebug.PerformLayout()
        CType(Me.colorEditor2dBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabColors.ResumeLayout(False)
        Me.TabColors.PerformLayout()
        CType(Me.colorEditor2dGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.colorViewer3dBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents buttonOk As Button
    Friend WithEvents buttonCancel As Button
    Friend WithEvents checkShowTooltip As CheckBox
    Friend WithEvents checkEnableVdrawAutoGarbageCollector As CheckBox
    Friend WithEvents checkShowLabelWhenCreatingSymbols As CheckBox
    Friend WithEvents checkEmptyCustomRenderTypeName As CheckBox
    Friend WithEvents CheckDebugLoggingEnabled As CheckBox
    Friend WithEvents ButtonViewLogs As Button
    Friend WithEvents ButtonClearLog As Button
    Friend WithEvents RadioCopyAddSuffix As RadioButton
    Friend WithEvents RadioCopyAddNumber As RadioButton
    Friend WithEvents LabelCopyNames As Label
    Friend WithEvents SettingsTabs As TabControl
    Friend WithEvents TabObjects As TabPage
    Friend WithEvents TabDebug As TabPage
    Friend WithEvents TabColors As TabPage
    Friend WithEvents colorViewer3dBack As Infragistics.Win.UltraWinEditors.UltraColorPicker
    Friend WithEvents colorEditor2dGrid As Infragistics.Win.UltraWinEditors.UltraColorPicker
    Friend WithEvents colorEditor2dBack As Infragistics.Win.UltraWinEditors.UltraColorPicker
    Friend WithEvents LabelViewer3dBackcolor As Label
    Friend WithEvents LabelEditor2dGridColor As Label
    Friend WithEvents LabelEditor2dBackcolor As Label
End Class
End Namespace
