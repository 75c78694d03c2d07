Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Undo.UndoWinGrid
Imports vdFramedControl.vdFramedControl
Imports VectorDraw.Professional.vdCollections
Imports vdFramedControl
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdColor
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Serialize
Imports VelmeMex.Undo
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional

Namespace UI
Partial Class pnlNodeData
    Inherits UserControl

    Friend WithEvents GroupNode As GroupBox
    Friend WithEvents cbParentPanel As ComboBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents CbInstLEVELID As ComboBox
    Friend WithEvents LabelLevel As Label
    Friend WithEvents CbNodeDescription As ComboBox
    Friend WithEvents LabelName As Label
    Friend WithEvents LabelParentNode As Label
    Friend WithEvents LabelCode As Label
    Friend WithEvents GroupTransformer As GroupBox
    Friend WithEvents Label5 As Label
    Friend WithEvents LabelShortCircuitVoltage As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents LabelTrafoWeight As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents LabelTrafoDimensions As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents LabelSecondaryVoltage As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents LabelPrimaryVoltage As Label
    Friend WithEvents GroupGenerator As GroupBox
    Friend WithEvents GroupUPS As GroupBox
    Friend WithEvents GroupLowVoltPinakas As GroupBox
    Friend WithEvents TextIP As TextBox
    Friend WithEvents LabelProtection As Label
    Friend WithEvents CbInstType As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents GroupPhases As GroupBox
    Friend WithEvents LabelPhasesWarning As Label
    Friend WithEvents Opt3phase As RadioButton
    Friend WithEvents Opt1phase As RadioButton
    Friend WithEvents groupComments As GroupBox
    Protected WithEvents textComments As TextBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents checkPrintCommentsFlag As CheckBox
    Protected WithEvents GridPanels As UltraGrid
    Friend WithEvents ButtonGeneratorGoTo As Button
    Friend WithEvents cbSourcePinakas As ComboBox
    Friend WithEvents LabelGeneratorPinakas As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents GroupSecondaryConnection As GroupBox
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents LabelChangeOverSwitchMissing As Label
    Friend WithEvents LabelSecondSourceMissing As Label
    Friend WithEvents PicturePhasesWarning As PictureBox
    Friend WithEvents panelWarningMaterialMissing As Panel
    Friend WithEvents PictureChangeOverSwitchMissing As PictureBox
    Friend WithEvents PanelSecondSourceMissing As Panel
    Friend WithEvents PictureSecondSourceMissing As PictureBox
    Friend WithEvents LabelUPSSymbolWeight As Label
    Friend WithEvents LabelUPSWeight As Label
    Friend WithEvents LabelUPSSymbolDimentions As Label
    Friend WithEvents LabelUPSDimensions As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents LabelTrafoIn As Label
    Friend WithEvents LabelFrequency As Label
    Friend WithEvents CheckInverter As CheckBox
    Friend WithEvents NumericFrequency_User As NumericUpDown
    Friend WithEvents LabelSymbolHz As Label
    Friend WithEvents PanelInverter As Panel
    Friend WithEvents LabelELI As Label
    Friend WithEvents LabelSymbolOhms As Label
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents LabelSymbolZe As Label
    Friend WithEvents cbConnectionMethodMode As ComboBox
    Friend WithEvents LabelGeneratorConnectionMethod As Label
    Friend WithEvents GroupMVGenerator As GroupBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents GroupPVString As GroupBox
End Class
End Namespace
