' Declares the child controls, events and private state of a Windows Forms user control: labelled
' NumericUpDown inputs, two text boxes, a combo box and a check box, arranged under four group
' boxes. Each of the six events maps through Implements to a member of IHasToolSet, IDataChanger
' or IRaisesGenericEvent, so a host holding only an interface reference can subscribe. The
' remaining fields keep references to a distribution panel, a control list, a toolset and a
' block-diagram sketcher, along with widths and flags for three display areas.
Imports VelmeMex.AppManager
Imports VelmeMex.Models
Imports VelmeMex.Serialization
Imports VelmeMex.Data
Imports VelmeMex.Belts
Imports VelmeMex.Electrical.DC
Imports VelmeMex.Electrical.Defaults
Imports VelmeMex.Electrical.Catenaries
Imports VelmeMex.NationalStandards
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms.XControls.Controls
Imports VelmeMex.Imaging
Imports VelmeMex.Drawings
Imports VelmeMex.WindowsForms
Imports VelmeMex.Graphs
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Electrical.Sketches

Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pnlBlockDiagram
    Inherits System.Windows.Forms.UserControl
    Implements IDistributionControl, IDataChanger, IHasToolSet, VelmeMex.WindowsForms.ILocalizable, IRaisesGenericEvent, IReceivesActions

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Labels and NumericUpDown inputs are declared in alternation. WithEvents lets any method with
    ''' a matching Handles clause bind to the events of these controls.
    ''' </summary>
    Friend WithEvents LabelSymbolH101 As System.Windows.Forms.Label
    Friend WithEvents LabelSymbolH102 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSymbolH100 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSymbolW1 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown11 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSymbolH2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown12 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' GroupBox containers used to group the inputs; the designer decides which controls each one
    ''' parents.
    ''' </summary>
    Friend WithEvents GroupAuxDistances As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSymbolYfirst As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown22 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSymbolDYLevels As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown23 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSymbolXFirstBox As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown27 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown28 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown29 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSymbolBoxW As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown30 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupLegend As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupFormSize As System.Windows.Forms.GroupBox
    Friend WithEvents GroupCustomSize As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSymbolx As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' ComboFormSize and CheckBox1 are WithEvents too, so their selection or check changes can be
    ''' handled through Handles clauses.
    ''' </summary>
    Friend WithEvents ComboFormSize As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelCableData As System.Windows.Forms.Label
    Friend WithEvents LabelPanelData As System.Windows.Forms.Label
    Friend WithEvents LabelPanelName As System.Windows.Forms.Label
    Friend WithEvents LabelYFirstBox As System.Windows.Forms.Label
    Friend WithEvents LabelXFirstBox As System.Windows.Forms.Label
    Friend WithEvents LabelDYBetBoxes As System.Windows.Forms.Label
    Friend WithEvents LabelDXBetBoxes As System.Windows.Forms.Label
    Friend WithEvents LabelBoxHeight As System.Windows.Forms.Label
    Friend WithEvents LabelBoxWidth As System.Windows.Forms.Label
    Friend WithEvents LabelSymbolNo As System.Windows.Forms.Label
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents LabelSymbolDX5 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label

    ''' <summary>
    ''' Because each event is tied by Implements to its interface member, removing or renaming one
    ''' breaks the class's implementation of that interface.
    ''' </summary>
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

    ''' <summary>
    ''' Declared without WithEvents, so this panel's events can be handled only through AddHandler
    ''' and not through Handles clauses.
    ''' </summary>
    Private _pnlDistribution As pnlDistribution
    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new object detaches the Handles-bound
    ''' handlers from the old instance and attaches them to the new one. Assigning Nothing leaves
    ''' them detached.
    ''' </summary>
    Friend WithEvents _Controls As XControlList
    Friend WithEvents _toolSet As Toolset
    ''' <summary>
    ''' Holds the BlockDiagramWithRecursion sketcher. Until it is assigned, the field is Nothing, so
    ''' code that reads it must expect that case.
    ''' </summary>
    Private _Sketcher As BlockDiagramWithRecursion
    ''' <summary>
    ''' Each of the three area widths pairs with a Has flag declared below it. Integers start at 0
    ''' and Booleans start at False until they are assigned, so an area counts as absent by default.
    ''' </summary>
    Private _ControlAreaWidth As Integer
    Private _VectorDrawingAreaWidth As Integer
    Private _PicturesAreaWidth As Integer
    Private _HasControlsArea As Boolean
    Private _HasVectorDrawingArea As Boolean
    Private _HasPicturesArea As Boolean

    ''' <summary>
    ''' Starts as False, so the control is treated as inactive until this flag is explicitly set.
    ''' </summary>
    Private _IsControlActive As Boolean

End Class
End Namespace
