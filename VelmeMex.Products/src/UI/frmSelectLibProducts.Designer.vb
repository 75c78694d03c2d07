Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectLibProducts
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.tabLibrary = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tabFavorites = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.buttonAddToFavorites = New System.Windows.Forms.Button()
        Me.tbcTop = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.tbcTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabLibrary
        '
        Me.tabLibrary.Location = New System.Drawing.Point(0, 34)
        Me.tabLibrary.Name = "tabLibrary"
        Me.tabLibrary.Size = New System.Drawing.Size(1254, 622)
        '
        'tabFavorites
        '
        Me.tabFavorites.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabFavorites.Name = "tabFavorites"
        Me.tabFavorites.Size = New System.Drawing.Size(1254, 622)
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnCancel)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnOK)
        Me.FlowLayoutPanel1.Controls.Add(Me.buttonAddToFavorites)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 656)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(1254, 36)
        Me.FlowLayoutPanel1.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(1151, 4)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(1045, 4)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 27)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'buttonAddToFavorites
        '
        Me.buttonAddToFavorites.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonAddToFavorites.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonAddToFavorites.Location = New System.Drawing.Point(839, 5)
        Me.buttonAddToFavorites.Name = "buttonAddToFavorites"
        Me.buttonAddToFavorites.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.buttonAddToFavorites.Size = New System.Drawing.Size(200, 27)
        Me.buttonAddToFavorites.TabIndex = 20
        Me.buttonAddToFavorites.Text = "Προσθήκη στα αγαπημένα"
        Me.buttonAddToFavorites.UseVisualStyleBackColor = True
        '
        'tbcTop
        '
        Me.tbcTop.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.tbcTop.Controls.Add(Me.tabLibrary)
        Me.tbcTop.Controls.Add(Me.tabFavorites)
        Me.tbcTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcTop.ImageSize = New System.Drawing.Size(32, 32)
        Me.tbcTop.Location = New System.Drawing.Point(0, 0)
        Me.tbcTop.Name = "tbcTop"
        Appearance1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.tbcTop.SelectedTabAppearance = Appearance1
        Me.tbcTop.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.tbcTop.Size = New System.Drawing.Size(1254, 656)
        Me.tbcTop.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2010Ribbon
        Me.tbcTop.TabButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Appearance2.FontData.BoldAsString = "True"
        Appearance2.FontData.SizeInPoints = 10.0!
        Me.tbcTop.TabHeaderAreaAppearance = Appearance2
        Me.tbcTop.TabIndex = 17
        Me.tbcTop.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowFixed
        UltraTab1.TabPage = Me.tabLibrary
        UltraTab1.Text = "tabLibrary"
        UltraTab2.Key = "tabFavorites"
        UltraTab2.TabPage = Me.tabFavorites
        UltraTab2.Text = "tabFavorites"
        Me.tbcTop.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        Me.tbcTop.TabSize = New System.Drawing.Size(0, 34)
        Me.tbcTop.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2010
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(1254, 622)
        '
        'frmSelectLibProducts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1254, 692)
        Me.Controls.Add(Me.tbcTop)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectLibProducts"
        Me.Text = "frmSelectLibProducts"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        CType(Me.tbcTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents tbcTop As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabLibrary As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabFavorites As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents buttonAddToFavorites As Button
End Class
End Namespace
