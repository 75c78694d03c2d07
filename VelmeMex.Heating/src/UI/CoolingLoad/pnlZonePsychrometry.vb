' Holds the field and event declarations of a partial UserControl: WithEvents child controls
' (labels, numeric inputs, split containers, a VectorDraw control, an UltraGrid and a list box),
' the events that satisfy its IDataChanger, IRaisesGenericEvent and IHasToolSet interfaces, and
' private state for a document, grid wrapper, toolset, project, flat, sketcher and unit strings.
' No methods are declared here, and no field has an initializer, so every field below starts as
' Nothing until it is assigned.
Option Explicit On
Option Strict On
Option Infer Off

#Region " Imports "

Imports VelmeMex.Heating.Sketches
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets.ToolItems
Imports VelmeMex.Heating.Cooling
Imports VelmeMex.Localization
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Serialization
Imports vdFramedControl

#End Region

Namespace UI.CoolingLoad
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pnlZonePsychrometry
    Inherits System.Windows.Forms.UserControl
    Implements IHasHelp, IHasToolSet, ILocalizable
    Implements IRaisesGenericEvent
    Implements IReceivesActions
    Implements VelmeMex.Undo.IDataChanger

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets Handles clauses bind to them, and reassigning one of
    ''' these fields moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents LabelFrictionLossExpressedAsTemperatureRise As System.Windows.Forms.Label
    Friend WithEvents LabelHeatLossExpressedAsTemperatureRise1 As System.Windows.Forms.Label
    Friend WithEvents pnlEmpty As Panel
    Friend WithEvents LabelExclamation As System.Windows.Forms.Label
    Friend WithEvents LabelInformation As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown120 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' The chart area and the grid area are each split with a SplitContainer, so each area's size
    ''' depends on that container's splitter position.
    ''' </summary>
    Friend WithEvents ChartAndSplitter As SplitContainer
    Friend WithEvents vd As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents GridAndListbox As SplitContainer
    ''' <summary>
    ''' Infragistics UltraGrid for chart segments
    ''' </summary>
    Friend WithEvents GridChartSegments As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ListBox1 As ListBox
    Friend WithEvents pnlReatCoilDT As Panel
    Friend WithEvents LabelReheatDT As System.Windows.Forms.Label
    Friend WithEvents LabelUnitTemperature7 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelReheatAsPercent As System.Windows.Forms.Label
    Friend WithEvents LabelUnitPercent7 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown12 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label

    ''' <summary>
    ''' Declared with Implements so that a handler attached through a VelmeMex.Undo.IDataChanger
    ''' reference receives it. Renaming it or changing its delegate type breaks that interface
    ''' contract at compile time.
    ''' </summary>
    Public Event DataChanged As VelmeMex.Undo.IDataChanger.DataChangedEventHandler Implements VelmeMex.Undo.IDataChanger.DataChanged
    ''' <summary>
    ''' Its delegate type is fixed by IRaisesGenericEvent, so any handler signature must match that
    ''' interface's GenericEventEventHandler.
    ''' </summary>
    Public Event GenericEvent As VelmeMex.WindowsForms.IRaisesGenericEvent.GenericEventEventHandler Implements VelmeMex.WindowsForms.IRaisesGenericEvent.GenericEvent
    ''' <summary>
    ''' This event and the next three together implement IHasToolSet, and removing any one of them
    ''' leaves the interface unimplemented, so the class no longer compiles.
    ''' </summary>
    Public Event GetTool As VelmeMex.WindowsForms.Toolsets.IHasToolSet.GetToolEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As VelmeMex.WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolset
    Public Event FocusRibbonTab As VelmeMex.WindowsForms.Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.FocusRibbonTab
    Public Event DeleteRibbonGroupTools As VelmeMex.WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupTools

    ''' <summary>
    ''' This document field has no initializer and is Nothing until assigned, so any use before then
    ''' fails.
    ''' </summary>
    Private _doc As VelmeMex.Drawings.Document

    'Normal Grid
    Private xGridChartSegments As VelmeMex.WindowsForms.XGrid

    ''' <summary>
    ''' Stored separately from the toolset events above and Nothing until assigned.
    ''' </summary>
    Private _Toolset As VelmeMex.WindowsForms.Toolsets.Toolset

    ''' <summary>
    ''' The active project and flat both start as Nothing, so code reading them must check for
    ''' Nothing first.
    ''' </summary>
    Private activeProject As HeatingProject
    Private activeFlat As VelmeMex.Heating.Elements.Flat
    Private _Sketcher As VelmeMex.Heating.Sketches.PsychrometryChartSketcher
    Private _Units As Units
    ''' <summary>
    ''' These five unit strings are plain fields rather than derived from _Units, so they keep their
    ''' values until reassigned.
    ''' </summary>
    Private UnitT As String
    Private UnitW As String
    Private UnitP As String
    Private UnitQwo As String
    Private UnitPwo As String

End Class
End Namespace
