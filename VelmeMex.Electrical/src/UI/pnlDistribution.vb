' Declares the events and shared fields of the pnlDistribution user control, with no methods or
' logic. Each event is bound to one of the interfaces the class implements, except
' MaterialActivated. The fields hold the project, the distribution controls looked up by string
' key, four sketcher objects, a clipboard serializer and splitter distances per type. No field is
' given a value here, so reference fields start as Nothing and the Boolean flag starts as False.
#Region "Imports"

Imports Infragistics
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinTree
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Documents
Imports VelmeMex.DataTypes.ExtensionMethods
Imports VelmeMex.Serialization.Archiving.ExtensionMethods
Imports VelmeMex.TSystem.ExtensionMethods
Imports VelmeMex.Undo
Imports VelmeMex.Units
Imports VelmeMex.Units.Electricity.ExtensionMethods
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.ExtensionMethods
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.ComponentWorld
Imports VectorDraw.Professional.ComponentWorld.WinForm
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects

#End Region


Namespace UI
Partial Public Class pnlDistribution
    Inherits UserControl
    Implements ILocalizable
    Implements IReceivesActions
    Implements IPanelWithVdraw
    Implements IRaisesGenericEvent
    Implements IHasHelp
    Implements ISetsHistoryCheckPoints
    Implements IDataChanger
    Implements IHasToolSet

#Region "Ορισμός βασικών παραμέτρων"

    ''' <summary>
    ''' Because of the Implements clause, a handler attached through an IHasToolSet reference and
    ''' one attached through pnlDistribution both go to this single event.
    ''' </summary>
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab

    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool

    Public Event SetHistoryCheckPoint As ISetsHistoryCheckPoints.SetHistoryCheckPointEventHandler Implements ISetsHistoryCheckPoints.SetHistoryCheckPoint

    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged

    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset

    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent

    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

    ''' <summary>
    ''' This event is tied to no interface, so only code that holds the concrete pnlDistribution
    ''' type can subscribe to it.
    ''' </summary>
    Public Event MaterialActivated As MaterialActivatedEventHandler

    Public Project As ElectricalProject

    ''' <summary>
    ''' Keyed by String, so each key maps to at most one IDistributionControl, and adding the same
    ''' key twice throws.
    ''' </summary>
    Private _Interfaces As Dictionary(Of String, IDistributionControl)
    ''' <summary>
    ''' Typed as Control rather than IDistributionControl, so it can hold a control that does not
    ''' implement that interface.
    ''' </summary>
    Private _ActiveInterface As Control


    ''' <summary>
    ''' Four separate sketchers, each kept in its own field.
    ''' </summary>
    Private _Sketcher As Sketches.Singleline
    Private _DimensionsSketcher As Sketches.PinakasDimensioner
    Private _ShortCircuitSketcher As Sketches.ShortCircuiter
    Private _VoltageDropSketcher As Sketches.VoltageDropper

    Public ImageStrip As ImageStrip

    Private _ClipboardSerializer As Serialization.WindowsForms.ClipboardSerializer

    Private _lChangeByCode As Boolean

    ''' <summary>
    ''' Keyed by Type, so each control type stores a single Integer and a later write for the same
    ''' type replaces the earlier one.
    ''' </summary>
    Private _SpitterDistances As Dictionary(Of Type, Integer)
    Public miniVD As Applications.WindowsForms.MinimizeTrees
    Private _frmLSM As frmLibSelectMaterial
    Private _frmEMP As frmEditMaterialProperties

    Private dc As VectorDraw.Professional.Components.vdDocumentComponent
    Private unitTestsDocument As vdDocument

#End Region

End Class
End Namespace
