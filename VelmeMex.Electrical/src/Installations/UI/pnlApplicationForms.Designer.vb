Namespace Installations.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlApplicationForms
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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.Splitter = New System.Windows.Forms.SplitContainer()
        Me.MyTree = New System.Windows.Forms.TreeView()
        Me.ReportSplitter = New System.Windows.Forms.SplitContainer()
        Me.SplitFieldsExtraUI = New System.Windows.Forms.SplitContainer()
        Me.GridFields = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.UpdatePDFTimer = New System.Windows.Forms.Timer(Me.components)
        Me.LabelInfo = New System.Windows.Forms.Label()
        CType(Me.Splitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Splitter.Panel1.SuspendLayout()
        Me.Splitter.Panel2.SuspendLayout()
        Me.Splitter.SuspendLayout()
        CType(Me.ReportSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ReportSplitter.Panel1.SuspendLayout()
        Me.ReportSplitter.SuspendLayout()
        CType(Me.SplitFieldsExtraUI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitFieldsExtraUI.Panel1.SuspendLayout()
        Me.SplitFieldsExtraUI.SuspendLayout()
        CType(Me.GridFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Splitter
        '
        Me.Splitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Splitter.Location = New System.Drawing.Point(0, 0)
        Me.Splitter.Name = "Splitter"
        '
        'Splitter.Panel1
        '
        Me.Splitter.Panel1.Controls.Add(Me.MyTree)
        '
        'Splitter.Panel2
        '
        Me.Splitter.Panel2.Controls.Add(Me.LabelInfo)
        Me.Splitter.Panel2.Controls.Add(Me.ReportSplitter)
        Me.Splitter.Size = New System.Drawing.Size(1035, 533)
        Me.Splitter.SplitterDistance = 199
        Me.Splitter.TabIndex = 42
        '
        'MyTree
        '
        Me.MyTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTree.HideSelection = False
        Me.MyTree.HotTracking = True
        Me.MyTree.Location = New System.Drawing.Point(0, 0)
        Me.MyTree.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MyTree.Name = "MyTree"
        Me.MyTree.ShowLines = False
        Me.MyTree.Size = New System.Drawing.Size(199, 533)
        Me.MyTree.TabIndex = 1
        Me.MyTree.TabStop = False
        '
        'ReportSplitter
        '
        Me.ReportSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportSplitter.Location = New System.Drawing.Point(0, 0)
        Me.ReportSplitter.Name = "ReportSplitter"
        '
        'ReportSplitter.Panel1
        '
        Me.ReportSplitter.Panel1.Controls.Add(Me.SplitFieldsExtraUI)
        Me.ReportSplitter.Size = New System.Drawing.Size(832, 533)
        Me.ReportSplitter.SplitterDistance = 412
        Me.ReportSplitter.TabIndex = 42
        '
        'SplitFieldsExtraUI
        '
        Me.SplitFieldsExtraUI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitFieldsExtraUI.Location = New System.Drawing.Point(0, 0)
        Me.SplitFieldsExtraUI.Name = "SplitFieldsExtraUI"
        Me.SplitFieldsExtraUI.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitFieldsExtraUI.Panel1
        '
        Me.SplitFieldsExtraUI.Panel1.Controls.Add(Me.GridFields)
        '
        'SplitFieldsExtraUI.Panel2
        '
        Me.SplitFieldsExtraUI.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitFieldsExtraUI.Size = New System.Drawing.Size(412, 533)
        Me.SplitFieldsExtraUI.SplitterDistance = 292
        Me.SplitFieldsExtraUI.TabIndex = 42
        '
        'GridFields
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridFields.DisplayLayout.Appearance = Appearance1
        Me.GridFields.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridFields.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridFields.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridFields.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridFields.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridFields.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridFields.DisplayLayout.MaxColScrollRegions = 1
        Me.GridFields.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridFields.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridFields.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridFields.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridFields.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridFields.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridFields.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridFields.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.GridFields.DisplayLayout.Override.CellPadding = 0
        Appearance10.BackColor = System.Drawing.SystemColors.Control
        Appearance10.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance10.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance10.BorderColor = System.Drawing.SystemColors.Window
        Me.GridFields.DisplayLayout.Override.GroupByRowAppearance = Appearance10
        Appearance11.TextHAlignAsString = "Left"
        Me.GridFields.DisplayLayout.Override.HeaderAppearance = Appearance11
        Me.GridFields.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridFields.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance12.BackColor = System.Drawing.SystemColors.Window
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Me.GridFields.DisplayLayout.Override.RowAppearance = Appearance12
        Me.GridFields.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance13.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridFields.DisplayLayout.Override.TemplateAddRowAppearance = Appearance13
        Me.GridFields.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.GridFields.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridFields.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridFields.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridFields.Location = New System.Drawing.Point(0, 0)
        Me.GridFields.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridFields.Name = "GridFields"
        Me.GridFields.Size = New System.Drawing.Size(412, 292)
        Me.GridFields.TabIndex = 41
        Me.GridFields.Text = "Πεδία προς συμπλήρωση"
        '
        'UpdatePDFTimer
        '
        Me.UpdatePDFTimer.Interval = 2000
        '
        'LabelInfo
        '
        Me.LabelInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelInfo.Location = New System.Drawing.Point(0, 0)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(832, 533)
        Me.LabelInfo.TabIndex = 0
        Me.LabelInfo.Text = "Επιλέξτε ένα έγγραφο από τη λίστα στα αριστερά"
        Me.LabelInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlApplicationForms
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Splitter)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "pnlApplicationForms"
        Me.Size = New System.Drawing.Size(1035, 533)
        Me.Splitter.Panel1.ResumeLayout(False)
        Me.Splitter.Panel2.ResumeLayout(False)
        CType(Me.Splitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Splitter.ResumeLayout(False)
        Me.ReportSplitter.Panel1.ResumeLayout(False)
        CType(Me.ReportSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ReportSplitter.ResumeLayout(False)
        Me.SplitFieldsExtraUI.Panel1.ResumeLayout(False)
        CType(Me.SplitFieldsExtraUI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitFieldsExtraUI.ResumeLayout(False)
        CType(Me.GridFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents GridFields As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents Splitter As SplitContainer
    Friend WithEvents ReportSplitter As SplitContainer
    Friend WithEvents MyTree As TreeView
    Friend WithEvents SplitFieldsExtraUI As SplitContainer
    Friend WithEvents UpdatePDFTimer As Timer
    Friend WithEvents LabelInfo As Label
End Class
End Namespace
