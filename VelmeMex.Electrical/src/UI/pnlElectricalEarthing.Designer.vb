Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlElectricalEarthing
    Inherits System.Windows.Forms.UserControl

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
        Me.PictureEarthingSystem = New System.Windows.Forms.PictureBox()
        Me.optUnit_IT = New System.Windows.Forms.RadioButton()
        Me.optUnit_TT = New System.Windows.Forms.RadioButton()
        Me.optUnit_TNCS = New System.Windows.Forms.RadioButton()
        Me.optUnit_TNC = New System.Windows.Forms.RadioButton()
        Me.optUnit_TNS = New System.Windows.Forms.RadioButton()
        CType(Me.PictureEarthingSystem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureEarthingSystem
        '
        Me.PictureEarthingSystem.Location = New System.Drawing.Point(13, 31)
        Me.PictureEarthingSystem.Name = "PictureEarthingSystem"
        Me.PictureEarthingSystem.Size = New System.Drawing.Size(557, 368)
        Me.PictureEarthingSystem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureEarthingSystem.TabIndex = 3
        Me.PictureEarthingSystem.TabStop = False
        '
        'optUnit_IT
        '
        Me.optUnit_IT.ForeColor = System.Drawing.Color.Black
        Me.optUnit_IT.Location = New System.Drawing.Point(317, 3)
        Me.optUnit_IT.Name = "optUnit_IT"
        Me.optUnit_IT.Size = New System.Drawing.Size(83, 20)
        Me.optUnit_IT.TabIndex = 4
        Me.optUnit_IT.TabStop = True
        Me.optUnit_IT.Tag = "table=Electrical column=EarthingSystemIndex value=4"
        Me.optUnit_IT.Text = "IT"
        Me.optUnit_IT.UseVisualStyleBackColor = True
        '
        'optUnit_TT
        '
        Me.optUnit_TT.ForeColor = System.Drawing.Color.Black
        Me.optUnit_TT.Location = New System.Drawing.Point(240, 3)
        Me.optUnit_TT.Name = "optUnit_TT"
        Me.optUnit_TT.Size = New System.Drawing.Size(71, 20)
        Me.optUnit_TT.TabIndex = 3
        Me.optUnit_TT.TabStop = True
        Me.optUnit_TT.Tag = "table=Electrical column=EarthingSystemIndex value=3"
        Me.optUnit_TT.Text = "TT"
        Me.optUnit_TT.UseVisualStyleBackColor = True
        '
        'optUnit_TNCS
        '
        Me.optUnit_TNCS.ForeColor = System.Drawing.Color.Black
        Me.optUnit_TNCS.Location = New System.Drawing.Point(163, 3)
        Me.optUnit_TNCS.Name = "optUnit_TNCS"
        Me.optUnit_TNCS.Size = New System.Drawing.Size(74, 20)
        Me.optUnit_TNCS.TabIndex = 2
        Me.optUnit_TNCS.TabStop = True
        Me.optUnit_TNCS.Tag = "table=Electrical column=EarthingSystemIndex value=2"
        Me.optUnit_TNCS.Text = "TN-C-S"
        Me.optUnit_TNCS.UseVisualStyleBackColor = True
        '
        'optUnit_TNC
        '
        Me.optUnit_TNC.ForeColor = System.Drawing.Color.Black
        Me.optUnit_TNC.Location = New System.Drawing.Point(86, 3)
        Me.optUnit_TNC.Name = "optUnit_TNC"
        Me.optUnit_TNC.Size = New System.Drawing.Size(70, 20)
        Me.optUnit_TNC.TabIndex = 1
        Me.optUnit_TNC.TabStop = True
        Me.optUnit_TNC.Tag = "table=Electrical column=EarthingSystemIndex value=1"
        Me.optUnit_TNC.Text = "TN-C"
        Me.optUnit_TNC.UseVisualStyleBackColor = True
        '
        'optUnit_TNS
        '
        Me.optUnit_TNS.ForeColor = System.Drawing.Color.Black
        Me.optUnit_TNS.Location = New System.Drawing.Point(9, 3)
        Me.optUnit_TNS.Name = "optUnit_TNS"
        Me.optUnit_TNS.Size = New System.Drawing.Size(71, 20)
        Me.optUnit_TNS.TabIndex = 0
        Me.optUnit_TNS.TabStop = True
        Me.optUnit_TNS.Tag = "table=Electrical column=EarthingSystemIndex value=0"
        Me.optUnit_TNS.Text = "TN-S"
        Me.optUnit_TNS.UseVisualStyleBackColor = True
        '
        'pnlElectricalEarthing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.PictureEarthingSystem)
        Me.Controls.Add(Me.optUnit_IT)
        Me.Controls.Add(Me.optUnit_TT)
        Me.Controls.Add(Me.optUnit_TNCS)
        Me.Controls.Add(Me.optUnit_TNC)
        Me.Controls.Add(Me.optUnit_TNS)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "pnlElectricalEarthing"
        Me.Size = New System.Drawing.Size(822, 631)
        CType(Me.PictureEarthingSystem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureEarthingSystem As System.Windows.Forms.PictureBox
    Friend WithEvents optUnit_IT As System.Windows.Forms.RadioButton
    Friend WithEvents optUnit_TT As System.Windows.Forms.RadioButton
    Friend WithEvents optUnit_TNCS As System.Windows.Forms.RadioButton
    Friend WithEvents optUnit_TNC As System.Windows.Forms.RadioButton
    Friend WithEvents optUnit_TNS As System.Windows.Forms.RadioButton

End Class
End Namespace
