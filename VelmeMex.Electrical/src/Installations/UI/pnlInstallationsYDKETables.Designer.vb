Namespace Installations.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlInstallationsYDKETables
    Inherits System.Windows.Forms.UserControl

    'Overrides για να καθαρίσει παρουσίαση στοιχείων ελέγχου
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

    'Απαιτείται για τον Σχεδιαστή της Windows Form
    Private components As System.ComponentModel.IContainer

    'ΣΗΜΕΙΩΣΗ: Η ακόλουθη διαδικασία απαιτείται για των Σχεδιαστή της Windows Form
    'Μπορεί να τροποποιηθεί σε εσείς μέσω του Σχεδιαστή της Windows Form.  
    'Μην προσπαθολευείτε να τροποποιήσετε την χρησιμοποιώντας τον Κώδικα Επεξεργαστή.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.GridYDKEMaterials = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.PictureBoxMaterials = New System.Windows.Forms.PictureBox()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.GridYDKEPersonnel = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.PictureBoxPersonnel = New System.Windows.Forms.PictureBox()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.GridYDKEMaterials, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxMaterials, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.GridYDKEPersonnel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxPersonnel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer2.Size = New System.Drawing.Size(1384, 947)
        Me.SplitContainer2.SplitterDistance = 472
        Me.SplitContainer2.SplitterWidth = 3
        Me.SplitContainer2.TabIndex = 78
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.GridYDKEMaterials)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.PictureBoxMaterials)
        Me.SplitContainer3.Size = New System.Drawing.Size(1384, 472)
        Me.SplitContainer3.SplitterDistance = 1021
        Me.SplitContainer3.SplitterWidth = 3
        Me.SplitContainer3.TabIndex = 62
        '
        'GridYDKEMaterials
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridYDKEMaterials.DisplayLayout.Appearance = Appearance1
        Me.GridYDKEMaterials.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridYDKEMaterials.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridYDKEMaterials.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridYDKEMaterials.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridYDKEMaterials.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridYDKEMaterials.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridYDKEMaterials.DisplayLayout.MaxColScrollRegions = 1
        Me.GridYDKEMaterials.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridYDKEMaterials.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridYDKEMaterials.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridYDKEMaterials.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridYDKEMaterials.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridYDKEMaterials.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridYDKEMaterials.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridYDKEMaterials.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridYDKEMaterials.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridYDKEMaterials.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridYDKEMaterials.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridYDKEMaterials.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridYDKEMaterials.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridYDKEMaterials.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridYDKEMaterials.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridYDKEMaterials.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridYDKEMaterials.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridYDKEMaterials.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridYDKEMaterials.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridYDKEMaterials.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridYDKEMaterials.Location = New System.Drawing.Point(0, 0)
        Me.GridYDKEMaterials.Margin = New System.Windows.Forms.Padding(1, 2, 1, 2)
        Me.GridYDKEMaterials.Name = "GridYDKEMaterials"
        Me.GridYDKEMaterials.Size = New System.Drawing.Size(1021, 472)
        Me.GridYDKEMaterials.TabIndex = 61
        Me.GridYDKEMaterials.Text = "Περιγραφή Υλικών κα Εξαρτημάτων Ε.Η.Ε. - Συνημμενος Πίνακας Ι"
        '
        'PictureBoxMaterials
        '
        Me.PictureBoxMaterials.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxMaterials.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxMaterials.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.PictureBoxMaterials.Name = "PictureBoxMaterials"
        Me.PictureBoxMaterials.Size = New System.Drawing.Size(360, 472)
        Me.PictureBoxMaterials.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxMaterials.TabIndex = 0
        Me.PictureBoxMaterials.TabStop = False
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.GridYDKEPersonnel)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.PictureBoxPersonnel)
        Me.SplitContainer4.Size = New System.Drawing.Size(1384, 472)
        Me.SplitContainer4.SplitterDistance = 1021
        Me.SplitContainer4.SplitterWidth = 3
        Me.SplitContainer4.TabIndex = 61
        '
        'GridYDKEPersonnel
        '
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridYDKEPersonnel.DisplayLayout.Appearance = Appearance13
        Me.GridYDKEPersonnel.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.GridYDKEPersonnel.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridYDKEPersonnel.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.GridYDKEPersonnel.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridYDKEPersonnel.DisplayLayout.GroupByBox.Hidden = True
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridYDKEPersonnel.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.GridYDKEPersonnel.DisplayLayout.MaxColScrollRegions = 1
        Me.GridYDKEPersonnel.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridYDKEPersonnel.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridYDKEPersonnel.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.GridYDKEPersonnel.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridYDKEPersonnel.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.GridYDKEPersonnel.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridYDKEPersonnel.DisplayLayout.Override.CellAppearance = Appearance20
        Me.GridYDKEPersonnel.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridYDKEPersonnel.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.GridYDKEPersonnel.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.GridYDKEPersonnel.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.GridYDKEPersonnel.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridYDKEPersonnel.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.GridYDKEPersonnel.DisplayLayout.Override.RowAppearance = Appearance23
        Me.GridYDKEPersonnel.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridYDKEPersonnel.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.GridYDKEPersonnel.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridYDKEPersonnel.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridYDKEPersonnel.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridYDKEPersonnel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridYDKEPersonnel.Location = New System.Drawing.Point(0, 0)
        Me.GridYDKEPersonnel.Margin = New System.Windows.Forms.Padding(1, 2, 1, 2)
        Me.GridYDKEPersonnel.Name = "GridYDKEPersonnel"
        Me.GridYDKEPersonnel.Size = New System.Drawing.Size(1021, 472)
        Me.GridYDKEPersonnel.TabIndex = 60
        Me.GridYDKEPersonnel.Text = "Προσωπικό που απασχολήθηκε - Συνημμένος Πίνακας ΙΙ"
        '
        'PictureBoxPersonnel
        '
        Me.PictureBoxPersonnel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxPersonnel.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxPersonnel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.PictureBoxPersonnel.Name = "PictureBoxPersonnel"
        Me.PictureBoxPersonnel.Size = New System.Drawing.Size(360, 472)
        Me.PictureBoxPersonnel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxPersonnel.TabIndex = 0
        Me.PictureBoxPersonnel.TabStop = False
        '
        'pnlInstallationsYDKETables
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.SplitContainer2)
        Me.Name = "pnlInstallationsYDKETables"
        Me.Size = New System.Drawing.Size(1384, 947)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.GridYDKEMaterials, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxMaterials, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.GridYDKEPersonnel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxPersonnel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBoxMaterials As System.Windows.Forms.PictureBox
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBoxPersonnel As System.Windows.Forms.PictureBox
    Friend WithEvents GridYDKEMaterials As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GridYDKEPersonnel As Infragistics.Win.UltraWinGrid.UltraGrid
End Class
End Namespace
