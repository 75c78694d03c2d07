Namespace UI
Partial Class pnlNationalStandards
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents labelMonthC12 As System.Windows.Forms.Label
    Friend WithEvents labelMonthC5 As System.Windows.Forms.Label
    Friend WithEvents labelMonthC8 As System.Windows.Forms.Label
    Friend WithEvents labelMonthC9 As System.Windows.Forms.Label
    Friend WithEvents labelMonthC4 As System.Windows.Forms.Label
    Friend WithEvents labelMonthC2 As System.Windows.Forms.Label
    Friend WithEvents labelMonthC11 As System.Windows.Forms.Label
    Friend WithEvents labelMonthC6 As System.Windows.Forms.Label
    Friend WithEvents labelMonthC7 As System.Windows.Forms.Label
    Friend WithEvents labelMonthC10 As System.Windows.Forms.Label
    Friend WithEvents labelMonthC3 As System.Windows.Forms.Label
    Friend WithEvents tabAuxFractions As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents groupAuxilarySystemsFraction As System.Windows.Forms.GroupBox
    Friend WithEvents labelSymbolFauxC As System.Windows.Forms.Label
    Friend WithEvents labelCoolingAuxSystems As System.Windows.Forms.Label
    Friend WithEvents textf_aux_c As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelSymbolFauxH As System.Windows.Forms.Label
    Friend WithEvents labelHeatingAuxSystems As System.Windows.Forms.Label
    Friend WithEvents textf_aux_h As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbBuildingUsageCategories As System.Windows.Forms.ComboBox
    Friend WithEvents labelBuildingUsageCategory As System.Windows.Forms.Label
    Friend WithEvents DBGridShadingFactors As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents DBGridUequivTOTEE As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents pnlNationalStandard As System.Windows.Forms.Panel
    Friend WithEvents textComments As System.Windows.Forms.TextBox
    Friend WithEvents picNote As System.Windows.Forms.PictureBox
    Friend WithEvents labelStandardName As System.Windows.Forms.Label
    Friend WithEvents textName As System.Windows.Forms.TextBox
    Friend WithEvents DBGridBuildingUsages As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents pnlEmpty As System.Windows.Forms.Panel
    Friend WithEvents groupClimateZoneImage As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelectClimateZoneImg As System.Windows.Forms.Button

    Friend WithEvents picClimateZonesImage As System.Windows.Forms.PictureBox
    Friend WithEvents pnlClimateZonesMap As System.Windows.Forms.Panel
    Friend WithEvents tabLocations As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents GridLocations As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents pnlClimateZonesBtns As System.Windows.Forms.Panel
    Friend WithEvents btnRemoveLocations As System.Windows.Forms.Button
    Friend WithEvents btnAddLocations As System.Windows.Forms.Button
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelDescUru As System.Windows.Forms.Label
    Friend WithEvents labelSymbolUru As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelDescUwgu As System.Windows.Forms.Label
    Friend WithEvents labelSymbolUwgU As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelDescUwu As System.Windows.Forms.Label
    Friend WithEvents labelSymbolUwu As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelDescUrb As System.Windows.Forms.Label
    Friend WithEvents labelSymbolUrb As System.Windows.Forms.Label

End Class
End Namespace
