Imports VelmeMex.WindowsForms

Namespace UI
Partial Class pnlIncomer
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents UltraTabControlBottom As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabIncomer As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents GroupCableImage As System.Windows.Forms.GroupBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents PictureCable As System.Windows.Forms.PictureBox
    Friend WithEvents GroupSupplyCable As System.Windows.Forms.GroupBox
    Friend WithEvents CheckIbFromTrafoKVA As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonCableDataSheet As System.Windows.Forms.Button
    Friend WithEvents labelCableNo As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelSymbolSMin1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label_CABLE_DU_percent As System.Windows.Forms.Label
    Friend WithEvents LabelIncomer_In As System.Windows.Forms.Label
    Friend WithEvents Label_CableFormIncomer As System.Windows.Forms.Label
    Friend WithEvents LabelIncomer_Iz As System.Windows.Forms.Label
    Friend WithEvents LabelIncomer_Ir As System.Windows.Forms.Label
    Friend WithEvents LabelIncomer_Ib As System.Windows.Forms.Label
    Friend WithEvents TextCABLE_DU_percent_max As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextCableLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSymbolDUmax1 As System.Windows.Forms.Label
    Friend WithEvents LabelSymbolLength1 As System.Windows.Forms.Label
    Friend WithEvents ButtonSeeIncomerCable As System.Windows.Forms.Button
    Friend WithEvents ButtonSelectIncomerCable As System.Windows.Forms.Button
    Friend WithEvents GroupInstallationMethod As System.Windows.Forms.GroupBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents PictureGrouping As System.Windows.Forms.PictureBox

    Friend WithEvents tabSecondaryIncomer As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents GroupInstallationMethod2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupCableImage2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupSupplyCable2 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonExtraCableDataSheet As System.Windows.Forms.Button
    Friend WithEvents NumericUpDown7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelSymbolSMin3 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents LabelSecIncomer_In As System.Windows.Forms.Label
    Friend WithEvents Label_CableFormSecIncomer As System.Windows.Forms.Label
    Friend WithEvents LabelSecIncomer_Iz As System.Windows.Forms.Label
    Friend WithEvents LabelSecIncomer_Ir As System.Windows.Forms.Label
    Friend WithEvents LabelSecIncomer_Ib As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSymbolDUmax3 As System.Windows.Forms.Label
    Friend WithEvents LabelSymbolLength3 As System.Windows.Forms.Label
    Friend WithEvents ButtonSeeIncomerCable2 As System.Windows.Forms.Button
    Friend WithEvents ButtonSelectIncomerCable2 As System.Windows.Forms.Button
    Friend WithEvents GroupSecIncomerPosition As System.Windows.Forms.GroupBox
    Friend WithEvents cbExtraIncomerAfterSLNo As System.Windows.Forms.ComboBox
    Friend WithEvents OptSecPosOther As System.Windows.Forms.RadioButton
    Friend WithEvents OptSecPosEnd As System.Windows.Forms.RadioButton
    Friend WithEvents OptSecPosStart As System.Windows.Forms.RadioButton
    Friend WithEvents GroupACSource As System.Windows.Forms.GroupBox
    Friend WithEvents LabelCosF3 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbSelectExtraIncomer As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents UltraTabControlTop As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
End Class
End Namespace
