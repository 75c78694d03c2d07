Imports System
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Drawing
Imports System.Windows.Forms
Imports VelmeMex
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms

Namespace Products.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSelectAccessory
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso (components IsNot Nothing) Then
        components.Dispose()
      End If
      _pnlAccessoriesData.Dispose()
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Favorites", -1)
        Dim UltraGridColumn12 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID")
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Description")
        Dim UltraGridColumn13 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Name", 0, Nothing, 0, Infragistics.Win.UltraWinGrid.SortIndicator.Ascending, False)
        Dim UltraGridColumn14 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.ManufacturerName", 1)
        Dim UltraGridColumn15 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.ImageBitmap", 2)
        Dim UltraGridColumn16 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.MadeBy", 3)
        Dim UltraGridColumn17 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.LastRevision", 4)
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.tabLibrary = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.splitTree = New System.Windows.Forms.SplitContainer()
        Me.MyTree = New System.Windows.Forms.TreeView()
        Me.tabFavorites = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.DBGridFavorites = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnΑddToFavorites = New System.Windows.Forms.Button()
        Me.tabLibrary.SuspendLayout()
        CType(Me.splitTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitTree.Panel1.SuspendLayout()
        Me.splitTree.SuspendLayout()
        Me.tabFavorites.SuspendLayout()
        CType(Me.DBGridFavorites, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabLibrary
        '
        Me.tabLibrary.Controls.Add(Me.splitTree)
        Me.tabLibrary.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabLibrary.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabLibrary.Name = "tabLibrary"
        Me.tabLibrary.Size = New System.Drawing.Size(1712, 921)
        '
        'splitTree
        '
        Me.splitTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitTree.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitTree.Location = New System.Drawing.Point(0, 0)
        Me.splitTree.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.splitTree.Name = "splitTree"
        '
        'splitTree.Panel1
        '
        Me.splitTree.Panel1.Controls.Add(Me.MyTree)
        Me.splitTree.Size = New System.Drawing.Size(1712, 921)
        Me.splitTree.SplitterDistance = 297
        Me.splitTree.SplitterWidth = 6
        Me.splitTree.TabIndex = 2
        '
        'MyTree
        '
        Me.MyTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTree.HideSelection = False
        Me.MyTree.Location = New System.Drawing.Point(0, 0)
        Me.MyTree.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MyTree.Name = "MyTree"
        Me.MyTree.Size = New System.Drawing.Size(297, 921)
        Me.MyTree.TabIndex = 2
        '
        'tabFavorites
        '
        Me.tabFavorites.Controls.Add(Me.DBGridFavorites)
        Me.tabFavorites.Location = New System.Drawing.Point(0, 34)
        Me.tabFavorites.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabFavorites.Name = "tabFavorites"
        Me.tabFavorites.Size = New System.Drawing.Size(1712, 921)
        '
        'DBGridFavorites
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridFavorites.DisplayLayout.Appearance = Appearance1
        UltraGridBand1.CardSettings.Style = Infragistics.Win.UltraWinGrid.CardStyle.Compressed
        UltraGridColumn12.Header.VisiblePosition = 0
        UltraGridColumn12.Hidden = True
        UltraGridColumn1.CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
        UltraGridColumn1.Header.VisiblePosition = 1
        UltraGridColumn1.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn1.RowLayoutColumnInfo.OriginY = 13
        UltraGridColumn1.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn1.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 20)
        UltraGridColumn1.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn1.RowLayoutColumnInfo.SpanY = 1
        UltraGridColumn1.Width = 214
        UltraGridColumn13.Header.VisiblePosition = 2
        UltraGridColumn13.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn13.RowLayoutColumnInfo.OriginY = 3
        UltraGridColumn13.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn13.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 0)
        UltraGridColumn13.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn13.RowLayoutColumnInfo.SpanY = 2
        UltraGridColumn14.Header.VisiblePosition = 3
        UltraGridColumn14.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn14.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn14.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn14.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 24)
        UltraGridColumn14.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn14.RowLayoutColumnInfo.SpanY = 3
        UltraGridColumn15.DataType = GetType(System.Drawing.Bitmap)
        UltraGridColumn15.Header.VisiblePosition = 4
        UltraGridColumn15.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
        UltraGridColumn15.RowLayoutColumnInfo.OriginX = 0
        UltraGridColumn15.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn15.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(106, 79)
        UltraGridColumn15.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn15.RowLayoutColumnInfo.SpanY = 14
        UltraGridColumn15.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
        UltraGridColumn16.Format = ""
        UltraGridColumn16.Header.VisiblePosition = 5
        UltraGridColumn16.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn16.RowLayoutColumnInfo.OriginY = 12
        UltraGridColumn16.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn16.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 24)
        UltraGridColumn16.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn16.RowLayoutColumnInfo.SpanY = 1
        UltraGridColumn17.DataType = GetType(Date)
        UltraGridColumn17.Format = ""
        UltraGridColumn17.Header.VisiblePosition = 6
        UltraGridColumn17.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn17.RowLayoutColumnInfo.OriginY = 6
        UltraGridColumn17.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn17.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 0)
        UltraGridColumn17.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn17.RowLayoutColumnInfo.SpanY = 2
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn12, UltraGridColumn1, UltraGridColumn13, UltraGridColumn14, UltraGridColumn15, UltraGridColumn16, UltraGridColumn17})
        UltraGridBand1.RowLayoutLabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.Top
        UltraGridBand1.RowLayoutLabelStyle = Infragistics.Win.UltraWinGrid.RowLayoutLabelStyle.WithCellData
        UltraGridBand1.RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.GroupLayout
        Me.DBGridFavorites.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.DBGridFavorites.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance7.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance7.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance7.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.GroupByBox.Appearance = Appearance7
        Appearance6.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridFavorites.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance6
        Me.DBGridFavorites.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridFavorites.DisplayLayout.GroupByBox.Hidden = True
        Appearance3.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance3.BackColor2 = System.Drawing.SystemColors.Control
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridFavorites.DisplayLayout.GroupByBox.PromptAppearance = Appearance3
        Me.DBGridFavorites.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridFavorites.DisplayLayout.MaxRowScrollRegions = 1
        Appearance4.BackColor = System.Drawing.SystemColors.Window
        Appearance4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridFavorites.DisplayLayout.Override.ActiveCellAppearance = Appearance4
        Appearance5.BackColor = System.Drawing.SystemColors.Highlight
        Appearance5.BorderColor = System.Drawing.Color.Black
        Appearance5.BorderColor2 = System.Drawing.Color.DarkBlue
        Appearance5.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridFavorites.DisplayLayout.Override.ActiveRowAppearance = Appearance5
        Me.DBGridFavorites.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridFavorites.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Inset
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.Override.CardAreaAppearance = Appearance8
        Appearance10.BorderColor = System.Drawing.Color.Silver
        Appearance10.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridFavorites.DisplayLayout.Override.CellAppearance = Appearance10
        Me.DBGridFavorites.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DBGridFavorites.DisplayLayout.Override.CellPadding = 0
        Appearance11.BackColor = System.Drawing.SystemColors.Control
        Appearance11.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance11.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance11.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.Override.GroupByRowAppearance = Appearance11
        Appearance12.TextHAlignAsString = "Left"
        Me.DBGridFavorites.DisplayLayout.Override.HeaderAppearance = Appearance12
        Me.DBGridFavorites.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGridFavorites.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.Color.Silver
        Me.DBGridFavorites.DisplayLayout.Override.RowAppearance = Appearance13
        Appearance14.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridFavorites.DisplayLayout.Override.TemplateAddRowAppearance = Appearance14
        Me.DBGridFavorites.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridFavorites.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridFavorites.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridFavorites.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBGridFavorites.Location = New System.Drawing.Point(0, 0)
        Me.DBGridFavorites.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DBGridFavorites.Name = "DBGridFavorites"
        Me.DBGridFavorites.Size = New System.Drawing.Size(1712, 921)
        Me.DBGridFavorites.TabIndex = 13
        Me.DBGridFavorites.Text = "DBGridFavorites"
        Me.DBGridFavorites.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(1458, 14)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(112, 34)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(1584, 15)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(112, 34)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.tabLibrary)
        Me.UltraTabControl1.Controls.Add(Me.tabFavorites)
        Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl1.ImageSize = New System.Drawing.Size(32, 32)
        Me.UltraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Appearance2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.UltraTabControl1.SelectedTabAppearance = Appearance2
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(1712, 955)
        Me.UltraTabControl1.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2007Ribbon
        Me.UltraTabControl1.TabButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005ToolBoxButton
        Appearance15.FontData.BoldAsString = "True"
        Appearance15.FontData.SizeInPoints = 10.0!
        Me.UltraTabControl1.TabHeaderAreaAppearance = Appearance15
        Me.UltraTabControl1.TabIndex = 18
        Me.UltraTabControl1.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.WrapColumns
        UltraTab1.TabPage = Me.tabLibrary
        UltraTab1.Text = "tabLibrary"
        UltraTab2.Key = "tabFavorites"
        UltraTab2.TabPage = Me.tabFavorites
        UltraTab2.Text = "tabFavorites"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        Me.UltraTabControl1.TabSize = New System.Drawing.Size(0, 34)
        Me.UltraTabControl1.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2010
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1712, 921)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnΑddToFavorites)
        Me.Panel1.Controls.Add(Me.OK_Button)
        Me.Panel1.Controls.Add(Me.Cancel_Button)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 955)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1712, 63)
        Me.Panel1.TabIndex = 14
        '
        'btnΑddToFavorites
        '
        Me.btnΑddToFavorites.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnΑddToFavorites.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnΑddToFavorites.Location = New System.Drawing.Point(1224, 15)
        Me.btnΑddToFavorites.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnΑddToFavorites.Name = "btnΑddToFavorites"
        Me.btnΑddToFavorites.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnΑddToFavorites.Size = New System.Drawing.Size(225, 34)
        Me.btnΑddToFavorites.TabIndex = 21
        Me.btnΑddToFavorites.Text = "Αdd to favorites"
        '
        'frmSelectAccessory
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(1712, 1018)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectAccessory"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmLibSelectAccessory"
        Me.tabLibrary.ResumeLayout(False)
        Me.splitTree.Panel1.ResumeLayout(False)
        CType(Me.splitTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitTree.ResumeLayout(False)
        Me.tabFavorites.ResumeLayout(False)
        CType(Me.DBGridFavorites, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents splitTree As System.Windows.Forms.SplitContainer
    Friend WithEvents MyTree As System.Windows.Forms.TreeView
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
  Friend WithEvents tabLibrary As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
  Friend WithEvents tabFavorites As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
  Friend WithEvents DBGridFavorites As Infragistics.Win.UltraWinGrid.UltraGrid
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents btnΑddToFavorites As System.Windows.Forms.Button
End Class
End Namespace
