Imports System.Windows.Forms

Namespace UI
Partial Class pnlLocation
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents tabGeneral As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabCoordinates As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabSummer As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabWinter As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabWeatherFile As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabMeanMonthlyValues As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents textCOMMENTS As TextBox
    Friend WithEvents groupWindVelocity As GroupBox
    Friend WithEvents labelWinter2 As Label
    Friend WithEvents text8 As NumericUpDown
    Friend WithEvents labelSummer2 As Label
    Friend WithEvents text7 As NumericUpDown
    Friend WithEvents groupClearnessFactors As GroupBox
    Friend WithEvents labelWinter As Label
    Friend WithEvents text6 As NumericUpDown
    Friend WithEvents labelSummer As Label
    Friend WithEvents text5 As NumericUpDown
    Friend WithEvents groupMisc As GroupBox
    Friend WithEvents textSOURCE As TextBox
    Friend WithEvents labelSource As Label
    Friend WithEvents textMADE_BY As TextBox
    Friend WithEvents labelMadeBy As Label
    Friend WithEvents groupGeneral As GroupBox
    Friend WithEvents groupTimeZone As GroupBox
    Friend WithEvents textTIME_ZONE As NumericUpDown
    Friend WithEvents optTIME_ZONE_INDEX_1 As RadioButton
    Friend WithEvents optTIME_ZONE_INDEX_0 As RadioButton
    Friend WithEvents groupStationGeographicCoordinates As GroupBox
    Friend WithEvents labelSymbolEGSAx As Label
    Friend WithEvents labelSymbolEGSAy As Label
    Friend WithEvents labelEGSAy As Label
    Friend WithEvents labelEGSAx As Label
    Friend WithEvents labelAltitude As Label
    Friend WithEvents textALTITUDE As NumericUpDown
    Friend WithEvents groupLongitude As GroupBox
    Friend WithEvents textLONGITUDE As NumericUpDown
    Friend WithEvents optLONGITUDE_INDEX_1 As RadioButton
    Friend WithEvents optLONGITUDE_INDEX_0 As RadioButton
    Friend WithEvents labelLongitudeConverted As Label
    Friend WithEvents groupLatitude As GroupBox
    Friend WithEvents optLATITUDE_INDEX_1 As RadioButton
    Friend WithEvents optLATITUDE_INDEX_0 As RadioButton
    Friend WithEvents labelLatitudeConverted As Label
    Friend WithEvents textLATITUDE As NumericUpDown
    Friend WithEvents groupSummerDesignConditions5PcntInC As GroupBox
    Friend WithEvents labelSymbolWB5 As Label
    Friend WithEvents textSUMMER_DESIGN_5_PERCENT_Twb As NumericUpDown
    Friend WithEvents labelSymbolDB5 As Label
    Friend WithEvents textSUMMER_DESIGN_5_PERCENT_Tdb As NumericUpDown
    Friend WithEvents groupSummerDesignConditions2p5PcntInC As GroupBox
    Friend WithEvents labelSymbolWB2 As Label
    Friend WithEvents textSUMMER_DESIGN_2_PERCENT_Twb As NumericUpDown
    Friend WithEvents labelSymbolDB2 As Label
    Friend WithEvents textSUMMER_DESIGN_2_PERCENT_Tdb As NumericUpDown
    Friend WithEvents groupSummerDesignConditions1PcntInC As GroupBox
    Friend WithEvents labelSymbolMCWBSD2 As Label
    Friend WithEvents textSUMMER_DESIGN_1_PERCENT_MCwb_SD As NumericUpDown
    Friend WithEvents labelSymbolMCWBMT2 As Label
    Friend WithEvents textSUMMER_DESIGN_1_PERCENT_MCwb_MT As NumericUpDown
    Friend WithEvents labelSymbolWB1 As Label
    Friend WithEvents textSUMMER_DESIGN_1_PERCENT_Twb As NumericUpDown
    Friend WithEvents labelSymbolMCWBSD As Label
    Friend WithEvents textSUMMER_DESIGN_1_PERCENT_MCdb_SD As NumericUpDown
    Friend WithEvents labelSymbolMCDBMT As Label
    Friend WithEvents textSUMMER_DESIGN_1_PERCENT_MCdb_MT As NumericUpDown
    Friend WithEvents labelSymbolDB1 As Label
    Friend WithEvents textSUMMER_DESIGN_1_PERCENT_Tdb As NumericUpDown
    Friend WithEvents labelMeanDailyRange As Label
    Friend WithEvents textSUMMER_DESIGN_DAILY_RANGE As NumericUpDown
End Class
End Namespace
