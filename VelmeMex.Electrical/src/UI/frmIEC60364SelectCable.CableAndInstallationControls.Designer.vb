Imports VelmeMex.CharacterStrings
#Region " VelmeMex Namespace Imports "

Imports VelmeMex.WindowsForms.Toolsets.Icons

#End Region

#Region " Infragistics Namespace Imports "

Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinTree

#End Region

Namespace UI
Partial Public Class frmIEC60364SelectCable

    Inherits System.Windows.Forms.Form
    Implements WindowsForms.ILocalizable

    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupPoles As System.Windows.Forms.GroupBox
    Friend WithEvents optUnit_5poles As System.Windows.Forms.RadioButton
    Friend WithEvents optUnit_4poles As System.Windows.Forms.RadioButton
    Friend WithEvents OptUnit_3poles As System.Windows.Forms.RadioButton
    Friend WithEvents OptUnit_2poles As System.Windows.Forms.RadioButton
    Friend WithEvents OptUnit_1poles As System.Windows.Forms.RadioButton
    Protected WithEvents GridCables As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelLibCable As System.Windows.Forms.Label
    Friend WithEvents GroupInstallationMethod As GroupBox
    Friend WithEvents CbInstallationMethod As System.Windows.Forms.ComboBox
    Friend WithEvents PictureInstallationMethod As PictureBox
    Friend WithEvents GroupInstallationMethod_A_B As GroupBox
    Friend WithEvents lblAmbientTemperature1 As System.Windows.Forms.Label
    Friend WithEvents cbAirTemperature1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupInstallationMethod_E_F As GroupBox
    Friend WithEvents cbSingleCoreCableFormation As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAmbientTemperature2 As System.Windows.Forms.Label
    Friend WithEvents cbAirTemperature2 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFactorTheta As System.Windows.Forms.Label
    Friend WithEvents lblNumberOfCableTrays As System.Windows.Forms.Label
    Friend WithEvents cbAirClearance As System.Windows.Forms.ComboBox
    Friend WithEvents PictureCableTrays As PictureBox
    Friend WithEvents LabelAirFactorH As System.Windows.Forms.Label
    Friend WithEvents GroupInstallationMethod_D As GroupBox
    Friend WithEvents pnlDuctToDuctClearance As Panel
    Friend WithEvents lblDuctToDuctClearance As System.Windows.Forms.Label
    Friend WithEvents cbDuctToDuctClearance As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSoilThermalResistance As System.Windows.Forms.Label
    Friend WithEvents lblGroundTemperature As System.Windows.Forms.Label
    Friend WithEvents cbSoilTemperature As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFactorThetaGround As System.Windows.Forms.Label
    Friend WithEvents PictureGround As PictureBox
    Friend WithEvents cbSoilThermalResistivity As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFactorH As System.Windows.Forms.Label
    Friend WithEvents pnlCableToCableClearance As Panel
    Friend WithEvents lblCableToCableClearance As System.Windows.Forms.Label
    Friend WithEvents cbCableToCableClearance As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSelectInstallationMethod As System.Windows.Forms.Button
    Friend WithEvents GroupInstallationMethod_G As GroupBox
    Friend WithEvents cbMethod_G_spaced As System.Windows.Forms.ComboBox
    Friend WithEvents lblAmbientTemperature3 As System.Windows.Forms.Label
    Friend WithEvents cbAirTemperature3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pictureInstallationMethod_G As PictureBox
    Friend WithEvents cbVoidHeight As System.Windows.Forms.ComboBox
    Friend WithEvents lblVoidDimension As System.Windows.Forms.Label
    Friend WithEvents cbCableTraysRunning As System.Windows.Forms.ComboBox
    Friend WithEvents CheckSeparateEarthing As System.Windows.Forms.CheckBox
    Friend WithEvents GroupCableType As GroupBox
    Friend WithEvents PictureCableImage As PictureBox
    Friend WithEvents CbCableTypes As System.Windows.Forms.ComboBox
    Friend WithEvents GroupCableSizing As GroupBox
    Friend WithEvents RadioAutomatically As RadioButton
    Friend WithEvents RadioFixedByUser As RadioButton
    Friend WithEvents Text1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblNumberOfCables1 As System.Windows.Forms.Label
    Friend WithEvents cbAirArrangementCablesTouching As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LabelCableSymbolLegend As System.Windows.Forms.Label
    Friend WithEvents picCableLegend As PictureBox
    Friend WithEvents PictureAirArrangment As PictureBox
    Friend WithEvents GroupHarmonicCurrentEffect As GroupBox
    Friend WithEvents BtnHarmonicCurrent As System.Windows.Forms.Button
    Friend WithEvents CheckEffectOfHarmonicCurrent As System.Windows.Forms.CheckBox
End Class
End Namespace
