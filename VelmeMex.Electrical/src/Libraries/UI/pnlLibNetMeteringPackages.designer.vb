Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.WindowsForms
Namespace Libraries.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlLibNetMeteringPackages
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
        Me.SplitMain = New System.Windows.Forms.SplitContainer()
        Me.MyTree = New System.Windows.Forms.TreeView()
        Me.SplitGridAndImages = New System.Windows.Forms.SplitContainer()
        Me.GridPackages = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.SplitTwoImages = New System.Windows.Forms.SplitContainer()
        Me.picImage1 = New System.Windows.Forms.PictureBox()
        Me.picImage2 = New System.Windows.Forms.PictureBox()
        CType(Me.SplitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitMain.Panel1.SuspendLayout()
        Me.SplitMain.Panel2.SuspendLayout()
        Me.SplitMain.SuspendLayout()
        CType(Me.SplitGridAndImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitGridAndImages.Panel1.SuspendLayout()
        Me.SplitGridAndImages.Panel2.SuspendLayout()
        Me.SplitGridAndImages.SuspendLayout()
        CType(Me.GridPackages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitTwoImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitTwoImages.Panel1.SuspendLayout()
        Me.SplitTwoImages.Panel2.SuspendLayout()
        Me.SplitTwoImages.SuspendLayout()
        CType(Me.picImage1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picImage2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitMain
        '
        Me.SplitMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitMain.Location = New System.Drawing.Point(0, 0)
        Me.SplitMain.Name = "SplitMain"
        '
        'SplitMain.Panel1
        '
        Me.SplitMain.Panel1.Controls.Add(Me.MyTree)
        '
        'SplitMain.Panel2
        '
        Me.SplitMain.Panel2.Controls.Add(Me.SplitGridAndImages)
        Me.SplitMain.Size = New System.Drawing.Size(1244, 535)
        Me.SplitMain.SplitterDistance = 414
        Me.SplitMain.TabIndex = 61
        '
        'MyTree
        '
        Me.MyTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTree.HideSelection = False
        Me.MyTree.Location = New System.Drawing.Point(0, 0)
        Me.MyTree.Name = "MyTree"
        Me.MyTree.Size = New System.Drawing.Size(412, 533)
        Me.MyTree.TabIndex = 1
        '
        'SplitGridAndImages
        '
        Me.SplitGridAndImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitGridAndImages.Location = New System.Drawing.Point(0, 0)
        Me.SplitGridAndImages.Name = "SplitGridAndImages"
        Me.SplitGridAndImages.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitGridAndImages.Panel1
        '
        Me.SplitGridAndImages.Panel1.Controls.Add(Me.GridPackages)
        '
        'SplitGridAndImages.Panel2
        '
        Me.SplitGridAndImages.Panel2.Controls.Add(Me.SplitTwoImages)
        Me.SplitGridAndImages.Panel2.Margin = New System.Windows.Forms.Padding(3)
        Me.SplitGridAndImages.Size = New System.Drawing.Size(824, 533)
        Me.SplitGridAndImages.SplitterDistance = 274
        Me.SplitGridAndImages.TabIndex = 0
        '
        'GridPackages
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridPackages.DisplayLayout.Appearance = Appearance1
        Me.GridPackages.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridPackages.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridPackages.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridPackages.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridPackages.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridPackages.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridPackages.DisplayLayout.MaxColScrollRegions = 1
        Me.GridPackages.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridPackages.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridPackages.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridPackages.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridPackages.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridPackages.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridPackages.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridPackages.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridPackages.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridPackages.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridPackages.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridPackages.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridPackages.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.XPThemed
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridPackages.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridPackages.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridPackages.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridPackages.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridPackages.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridPackages.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridPackages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridPackages.Location = New System.Drawing.Point(0, 0)
        Me.GridPackages.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridPackages.Name = "GridPackages"
        Me.GridPackages.Size = New System.Drawing.Size(824, 274)
        Me.GridPackages.TabIndex = 62
        Me.GridPackages.Text = "GridPackages"
        '
        'SplitTwoImages
        '
        Me.SplitTwoImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitTwoImages.Location = New System.Drawing.Point(0, 0)
        Me.SplitTwoImages.Name = "SplitTwoImages"
        '
        'SplitTwoImages.Panel1
        '
        Me.SplitTwoImages.Panel1.Controls.Add(Me.picImage1)
        '
        'SplitTwoImages.Panel2
        '
        Me.SplitTwoImages.Panel2.Controls.Add(Me.picImage2)
        Me.SplitTwoImages.Size = New System.Drawing.Size(824, 255)
        Me.SplitTwoImages.SplitterDistance = 488
        Me.SplitTwoImages.TabIndex = 0
        '
        'picImage1
        '
        Me.picImage1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picImage1.Location = New System.Drawing.Point(0, 0)
        Me.picImage1.Name = "picImage1"
        Me.picImage1.Size = New System.Drawing.Size(3, 255)
        Me.picImage1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picImage1.TabIndex = 103
        Me.picImage1.TabStop = False
        Me.picImage1.Tag = "table=ModelTables column=Image"
        '
        'picImage2
        '
        Me.picImage2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picImage2.Location = New System.Drawing.Point(0, 0)
        Me.picImage2.Name = "picImage2"
        Me.picImage2.Size = New System.Drawing.Size(332, 255)
        Me.picImage2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picImage2.TabIndex = 103
        Me.picImage2.TabStop = False
        Me.picImage2.Tag = "table=ModelTables column=Image"
        '
        'pnlLibNetMeteringPackages
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.SplitMain)
        Me.Name = "pnlLibNetMeteringPackages"
        Me.Size = New System.Drawing.Size(1244, 535)
        Me.SplitMain.Panel1.ResumeLayout(False)
        Me.SplitMain.Panel2.ResumeLayout(False)
        CType(Me.SplitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitMain.ResumeLayout(False)
        Me.SplitGridAndImages.Panel1.ResumeLayout(False)
        Me.SplitGridAndImages.Panel2.ResumeLayout(False)
        CType(Me.SplitGridAndImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitGridAndImages.ResumeLayout(False)
        CType(Me.GridPackages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitTwoImages.Panel1.ResumeLayout(False)
        Me.SplitTwoImages.Panel2.ResumeLayout(False)
        CType(Me.SplitTwoImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitTwoImages.ResumeLayout(False)
        CType(Me.picImage1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picImage2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitMain As SplitContainer
    Friend WithEvents MyTree As System.Windows.Forms.TreeView
    Friend WithEvents SplitGridAndImages As SplitContainer
    Protected WithEvents GridPackages As UltraGrid
    Friend WithEvents SplitTwoImages As SplitContainer
    Friend WithEvents picImage1 As PictureBox
    Friend WithEvents picImage2 As PictureBox


End Class
End Namespace
