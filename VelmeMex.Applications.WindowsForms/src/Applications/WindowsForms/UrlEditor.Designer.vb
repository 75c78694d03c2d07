Namespace Applications.WindowsForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UrlEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.ComboBoxLanguage = New System.Windows.Forms.ComboBox()
        Me.TextBoxTarget = New System.Windows.Forms.TextBox()
        Me.ButtonGo = New System.Windows.Forms.Button()
        Me.LabelTarget = New System.Windows.Forms.Label()
        Me.LabelLanguage = New System.Windows.Forms.Label()
        Me.LabelCompany = New System.Windows.Forms.Label()
        Me.PictureThumb = New System.Windows.Forms.PictureBox()
        Me.NumericNoOfPages = New System.Windows.Forms.NumericUpDown()
        Me.NumericReferencePage = New System.Windows.Forms.NumericUpDown()
        Me.ButtonPaste = New System.Windows.Forms.Button()
        Me.ButtonBrowse = New System.Windows.Forms.Button()
        Me.LabelNoOfPages = New System.Windows.Forms.Label()
        Me.LabelPageOfInterest = New System.Windows.Forms.Label()
        Me.LabelThumb = New System.Windows.Forms.Label()
        Me.ComboBoxCompany = New System.Windows.Forms.ComboBox()
        Me.LabelKind = New System.Windows.Forms.Label()
        Me.ComboBoxKind = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureThumb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericNoOfPages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericReferencePage, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(378, 271)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 8
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 9
        Me.Cancel_Button.Text = "Άκυρο"
        '
        'ComboBoxLanguage
        '
        Me.ComboBoxLanguage.FormattingEnabled = True
        Me.ComboBoxLanguage.Location = New System.Drawing.Point(113, 194)
        Me.ComboBoxLanguage.Name = "ComboBoxLanguage"
        Me.ComboBoxLanguage.Size = New System.Drawing.Size(136, 21)
        Me.ComboBoxLanguage.TabIndex = 3
        '
        'TextBoxTarget
        '
        Me.TextBoxTarget.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxTarget.Location = New System.Drawing.Point(113, 12)
        Me.TextBoxTarget.Name = "TextBoxTarget"
        Me.TextBoxTarget.Size = New System.Drawing.Size(376, 20)
        Me.TextBoxTarget.TabIndex = 1
        '
        'ButtonGo
        '
        Me.ButtonGo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonGo.Location = New System.Drawing.Point(495, 10)
        Me.ButtonGo.Name = "ButtonGo"
        Me.ButtonGo.Size = New System.Drawing.Size(23, 23)
        Me.ButtonGo.TabIndex = 2
        Me.ButtonGo.Text = " "
        Me.ButtonGo.UseVisualStyleBackColor = True
        '
        'LabelTarget
        '
        Me.LabelTarget.Location = New System.Drawing.Point(12, 15)
        Me.LabelTarget.Name = "LabelTarget"
        Me.LabelTarget.Size = New System.Drawing.Size(95, 16)
        Me.LabelTarget.TabIndex = 5
        Me.LabelTarget.Text = "Toποθεσία"
        Me.LabelTarget.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelLanguage
        '
        Me.LabelLanguage.Location = New System.Drawing.Point(12, 194)
        Me.LabelLanguage.Name = "LabelLanguage"
        Me.LabelLanguage.Size = New System.Drawing.Size(95, 19)
        Me.LabelLanguage.TabIndex = 6
        Me.LabelLanguage.Text = "Γλώσσα"
        Me.LabelLanguage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelCompany
        '
        Me.LabelCompany.Location = New System.Drawing.Point(273, 194)
        Me.LabelCompany.Name = "LabelCompany"
        Me.LabelCompany.Size = New System.Drawing.Size(74, 19)
        Me.LabelCompany.TabIndex = 7
        Me.LabelCompany.Text = "Εταιρία"
        Me.LabelCompany.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureThumb
        '
        Me.PictureThumb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureThumb.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureThumb.Location = New System.Drawing.Point(113, 38)
        Me.PictureThumb.Name = "PictureThumb"
        Me.PictureThumb.Size = New System.Drawing.Size(376, 150)
        Me.PictureThumb.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureThumb.TabIndex = 8
        Me.PictureThumb.TabStop = False
        '
        'NumericNoOfPages
        '
        Me.NumericNoOfPages.Location = New System.Drawing.Point(113, 221)
        Me.NumericNoOfPages.Name = "NumericNoOfPages"
        Me.NumericNoOfPages.Size = New System.Drawing.Size(136, 20)
        Me.NumericNoOfPages.TabIndex = 5
        '
        'NumericReferencePage
        '
        Me.NumericReferencePage.Location = New System.Drawing.Point(353, 221)
        Me.NumericReferencePage.Name = "NumericReferencePage"
        Me.NumericReferencePage.Size = New System.Drawing.Size(136, 20)
        Me.NumericReferencePage.TabIndex = 6
        '
        'ButtonPaste
        '
        Me.ButtonPaste.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonPaste.Location = New System.Drawing.Point(495, 73)
        Me.ButtonPaste.Name = "ButtonPaste"
        Me.ButtonPaste.Size = New System.Drawing.Size(23, 23)
        Me.ButtonPaste.TabIndex = 4
        Me.ButtonPaste.Text = " "
        Me.ButtonPaste.UseVisualStyleBackColor = True
        '
        'ButtonBrowse
        '
        Me.ButtonBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBrowse.Location = New System.Drawing.Point(495, 44)
        Me.ButtonBrowse.Name = "ButtonBrowse"
        Me.ButtonBrowse.Size = New System.Drawing.Size(23, 23)
        Me.ButtonBrowse.TabIndex = 2
        Me.ButtonBrowse.Text = " "
        Me.ButtonBrowse.UseVisualStyleBackColor = True
        '
        'LabelNoOfPages
        '
        Me.LabelNoOfPages.Location = New System.Drawing.Point(1, 222)
        Me.LabelNoOfPages.Name = "LabelNoOfPages"
        Me.LabelNoOfPages.Size = New System.Drawing.Size(106, 15)
        Me.LabelNoOfPages.TabIndex = 13
        Me.LabelNoOfPages.Text = "Αριθμός σελίδων"
        Me.LabelNoOfPages.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelPageOfInterest
        '
        Me.LabelPageOfInterest.Location = New System.Drawing.Point(252, 222)
        Me.LabelPageOfInterest.Name = "LabelPageOfInterest"
        Me.LabelPageOfInterest.Size = New System.Drawing.Size(95, 15)
        Me.LabelPageOfInterest.TabIndex = 14
        Me.LabelPageOfInterest.Text = "Σχετική σελίδα"
        Me.LabelPageOfInterest.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelThumb
        '
        Me.LabelThumb.Location = New System.Drawing.Point(12, 44)
        Me.LabelThumb.Name = "LabelThumb"
        Me.LabelThumb.Size = New System.Drawing.Size(95, 16)
        Me.LabelThumb.TabIndex = 15
        Me.LabelThumb.Text = "Εικόνα"
        Me.LabelThumb.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxCompany
        '
        Me.ComboBoxCompany.FormattingEnabled = True
        Me.ComboBoxCompany.Location = New System.Drawing.Point(353, 194)
        Me.ComboBoxCompany.Name = "ComboBoxCompany"
        Me.ComboBoxCompany.Size = New System.Drawing.Size(136, 21)
        Me.ComboBoxCompany.TabIndex = 4
        '
        'LabelKind
        '
        Me.LabelKind.Location = New System.Drawing.Point(12, 245)
        Me.LabelKind.Name = "LabelKind"
        Me.LabelKind.Size = New System.Drawing.Size(95, 19)
        Me.LabelKind.TabIndex = 18
        Me.LabelKind.Text = "Είδος"
        Me.LabelKind.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxKind
        '
        Me.ComboBoxKind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxKind.FormattingEnabled = True
        Me.ComboBoxKind.ItemHeight = 13
        Me.ComboBoxKind.Location = New System.Drawing.Point(113, 245)
        Me.ComboBoxKind.Name = "ComboBoxKind"
        Me.ComboBoxKind.Size = New System.Drawing.Size(136, 21)
        Me.ComboBoxKind.TabIndex = 17
        '
        'UrlEditor
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(536, 311)
        Me.Controls.Add(Me.LabelKind)
        Me.Controls.Add(Me.ComboBoxKind)
        Me.Controls.Add(Me.ComboBoxCompany)
        Me.Controls.Add(Me.LabelThumb)
        Me.Controls.Add(Me.LabelPageOfInterest)
        Me.Controls.Add(Me.LabelNoOfPages)
        Me.Controls.Add(Me.ButtonBrowse)
        Me.Controls.Add(Me.ButtonPaste)
        Me.Controls.Add(Me.NumericReferencePage)
        Me.Controls.Add(Me.NumericNoOfPages)
        Me.Controls.Add(Me.PictureThumb)
        Me.Controls.Add(Me.LabelCompany)
        Me.Controls.Add(Me.LabelLanguage)
        Me.Controls.Add(Me.LabelTarget)
        Me.Controls.Add(Me.ButtonGo)
        Me.Controls.Add(Me.TextBoxTarget)
        Me.Controls.Add(Me.ComboBoxLanguage)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UrlEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Επεξεργασία συνδέσμου"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PictureThumb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericNoOfPages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericReferencePage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ComboBoxLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxTarget As System.Windows.Forms.TextBox
    Friend WithEvents ButtonGo As System.Windows.Forms.Button
    Friend WithEvents LabelTarget As System.Windows.Forms.Label
    Friend WithEvents LabelLanguage As System.Windows.Forms.Label
    Friend WithEvents LabelCompany As System.Windows.Forms.Label
    Friend WithEvents PictureThumb As System.Windows.Forms.PictureBox
    Friend WithEvents NumericNoOfPages As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericReferencePage As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonPaste As System.Windows.Forms.Button
    Friend WithEvents ButtonBrowse As System.Windows.Forms.Button
    Friend WithEvents LabelNoOfPages As System.Windows.Forms.Label
    Friend WithEvents LabelPageOfInterest As System.Windows.Forms.Label
    Friend WithEvents LabelThumb As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCompany As System.Windows.Forms.ComboBox
    Friend WithEvents LabelKind As System.Windows.Forms.Label
    Friend WithEvents ComboBoxKind As System.Windows.Forms.ComboBox

End Class
End Namespace
