Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ToolbarObjectNavigator
  Inherits UserControl

  'UserControl overrides dispose to clean up the component list.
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ToolbarObjectNavigator))
    Me.ToolbarNavigator = New System.Windows.Forms.ToolStrip()
    Me.TBMoveFirst = New System.Windows.Forms.ToolStripButton()
    Me.TBMovePrevious = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
    Me.tlblNofM = New System.Windows.Forms.ToolStripLabel()
    Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
    Me.TBMoveNext = New System.Windows.Forms.ToolStripButton()
    Me.TBMoveLast = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
    Me.tblText = New System.Windows.Forms.ToolStripLabel()
    Me.ToolbarNavigator.SuspendLayout()
    Me.SuspendLayout()
    '
    'ToolbarNavigator
    '
    Me.ToolbarNavigator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.ToolbarNavigator.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.ToolbarNavigator.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TBMoveFirst, Me.TBMovePrevious, Me.ToolStripSeparator12, Me.tlblNofM, Me.ToolStripSeparator13, Me.TBMoveNext, Me.TBMoveLast, Me.ToolStripSeparator11, Me.tblText})
    Me.ToolbarNavigator.Location = New System.Drawing.Point(0, 0)
    Me.ToolbarNavigator.Name = "ToolbarNavigator"
    Me.ToolbarNavigator.Size = New System.Drawing.Size(582, 25)
    Me.ToolbarNavigator.TabIndex = 73
    Me.ToolbarNavigator.Text = "ToolStrip1"
    '
    'TBMoveFirst
    '
    Me.TBMoveFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.TBMoveFirst.Image = CType(resources.GetObject("TBMoveFirst.Image"), System.Drawing.Image)
    Me.TBMoveFirst.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.TBMoveFirst.Name = "TBMoveFirst"
    Me.TBMoveFirst.Size = New System.Drawing.Size(23, 22)
    Me.TBMoveFirst.Text = "TBMoveFirst"
    '
    'TBMovePrevious
    '
    Me.TBMovePrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.TBMovePrevious.Image = CType(resources.GetObject("TBMovePrevious.Image"), System.Drawing.Image)
    Me.TBMovePrevious.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.TBMovePrevious.Name = "TBMovePrevious"
    Me.TBMovePrevious.Size = New System.Drawing.Size(23, 22)
    Me.TBMovePrevious.Text = "TBMovePrevious"
    '
    'ToolStripSeparator12
    '
    Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
    Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
    '
    'tlblNofM
    '
    Me.tlblNofM.Name = "tlblNofM"
    Me.tlblNofM.Size = New System.Drawing.Size(46, 22)
    Me.tlblNofM.Text = "tlblNofM"
    '
    'ToolStripSeparator13
    '
    Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
    Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 25)
    '
    'TBMoveNext
    '
    Me.TBMoveNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.TBMoveNext.Image = CType(resources.GetObject("TBMoveNext.Image"), System.Drawing.Image)
    Me.TBMoveNext.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.TBMoveNext.Name = "TBMoveNext"
    Me.TBMoveNext.Size = New System.Drawing.Size(23, 22)
    Me.TBMoveNext.Text = "TBMoveNext"
    '
    'TBMoveLast
    '
    Me.TBMoveLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.TBMoveLast.Image = CType(resources.GetObject("TBMoveLast.Image"), System.Drawing.Image)
    Me.TBMoveLast.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.TBMoveLast.Name = "TBMoveLast"
    Me.TBMoveLast.Size = New System.Drawing.Size(23, 22)
    Me.TBMoveLast.Text = "ToolStripButton4"
    '
    'ToolStripSeparator11
    '
    Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
    Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
    '
    'tblText
    '
    Me.tblText.Name = "tblText"
    Me.tblText.Size = New System.Drawing.Size(83, 22)
    Me.tblText.Text = "Object.toString()"
    '
    'ToolbarObjectNavigator
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.ToolbarNavigator)
    Me.Name = "ToolbarObjectNavigator"
    Me.Size = New System.Drawing.Size(582, 59)
    Me.ToolbarNavigator.ResumeLayout(False)
    Me.ToolbarNavigator.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents ToolbarNavigator As System.Windows.Forms.ToolStrip
  Friend WithEvents TBMoveFirst As System.Windows.Forms.ToolStripButton
  Friend WithEvents TBMovePrevious As System.Windows.Forms.ToolStripButton
  Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents tlblNofM As System.Windows.Forms.ToolStripLabel
  Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents TBMoveNext As System.Windows.Forms.ToolStripButton
  Friend WithEvents TBMoveLast As System.Windows.Forms.ToolStripButton
  Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents tblText As System.Windows.Forms.ToolStripLabel

End Class
