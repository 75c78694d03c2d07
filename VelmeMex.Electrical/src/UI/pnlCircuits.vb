' Declares the designer-side fields of a circuit-editing UserControl: labels, combo boxes, numeric
' inputs, buttons and a picture box, plus the events the control exposes for its tool-set,
' localization, generic-event and action interfaces. Every control field is WithEvents, so Handles
' clauses can attach to it, and reassigning the field moves those handlers to the new control. The
' events hold no state of their own; they only pass to subscribers what RaiseEvent supplies.
Imports System.Xml.Serialization
Imports VelmeMex.Physics
Imports VelmeMex.Electrical.NST
Imports VelmeMex.Data
Imports VelmeMex.Tests.Extensions
Imports VelmeMex.Localization
Imports VelmeMex.Models
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms
Imports VelmeMex.Serialization
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.BL

Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class pnlCircuits
    Inherits System.Windows.Forms.UserControl
    Implements IDistributionControl, Undo.IDataChanger
    Implements IHasToolSet, ILocalizable, IRaisesGenericEvent, IReceivesActions

    ''' <summary>
    ''' Nothing here assigns this container, so it stays Nothing until set and any code that
    ''' disposes it must check for Nothing first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents LabelSingleLineNo As System.Windows.Forms.Label
    Friend WithEvents TextSingleLineNoByUser As System.Windows.Forms.TextBox
    Friend WithEvents LabelCode As System.Windows.Forms.Label
    Friend WithEvents GroupExtraProperties As GroupBox
    Friend WithEvents LabelInstalledPower As System.Windows.Forms.Label
    Friend WithEvents cbkWCategory As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCriticality As System.Windows.Forms.Label
    Friend WithEvents CbKIND_ID As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonMotorProperties As System.Windows.Forms.Button
    Friend WithEvents LabelLoadType As System.Windows.Forms.Label
    Friend WithEvents cbLoadType As System.Windows.Forms.ComboBox
    Friend WithEvents cbLoadPhases As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelSymbol_qmin As System.Windows.Forms.Label
    ''' <summary>
    ''' Despite their Text prefix, TextLoadsCableLength, TextCableDUmax and TextPOWER are
    ''' NumericUpDown controls, so code reads a Decimal Value that has to stay between Minimum and
    ''' Maximum.
    ''' </summary>
    Friend WithEvents TextLoadsCableLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelSymbolL As System.Windows.Forms.Label
    Friend WithEvents LabelLoadsCosf As System.Windows.Forms.Label
    Friend WithEvents TextCableDUmax As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelSymbolDUmax As System.Windows.Forms.Label
    Friend WithEvents TextPOWER As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelSymbolP As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbSubpanelID As System.Windows.Forms.ComboBox
    Friend WithEvents GroupCableImage As GroupBox
    Friend WithEvents ButtonCableDataSheet As System.Windows.Forms.Button
    Friend WithEvents PictureCable2 As PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

    ''' <summary>
    ''' Nothing in this declaration assigns it, so it starts as Nothing and any code reading it must
    ''' allow for that.
    ''' </summary>
    Private _UserFeeders As VelmeMex.Electrical.Libraries.Feeders

#Region "IHasToolSet"

    ''' <summary>
    ''' RaiseEvent on any of these events with no subscriber does nothing, so a host may handle only
    ''' the events it needs.
    ''' </summary>
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    ''' <summary>
    ''' This event sits in the IHasToolSet region but implements Undo.IDataChanger; removing its
    ''' Implements clause breaks that interface, not IHasToolSet.
    ''' </summary>
    ''' <summary>
    ''' This event implements IRaisesGenericEvent, not IHasToolSet, despite the region it sits in.
    ''' </summary>
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
#End Region
End Class
End Namespace
