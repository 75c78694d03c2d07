Namespace Products.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLuminaireWizard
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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.NumericLouverDepth = New System.Windows.Forms.NumericUpDown()
        Me.LabelDepth2 = New System.Windows.Forms.Label()
        Me.NumericLouverLength = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbolHeight2 = New System.Windows.Forms.Label()
        Me.LabelWarning = New System.Windows.Forms.Label()
        Me.NumericMuffWall = New System.Windows.Forms.NumericUpDown()
        Me.LabelMuffWall = New System.Windows.Forms.Label()
        Me.NumericDepth = New System.Windows.Forms.NumericUpDown()
        Me.LabelDepth = New System.Windows.Forms.Label()
        Me.NumericLength = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbolHeight = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TextWithModelName = New System.Windows.Forms.TextBox()
        Me.LabelWith = New System.Windows.Forms.Label()
        Me.TextReplaceModelName = New System.Windows.Forms.TextBox()
        Me.LabelReplace = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TextWithCatalogueNo = New System.Windows.Forms.TextBox()
        Me.LabelWith2 = New System.Windows.Forms.Label()
        Me.TextReplaceCatalogueNo = New System.Windows.Forms.TextBox()
        Me.LabelReplace2 = New System.Windows.Forms.Label()
        Me.ProductDataSheet = New System.Windows.Forms.TextBox()
        Me.LabelSymbolProduct = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericLouverDepth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericLouverLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericMuffWall, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericDepth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(602, 410)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(214, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(127, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox1)
        Me.GroupBox3.Controls.Add(Me.LabelWarning)
        Me.GroupBox3.Controls.Add(Me.NumericMuffWall)
        Me.GroupBox3.Controls.Add(Me.LabelMuffWall)
        Me.GroupBox3.Controls.Add(Me.NumericDepth)
        Me.GroupBox3.Controls.Add(Me.LabelDepth)
        Me.GroupBox3.Controls.Add(Me.NumericLength)
        Me.GroupBox3.Controls.Add(Me.LabelSymbolHeight)
        Me.GroupBox3.Location = New System.Drawing.Point(310, 10)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox3.Size = New System.Drawing.Size(252, 312)
        Me.GroupBox3.TabIndex = 42
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Values common for all radiators models"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.NumericLouverDepth)
        Me.GroupBox1.Controls.Add(Me.LabelDepth2)
        Me.GroupBox1.Controls.Add(Me.NumericLouverLength)
        Me.GroupBox1.Controls.Add(Me.LabelSymbolHeight2)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 141)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(222, 110)
        Me.GroupBox1.TabIndex = 51
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Layout geometry"
        '
        'NumericLouverDepth
        '
        Me.NumericLouverDepth.DecimalPlaces = 2
        Me.NumericLouverDepth.Location = New System.Drawing.Point(159, 58)
        Me.NumericLouverDepth.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.NumericLouverDepth.Name = "NumericLouverDepth"
        Me.NumericLouverDepth.Size = New System.Drawing.Size(56, 20)
        Me.NumericLouverDepth.TabIndex = 51
        '
        'LabelDepth2
        '
        Me.LabelDepth2.Location = New System.Drawing.Point(7, 58)
        Me.LabelDepth2.Name = "LabelDepth2"
        Me.LabelDepth2.Size = New System.Drawing.Size(146, 18)
        Me.LabelDepth2.TabIndex = 50
        Me.LabelDepth2.Text = "Depth (mm)"
        Me.LabelDepth2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericLouverLength
        '
        Me.NumericLouverLength.DecimalPlaces = 2
        Me.NumericLouverLength.Location = New System.Drawing.Point(159, 34)
        Me.NumericLouverLength.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.NumericLouverLength.Name = "NumericLouverLength"
        Me.NumericLouverLength.Size = New System.Drawing.Size(56, 20)
        Me.NumericLouverLength.TabIndex = 49
        '
        'LabelSymbolHeight2
        '
        Me.LabelSymbolHeight2.Location = New System.Drawing.Point(7, 34)
        Me.LabelSymbolHeight2.Name = "LabelSymbolHeight2"
        Me.LabelSymbolHeight2.Size = New System.Drawing.Size(146, 18)
        Me.LabelSymbolHeight2.TabIndex = 48
        Me.LabelSymbolHeight2.Text = "Length = L - "
        Me.LabelSymbolHeight2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelWarning
        '
        Me.LabelWarning.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelWarning.BackColor = System.Drawing.Color.Yellow
        Me.LabelWarning.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelWarning.ForeColor = System.Drawing.Color.Red
        Me.LabelWarning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelWarning.Location = New System.Drawing.Point(12, 260)
        Me.LabelWarning.Name = "LabelWarning"
        Me.LabelWarning.Size = New System.Drawing.Size(227, 43)
        Me.LabelWarning.TabIndex = 50
        Me.LabelWarning.Text = "Zero values are ignored"
        Me.LabelWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericMuffWall
        '
        Me.NumericMuffWall.DecimalPlaces = 2
        Me.NumericMuffWall.Location = New System.Drawing.Point(162, 67)
        Me.NumericMuffWall.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NumericMuffWall.Name = "NumericMuffWall"
        Me.NumericMuffWall.Size = New System.Drawing.Size(56, 20)
        Me.NumericMuffWall.TabIndex = 49
        '
        'LabelMuffWall
        '
        Me.LabelMuffWall.Location = New System.Drawing.Point(10, 67)
        Me.LabelMuffWall.Name = "LabelMuffWall"
        Me.LabelMuffWall.Size = New System.Drawing.Size(146, 18)
        Me.LabelMuffWall.TabIndex = 48
        Me.LabelMuffWall.Text = "Muff -wall (mm)"
        Me.LabelMuffWall.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericDepth
        '
        Me.NumericDepth.DecimalPlaces = 2
        Me.NumericDepth.Location = New System.Drawing.Point(162, 42)
        Me.NumericDepth.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.NumericDepth.Name = "NumericDepth"
        Me.NumericDepth.Size = New System.Drawing.Size(56, 20)
        Me.NumericDepth.TabIndex = 47
        '
        'LabelDepth
        '
        Me.LabelDepth.Location = New System.Drawing.Point(10, 42)
        Me.LabelDepth.Name = "LabelDepth"
        Me.LabelDepth.Size = New System.Drawing.Size(146, 18)
        Me.LabelDepth.TabIndex = 46
        Me.LabelDepth.Text = "W (mm)"
        Me.LabelDepth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericLength
        '
        Me.NumericLength.DecimalPlaces = 2
        Me.NumericLength.Location = New System.Drawing.Point(162, 18)
        Me.NumericLength.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.NumericLength.Name = "NumericLength"
        Me.NumericLength.Size = New System.Drawing.Size(56, 20)
        Me.NumericLength.TabIndex = 45
        '
        'LabelSymbolHeight
        '
        Me.LabelSymbolHeight.Location = New System.Drawing.Point(10, 18)
        Me.LabelSymbolHeight.Name = "LabelSymbolHeight"
        Me.LabelSymbolHeight.Size = New System.Drawing.Size(146, 18)
        Me.LabelSymbolHeight.TabIndex = 44
        Me.LabelSymbolHeight.Text = "L (mm)"
        Me.LabelSymbolHeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TextWithModelName)
        Me.GroupBox4.Controls.Add(Me.LabelWith)
        Me.GroupBox4.Controls.Add(Me.TextReplaceModelName)
        Me.GroupBox4.Controls.Add(Me.LabelReplace)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 11)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox4.Size = New System.Drawing.Size(289, 63)
        Me.GroupBox4.TabIndex = 43
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Model names"
        '
        'TextWithModelName
        '
        Me.TextWithModelName.Location = New System.Drawing.Point(118, 37)
        Me.TextWithModelName.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextWithModelName.Name = "TextWithModelName"
        Me.TextWithModelName.Size = New System.Drawing.Size(149, 20)
        Me.TextWithModelName.TabIndex = 48
        '
        'LabelWith
        '
        Me.LabelWith.Location = New System.Drawing.Point(8, 37)
        Me.LabelWith.Name = "LabelWith"
        Me.LabelWith.Size = New System.Drawing.Size(106, 18)
        Me.LabelWith.TabIndex = 47
        Me.LabelWith.Text = "With"
        Me.LabelWith.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextReplaceModelName
        '
        Me.TextReplaceModelName.Location = New System.Drawing.Point(118, 15)
        Me.TextReplaceModelName.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextReplaceModelName.Name = "TextReplaceModelName"
        Me.TextReplaceModelName.Size = New System.Drawing.Size(149, 20)
        Me.TextReplaceModelName.TabIndex = 46
        '
        'LabelReplace
        '
        Me.LabelReplace.Location = New System.Drawing.Point(5, 15)
        Me.LabelReplace.Name = "LabelReplace"
        Me.LabelReplace.Size = New System.Drawing.Size(108, 18)
        Me.LabelReplace.TabIndex = 45
        Me.LabelReplace.Text = "Replace"
        Me.LabelReplace.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TextWithCatalogueNo)
        Me.GroupBox5.Controls.Add(Me.LabelWith2)
        Me.GroupBox5.Controls.Add(Me.TextReplaceCatalogueNo)
        Me.GroupBox5.Controls.Add(Me.LabelReplace2)
        Me.GroupBox5.Location = New System.Drawing.Point(9, 90)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox5.Size = New System.Drawing.Size(290, 63)
        Me.GroupBox5.TabIndex = 44
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "CatalogueNos"
        '
        'TextWithCatalogueNo
        '
        Me.TextWithCatalogueNo.Location = New System.Drawing.Point(118, 38)
        Me.TextWithCatalogueNo.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextWithCatalogueNo.Name = "TextWithCatalogueNo"
        Me.TextWithCatalogueNo.Size = New System.Drawing.Size(150, 20)
        Me.TextWithCatalogueNo.TabIndex = 48
        '
        'LabelWith2
        '
        Me.LabelWith2.Location = New System.Drawing.Point(8, 38)
        Me.LabelWith2.Name = "LabelWith2"
        Me.LabelWith2.Size = New System.Drawing.Size(106, 18)
        Me.LabelWith2.TabIndex = 47
        Me.LabelWith2.Text = "With"
        Me.LabelWith2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextReplaceCatalogueNo
        '
        Me.TextReplaceCatalogueNo.Location = New System.Drawing.Point(118, 15)
        Me.TextReplaceCatalogueNo.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextReplaceCatalogueNo.Name = "TextReplaceCatalogueNo"
        Me.TextReplaceCatalogueNo.Size = New System.Drawing.Size(150, 20)
        Me.TextReplaceCatalogueNo.TabIndex = 46
        '
        'LabelReplace2
        '
        Me.LabelReplace2.Location = New System.Drawing.Point(5, 15)
        Me.LabelReplace2.Name = "LabelReplace2"
        Me.LabelReplace2.Size = New System.Drawing.Size(108, 18)
        Me.LabelReplace2.TabIndex = 45
        Me.LabelReplace2.Text = "Replace"
        Me.LabelReplace2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ProductDataSheet
        '
        Me.ProductDataSheet.Location = New System.Drawing.Point(128, 400)
        Me.ProductDataSheet.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ProductDataSheet.Name = "ProductDataSheet"
        Me.ProductDataSheet.Size = New System.Drawing.Size(435, 20)
        Me.ProductDataSheet.TabIndex = 47
        '
        'LabelSymbolProduct
        '
        Me.LabelSymbolProduct.Location = New System.Drawing.Point(7, 400)
        Me.LabelSymbolProduct.Name = "LabelSymbolProduct"
        Me.LabelSymbolProduct.Size = New System.Drawing.Size(116, 18)
        Me.LabelSymbolProduct.TabIndex = 48
        Me.LabelSymbolProduct.Text = "Product data sheet"
        Me.LabelSymbolProduct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmLuminaireWizard
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(824, 442)
        Me.Controls.Add(Me.LabelSymbolProduct)
        Me.Controls.Add(Me.ProductDataSheet)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLuminaireWizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Radiator family data wizard"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.NumericLouverDepth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericLouverLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericMuffWall, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericDepth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents NumericLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSymbolHeight As System.Windows.Forms.Label
    Friend WithEvents NumericMuffWall As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelMuffWall As System.Windows.Forms.Label
    Friend WithEvents NumericDepth As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelDepth As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelReplace As System.Windows.Forms.Label
    Friend WithEvents TextWithModelName As System.Windows.Forms.TextBox
    Friend WithEvents LabelWith As System.Windows.Forms.Label
    Friend WithEvents TextReplaceModelName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TextWithCatalogueNo As System.Windows.Forms.TextBox
    Friend WithEvents LabelWith2 As System.Windows.Forms.Label
    Friend WithEvents TextReplaceCatalogueNo As System.Windows.Forms.TextBox
    Friend WithEvents LabelReplace2 As System.Windows.Forms.Label
    Friend WithEvents ProductDataSheet As System.Windows.Forms.TextBox
    Friend WithEvents LabelSymbolProduct As System.Windows.Forms.Label
    Friend WithEvents LabelWarning As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents NumericLouverDepth As NumericUpDown
    Friend WithEvents LabelDepth2 As Label
    Friend WithEvents NumericLouverLength As NumericUpDown
    Friend WithEvents LabelSymbolHeight2 As Label
End Class
End Namespace
