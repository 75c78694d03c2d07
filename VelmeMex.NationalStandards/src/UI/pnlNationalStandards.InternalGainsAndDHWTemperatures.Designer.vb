Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.Misc
Imports VelmeMex.WindowsForms
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports VelmeMex.Tests
Imports VelmeMex.DataTypes
Imports VelmeMex.Undo

Namespace UI
Partial Class pnlNationalStandards


	Inherits UserControl
	Implements IReceivesActions, IHasHelp, Toolsets.IHasToolSet, ILocalizable, IDataChanger, IRaisesGenericEvent


	Friend WithEvents tabLighting As UltraTabPageControl
	Friend WithEvents textNEW_Lighting_W_PER_M2_REF_BUILDING As NumericUpDown
	Friend WithEvents labelUnitWperM22 As Label
	Friend WithEvents labelReferenceBuildingsInstaledLightingPower2 As Label
	Friend WithEvents textLighting_Measurement_Level As NumericUpDown
	Friend WithEvents textLighting_W_PER_M2_REF_BUILDING As NumericUpDown
	Friend WithEvents textLighting_LUX As NumericUpDown
	Friend WithEvents groupInternalHeatGainsFromLighting As GroupBox
	Friend WithEvents textLIGHTING_TN As NumericUpDown
	Friend WithEvents textLIGHTING_TD As NumericUpDown
	Friend WithEvents labelNaturalLightingUsage As Label
	Friend WithEvents labelUnitH As Label
	Friend WithEvents labelSymbolTN As Label
	Friend WithEvents labelArtificialLightingUsage As Label
	Friend WithEvents labelSymbolTD4 As Label
	Friend WithEvents labelUnitH2 As Label
	Friend WithEvents labelUnitLux As Label
	Friend WithEvents labelGeneralLightingLevel As Label
	Friend WithEvents labelUnitWperM2 As Label
	Friend WithEvents labelReferenceBuildingsInstaledLightingPower As Label
	Friend WithEvents labelUnitM As Label
	Friend WithEvents labelMeasurementLevel As Label
	Friend WithEvents tabSavings As UltraTabPageControl
	Friend WithEvents groupInternalHeatGainsFromAppliances As GroupBox
	Friend WithEvents textf_app As NumericUpDown
	Friend WithEvents textAPPLIANCES_W_PER_M2 As NumericUpDown
	Friend WithEvents textAPPLIANCES_SIMULTANITY As NumericUpDown
	Friend WithEvents textAPPLIANCES_W_PER_M2_INSTALLED As NumericUpDown
	Friend WithEvents labelSymbolFapp2 As Label
	Friend WithEvents labelMeanOperationCoefficient As Label
	Friend WithEvents labelSymbolPhiInt2 As Label
	Friend WithEvents labelUnitHeatFlow3 As Label
	Friend WithEvents labelAppliancesDeferredThermalPower As Label
	Friend WithEvents labelSIMULTANITYCoefficient As Label
	Friend WithEvents labelSymbolFapp As Label
	Friend WithEvents labelUnitHeatFlow2 As Label
	Friend WithEvents labelAppliancesThermalPower As Label
	Friend WithEvents labelSymbolPhiIntA As Label
	Friend WithEvents groupInternalheatGainsFromPersons As GroupBox
	Friend WithEvents textf_OCC As NumericUpDown
	Friend WithEvents textPEOPLE_W_PER_M2 As NumericUpDown
	Friend WithEvents textW_PER_PERSON As NumericUpDown
	Friend WithEvents labelSymbolfocc As Label
	Friend WithEvents labelOccupancyFactor As Label
	Friend WithEvents labelUnitHeatFlow As Label
	Friend WithEvents labelHeatFlowFromResidents As Label
	Friend WithEvents labelSymbolPhiInt As Label
	Friend WithEvents labelUnitWPerPerson As Label
	Friend WithEvents labelMetabolismTemperaturePerPerson As Label
	Friend WithEvents labelSymbolQPeople As Label
	Friend WithEvents tbcClimateZones As UltraTabControl
	Friend WithEvents tabDHWTemperatures As UltraTabPageControl
	Friend WithEvents groupDHWMonthlyTemperatures As GroupBox
	Friend WithEvents textthita_DCW_12 As NumericUpDown
	Friend WithEvents textthita_DCW_8 As NumericUpDown
	Friend WithEvents textthita_DCW_4 As NumericUpDown
	Friend WithEvents textthita_DCW_11 As NumericUpDown
	Friend WithEvents textthita_DCW_7 As NumericUpDown
	Friend WithEvents textthita_DCW_3 As NumericUpDown
	Friend WithEvents textthita_DCW_10 As NumericUpDown
	Friend WithEvents textthita_DCW_6 As NumericUpDown
	Friend WithEvents textthita_DCW_2 As NumericUpDown
	Friend WithEvents textthita_DCW_9 As NumericUpDown
	Friend WithEvents textthita_DCW_5 As NumericUpDown
	Friend WithEvents labelMonthDHW1 As Label
	Friend WithEvents textthita_DCW_1 As NumericUpDown
	Friend WithEvents labelMonthDHW12 As Label
	Friend WithEvents labelMonthDHW5 As Label
	Friend WithEvents labelMonthDHW8 As Label
	Friend WithEvents labelMonthDHW9 As Label
	Friend WithEvents labelMonthDHW4 As Label
	Friend WithEvents labelMonthDHW2 As Label

End Class
End Namespace
