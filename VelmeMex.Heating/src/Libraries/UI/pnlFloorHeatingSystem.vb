' Declares the state of a partial UserControl rather than its behaviour: the child controls laid
' out on it, the six events it exposes to satisfy the interfaces it implements, and private fields
' for the data and helper forms it works with. The DesignerGenerated attribute marks the class as
' designer-managed. No member here carries logic, and every field starts as Nothing or False until
' it is assigned.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Libraries.UI
Imports VelmeMex.Math
Imports VelmeMex.Products.UI
Imports VelmeMex.Reports
Imports VelmeMex.Undo
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace Libraries.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class pnlFloorHeatingSystem
	Inherits UserControl
	Implements IRaisesGenericEvent
	Implements IReceivesActions
	Implements ILocalizable
	Implements IDataChanger
	Implements IHasHelp
	Implements IHasToolSet

#Region "Members"

#Region "Components"
	''' <summary>
	''' Dim at class level declares a Private field. In the usual Windows Forms designer pattern,
	''' this is the container whose components are disposed along with the control.
	''' </summary>
	Dim components As IContainer
	''' <summary>
	''' WithEvents lets handlers bind to these controls through Handles clauses, and moves those
	''' bindings when a field is reassigned. Friend keeps the controls reachable from the rest of
	''' the assembly.
	''' </summary>
	Friend WithEvents lblMeanFloorTemperature As System.Windows.Forms.Label
	Friend WithEvents labelQ As System.Windows.Forms.Label
	Friend WithEvents lblFloorSurfaceHeatFlowDensity1 As System.Windows.Forms.Label
	Friend WithEvents labelTHITA_m As System.Windows.Forms.Label
	Friend WithEvents lblMean As System.Windows.Forms.Label
	Friend WithEvents groupDesignTemperatures1 As GroupBox
	''' <summary>
	''' The textTHITA_ fields are NumericUpDown controls despite their text prefix. Each Value is
	''' therefore a Decimal held within the control's Minimum and Maximum, not free text.
	''' </summary>
	Friend WithEvents textTHITA_R As System.Windows.Forms.NumericUpDown
	Friend WithEvents labelUnitTemperature5 As System.Windows.Forms.Label
	Friend WithEvents labelUnitTemperature4 As System.Windows.Forms.Label
	Friend WithEvents labelSymbolThitaR As System.Windows.Forms.Label
	Friend WithEvents labelSymbolThitaV As System.Windows.Forms.Label
	Friend WithEvents lblReturn1 As System.Windows.Forms.Label
	Friend WithEvents textTHITA_V As System.Windows.Forms.NumericUpDown
	Friend WithEvents lblSupply1 As System.Windows.Forms.Label
	Friend WithEvents labelUnitTemperature As System.Windows.Forms.Label
	Friend WithEvents labelSymbolThitaI As System.Windows.Forms.Label
	Friend WithEvents textTHITA_I As System.Windows.Forms.NumericUpDown
	Friend WithEvents lblRoomTemperature1 As System.Windows.Forms.Label
	Friend WithEvents grpCoolingSurface As GroupBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents lblFloorSurfaceHeatFlowDensity2 As System.Windows.Forms.Label
	Friend WithEvents checkCoolingSystem As CheckBox
	Friend WithEvents labelUnitLength4 As System.Windows.Forms.Label
	Friend WithEvents lblPipeDensity As System.Windows.Forms.Label
	Friend WithEvents labelSymbolVA As System.Windows.Forms.Label
	Friend WithEvents textTcm As System.Windows.Forms.NumericUpDown
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents lblDifferencialTemperature2 As System.Windows.Forms.Label
	Friend WithEvents labelD_THITA_H As System.Windows.Forms.Label
	Friend WithEvents lblDifferencialTemperature1 As System.Windows.Forms.Label
	Friend WithEvents labelCoefficients As System.Windows.Forms.Label
	Friend WithEvents groupRoomData As GroupBox
	Friend WithEvents labelSymbolqA As System.Windows.Forms.Label
	Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
	Friend WithEvents lblRequiredThermalFlow As System.Windows.Forms.Label
	Friend WithEvents labelQH As System.Windows.Forms.Label
	Friend WithEvents lblFloorCoefficient As System.Windows.Forms.Label
	Friend WithEvents labelUnitPipeThermalPerformance As System.Windows.Forms.Label
	Friend WithEvents numericThermalPerformance As System.Windows.Forms.NumericUpDown
	Friend WithEvents labelPipeThermalPerformance As System.Windows.Forms.Label
	Friend WithEvents checkBoxPipeThermalPerformance As CheckBox
#End Region

	''' <summary>
	''' Each delegate type comes from the interface the event implements, so a signature cannot
	''' change here unless that interface changes. RaiseEvent with no subscribers does nothing.
	''' </summary>
	Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
	Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
	Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
	Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
	Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
	Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

	''' <summary>
	''' These references start as Nothing, so code that reads them must run after they are assigned.
	''' </summary>
	Private _Units As Units
	Private _frmSelectPipeFromLibrary As frmSelectLibProducts
	Private _frmSelectPipeFromProject As frmSelectProjectProducts
	Private _mode As Modes
	Private _LibCovers As FloorHeatingCovers
	Private _CurrentFSystem As FloorHeatingSystem
	Private _project As HeatingProject
	''' <summary>
	''' Starts as False and is Private like the underscored fields above.
	''' </summary>
	Private lChangeByCode As Boolean
#Region "Grids"
	''' <summary>
	''' Two separate XGrid references, both Nothing until assigned.
	''' </summary>
	Private _XGridHeatFlows As XGrid
	Private _XGridCovers As XGrid
#End Region

#End Region
End Class
End Namespace
