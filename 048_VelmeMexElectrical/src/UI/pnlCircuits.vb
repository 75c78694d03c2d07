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
    ''' Kept Private, unlike the Friend controls below, so other classes in the assembly cannot
    ''' reach it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents LabelSingleLineNo As Label
    Friend WithEvents TextSingleLineNoByUser As TextBox
    Friend WithEvents LabelCode As Label
    Friend WithEvents GroupExtraProperties As GroupBox
    Friend WithEvents LabelInstalledPower As Label
    Friend WithEvents cbkWCategory As ComboBox
    Friend WithEvents LabelCriticality As Label
    Friend WithEvents CbKIND_ID As ComboBox
    Friend WithEvents ButtonMotorProperties As Button
    Friend WithEvents LabelLoadType As Label
    Friend WithEvents cbLoadType As ComboBox
    Friend WithEvents cbLoadPhases As ComboBox
    Friend WithEvents NumericUpDown2 As NumericUpDown
    Friend WithEvents labelSymbol_qmin As Label
    Friend WithEvents TextLoadsCableLength As NumericUpDown
    Friend WithEvents labelSymbolL As Label
    Friend WithEvents LabelLoadsCosf As Label
    Friend WithEvents TextCableDUmax As NumericUpDown
    Friend WithEvents labelSymbolDUmax As Label
    Friend WithEvents TextPOWER As NumericUpDown
    Friend WithEvents labelSymbolP As Label
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents cbSubpanelID As ComboBox
    Friend WithEvents GroupCableImage As GroupBox
    Friend WithEvents ButtonCableDataSheet As Button
    Friend WithEvents PictureCable2 As PictureBox
    Friend WithEvents Label2 As Label

    Private _UserFeeders As VelmeMex.Electrical.Libraries.Feeders

#Region "IHasToolSet"

    ''' <summary>
    ''' Each event is bound to its interface member by its Implements clause, not by its name, so an
    ''' event can be renamed freely, but its delegate type must stay the one the interface declares.
    ''' RaiseEvent does nothing when no handler is attached, so raising these needs no null check.
    ''' </summary>
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    ''' <summary>
    ''' This event sits in the IHasToolSet region but implements Undo.IDataChanger; removing its
    ''' Implements clause breaks that interface, not IHasToolSet.
    ''' </summary>
    Public Event DataChanged As Undo.IDataChanger.DataChangedEventHandler Implements Undo.IDataChanger.DataChanged
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    ''' <summary>
    ''' This event implements IRaisesGenericEvent, not IHasToolSet, despite the region it sits in.
    ''' </summary>
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
#End Region
End Class
End Namespace
