' Declares the designer-held fields of a user control: labels, buttons, a group box, a panel with
' a picture box, two grids, a control list, a toolset, a distribution-panel reference and a
' remembered node, plus the events the control exposes through its interfaces. Fields declared
' WithEvents let handler methods bind to them with Handles clauses. The event declarations carry
' Implements clauses, so code that holds the control only as an IHasToolSet or IRaisesGenericEvent
' can still subscribe to them.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Graphs
Imports VelmeMex.Libraries
Imports VelmeMex.NationalStandards
Imports VelmeMex.TSystem
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Actions
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Documents
Imports VelmeMex.Math

Namespace UI
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class pnlNodeData
    Inherits System.Windows.Forms.UserControl
    Implements IDistributionControl
    Implements Undo.IDataChanger
    Implements IHasToolSet
    Implements VelmeMex.WindowsForms.ILocalizable
    Implements IRaisesGenericEvent
    Implements IReceivesActions

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents makes these controls reachable from the same assembly, and handlers
    ''' attached by Handles clauses move automatically when a field is reassigned.
    ''' </summary>
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label55e As System.Windows.Forms.Label
    Friend WithEvents LabelNOC0 As System.Windows.Forms.Label
    Friend WithEvents LabelSymbolNOC5 As System.Windows.Forms.Label
    Friend WithEvents LabelSymbolNOC4 As System.Windows.Forms.Label
    Friend WithEvents LabelSymbolNOC3 As System.Windows.Forms.Label
    Friend WithEvents LabelSymbolNOC2 As System.Windows.Forms.Label
    Friend WithEvents LabelSymbolNOC1 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents GroupBattery As GroupBox
    Friend WithEvents btnSelectBatteryModel As System.Windows.Forms.Button
    Friend WithEvents ButtonBatteryDataSheet As System.Windows.Forms.Button
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents lblNumberOfModules As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents lblVoltageRange As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents lblRatedVoltage As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents lblRatedCapacity As System.Windows.Forms.Label
    Friend WithEvents PanelInverterIsNotHybrid As Panel
    Friend WithEvents PictureInverterIsNotHybrid As PictureBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents LabelIsHybrid As System.Windows.Forms.Label
    ''' <summary>
    ''' These two are Private, unlike the Friend fields above, so only this class can reach them.
    ''' </summary>
    Private WithEvents lblDrawing_No As System.Windows.Forms.Label
    Private WithEvents TextBox2 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' WithEvents lets this control handle events raised by the referenced distribution panel; no
    ''' such events arrive while the field is Nothing.
    ''' </summary>
    Private WithEvents _pnlDistribution As pnlDistribution 'reference to the distribution form

    ''' <summary>
    ''' Declared WithEvents, so events raised by the control list and the toolset can be handled
    ''' here through Handles clauses.
    ''' </summary>
    Private WithEvents _Controls As XControlList
    Private WithEvents _toolSet As Toolset

    ''' <summary>
    ''' ReadOnly means each grid can be assigned only in a declaration or constructor, so later code
    ''' always works with the same grid instances.
    ''' </summary>
    Private ReadOnly _xGridPanels As XGrid
    Private ReadOnly _xGridPVStrings As XGrid

    Dim _UserFeeders As Libraries.Feeders ' the libraries that current panel can accept

    ''' <summary>
    ''' Stays Nothing until code assigns a node, so any read must allow for that.
    ''' </summary>
    Private _LastSelectedNode As Elements.DistributionNode

#Region "Focus"
    ''' <summary>
    ''' Each event uses the delegate type defined by IHasToolSet, and its Implements clause lets
    ''' subscribers attached through that interface receive it.
    ''' </summary>
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool

    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset

    ''' <summary>
    ''' Subscribers attached through IRaisesGenericEvent receive this event whenever the control
    ''' raises it.
    ''' </summary>
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

#End Region

End Class
End Namespace
