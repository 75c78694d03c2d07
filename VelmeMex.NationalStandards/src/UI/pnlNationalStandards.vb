' Declares the designer-side fields of a user control whose numeric inputs sit on Infragistics tab
' pages: one group of maximum U-value inputs and two groups of twelve monthly fraction inputs, one
' for heating and one for cooling. Alongside the controls it holds the state that the rest of the
' partial class works with: a national standard object, a mode, a library instance, a toolset, a
' control list, units and four grids. The six interface events are declared Private but mapped
' with Implements. Outside code can therefore subscribe to them only through the interface types,
' while the class raises them by their own names.
Imports VelmeMex.WindowsForms
Imports VelmeMex.Units
Imports VelmeMex.Localization
Imports VelmeMex.Applications
Imports VelmeMex.Environment
Imports VelmeMex.TSystem
Imports VelmeMex.NationalStandards.Libraries

Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pnlNationalStandards
    Inherits System.Windows.Forms.UserControl
    Implements IReceivesActions
    Implements IHasHelp
    Implements Toolsets.IHasToolSet
    Implements ILocalizable
    Implements Undo.IDataChanger
    Implements IRaisesGenericEvent

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field is WithEvents so that Handles clauses in the class can bind to it;
    ''' assigning a new control to such a field moves those handlers onto the new instance.
    ''' </summary>
    Friend WithEvents labelMonthDHW11 As Label
    Friend WithEvents labelMonthDHW6 As Label
    Friend WithEvents labelMonthDHW7 As Label
    Friend WithEvents labelMonthDHW10 As Label
    Friend WithEvents labelMonthDHW3 As Label
    ''' <summary>
    ''' A shared controls page holds controls that the Infragistics tab control shows on all of its
    ''' tabs rather than on a single page.
    ''' </summary>
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabUmax As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents groupUmax As GroupBox
    ''' <summary>
    ''' Each maximum-U input is a NumericUpDown, so its Value is a Decimal that the control keeps
    ''' between its Minimum and Maximum.
    ''' </summary>
    Friend WithEvents textU_Wg_max As NumericUpDown
    Friend WithEvents labelDescUwg As Label
    Friend WithEvents labelSymbolUwg As Label
    Friend WithEvents textU_W_max As NumericUpDown
    Friend WithEvents textU_FB_max As NumericUpDown
    Friend WithEvents labelDescUw As Label
    Friend WithEvents labelSymbolUw As Label
    Friend WithEvents labelDescUfb As Label
    Friend WithEvents labelSymbolUfb As Label
    Friend WithEvents textU_FU_max As NumericUpDown
    Friend WithEvents textU_TB_max As NumericUpDown
    Friend WithEvents labelDescUfu As Label
    Friend WithEvents labelSymbolUfu As Label
    Friend WithEvents labelDescUtb As Label
    Friend WithEvents labelSymbolUtb As Label
    Friend WithEvents textU_TU_max As NumericUpDown
    Friend WithEvents textU_FA_max As NumericUpDown
    Friend WithEvents labelDescUtu As Label
    Friend WithEvents labelSymbolUtu As Label
    Friend WithEvents labelDescUfa As Label
    Friend WithEvents labelSymbolUfa As Label
    Friend WithEvents textU_T_max As NumericUpDown
    Friend WithEvents textU_R_max As NumericUpDown
    Friend WithEvents labelDescUt As Label
    Friend WithEvents labelSymbolUt As Label
    Friend WithEvents labelDescUr As Label
    Friend WithEvents labelSymbolUr As Label
    Friend WithEvents tabFractionsHeating As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents groupMonthlyFractionsHeating As GroupBox
    ''' <summary>
    ''' The twelve heating fraction inputs are declared out of month order; this field order carries
    ''' no meaning, and each input is told apart only by its suffix 1 to 12.
    ''' </summary>
    Friend WithEvents textf_H_z_12 As NumericUpDown
    Friend WithEvents textf_H_z_8 As NumericUpDown
    Friend WithEvents textf_H_z_4 As NumericUpDown
    Friend WithEvents textf_H_z_11 As NumericUpDown
    Friend WithEvents textf_H_z_7 As NumericUpDown
    Friend WithEvents textf_H_z_3 As NumericUpDown
    Friend WithEvents textf_H_z_10 As NumericUpDown
    Friend WithEvents textf_H_z_6 As NumericUpDown
    Friend WithEvents textf_H_z_2 As NumericUpDown
    Friend WithEvents textf_H_z_9 As NumericUpDown
    Friend WithEvents textf_H_z_5 As NumericUpDown
    Friend WithEvents labelMonthH1 As Label
    Friend WithEvents textf_H_z_1 As NumericUpDown
    Friend WithEvents labelMonthH12 As Label
    Friend WithEvents labelMonthH5 As Label
    Friend WithEvents labelMonthH8 As Label
    Friend WithEvents labelMonthH9 As Label
    Friend WithEvents labelMonthH4 As Label
    Friend WithEvents labelMonthH2 As Label
    Friend WithEvents labelMonthH11 As Label
    Friend WithEvents labelMonthH6 As Label
    Friend WithEvents labelMonthH7 As Label
    Friend WithEvents labelMonthH10 As Label
    Friend WithEvents labelMonthH3 As Label
    Friend WithEvents tabFractionsCooling As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents groupMonthlyFractionsCooling As GroupBox
    ''' <summary>
    ''' The cooling inputs mirror the heating ones, again with suffixes 1 to 12 in scrambled
    ''' declaration order.
    ''' </summary>
    Friend WithEvents textf_C_z_12 As NumericUpDown
    Friend WithEvents textf_C_z_8 As NumericUpDown
    Friend WithEvents textf_C_z_4 As NumericUpDown
    Friend WithEvents textf_C_z_11 As NumericUpDown
    Friend WithEvents textf_C_z_7 As NumericUpDown
    Friend WithEvents textf_C_z_3 As NumericUpDown
    Friend WithEvents textf_C_z_10 As NumericUpDown
    Friend WithEvents textf_C_z_6 As NumericUpDown
    Friend WithEvents textf_C_z_2 As NumericUpDown
    Friend WithEvents textf_C_z_9 As NumericUpDown
    Friend WithEvents textf_C_z_5 As NumericUpDown
    Friend WithEvents labelMonthC1 As Label
    Friend WithEvents textf_C_z_1 As NumericUpDown

    ''' <summary>
    ''' Because each event is Private, only this class can raise it; the Implements clause is what
    ''' exposes it to handlers holding the control as the interface type.
    ''' </summary>
    Private Event DeleteRibbonGroupTools As Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements Toolsets.IHasToolSet.DeleteRibbonGroupTools
    Private Event DataChanged As Undo.IDataChanger.DataChangedEventHandler Implements Undo.IDataChanger.DataChanged
    Private Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Private Event GetTool As Toolsets.IHasToolSet.GetToolEventHandler Implements Toolsets.IHasToolSet.GetTool
    Private Event UpdateVisualisedToolset As Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements Toolsets.IHasToolSet.UpdateVisualisedToolset
    Private Event FocusRibbonTab As Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements Toolsets.IHasToolSet.FocusRibbonTab

