Namespace UI.CoolingLoad
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlRoomSummary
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
        Me.groupDesignTemperature = New System.Windows.Forms.GroupBox()
        Me.labelAbsoluteHumidity = New System.Windows.Forms.Label()
        Me.labelWetBulbTemperature = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown()
        Me.picThermostat = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.textRoom_T = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.labelRelativeHumidity = New System.Windows.Forms.Label()
        Me.labelDryBulbTemperature = New System.Windows.Forms.Label()
        Me.label_Volume = New System.Windows.Forms.Label()
        Me.label_Area = New System.Windows.Forms.Label()
        Me.groupInfiltrationLoads = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.labelSymbolVoa_infi = New System.Windows.Forms.Label()
        Me.labelInfiltrationSupply = New System.Windows.Forms.Label()
        Me.groupVentilationLoads = New System.Windows.Forms.GroupBox()
        Me.label_VOA = New System.Windows.Forms.Label()
        Me.labelSymbolVoa_vent = New System.Windows.Forms.Label()
        Me.labelVentilationSupply = New System.Windows.Forms.Label()
        Me.label_QVENT_SEN = New System.Windows.Forms.Label()
        Me.label_QVENT_LAT = New System.Windows.Forms.Label()
        Me.labelSymbolQventlat = New System.Windows.Forms.Label()
        Me.labelSymbolQventsen = New System.Windows.Forms.Label()
        Me.labelVentilationLatent = New System.Windows.Forms.Label()
        Me.labelVentilationSensible = New System.Windows.Forms.Label()
        Me.label_HOUR_SPACE = New System.Windows.Forms.Label()
        Me.label_MONTH_SPACE = New System.Windows.Forms.Label()
        Me.labelPeakHour = New System.Windows.Forms.Label()
        Me.labelPeakMonth = New System.Windows.Forms.Label()
        Me.groupLatentSpaceLoad = New System.Windows.Forms.GroupBox()
        Me.label_QINF_LAT = New System.Windows.Forms.Label()
        Me.labelSymbolQinfillat = New System.Windows.Forms.Label()
        Me.labelInfiltrationLatent = New System.Windows.Forms.Label()
        Me.label_QPEOP_LAT = New System.Windows.Forms.Label()
        Me.label_QMISC_LAT = New System.Windows.Forms.Label()
        Me.label_RLH = New System.Windows.Forms.Label()
        Me.labelSymbolQmisclat = New System.Windows.Forms.Label()
        Me.labelSymbolRLH = New System.Windows.Forms.Label()
        Me.labelSymbolQpeoplat = New System.Windows.Forms.Label()
        Me.labelAppliancesLatent = New System.Windows.Forms.Label()
        Me.labelPeopleLatent = New System.Windows.Forms.Label()
        Me.labelSymbolLine6 = New System.Windows.Forms.Label()
        Me.labelComponentsOfRoomsCoolingLoadAtPeak = New System.Windows.Forms.Label()
        Me.groupSensibleSpaceLoad = New System.Windows.Forms.GroupBox()
        Me.label_QINF_SEN = New System.Windows.Forms.Label()
        Me.labelSymbolQinfilsen = New System.Windows.Forms.Label()
        Me.labelInfiltrationSensible = New System.Windows.Forms.Label()
        Me.labelSymbolLine5 = New System.Windows.Forms.Label()
        Me.label_RSH = New System.Windows.Forms.Label()
        Me.labelSymbolRSH = New System.Windows.Forms.Label()
        Me.label_QMISC_RAD = New System.Windows.Forms.Label()
        Me.labelSymbolQmiscRad = New System.Windows.Forms.Label()
        Me.labelAppliancesRadiation = New System.Windows.Forms.Label()
        Me.label_QMISC_CON = New System.Windows.Forms.Label()
        Me.labelSymbolQmisc = New System.Windows.Forms.Label()
        Me.labelAppliancesConductivity = New System.Windows.Forms.Label()
        Me.label_QPEOP_RAD = New System.Windows.Forms.Label()
        Me.labelSymbolQpeopRad = New System.Windows.Forms.Label()
        Me.labelPeopleRadiation = New System.Windows.Forms.Label()
        Me.label_QPEOP_CON = New System.Windows.Forms.Label()
        Me.labelSymbolQpeop = New System.Windows.Forms.Label()
        Me.labelPeopleConductivity = New System.Windows.Forms.Label()
        Me.label_QLIGHT_RAD = New System.Windows.Forms.Label()
        Me.labelSymbolQlightRad = New System.Windows.Forms.Label()
        Me.labelLightsRadiation = New System.Windows.Forms.Label()
        Me.label_QLIGHT_CON = New System.Windows.Forms.Label()
        Me.labelSymbolQlight = New System.Windows.Forms.Label()
        Me.labelLightsConductivity = New System.Windows.Forms.Label()
        Me.label_QPARTI = New System.Windows.Forms.Label()
        Me.labelSymbolQparti = New System.Windows.Forms.Label()
        Me.labelPartitions = New System.Windows.Forms.Label()
        Me.label_QFLOOR = New System.Windows.Forms.Label()
        Me.labelSymbolQfloor = New System.Windows.Forms.Label()
        Me.labelFloorsPiloti = New System.Windows.Forms.Label()
        Me.label_QGLASS_CON = New System.Windows.Forms.Label()
        Me.labelSymbolQglasscon = New System.Windows.Forms.Label()
        Me.labelGlazingConductivity = New System.Windows.Forms.Label()
        Me.label_QGLASS_SOL = New System.Windows.Forms.Label()
        Me.label_QSKY_CON = New System.Windows.Forms.Label()
        Me.label_QWALL = New System.Windows.Forms.Label()
        Me.labelSymbolQroof = New System.Windows.Forms.Label()
        Me.labelSymbolQskysol = New System.Windows.Forms.Label()
        Me.labelSymbolQskycon = New System.Windows.Forms.Label()
        Me.label_QSKY_SOL = New System.Windows.Forms.Label()
        Me.labelSymbolQwall = New System.Windows.Forms.Label()
        Me.label_QROOF = New System.Windows.Forms.Label()
        Me.labelSymbolQglassSol = New System.Windows.Forms.Label()
        Me.labelGlazingSolarRadiation = New System.Windows.Forms.Label()
        Me.labelExternalWalls = New System.Windows.Forms.Label()
        Me.labelSkylightsConductivity = New System.Windows.Forms.Label()
        Me.labelSkylightsSolarRadiation = New System.Windows.Forms.Label()
        Me.labelCeiling = New System.Windows.Forms.Label()
        Me.groupUserDefinedRSHAndRLH = New System.Windows.Forms.GroupBox()
        Me.pnlRLH_User = New System.Windows.Forms.Panel()
        Me.labelLatentLoadByUser = New System.Windows.Forms.Label()
        Me.btnShowRLHcalc = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.pnlRSH_User = New System.Windows.Forms.Panel()
        Me.labelSensibleLoadByUser = New System.Windows.Forms.Label()
        Me.btnShowRSHcalc = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.groupRoomGeometry = New System.Windows.Forms.GroupBox()
        Me.labelRoomVolume = New System.Windows.Forms.Label()
        Me.labelRoomFloorArea = New System.Windows.Forms.Label()
        Me.groupDesignTemperature.SuspendLayout()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picThermostat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textRoom_T, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupInfiltrationLoads.SuspendLayout()
        Me.groupVentilationLoads.SuspendLayout()
        Me.groupLatentSpaceLoad.SuspendLayout()
        Me.groupSensibleSpaceLoad.SuspendLayout()
        Me.groupUserDefinedRSHAndRLH.SuspendLayout()
        Me.pnlRLH_User.SuspendLayout()
        Me.pnlRSH_User.SuspendLayout()
        Me.groupRoomGeometry.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupDesignTemperature
        '
        Me.groupDesignTemperature.Controls.Add(Me.labelAbsoluteHumidity)
        Me.groupDesignTemperature.Controls.Add(Me.labelWetBulbTemperature)
        Me.groupDesignTemperature.Controls.Add(Me.Label5)
        Me.groupDesignTemperature.Controls.Add(Me.Label4)
        Me.groupDesignTemperature.Controls.Add(Me.NumericUpDown5)
        Me.groupDesignTemperature.Controls.Add(Me.picThermostat)
        Me.groupDesignTemperature.Controls.Add(Me.Label1)
        Me.groupDesignTemperature.Controls.Add(Me.Label3)
        Me.groupDesignTemperature.Controls.Add(Me.textRoom_T)
        Me.groupDesignTemperature.Controls.Add(Me.Label6)
        Me.groupDesignTemperature.Controls.Add(Me.Label7)
        Me.groupDesignTemperature.Controls.Add(Me.labelRelativeHumidity)
        Me.groupDesignTemperature.Controls.Add(Me.labelDryBulbTemperature)
        Me.groupDesignTemperature.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupDesignTemperature.Location = New System.Drawing.Point(4, 5)
        Me.groupDesignTemperature.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupDesignTemperature.Name = "groupDesignTemperature"
        Me.groupDesignTemperature.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupDesignTemperature.Size = New System.Drawing.Size(807, 175)
        Me.groupDesignTemperature.TabIndex = 151
        Me.groupDesignTemperature.TabStop = False
        Me.groupDesignTemperature.Text = "Θερμοκρασία σχεδιασμού αέρα δωματίου"
        '
        'labelAbsoluteHumidity
        '
        Me.labelAbsoluteHumidity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelAbsoluteHumidity.Location = New System.Drawing.Point(15, 131)
        Me.labelAbsoluteHumidity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelAbsoluteHumidity.Name = "labelAbsoluteHumidity"
        Me.labelAbsoluteHumidity.Size = New System.Drawing.Size(238, 31)
        Me.labelAbsoluteHumidity.TabIndex = 151
        Me.labelAbsoluteHumidity.Tag = " "
        Me.labelAbsoluteHumidity.Text = "Απόλυτη υγρασία"
        Me.labelAbsoluteHumidity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelWetBulbTemperature
        '
        Me.labelWetBulbTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelWetBulbTemperature.Location = New System.Drawing.Point(15, 97)
        Me.labelWetBulbTemperature.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelWetBulbTemperature.Name = "labelWetBulbTemperature"
        Me.labelWetBulbTemperature.Size = New System.Drawing.Size(238, 31)
        Me.labelWetBulbTemperature.TabIndex = 150
        Me.labelWetBulbTemperature.Tag = " "
        Me.labelWetBulbTemperature.Text = "Θερμοκρασία υγρού βολβού"
        Me.labelWetBulbTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(258, 135)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(220, 28)
        Me.Label5.TabIndex = 149
        Me.Label5.Tag = "object=Room property=W merge=W=@ g/kg"
        Me.Label5.Text = "W g/kg"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(256, 100)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(220, 28)
        Me.Label4.TabIndex = 148
        Me.Label4.Tag = "object=Room property=WBulb merge=Twbulb=@ %unit%"
        Me.Label4.Text = "WBulb"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown5
        '
        Me.NumericUpDown5.Location = New System.Drawing.Point(366, 65)
        Me.NumericUpDown5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown5.TabIndex = 143
        Me.NumericUpDown5.Tag = "table=Room column=RHumidity"
        '
        'picThermostat
        '
        Me.picThermostat.Location = New System.Drawing.Point(534, 12)
        Me.picThermostat.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.picThermostat.Name = "picThermostat"
        Me.picThermostat.Size = New System.Drawing.Size(265, 150)
        Me.picThermostat.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picThermostat.TabIndex = 142
        Me.picThermostat.TabStop = False
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(486, 60)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 31)
        Me.Label1.TabIndex = 106
        Me.Label1.Text = "%"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(486, 29)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 31)
        Me.Label3.TabIndex = 105
        Me.Label3.Text = "°C"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textRoom_T
        '
        Me.textRoom_T.Location = New System.Drawing.Point(368, 25)
        Me.textRoom_T.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textRoom_T.Name = "textRoom_T"
        Me.textRoom_T.Size = New System.Drawing.Size(111, 26)
        Me.textRoom_T.TabIndex = 68
        Me.textRoom_T.Tag = "table=Room column=DBulb"
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(256, 62)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(102, 28)
        Me.Label6.TabIndex = 87
        Me.Label6.Text = "RH"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(256, 31)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(102, 28)
        Me.Label7.TabIndex = 84
        Me.Label7.Text = "Tdbulb"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelRelativeHumidity
        '
        Me.labelRelativeHumidity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelRelativeHumidity.Location = New System.Drawing.Point(9, 60)
        Me.labelRelativeHumidity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelRelativeHumidity.Name = "labelRelativeHumidity"
        Me.labelRelativeHumidity.Size = New System.Drawing.Size(238, 31)
        Me.labelRelativeHumidity.TabIndex = 81
        Me.labelRelativeHumidity.Tag = " "
        Me.labelRelativeHumidity.Text = "Σχετική υγρασία"
        Me.labelRelativeHumidity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelDryBulbTemperature
        '
        Me.labelDryBulbTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelDryBulbTemperature.Location = New System.Drawing.Point(9, 29)
        Me.labelDryBulbTemperature.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelDryBulbTemperature.Name = "labelDryBulbTemperature"
        Me.labelDryBulbTemperature.Size = New System.Drawing.Size(238, 31)
        Me.labelDryBulbTemperature.TabIndex = 79
        Me.labelDryBulbTemperature.Tag = " "
        Me.labelDryBulbTemperature.Text = "Θερμοκρασία ξηρού βολβού"
        Me.labelDryBulbTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label_Volume
        '
        Me.label_Volume.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label_Volume.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_Volume.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_Volume.Location = New System.Drawing.Point(204, 75)
        Me.label_Volume.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_Volume.Name = "label_Volume"
        Me.label_Volume.Size = New System.Drawing.Size(151, 28)
        Me.label_Volume.TabIndex = 149
        Me.label_Volume.Tag = "object=Room property=Volume merge=V= @ %unit%"
        Me.label_Volume.Text = "labelVolume"
        Me.label_Volume.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label_Area
        '
        Me.label_Area.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label_Area.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_Area.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_Area.Location = New System.Drawing.Point(202, 29)
        Me.label_Area.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_Area.Name = "label_Area"
        Me.label_Area.Size = New System.Drawing.Size(153, 28)
        Me.label_Area.TabIndex = 150
        Me.label_Area.Tag = "object=Room property=Area merge=Af = @ %unit%"
        Me.label_Area.Text = "labelArea"
        Me.label_Area.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupInfiltrationLoads
        '
        Me.groupInfiltrationLoads.Controls.Add(Me.Label16)
        Me.groupInfiltrationLoads.Controls.Add(Me.labelSymbolVoa_infi)
        Me.groupInfiltrationLoads.Controls.Add(Me.labelInfiltrationSupply)
        Me.groupInfiltrationLoads.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupInfiltrationLoads.Location = New System.Drawing.Point(681, 751)
        Me.groupInfiltrationLoads.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupInfiltrationLoads.Name = "groupInfiltrationLoads"
        Me.groupInfiltrationLoads.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupInfiltrationLoads.Size = New System.Drawing.Size(561, 135)
        Me.groupInfiltrationLoads.TabIndex = 160
        Me.groupInfiltrationLoads.TabStop = False
        Me.groupInfiltrationLoads.Text = "groupInfiltrationLoads"
        '
        'Label16
        '
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(336, 91)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(159, 28)
        Me.Label16.TabIndex = 106
        Me.Label16.Tag = "table=Room column=InfiltrationSum merge=@ %unit%"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolVoa_infi
        '
        Me.labelSymbolVoa_infi.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolVoa_infi.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolVoa_infi.Location = New System.Drawing.Point(222, 91)
        Me.labelSymbolVoa_infi.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolVoa_infi.Name = "labelSymbolVoa_infi"
        Me.labelSymbolVoa_infi.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolVoa_infi.TabIndex = 105
        Me.labelSymbolVoa_infi.Text = "Voa,infi"
        Me.labelSymbolVoa_infi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelInfiltrationSupply
        '
        Me.labelInfiltrationSupply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelInfiltrationSupply.Location = New System.Drawing.Point(8, 89)
        Me.labelInfiltrationSupply.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelInfiltrationSupply.Name = "labelInfiltrationSupply"
        Me.labelInfiltrationSupply.Size = New System.Drawing.Size(206, 31)
        Me.labelInfiltrationSupply.TabIndex = 104
        Me.labelInfiltrationSupply.Tag = " "
        Me.labelInfiltrationSupply.Text = "Παροχή νωπού αέρα"
        Me.labelInfiltrationSupply.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupVentilationLoads
        '
        Me.groupVentilationLoads.Controls.Add(Me.label_VOA)
        Me.groupVentilationLoads.Controls.Add(Me.labelSymbolVoa_vent)
        Me.groupVentilationLoads.Controls.Add(Me.labelVentilationSupply)
        Me.groupVentilationLoads.Controls.Add(Me.label_QVENT_SEN)
        Me.groupVentilationLoads.Controls.Add(Me.label_QVENT_LAT)
        Me.groupVentilationLoads.Controls.Add(Me.labelSymbolQventlat)
        Me.groupVentilationLoads.Controls.Add(Me.labelSymbolQventsen)
        Me.groupVentilationLoads.Controls.Add(Me.labelVentilationLatent)
        Me.groupVentilationLoads.Controls.Add(Me.labelVentilationSensible)
        Me.groupVentilationLoads.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupVentilationLoads.Location = New System.Drawing.Point(680, 610)
        Me.groupVentilationLoads.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupVentilationLoads.Name = "groupVentilationLoads"
        Me.groupVentilationLoads.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupVentilationLoads.Size = New System.Drawing.Size(556, 125)
        Me.groupVentilationLoads.TabIndex = 159
        Me.groupVentilationLoads.TabStop = False
        Me.groupVentilationLoads.Text = "groupVentilationLoads"
        '
        'label_VOA
        '
        Me.label_VOA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_VOA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_VOA.Location = New System.Drawing.Point(338, 92)
        Me.label_VOA.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_VOA.Name = "label_VOA"
        Me.label_VOA.Size = New System.Drawing.Size(159, 28)
        Me.label_VOA.TabIndex = 103
        Me.label_VOA.Tag = "table=Room column=VentilationSum merge=@ %unit%"
        Me.label_VOA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolVoa_vent
        '
        Me.labelSymbolVoa_vent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolVoa_vent.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolVoa_vent.Location = New System.Drawing.Point(224, 92)
        Me.labelSymbolVoa_vent.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolVoa_vent.Name = "labelSymbolVoa_vent"
        Me.labelSymbolVoa_vent.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolVoa_vent.TabIndex = 102
        Me.labelSymbolVoa_vent.Text = "Voa,vent"
        Me.labelSymbolVoa_vent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelVentilationSupply
        '
        Me.labelVentilationSupply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelVentilationSupply.Location = New System.Drawing.Point(9, 91)
        Me.labelVentilationSupply.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelVentilationSupply.Name = "labelVentilationSupply"
        Me.labelVentilationSupply.Size = New System.Drawing.Size(206, 31)
        Me.labelVentilationSupply.TabIndex = 101
        Me.labelVentilationSupply.Tag = " "
        Me.labelVentilationSupply.Text = "Παροχή νωπού αέρα"
        Me.labelVentilationSupply.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label_QVENT_SEN
        '
        Me.label_QVENT_SEN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QVENT_SEN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QVENT_SEN.Location = New System.Drawing.Point(338, 31)
        Me.label_QVENT_SEN.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QVENT_SEN.Name = "label_QVENT_SEN"
        Me.label_QVENT_SEN.Size = New System.Drawing.Size(159, 28)
        Me.label_QVENT_SEN.TabIndex = 100
        Me.label_QVENT_SEN.Tag = "table=Room column=QVENT_SEN merge=@ %unit%"
        Me.label_QVENT_SEN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_QVENT_LAT
        '
        Me.label_QVENT_LAT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QVENT_LAT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QVENT_LAT.Location = New System.Drawing.Point(338, 62)
        Me.label_QVENT_LAT.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QVENT_LAT.Name = "label_QVENT_LAT"
        Me.label_QVENT_LAT.Size = New System.Drawing.Size(159, 28)
        Me.label_QVENT_LAT.TabIndex = 99
        Me.label_QVENT_LAT.Tag = "table=Room column=QVENT_LAT merge=@ %unit%"
        Me.label_QVENT_LAT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQventlat
        '
        Me.labelSymbolQventlat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQventlat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQventlat.Location = New System.Drawing.Point(224, 62)
        Me.labelSymbolQventlat.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQventlat.Name = "labelSymbolQventlat"
        Me.labelSymbolQventlat.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQventlat.TabIndex = 87
        Me.labelSymbolQventlat.Text = "Qvent,lat"
        Me.labelSymbolQventlat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolQventsen
        '
        Me.labelSymbolQventsen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQventsen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQventsen.Location = New System.Drawing.Point(224, 31)
        Me.labelSymbolQventsen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQventsen.Name = "labelSymbolQventsen"
        Me.labelSymbolQventsen.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQventsen.TabIndex = 84
        Me.labelSymbolQventsen.Text = "Qvent,sen"
        Me.labelSymbolQventsen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelVentilationLatent
        '
        Me.labelVentilationLatent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelVentilationLatent.Location = New System.Drawing.Point(9, 60)
        Me.labelVentilationLatent.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelVentilationLatent.Name = "labelVentilationLatent"
        Me.labelVentilationLatent.Size = New System.Drawing.Size(206, 31)
        Me.labelVentilationLatent.TabIndex = 81
        Me.labelVentilationLatent.Tag = " "
        Me.labelVentilationLatent.Text = "labelVentilationLatent"
        Me.labelVentilationLatent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelVentilationSensible
        '
        Me.labelVentilationSensible.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelVentilationSensible.Location = New System.Drawing.Point(9, 29)
        Me.labelVentilationSensible.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelVentilationSensible.Name = "labelVentilationSensible"
        Me.labelVentilationSensible.Size = New System.Drawing.Size(206, 31)
        Me.labelVentilationSensible.TabIndex = 79
        Me.labelVentilationSensible.Tag = " "
        Me.labelVentilationSensible.Text = "labelVentilationSensible"
        Me.labelVentilationSensible.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label_HOUR_SPACE
        '
        Me.label_HOUR_SPACE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_HOUR_SPACE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_HOUR_SPACE.Location = New System.Drawing.Point(444, 353)
        Me.label_HOUR_SPACE.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_HOUR_SPACE.Name = "label_HOUR_SPACE"
        Me.label_HOUR_SPACE.Size = New System.Drawing.Size(82, 31)
        Me.label_HOUR_SPACE.TabIndex = 158
        Me.label_HOUR_SPACE.Tag = "table=Room column=HourSpace"
        Me.label_HOUR_SPACE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label_MONTH_SPACE
        '
        Me.label_MONTH_SPACE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_MONTH_SPACE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_MONTH_SPACE.Location = New System.Drawing.Point(177, 353)
        Me.label_MONTH_SPACE.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_MONTH_SPACE.Name = "label_MONTH_SPACE"
        Me.label_MONTH_SPACE.Size = New System.Drawing.Size(82, 31)
        Me.label_MONTH_SPACE.TabIndex = 157
        Me.label_MONTH_SPACE.Tag = "table=Room column=MonthSpace"
        Me.label_MONTH_SPACE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelPeakHour
        '
        Me.labelPeakHour.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelPeakHour.Location = New System.Drawing.Point(273, 353)
        Me.labelPeakHour.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPeakHour.Name = "labelPeakHour"
        Me.labelPeakHour.Size = New System.Drawing.Size(162, 31)
        Me.labelPeakHour.TabIndex = 156
        Me.labelPeakHour.Tag = " "
        Me.labelPeakHour.Text = "labelPeakHour"
        Me.labelPeakHour.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelPeakMonth
        '
        Me.labelPeakMonth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelPeakMonth.Location = New System.Drawing.Point(6, 353)
        Me.labelPeakMonth.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPeakMonth.Name = "labelPeakMonth"
        Me.labelPeakMonth.Size = New System.Drawing.Size(162, 31)
        Me.labelPeakMonth.TabIndex = 155
        Me.labelPeakMonth.Tag = " "
        Me.labelPeakMonth.Text = "labelPeakMonth"
        Me.labelPeakMonth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupLatentSpaceLoad
        '
        Me.groupLatentSpaceLoad.Controls.Add(Me.label_QINF_LAT)
        Me.groupLatentSpaceLoad.Controls.Add(Me.labelSymbolQinfillat)
        Me.groupLatentSpaceLoad.Controls.Add(Me.labelInfiltrationLatent)
        Me.groupLatentSpaceLoad.Controls.Add(Me.label_QPEOP_LAT)
        Me.groupLatentSpaceLoad.Controls.Add(Me.label_QMISC_LAT)
        Me.groupLatentSpaceLoad.Controls.Add(Me.label_RLH)
        Me.groupLatentSpaceLoad.Controls.Add(Me.labelSymbolQmisclat)
        Me.groupLatentSpaceLoad.Controls.Add(Me.labelSymbolRLH)
        Me.groupLatentSpaceLoad.Controls.Add(Me.labelSymbolQpeoplat)
        Me.groupLatentSpaceLoad.Controls.Add(Me.labelAppliancesLatent)
        Me.groupLatentSpaceLoad.Controls.Add(Me.labelPeopleLatent)
        Me.groupLatentSpaceLoad.Controls.Add(Me.labelSymbolLine6)
        Me.groupLatentSpaceLoad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupLatentSpaceLoad.Location = New System.Drawing.Point(680, 396)
        Me.groupLatentSpaceLoad.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupLatentSpaceLoad.Name = "groupLatentSpaceLoad"
        Me.groupLatentSpaceLoad.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupLatentSpaceLoad.Size = New System.Drawing.Size(556, 189)
        Me.groupLatentSpaceLoad.TabIndex = 154
        Me.groupLatentSpaceLoad.TabStop = False
        Me.groupLatentSpaceLoad.Text = "groupLatentSpaceLoad"
        '
        'label_QINF_LAT
        '
        Me.label_QINF_LAT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QINF_LAT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QINF_LAT.Location = New System.Drawing.Point(338, 101)
        Me.label_QINF_LAT.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QINF_LAT.Name = "label_QINF_LAT"
        Me.label_QINF_LAT.Size = New System.Drawing.Size(159, 28)
        Me.label_QINF_LAT.TabIndex = 152
        Me.label_QINF_LAT.Tag = "table=Room column=QINF_LAT merge=@ %unit%"
        Me.label_QINF_LAT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQinfillat
        '
        Me.labelSymbolQinfillat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQinfillat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQinfillat.Location = New System.Drawing.Point(224, 101)
        Me.labelSymbolQinfillat.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQinfillat.Name = "labelSymbolQinfillat"
        Me.labelSymbolQinfillat.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQinfillat.TabIndex = 151
        Me.labelSymbolQinfillat.Text = "Qinfil,lat"
        Me.labelSymbolQinfillat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelInfiltrationLatent
        '
        Me.labelInfiltrationLatent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelInfiltrationLatent.Location = New System.Drawing.Point(9, 99)
        Me.labelInfiltrationLatent.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelInfiltrationLatent.Name = "labelInfiltrationLatent"
        Me.labelInfiltrationLatent.Size = New System.Drawing.Size(206, 31)
        Me.labelInfiltrationLatent.TabIndex = 150
        Me.labelInfiltrationLatent.Tag = " "
        Me.labelInfiltrationLatent.Text = "labelInfiltrationLatent"
        Me.labelInfiltrationLatent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label_QPEOP_LAT
        '
        Me.label_QPEOP_LAT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QPEOP_LAT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QPEOP_LAT.Location = New System.Drawing.Point(338, 31)
        Me.label_QPEOP_LAT.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QPEOP_LAT.Name = "label_QPEOP_LAT"
        Me.label_QPEOP_LAT.Size = New System.Drawing.Size(159, 28)
        Me.label_QPEOP_LAT.TabIndex = 100
        Me.label_QPEOP_LAT.Tag = "table=Room column=QPEOP_LAT merge=@ %unit%"
        Me.label_QPEOP_LAT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_QMISC_LAT
        '
        Me.label_QMISC_LAT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QMISC_LAT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QMISC_LAT.Location = New System.Drawing.Point(338, 62)
        Me.label_QMISC_LAT.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QMISC_LAT.Name = "label_QMISC_LAT"
        Me.label_QMISC_LAT.Size = New System.Drawing.Size(159, 28)
        Me.label_QMISC_LAT.TabIndex = 99
        Me.label_QMISC_LAT.Tag = "table=Room column=QMISC_LAT merge=@ %unit%"
        Me.label_QMISC_LAT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_RLH
        '
        Me.label_RLH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_RLH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_RLH.Location = New System.Drawing.Point(337, 152)
        Me.label_RLH.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_RLH.Name = "label_RLH"
        Me.label_RLH.Size = New System.Drawing.Size(159, 28)
        Me.label_RLH.TabIndex = 98
        Me.label_RLH.Tag = "table=Room column=RLH_Calculated merge=@ %unit%"
        Me.label_RLH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQmisclat
        '
        Me.labelSymbolQmisclat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQmisclat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQmisclat.Location = New System.Drawing.Point(224, 62)
        Me.labelSymbolQmisclat.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQmisclat.Name = "labelSymbolQmisclat"
        Me.labelSymbolQmisclat.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQmisclat.TabIndex = 87
        Me.labelSymbolQmisclat.Text = "Qmisc,lat"
        Me.labelSymbolQmisclat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolRLH
        '
        Me.labelSymbolRLH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolRLH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolRLH.Location = New System.Drawing.Point(223, 152)
        Me.labelSymbolRLH.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolRLH.Name = "labelSymbolRLH"
        Me.labelSymbolRLH.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolRLH.TabIndex = 84
        Me.labelSymbolRLH.Text = "RLHcalc"
        Me.labelSymbolRLH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolQpeoplat
        '
        Me.labelSymbolQpeoplat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQpeoplat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQpeoplat.Location = New System.Drawing.Point(224, 31)
        Me.labelSymbolQpeoplat.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQpeoplat.Name = "labelSymbolQpeoplat"
        Me.labelSymbolQpeoplat.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQpeoplat.TabIndex = 84
        Me.labelSymbolQpeoplat.Text = "Qpeop,lat"
        Me.labelSymbolQpeoplat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelAppliancesLatent
        '
        Me.labelAppliancesLatent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelAppliancesLatent.Location = New System.Drawing.Point(9, 60)
        Me.labelAppliancesLatent.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelAppliancesLatent.Name = "labelAppliancesLatent"
        Me.labelAppliancesLatent.Size = New System.Drawing.Size(206, 31)
        Me.labelAppliancesLatent.TabIndex = 81
        Me.labelAppliancesLatent.Tag = " "
        Me.labelAppliancesLatent.Text = "labelAppliancesLatent"
        Me.labelAppliancesLatent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelPeopleLatent
        '
        Me.labelPeopleLatent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelPeopleLatent.Location = New System.Drawing.Point(9, 29)
        Me.labelPeopleLatent.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPeopleLatent.Name = "labelPeopleLatent"
        Me.labelPeopleLatent.Size = New System.Drawing.Size(206, 31)
        Me.labelPeopleLatent.TabIndex = 79
        Me.labelPeopleLatent.Tag = " "
        Me.labelPeopleLatent.Text = "labelPeopleLatent"
        Me.labelPeopleLatent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolLine6
        '
        Me.labelSymbolLine6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.labelSymbolLine6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labelSymbolLine6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolLine6.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.labelSymbolLine6.Location = New System.Drawing.Point(201, 141)
        Me.labelSymbolLine6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolLine6.Name = "labelSymbolLine6"
        Me.labelSymbolLine6.Size = New System.Drawing.Size(344, 2)
        Me.labelSymbolLine6.TabIndex = 149
        Me.labelSymbolLine6.Tag = " "
        Me.labelSymbolLine6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelComponentsOfRoomsCoolingLoadAtPeak
        '
        Me.labelComponentsOfRoomsCoolingLoadAtPeak.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelComponentsOfRoomsCoolingLoadAtPeak.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelComponentsOfRoomsCoolingLoadAtPeak.Location = New System.Drawing.Point(4, 314)
        Me.labelComponentsOfRoomsCoolingLoadAtPeak.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelComponentsOfRoomsCoolingLoadAtPeak.Name = "labelComponentsOfRoomsCoolingLoadAtPeak"
        Me.labelComponentsOfRoomsCoolingLoadAtPeak.Size = New System.Drawing.Size(1095, 31)
        Me.labelComponentsOfRoomsCoolingLoadAtPeak.TabIndex = 153
        Me.labelComponentsOfRoomsCoolingLoadAtPeak.Text = "labelComponentsOfRoomsCoolingLoadAtPeak"
        Me.labelComponentsOfRoomsCoolingLoadAtPeak.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupSensibleSpaceLoad
        '
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QINF_SEN)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQinfilsen)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelInfiltrationSensible)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolLine5)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_RSH)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolRSH)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QMISC_RAD)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQmiscRad)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelAppliancesRadiation)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QMISC_CON)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQmisc)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelAppliancesConductivity)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QPEOP_RAD)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQpeopRad)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelPeopleRadiation)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QPEOP_CON)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQpeop)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelPeopleConductivity)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QLIGHT_RAD)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQlightRad)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelLightsRadiation)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QLIGHT_CON)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQlight)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelLightsConductivity)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QPARTI)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQparti)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelPartitions)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QFLOOR)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQfloor)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelFloorsPiloti)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QGLASS_CON)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQglasscon)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelGlazingConductivity)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QGLASS_SOL)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QSKY_CON)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QWALL)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQroof)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQskysol)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQskycon)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QSKY_SOL)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQwall)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.label_QROOF)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSymbolQglassSol)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelGlazingSolarRadiation)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelExternalWalls)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSkylightsConductivity)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelSkylightsSolarRadiation)
        Me.groupSensibleSpaceLoad.Controls.Add(Me.labelCeiling)
        Me.groupSensibleSpaceLoad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupSensibleSpaceLoad.Location = New System.Drawing.Point(4, 396)
        Me.groupSensibleSpaceLoad.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupSensibleSpaceLoad.Name = "groupSensibleSpaceLoad"
        Me.groupSensibleSpaceLoad.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupSensibleSpaceLoad.Size = New System.Drawing.Size(666, 548)
        Me.groupSensibleSpaceLoad.TabIndex = 152
        Me.groupSensibleSpaceLoad.TabStop = False
        Me.groupSensibleSpaceLoad.Text = "groupSensibleSpaceLoad"
        '
        'label_QINF_SEN
        '
        Me.label_QINF_SEN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QINF_SEN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QINF_SEN.Location = New System.Drawing.Point(488, 465)
        Me.label_QINF_SEN.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QINF_SEN.Name = "label_QINF_SEN"
        Me.label_QINF_SEN.Size = New System.Drawing.Size(159, 28)
        Me.label_QINF_SEN.TabIndex = 152
        Me.label_QINF_SEN.Tag = "table=Room column=QINF_SEN merge=@ %unit%"
        Me.label_QINF_SEN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQinfilsen
        '
        Me.labelSymbolQinfilsen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQinfilsen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQinfilsen.Location = New System.Drawing.Point(374, 465)
        Me.labelSymbolQinfilsen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQinfilsen.Name = "labelSymbolQinfilsen"
        Me.labelSymbolQinfilsen.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQinfilsen.TabIndex = 151
        Me.labelSymbolQinfilsen.Text = "Qinfil,sen"
        Me.labelSymbolQinfilsen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelInfiltrationSensible
        '
        Me.labelInfiltrationSensible.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelInfiltrationSensible.Location = New System.Drawing.Point(8, 463)
        Me.labelInfiltrationSensible.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelInfiltrationSensible.Name = "labelInfiltrationSensible"
        Me.labelInfiltrationSensible.Size = New System.Drawing.Size(357, 31)
        Me.labelInfiltrationSensible.TabIndex = 150
        Me.labelInfiltrationSensible.Tag = " "
        Me.labelInfiltrationSensible.Text = "labelInfiltrationSensible"
        Me.labelInfiltrationSensible.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolLine5
        '
        Me.labelSymbolLine5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.labelSymbolLine5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labelSymbolLine5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolLine5.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.labelSymbolLine5.Location = New System.Drawing.Point(297, 499)
        Me.labelSymbolLine5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolLine5.Name = "labelSymbolLine5"
        Me.labelSymbolLine5.Size = New System.Drawing.Size(344, 2)
        Me.labelSymbolLine5.TabIndex = 149
        Me.labelSymbolLine5.Tag = " "
        Me.labelSymbolLine5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_RSH
        '
        Me.label_RSH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_RSH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_RSH.Location = New System.Drawing.Point(488, 508)
        Me.label_RSH.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_RSH.Name = "label_RSH"
        Me.label_RSH.Size = New System.Drawing.Size(159, 28)
        Me.label_RSH.TabIndex = 125
        Me.label_RSH.Tag = "table=Room column=RSH_Calculated merge=@ %unit%"
        Me.label_RSH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolRSH
        '
        Me.labelSymbolRSH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolRSH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolRSH.Location = New System.Drawing.Point(376, 508)
        Me.labelSymbolRSH.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolRSH.Name = "labelSymbolRSH"
        Me.labelSymbolRSH.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolRSH.TabIndex = 124
        Me.labelSymbolRSH.Text = "RSHcalc"
        Me.labelSymbolRSH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label_QMISC_RAD
        '
        Me.label_QMISC_RAD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QMISC_RAD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QMISC_RAD.Location = New System.Drawing.Point(488, 429)
        Me.label_QMISC_RAD.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QMISC_RAD.Name = "label_QMISC_RAD"
        Me.label_QMISC_RAD.Size = New System.Drawing.Size(159, 28)
        Me.label_QMISC_RAD.TabIndex = 123
        Me.label_QMISC_RAD.Tag = "table=Room column=QMISC_RAD merge=@ %unit%"
        Me.label_QMISC_RAD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQmiscRad
        '
        Me.labelSymbolQmiscRad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQmiscRad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQmiscRad.Location = New System.Drawing.Point(376, 429)
        Me.labelSymbolQmiscRad.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQmiscRad.Name = "labelSymbolQmiscRad"
        Me.labelSymbolQmiscRad.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQmiscRad.TabIndex = 122
        Me.labelSymbolQmiscRad.Text = "Qmisc,rad"
        Me.labelSymbolQmiscRad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelAppliancesRadiation
        '
        Me.labelAppliancesRadiation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelAppliancesRadiation.Location = New System.Drawing.Point(9, 429)
        Me.labelAppliancesRadiation.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelAppliancesRadiation.Name = "labelAppliancesRadiation"
        Me.labelAppliancesRadiation.Size = New System.Drawing.Size(350, 31)
        Me.labelAppliancesRadiation.TabIndex = 121
        Me.labelAppliancesRadiation.Tag = " "
        Me.labelAppliancesRadiation.Text = "labelAppliancesRadiation"
        Me.labelAppliancesRadiation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label_QMISC_CON
        '
        Me.label_QMISC_CON.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QMISC_CON.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QMISC_CON.Location = New System.Drawing.Point(488, 398)
        Me.label_QMISC_CON.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QMISC_CON.Name = "label_QMISC_CON"
        Me.label_QMISC_CON.Size = New System.Drawing.Size(159, 28)
        Me.label_QMISC_CON.TabIndex = 120
        Me.label_QMISC_CON.Tag = "table=Room column=QMISC_CON merge=@ %unit%"
        Me.label_QMISC_CON.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQmisc
        '
        Me.labelSymbolQmisc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQmisc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQmisc.Location = New System.Drawing.Point(376, 398)
        Me.labelSymbolQmisc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQmisc.Name = "labelSymbolQmisc"
        Me.labelSymbolQmisc.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQmisc.TabIndex = 119
        Me.labelSymbolQmisc.Text = "Qmisc"
        Me.labelSymbolQmisc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelAppliancesConductivity
        '
        Me.labelAppliancesConductivity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelAppliancesConductivity.Location = New System.Drawing.Point(9, 398)
        Me.labelAppliancesConductivity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelAppliancesConductivity.Name = "labelAppliancesConductivity"
        Me.labelAppliancesConductivity.Size = New System.Drawing.Size(350, 31)
        Me.labelAppliancesConductivity.TabIndex = 118
        Me.labelAppliancesConductivity.Tag = " "
        Me.labelAppliancesConductivity.Text = "labelAppliancesConductivity"
        Me.labelAppliancesConductivity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label_QPEOP_RAD
        '
        Me.label_QPEOP_RAD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QPEOP_RAD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QPEOP_RAD.Location = New System.Drawing.Point(488, 368)
        Me.label_QPEOP_RAD.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QPEOP_RAD.Name = "label_QPEOP_RAD"
        Me.label_QPEOP_RAD.Size = New System.Drawing.Size(159, 28)
        Me.label_QPEOP_RAD.TabIndex = 117
        Me.label_QPEOP_RAD.Tag = "table=Room column=QPEOP_RAD merge=@ %unit%"
        Me.label_QPEOP_RAD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQpeopRad
        '
        Me.labelSymbolQpeopRad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQpeopRad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQpeopRad.Location = New System.Drawing.Point(376, 368)
        Me.labelSymbolQpeopRad.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQpeopRad.Name = "labelSymbolQpeopRad"
        Me.labelSymbolQpeopRad.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQpeopRad.TabIndex = 116
        Me.labelSymbolQpeopRad.Text = "Qpeop,rad"
        Me.labelSymbolQpeopRad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelPeopleRadiation
        '
        Me.labelPeopleRadiation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelPeopleRadiation.Location = New System.Drawing.Point(9, 368)
        Me.labelPeopleRadiation.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPeopleRadiation.Name = "labelPeopleRadiation"
        Me.labelPeopleRadiation.Size = New System.Drawing.Size(350, 31)
        Me.labelPeopleRadiation.TabIndex = 115
        Me.labelPeopleRadiation.Tag = " "
        Me.labelPeopleRadiation.Text = "labelPeopleRadiation"
        Me.labelPeopleRadiation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label_QPEOP_CON
        '
        Me.label_QPEOP_CON.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QPEOP_CON.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QPEOP_CON.Location = New System.Drawing.Point(488, 337)
        Me.label_QPEOP_CON.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QPEOP_CON.Name = "label_QPEOP_CON"
        Me.label_QPEOP_CON.Size = New System.Drawing.Size(159, 28)
        Me.label_QPEOP_CON.TabIndex = 114
        Me.label_QPEOP_CON.Tag = "table=Room column=QPEOP_CON merge=@ %unit%"
        Me.label_QPEOP_CON.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQpeop
        '
        Me.labelSymbolQpeop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQpeop.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQpeop.Location = New System.Drawing.Point(376, 337)
        Me.labelSymbolQpeop.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQpeop.Name = "labelSymbolQpeop"
        Me.labelSymbolQpeop.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQpeop.TabIndex = 113
        Me.labelSymbolQpeop.Text = "Qpeop"
        Me.labelSymbolQpeop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelPeopleConductivity
        '
        Me.labelPeopleConductivity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelPeopleConductivity.Location = New System.Drawing.Point(9, 337)
        Me.labelPeopleConductivity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPeopleConductivity.Name = "labelPeopleConductivity"
        Me.labelPeopleConductivity.Size = New System.Drawing.Size(350, 31)
        Me.labelPeopleConductivity.TabIndex = 112
        Me.labelPeopleConductivity.Tag = " "
        Me.labelPeopleConductivity.Text = "labelPeopleConductivity"
        Me.labelPeopleConductivity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label_QLIGHT_RAD
        '
        Me.label_QLIGHT_RAD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QLIGHT_RAD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QLIGHT_RAD.Location = New System.Drawing.Point(488, 306)
        Me.label_QLIGHT_RAD.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QLIGHT_RAD.Name = "label_QLIGHT_RAD"
        Me.label_QLIGHT_RAD.Size = New System.Drawing.Size(159, 28)
        Me.label_QLIGHT_RAD.TabIndex = 111
        Me.label_QLIGHT_RAD.Tag = "table=Room column=QLIGHT_RAD merge=@ %unit%"
        Me.label_QLIGHT_RAD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQlightRad
        '
        Me.labelSymbolQlightRad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQlightRad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQlightRad.Location = New System.Drawing.Point(376, 306)
        Me.labelSymbolQlightRad.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQlightRad.Name = "labelSymbolQlightRad"
        Me.labelSymbolQlightRad.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQlightRad.TabIndex = 110
        Me.labelSymbolQlightRad.Text = "Qlight,rad"
        Me.labelSymbolQlightRad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelLightsRadiation
        '
        Me.labelLightsRadiation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelLightsRadiation.Location = New System.Drawing.Point(9, 306)
        Me.labelLightsRadiation.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelLightsRadiation.Name = "labelLightsRadiation"
        Me.labelLightsRadiation.Size = New System.Drawing.Size(350, 31)
        Me.labelLightsRadiation.TabIndex = 109
        Me.labelLightsRadiation.Tag = " "
        Me.labelLightsRadiation.Text = "labelLightsRadiation"
        Me.labelLightsRadiation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label_QLIGHT_CON
        '
        Me.label_QLIGHT_CON.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QLIGHT_CON.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QLIGHT_CON.Location = New System.Drawing.Point(488, 275)
        Me.label_QLIGHT_CON.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QLIGHT_CON.Name = "label_QLIGHT_CON"
        Me.label_QLIGHT_CON.Size = New System.Drawing.Size(159, 28)
        Me.label_QLIGHT_CON.TabIndex = 108
        Me.label_QLIGHT_CON.Tag = "table=Room column=QLIGHT_CON merge=@ %unit%"
        Me.label_QLIGHT_CON.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQlight
        '
        Me.labelSymbolQlight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQlight.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQlight.Location = New System.Drawing.Point(376, 275)
        Me.labelSymbolQlight.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQlight.Name = "labelSymbolQlight"
        Me.labelSymbolQlight.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQlight.TabIndex = 107
        Me.labelSymbolQlight.Text = "Qlight"
        Me.labelSymbolQlight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelLightsConductivity
        '
        Me.labelLightsConductivity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelLightsConductivity.Location = New System.Drawing.Point(9, 275)
        Me.labelLightsConductivity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelLightsConductivity.Name = "labelLightsConductivity"
        Me.labelLightsConductivity.Size = New System.Drawing.Size(350, 31)
        Me.labelLightsConductivity.TabIndex = 106
        Me.labelLightsConductivity.Tag = " "
        Me.labelLightsConductivity.Text = "labelLightsConductivity"
        Me.labelLightsConductivity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label_QPARTI
        '
        Me.label_QPARTI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QPARTI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QPARTI.Location = New System.Drawing.Point(488, 245)
        Me.label_QPARTI.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QPARTI.Name = "label_QPARTI"
        Me.label_QPARTI.Size = New System.Drawing.Size(159, 28)
        Me.label_QPARTI.TabIndex = 105
        Me.label_QPARTI.Tag = "table=Room column=QPARTI merge=@ %unit%"
        Me.label_QPARTI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQparti
        '
        Me.labelSymbolQparti.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQparti.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQparti.Location = New System.Drawing.Point(376, 245)
        Me.labelSymbolQparti.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQparti.Name = "labelSymbolQparti"
        Me.labelSymbolQparti.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQparti.TabIndex = 104
        Me.labelSymbolQparti.Text = "Qparti"
        Me.labelSymbolQparti.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelPartitions
        '
        Me.labelPartitions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelPartitions.Location = New System.Drawing.Point(9, 245)
        Me.labelPartitions.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPartitions.Name = "labelPartitions"
        Me.labelPartitions.Size = New System.Drawing.Size(350, 31)
        Me.labelPartitions.TabIndex = 103
        Me.labelPartitions.Tag = " "
        Me.labelPartitions.Text = "labelPartitions"
        Me.labelPartitions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label_QFLOOR
        '
        Me.label_QFLOOR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QFLOOR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QFLOOR.Location = New System.Drawing.Point(488, 214)
        Me.label_QFLOOR.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QFLOOR.Name = "label_QFLOOR"
        Me.label_QFLOOR.Size = New System.Drawing.Size(159, 28)
        Me.label_QFLOOR.TabIndex = 102
        Me.label_QFLOOR.Tag = "table=Room column=QFLOOR merge=@ %unit%"
        Me.label_QFLOOR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQfloor
        '
        Me.labelSymbolQfloor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQfloor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQfloor.Location = New System.Drawing.Point(376, 214)
        Me.labelSymbolQfloor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQfloor.Name = "labelSymbolQfloor"
        Me.labelSymbolQfloor.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQfloor.TabIndex = 101
        Me.labelSymbolQfloor.Text = "Qfloor"
        Me.labelSymbolQfloor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelFloorsPiloti
        '
        Me.labelFloorsPiloti.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelFloorsPiloti.Location = New System.Drawing.Point(9, 214)
        Me.labelFloorsPiloti.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelFloorsPiloti.Name = "labelFloorsPiloti"
        Me.labelFloorsPiloti.Size = New System.Drawing.Size(350, 31)
        Me.labelFloorsPiloti.TabIndex = 100
        Me.labelFloorsPiloti.Tag = " "
        Me.labelFloorsPiloti.Text = "labelFloorsPiloti"
        Me.labelFloorsPiloti.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label_QGLASS_CON
        '
        Me.label_QGLASS_CON.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QGLASS_CON.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QGLASS_CON.Location = New System.Drawing.Point(488, 183)
        Me.label_QGLASS_CON.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QGLASS_CON.Name = "label_QGLASS_CON"
        Me.label_QGLASS_CON.Size = New System.Drawing.Size(159, 28)
        Me.label_QGLASS_CON.TabIndex = 99
        Me.label_QGLASS_CON.Tag = "table=Room column=QGLASS_CON merge=@ %unit%"
        Me.label_QGLASS_CON.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQglasscon
        '
        Me.labelSymbolQglasscon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQglasscon.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQglasscon.Location = New System.Drawing.Point(376, 183)
        Me.labelSymbolQglasscon.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQglasscon.Name = "labelSymbolQglasscon"
        Me.labelSymbolQglasscon.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQglasscon.TabIndex = 98
        Me.labelSymbolQglasscon.Text = "Qglass,con"
        Me.labelSymbolQglasscon.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelGlazingConductivity
        '
        Me.labelGlazingConductivity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelGlazingConductivity.Location = New System.Drawing.Point(9, 183)
        Me.labelGlazingConductivity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelGlazingConductivity.Name = "labelGlazingConductivity"
        Me.labelGlazingConductivity.Size = New System.Drawing.Size(350, 31)
        Me.labelGlazingConductivity.TabIndex = 97
        Me.labelGlazingConductivity.Tag = " "
        Me.labelGlazingConductivity.Text = "labelGlazingConductivity"
        Me.labelGlazingConductivity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label_QGLASS_SOL
        '
        Me.label_QGLASS_SOL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QGLASS_SOL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QGLASS_SOL.Location = New System.Drawing.Point(488, 152)
        Me.label_QGLASS_SOL.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QGLASS_SOL.Name = "label_QGLASS_SOL"
        Me.label_QGLASS_SOL.Size = New System.Drawing.Size(159, 28)
        Me.label_QGLASS_SOL.TabIndex = 94
        Me.label_QGLASS_SOL.Tag = "table=Room column=QGLASS_SOL merge=@ %unit%"
        Me.label_QGLASS_SOL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_QSKY_CON
        '
        Me.label_QSKY_CON.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QSKY_CON.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QSKY_CON.Location = New System.Drawing.Point(488, 91)
        Me.label_QSKY_CON.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QSKY_CON.Name = "label_QSKY_CON"
        Me.label_QSKY_CON.Size = New System.Drawing.Size(159, 28)
        Me.label_QSKY_CON.TabIndex = 96
        Me.label_QSKY_CON.Tag = "table=Room column=QSKY_CON merge=@ %unit%"
        Me.label_QSKY_CON.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_QWALL
        '
        Me.label_QWALL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QWALL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QWALL.Location = New System.Drawing.Point(488, 122)
        Me.label_QWALL.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QWALL.Name = "label_QWALL"
        Me.label_QWALL.Size = New System.Drawing.Size(159, 28)
        Me.label_QWALL.TabIndex = 95
        Me.label_QWALL.Tag = "table=Room column=QWALL merge=@ %unit%"
        Me.label_QWALL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQroof
        '
        Me.labelSymbolQroof.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQroof.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQroof.Location = New System.Drawing.Point(376, 29)
        Me.labelSymbolQroof.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQroof.Name = "labelSymbolQroof"
        Me.labelSymbolQroof.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQroof.TabIndex = 87
        Me.labelSymbolQroof.Text = "Qroof"
        Me.labelSymbolQroof.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolQskysol
        '
        Me.labelSymbolQskysol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQskysol.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQskysol.Location = New System.Drawing.Point(376, 60)
        Me.labelSymbolQskysol.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQskysol.Name = "labelSymbolQskysol"
        Me.labelSymbolQskysol.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQskysol.TabIndex = 88
        Me.labelSymbolQskysol.Text = "Qsky,sol"
        Me.labelSymbolQskysol.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolQskycon
        '
        Me.labelSymbolQskycon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQskycon.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQskycon.Location = New System.Drawing.Point(376, 91)
        Me.labelSymbolQskycon.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQskycon.Name = "labelSymbolQskycon"
        Me.labelSymbolQskycon.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQskycon.TabIndex = 87
        Me.labelSymbolQskycon.Text = "Qsky,con"
        Me.labelSymbolQskycon.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label_QSKY_SOL
        '
        Me.label_QSKY_SOL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QSKY_SOL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QSKY_SOL.Location = New System.Drawing.Point(488, 60)
        Me.label_QSKY_SOL.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QSKY_SOL.Name = "label_QSKY_SOL"
        Me.label_QSKY_SOL.Size = New System.Drawing.Size(159, 28)
        Me.label_QSKY_SOL.TabIndex = 92
        Me.label_QSKY_SOL.Tag = "table=Room column=QSKY_SOL merge=@ %unit%"
        Me.label_QSKY_SOL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQwall
        '
        Me.labelSymbolQwall.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQwall.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQwall.Location = New System.Drawing.Point(376, 122)
        Me.labelSymbolQwall.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQwall.Name = "labelSymbolQwall"
        Me.labelSymbolQwall.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQwall.TabIndex = 87
        Me.labelSymbolQwall.Text = "Qwall"
        Me.labelSymbolQwall.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label_QROOF
        '
        Me.label_QROOF.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QROOF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_QROOF.Location = New System.Drawing.Point(488, 29)
        Me.label_QROOF.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_QROOF.Name = "label_QROOF"
        Me.label_QROOF.Size = New System.Drawing.Size(159, 28)
        Me.label_QROOF.TabIndex = 91
        Me.label_QROOF.Tag = "table=Room column=QROOF merge=@ %unit%"
        Me.label_QROOF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolQglassSol
        '
        Me.labelSymbolQglassSol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQglassSol.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQglassSol.Location = New System.Drawing.Point(376, 152)
        Me.labelSymbolQglassSol.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQglassSol.Name = "labelSymbolQglassSol"
        Me.labelSymbolQglassSol.Size = New System.Drawing.Size(102, 28)
        Me.labelSymbolQglassSol.TabIndex = 77
        Me.labelSymbolQglassSol.Text = "Qglass,sol"
        Me.labelSymbolQglassSol.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelGlazingSolarRadiation
        '
        Me.labelGlazingSolarRadiation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelGlazingSolarRadiation.Location = New System.Drawing.Point(9, 152)
        Me.labelGlazingSolarRadiation.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelGlazingSolarRadiation.Name = "labelGlazingSolarRadiation"
        Me.labelGlazingSolarRadiation.Size = New System.Drawing.Size(350, 31)
        Me.labelGlazingSolarRadiation.TabIndex = 76
        Me.labelGlazingSolarRadiation.Tag = " "
        Me.labelGlazingSolarRadiation.Text = "labelGlazingSolarRadiation"
        Me.labelGlazingSolarRadiation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelExternalWalls
        '
        Me.labelExternalWalls.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelExternalWalls.Location = New System.Drawing.Point(9, 122)
        Me.labelExternalWalls.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelExternalWalls.Name = "labelExternalWalls"
        Me.labelExternalWalls.Size = New System.Drawing.Size(350, 31)
        Me.labelExternalWalls.TabIndex = 74
        Me.labelExternalWalls.Tag = " "
        Me.labelExternalWalls.Text = "labelExternalWalls"
        Me.labelExternalWalls.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSkylightsConductivity
        '
        Me.labelSkylightsConductivity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSkylightsConductivity.Location = New System.Drawing.Point(9, 91)
        Me.labelSkylightsConductivity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSkylightsConductivity.Name = "labelSkylightsConductivity"
        Me.labelSkylightsConductivity.Size = New System.Drawing.Size(350, 31)
        Me.labelSkylightsConductivity.TabIndex = 72
        Me.labelSkylightsConductivity.Tag = " "
        Me.labelSkylightsConductivity.Text = "labelSkylightsConductivity"
        Me.labelSkylightsConductivity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSkylightsSolarRadiation
        '
        Me.labelSkylightsSolarRadiation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSkylightsSolarRadiation.Location = New System.Drawing.Point(9, 60)
        Me.labelSkylightsSolarRadiation.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSkylightsSolarRadiation.Name = "labelSkylightsSolarRadiation"
        Me.labelSkylightsSolarRadiation.Size = New System.Drawing.Size(350, 31)
        Me.labelSkylightsSolarRadiation.TabIndex = 70
        Me.labelSkylightsSolarRadiation.Tag = " "
        Me.labelSkylightsSolarRadiation.Text = "labelSkylightsSolarRadiation"
        Me.labelSkylightsSolarRadiation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelCeiling
        '
        Me.labelCeiling.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelCeiling.Location = New System.Drawing.Point(9, 29)
        Me.labelCeiling.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelCeiling.Name = "labelCeiling"
        Me.labelCeiling.Size = New System.Drawing.Size(350, 31)
        Me.labelCeiling.TabIndex = 68
        Me.labelCeiling.Tag = " "
        Me.labelCeiling.Text = "labelCeiling"
        Me.labelCeiling.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupUserDefinedRSHAndRLH
        '
        Me.groupUserDefinedRSHAndRLH.Controls.Add(Me.pnlRLH_User)
        Me.groupUserDefinedRSHAndRLH.Controls.Add(Me.pnlRSH_User)
        Me.groupUserDefinedRSHAndRLH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupUserDefinedRSHAndRLH.Location = New System.Drawing.Point(9, 199)
        Me.groupUserDefinedRSHAndRLH.Name = "groupUserDefinedRSHAndRLH"
        Me.groupUserDefinedRSHAndRLH.Size = New System.Drawing.Size(1028, 107)
        Me.groupUserDefinedRSHAndRLH.TabIndex = 161
        Me.groupUserDefinedRSHAndRLH.TabStop = False
        Me.groupUserDefinedRSHAndRLH.Text = "RSH/ RLH ορίζονται χειροκίνητα από το χρήστη"
        '
        'pnlRLH_User
        '
        Me.pnlRLH_User.Controls.Add(Me.labelLatentLoadByUser)
        Me.pnlRLH_User.Controls.Add(Me.btnShowRLHcalc)
        Me.pnlRLH_User.Controls.Add(Me.Label10)
        Me.pnlRLH_User.Location = New System.Drawing.Point(16, 63)
        Me.pnlRLH_User.Name = "pnlRLH_User"
        Me.pnlRLH_User.Size = New System.Drawing.Size(970, 42)
        Me.pnlRLH_User.TabIndex = 132
        '
        'labelLatentLoadByUser
        '
        Me.labelLatentLoadByUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelLatentLoadByUser.Location = New System.Drawing.Point(-6, -3)
        Me.labelLatentLoadByUser.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelLatentLoadByUser.Name = "labelLatentLoadByUser"
        Me.labelLatentLoadByUser.Size = New System.Drawing.Size(514, 31)
        Me.labelLatentLoadByUser.TabIndex = 132
        Me.labelLatentLoadByUser.Tag = " "
        Me.labelLatentLoadByUser.Text = "Λανθάνον ψυκτικό φορτίο χώρου από χρήστη"
        Me.labelLatentLoadByUser.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnShowRLHcalc
        '
        Me.btnShowRLHcalc.Location = New System.Drawing.Point(752, 3)
        Me.btnShowRLHcalc.Name = "btnShowRLHcalc"
        Me.btnShowRLHcalc.Size = New System.Drawing.Size(215, 34)
        Me.btnShowRLHcalc.TabIndex = 130
        Me.btnShowRLHcalc.Text = "Show RLHcalc"
        Me.btnShowRLHcalc.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.LightGreen
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(524, 1)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(221, 28)
        Me.Label10.TabIndex = 127
        Me.Label10.Tag = "table=Room column=RLH_User merge=RLHuser=@ %unit%"
        Me.Label10.Text = "RLHuser=..."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlRSH_User
        '
        Me.pnlRSH_User.Controls.Add(Me.labelSensibleLoadByUser)
        Me.pnlRSH_User.Controls.Add(Me.btnShowRSHcalc)
        Me.pnlRSH_User.Controls.Add(Me.Label2)
        Me.pnlRSH_User.Location = New System.Drawing.Point(10, 20)
        Me.pnlRSH_User.Name = "pnlRSH_User"
        Me.pnlRSH_User.Size = New System.Drawing.Size(976, 37)
        Me.pnlRSH_User.TabIndex = 131
        '
        'labelSensibleLoadByUser
        '
        Me.labelSensibleLoadByUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSensibleLoadByUser.Location = New System.Drawing.Point(4, 4)
        Me.labelSensibleLoadByUser.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSensibleLoadByUser.Name = "labelSensibleLoadByUser"
        Me.labelSensibleLoadByUser.Size = New System.Drawing.Size(518, 31)
        Me.labelSensibleLoadByUser.TabIndex = 131
        Me.labelSensibleLoadByUser.Tag = " "
        Me.labelSensibleLoadByUser.Text = "Αισθητό ψυκτικό φορτίο χώρου από χρήστη"
        Me.labelSensibleLoadByUser.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnShowRSHcalc
        '
        Me.btnShowRSHcalc.Location = New System.Drawing.Point(758, 4)
        Me.btnShowRSHcalc.Name = "btnShowRSHcalc"
        Me.btnShowRSHcalc.Size = New System.Drawing.Size(215, 34)
        Me.btnShowRSHcalc.TabIndex = 130
        Me.btnShowRSHcalc.Text = "Show RSHcalc"
        Me.btnShowRSHcalc.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightGreen
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(530, 5)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(221, 28)
        Me.Label2.TabIndex = 129
        Me.Label2.Tag = "table=Room column=RSH_User merge=RSHuser=@ %unit%"
        Me.Label2.Text = "RSHuser=..."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupRoomGeometry
        '
        Me.groupRoomGeometry.Controls.Add(Me.labelRoomVolume)
        Me.groupRoomGeometry.Controls.Add(Me.labelRoomFloorArea)
        Me.groupRoomGeometry.Controls.Add(Me.label_Area)
        Me.groupRoomGeometry.Controls.Add(Me.label_Volume)
        Me.groupRoomGeometry.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupRoomGeometry.Location = New System.Drawing.Point(818, 8)
        Me.groupRoomGeometry.Name = "groupRoomGeometry"
        Me.groupRoomGeometry.Size = New System.Drawing.Size(367, 172)
        Me.groupRoomGeometry.TabIndex = 162
        Me.groupRoomGeometry.TabStop = False
        Me.groupRoomGeometry.Text = "Γεωμετρία δωματίου"
        '
        'labelRoomVolume
        '
        Me.labelRoomVolume.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelRoomVolume.Location = New System.Drawing.Point(1, 74)
        Me.labelRoomVolume.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelRoomVolume.Name = "labelRoomVolume"
        Me.labelRoomVolume.Size = New System.Drawing.Size(197, 31)
        Me.labelRoomVolume.TabIndex = 152
        Me.labelRoomVolume.Tag = " "
        Me.labelRoomVolume.Text = "Όγκος δωματίου"
        Me.labelRoomVolume.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelRoomFloorArea
        '
        Me.labelRoomFloorArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelRoomFloorArea.Location = New System.Drawing.Point(1, 29)
        Me.labelRoomFloorArea.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelRoomFloorArea.Name = "labelRoomFloorArea"
        Me.labelRoomFloorArea.Size = New System.Drawing.Size(197, 31)
        Me.labelRoomFloorArea.TabIndex = 151
        Me.labelRoomFloorArea.Tag = " "
        Me.labelRoomFloorArea.Text = "Επιφάνεια δαπέδου"
        Me.labelRoomFloorArea.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlRoomSummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupRoomGeometry)
        Me.Controls.Add(Me.groupUserDefinedRSHAndRLH)
        Me.Controls.Add(Me.groupInfiltrationLoads)
        Me.Controls.Add(Me.groupVentilationLoads)
        Me.Controls.Add(Me.label_HOUR_SPACE)
        Me.Controls.Add(Me.label_MONTH_SPACE)
        Me.Controls.Add(Me.labelPeakHour)
        Me.Controls.Add(Me.labelPeakMonth)
        Me.Controls.Add(Me.groupLatentSpaceLoad)
        Me.Controls.Add(Me.labelComponentsOfRoomsCoolingLoadAtPeak)
        Me.Controls.Add(Me.groupSensibleSpaceLoad)
        Me.Controls.Add(Me.groupDesignTemperature)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlRoomSummary"
        Me.Size = New System.Drawing.Size(1288, 947)
        Me.groupDesignTemperature.ResumeLayout(False)
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picThermostat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textRoom_T, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupInfiltrationLoads.ResumeLayout(False)
        Me.groupVentilationLoads.ResumeLayout(False)
        Me.groupLatentSpaceLoad.ResumeLayout(False)
        Me.groupSensibleSpaceLoad.ResumeLayout(False)
        Me.groupUserDefinedRSHAndRLH.ResumeLayout(False)
        Me.pnlRLH_User.ResumeLayout(False)
        Me.pnlRSH_User.ResumeLayout(False)
        Me.groupRoomGeometry.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents groupDesignTemperature As GroupBox
    Friend WithEvents labelAbsoluteHumidity As Label
    Friend WithEvents labelWetBulbTemperature As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents NumericUpDown5 As NumericUpDown
    Friend WithEvents picThermostat As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents textRoom_T As NumericUpDown
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents labelRelativeHumidity As Label
    Friend WithEvents labelDryBulbTemperature As Label
    Friend WithEvents label_Volume As Label
    Friend WithEvents label_Area As Label
    Friend WithEvents groupInfiltrationLoads As GroupBox
    Friend WithEvents Label16 As Label
    Friend WithEvents labelSymbolVoa_infi As Label
    Friend WithEvents labelInfiltrationSupply As Label
    Friend WithEvents groupVentilationLoads As GroupBox
    Friend WithEvents label_VOA As Label
    Friend WithEvents labelSymbolVoa_vent As Label
    Friend WithEvents labelVentilationSupply As Label
    Friend WithEvents label_QVENT_SEN As Label
    Friend WithEvents label_QVENT_LAT As Label
    Friend WithEvents labelSymbolQventlat As Label
    Friend WithEvents labelSymbolQventsen As Label
    Friend WithEvents labelVentilationLatent As Label
    Friend WithEvents labelVentilationSensible As Label
    Friend WithEvents label_HOUR_SPACE As Label
    Friend WithEvents label_MONTH_SPACE As Label
    Friend WithEvents labelPeakHour As Label
    Friend WithEvents labelPeakMonth As Label
    Friend WithEvents groupLatentSpaceLoad As GroupBox
    Friend WithEvents label_QPEOP_LAT As Label
    Friend WithEvents label_QMISC_LAT As Label
    Friend WithEvents label_RLH As Label
    Friend WithEvents labelSymbolQmisclat As Label
    Friend WithEvents labelSymbolRLH As Label
    Friend WithEvents labelSymbolQpeoplat As Label
    Friend WithEvents labelAppliancesLatent As Label
    Friend WithEvents labelPeopleLatent As Label
    Friend WithEvents labelSymbolLine6 As Label
    Friend WithEvents labelComponentsOfRoomsCoolingLoadAtPeak As Label
    Friend WithEvents groupSensibleSpaceLoad As GroupBox
    Friend WithEvents labelSymbolLine5 As Label
    Friend WithEvents label_RSH As Label
    Friend WithEvents labelSymbolRSH As Label
    Friend WithEvents label_QMISC_RAD As Label
    Friend WithEvents labelSymbolQmiscRad As Label
    Friend WithEvents labelAppliancesRadiation As Label
    Friend WithEvents label_QMISC_CON As Label
    Friend WithEvents labelSymbolQmisc As Label
    Friend WithEvents labelAppliancesConductivity As Label
    Friend WithEvents label_QPEOP_RAD As Label
    Friend WithEvents labelSymbolQpeopRad As Label
    Friend WithEvents labelPeopleRadiation As Label
    Friend WithEvents label_QPEOP_CON As Label
    Friend WithEvents labelSymbolQpeop As Label
    Friend WithEvents labelPeopleConductivity As Label
    Friend WithEvents label_QLIGHT_RAD As Label
    Friend WithEvents labelSymbolQlightRad As Label
    Friend WithEvents labelLightsRadiation As Label
    Friend WithEvents label_QLIGHT_CON As Label
    Friend WithEvents labelSymbolQlight As Label
    Friend WithEvents labelLightsConductivity As Label
    Friend WithEvents label_QPARTI As Label
    Friend WithEvents labelSymbolQparti As Label
    Friend WithEvents labelPartitions As Label
    Friend WithEvents label_QFLOOR As Label
    Friend WithEvents labelSymbolQfloor As Label
    Friend WithEvents labelFloorsPiloti As Label
    Friend WithEvents label_QGLASS_CON As Label
    Friend WithEvents labelSymbolQglasscon As Label
    Friend WithEvents labelGlazingConductivity As Label
    Friend WithEvents label_QGLASS_SOL As Label
    Friend WithEvents label_QSKY_CON As Label
    Friend WithEvents label_QWALL As Label
    Friend WithEvents labelSymbolQroof As Label
    Friend WithEvents labelSymbolQskysol As Label
    Friend WithEvents labelSymbolQskycon As Label
    Friend WithEvents label_QSKY_SOL As Label
    Friend WithEvents labelSymbolQwall As Label
    Friend WithEvents label_QROOF As Label
    Friend WithEvents labelSymbolQglassSol As Label
    Friend WithEvents labelGlazingSolarRadiation As Label
    Friend WithEvents labelExternalWalls As Label
    Friend WithEvents labelSkylightsConductivity As Label
    Friend WithEvents labelSkylightsSolarRadiation As Label
    Friend WithEvents labelCeiling As Label
    Friend WithEvents label_QINF_LAT As Label
    Friend WithEvents labelSymbolQinfillat As Label
    Friend WithEvents labelInfiltrationLatent As Label
    Friend WithEvents label_QINF_SEN As Label
    Friend WithEvents labelSymbolQinfilsen As Label
    Friend WithEvents labelInfiltrationSensible As Label
    Friend WithEvents groupUserDefinedRSHAndRLH As GroupBox
    Friend WithEvents Label10 As Label
    Friend WithEvents pnlRLH_User As Panel
    Friend WithEvents btnShowRLHcalc As Button
    Friend WithEvents pnlRSH_User As Panel
    Friend WithEvents btnShowRSHcalc As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents labelSensibleLoadByUser As Label
    Friend WithEvents labelLatentLoadByUser As Label
    Friend WithEvents groupRoomGeometry As GroupBox
    Friend WithEvents labelRoomVolume As Label
    Friend WithEvents labelRoomFloorArea As Label
End Class
End Namespace
