' Declares part of a Windows Forms user control: the control fields for an inspection protocol
' layout (numbered optical-check and testing-check label/check box pairs, group boxes, a context
' menu and a measurement-method combo box) and the public events the control exposes through
' toolset, history-checkpoint, data-change and generic-event interfaces. Declaring the fields
' WithEvents lets Handles clauses elsewhere in the class bind to these controls' events. The
' events can only be raised from inside this class, and hosts subscribe through the interface
' types.
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace Installations.UI
Partial Public Class pnlInspectionProtocol
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Optical checks are Label/CheckBox pairs that share a number, declared from 10 down to 2, so
    ''' code that walks them by number must match both names.
    ''' </summary>
    Friend WithEvents LabelOpticalCheck10 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOptical10 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOpticalCheck9 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOptical9 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOpticalCheck8 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOptical8 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOpticalCheck7 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOptical7 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOpticalCheck6 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOptical6 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOpticalCheck5 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOptical5 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOpticalCheck4 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOptical4 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOpticalCheck3 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOptical3 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOpticalCheck2 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOptical2 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Group box for the testing checks, whose six labels and six check boxes below pair by their
    ''' trailing number.
    ''' </summary>
    Friend WithEvents GroupTestingChecksNEW As System.Windows.Forms.GroupBox
    Friend WithEvents LabelTest6 As System.Windows.Forms.Label
    Friend WithEvents LabelTest5 As System.Windows.Forms.Label
    Friend WithEvents LabelTest4 As System.Windows.Forms.Label
    Friend WithEvents LabelTest3 As System.Windows.Forms.Label
    Friend WithEvents LabelTest2 As System.Windows.Forms.Label
    Friend WithEvents LabelTest1 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxTesting6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTesting5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTesting4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTesting3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTesting2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTesting1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LabelEarthingMeasurementMethod As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' GroupContinueNew and GroupContinueOld each hold their own labels and check boxes, so the two
    ''' groups can be shown or hidden independently.
    ''' </summary>
    Friend WithEvents GroupContinueNew As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupContinueOld As System.Windows.Forms.GroupBox
    Friend WithEvents LabelNo2 As System.Windows.Forms.Label
    Friend WithEvents LabelGood2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox37 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox38 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Combo box for the earthing measurement method, named next to LabelEarthingMeasurementMethod.
    ''' </summary>
    Friend WithEvents cbMeasureMethod As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Each event takes its delegate type from the interface it implements, so hosts holding only
    ''' an IHasToolSet, ISetsHistoryCheckPoints, IDataChanger or IRaisesGenericEvent reference can
    ''' subscribe without knowing this control's type.
    ''' </summary>
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    ''' <summary>
    ''' Implements ISetsHistoryCheckPoints so the control can signal points at which history should
    ''' be recorded.
    ''' </summary>
    Public Event SetHistoryCheckPoint As ISetsHistoryCheckPoints.SetHistoryCheckPointEventHandler Implements ISetsHistoryCheckPoints.SetHistoryCheckPoint
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
End Class
End Namespace