#Region "Members"
    Private _HelpTopic As String
    ''' <summary>
    ''' _Controls and _Toolset are WithEvents, so their events can be handled through Handles
    ''' clauses, and replacing either object detaches those handlers from the old instance.
    ''' </summary>
    Friend WithEvents _Controls As WindowsForms.XControlList

    Friend WithEvents _Toolset As Toolsets.Toolset

    ''' <summary>
    ''' Mode is a type nested inside this class, which is why the field names it through the class.
    ''' </summary>
    Private _mode As pnlNationalStandards.Mode
    Private _std As NationalStandard
    Private _prevUsage As BuildingUsage
    Private _prevLocation As WeatherFiles.Location

    Private _Units As Units
    ''' <summary>
    ''' The type is written out in full because, inside namespace VelmeMex.NationalStandards.UI, the
    ''' bare name NationalStandards binds to the enclosing namespace VelmeMex.NationalStandards
    ''' before any Imports is consulted. Shortening it to NationalStandards would therefore not name
    ''' the library class.
    ''' </summary>
    Private LibVelmeMex As NationalStandards.Libraries.NationalStandards
    ''' <summary>
    ''' The four grids are plain fields, not WithEvents, so no Handles clause can target them; any
    ''' handlers for their events must be attached with AddHandler.
    ''' </summary>
    Private _XGridLocations As XGrid
    Private _xGridShading As XGrid
    Private _xUsages As XGrid
    Private _xUequiv As XGrid
#End Region

End Class 'pnlNationalStandards
End Namespace
