' Declares the designer-side fields of the incomer user control: the labels, check boxes, group
' boxes, combo box and text box it shows, plus a small region of private state and fixed warning
' texts. The class implements interfaces for distribution editing, toolsets, undo, localization,
' generic events and received actions, so the members those contracts require live in other parts
' of this partial class. The DesignerGenerated attribute marks the class for the Windows Forms
' designer, which creates and places these controls in its own initialization code.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Documents
Imports VelmeMex.Drawings.Overlays
Imports VelmeMex.Electrical.Charts
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Groupings
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.PhysicalMathematics
Imports VelmeMex.WindowsForms.Accessories
Imports VectorDraw.Actions
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdProperties
Imports VectorDraw.Render

Namespace UI

''' <summary> Incomer user control </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class pnlIncomer
    Inherits System.Windows.Forms.UserControl

    Implements IDistributionControl
    Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet, VelmeMex.Undo.IDataChanger
    Implements VelmeMex.WindowsForms.ILocalizable
    Implements VelmeMex.WindowsForms.IRaisesGenericEvent
    Implements VelmeMex.WindowsForms.IReceivesActions

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents, so handlers elsewhere in the class can bind with Handles clauses, and
    ''' assigning a new instance to a field moves those handlers to it; each field stays Nothing
    ''' until the designer's setup code assigns it.
    ''' </summary>
    Friend WithEvents Label_IL2 As System.Windows.Forms.Label
    Friend WithEvents Label_IL1 As System.Windows.Forms.Label
    Friend WithEvents CheckManually1 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The SPD group boxes split surge-protection settings into type for the main panel,
    ''' installation, basic data, type for the sub panel, backup protection and optional main-panel
    ''' settings; the Info and Error labels declared with them belong to these groups by name.
    ''' </summary>
    Friend WithEvents GroupSPDTypeMainPanel As System.Windows.Forms.GroupBox
    Friend WithEvents GroupSPDInstallation As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSPDConnectionGreenLed As System.Windows.Forms.Label
    Friend WithEvents GroupSPDBasicData As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSPDIimp As System.Windows.Forms.Label
    Friend WithEvents LabelSPDIimp0 As System.Windows.Forms.Label
    Friend WithEvents LabelSPDImax As System.Windows.Forms.Label
    Friend WithEvents LabelSPDImax0 As System.Windows.Forms.Label
    Friend WithEvents LabelInfoSPDTypeForMainPanel As System.Windows.Forms.Label
    Friend WithEvents LabelErrorSPDTypeForMainPanel As System.Windows.Forms.Label
    Friend WithEvents GroupSPDTypeSubPanel As System.Windows.Forms.GroupBox
    Friend WithEvents LabelErrorSPDTypeForSubPanel As System.Windows.Forms.Label
    Friend WithEvents LabelInfoSPDTypeForSubPanel As System.Windows.Forms.Label
    Friend WithEvents GroupSPDBackupProtection As System.Windows.Forms.GroupBox
    Friend WithEvents LabelErrorSPDConnection As System.Windows.Forms.Label
    Friend WithEvents LabelInfoSPDBackupOCPD As System.Windows.Forms.Label
    Friend WithEvents LabelInfoSPDConnection As System.Windows.Forms.Label
    Friend WithEvents LabelSPDUc As System.Windows.Forms.Label
    Friend WithEvents LabelSPDUp As System.Windows.Forms.Label
    Friend WithEvents LabelVoltageProtectionLevel As System.Windows.Forms.Label
    Friend WithEvents LabelContinuousOperatingVoltage As System.Windows.Forms.Label
    Friend WithEvents LabelInfoDistanceOfSubPanel As System.Windows.Forms.Label
    Friend WithEvents LabelBoundExclamationSubPanel As System.Windows.Forms.Label
    Friend WithEvents GroupSPDOptionalMainPanel As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cbBuildingLocation As System.Windows.Forms.ComboBox
    Friend WithEvents LabelExclamationMainPanel As System.Windows.Forms.Label
    Friend WithEvents LabelBuildingLocation As System.Windows.Forms.Label
    Friend WithEvents LabelBoundInfoSubPanel As System.Windows.Forms.Label
    Friend WithEvents LabelIcomer_Imax As System.Windows.Forms.Label
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelSingleLineNo As System.Windows.Forms.Label
    Friend WithEvents LabelLineNo As System.Windows.Forms.Label
    ''' <summary>
    ''' Holds the line number as typed text, so code reading it has to cope with empty or
    ''' non-numeric input before treating it as a number.
    ''' </summary>
    Friend WithEvents TextSingleLineNoByUser As System.Windows.Forms.TextBox

    ''' <summary>
    ''' These events exist to satisfy the implemented interfaces. Their names and delegate types
    ''' must stay as the interfaces declare them, or the Implements clauses will no longer compile.
    ''' In Visual Basic, RaiseEvent on an event with no listeners does nothing, so callers need no
    ''' null check before raising.
    ''' </summary>
    ''' <summary>
    ''' This declaration ties the control to the undo contract through the DataChanged event.
    ''' Renaming the event or changing its delegate breaks the Implements clause.
    ''' </summary>

#Region " Data "

    ''' <summary>
    ''' Private state shared across the class's methods; it stays Nothing until a node is stored, so
    ''' readers must handle that case.
    ''' </summary>
    Private _LastSelectedNode As DistributionNode
    ''' <summary>
    ''' Also starts as Nothing, so code using it before it is assigned must check for that.
    ''' </summary>
    Private _UserFeeders As Feeders

    ''' <summary>
    ''' Greek-language warnings for the main panel: the first says no surge arrester was set at the
    ''' main panel's incomer, the second advises changing the arrester from type T2 to T1.
    ''' </summary>
    Private Const consWarning1a As String = "Δεν ορίστηκε απαγωγός στην άφιξη του Γενικού Πίνακα"
    Private Const consWarning1b As String = "Αλλάξτε τον απαγωγό από Τύπο Τ2 σε Τ1"
    ''' <summary>
    ''' Sub-panel counterparts of the warnings above, which say no arrester was set at the
    ''' sub-panel's incomer and advise the opposite change, from type T1 to T2.
    ''' </summary>
    Private Const consWarning2a As String = "Δεν ορίστηκε απαγωγός στην άφιξη του υπο-πινακα"
    Private Const consWarning2b As String = "Αλλάξτε τον απαγωγό από Τύπο Τ1 σε Τ2"

#End Region

End Class

End Namespace
