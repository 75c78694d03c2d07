' Contract for an interactive tool working on a DistributionNode: the host activates or cancels it
' and forwards mouse, key, draw and toolstrip input to it. The tool answers by raising events for
' toolset updates, generic notifications and Commands of the undo system, while SelectedNode,
' Toolset, Status and Name let the host read its state.
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Undo

Namespace Tools
    Public Interface ITool
        ''' <summary>
        ''' Mode is optional and defaults to EditorMode.Create, so a call with only the node starts
        ''' the tool in Create mode.
        ''' </summary>
        Sub Activate(Node As DistributionNode, Optional Mode As EditorMode = EditorMode.Create)
        Sub Cancel()
        'can be used to verify action on toolstrip
        Sub Action(cmd As String, arg As Object)
        Event UpdateToolset(t As Object, DeleteExisting As Boolean)
        'Handling mouse. To add constraint or other handling use parameter cancel parameters
        Event GenericEvent(eventname As String, arg As Object)
        Event UndoableCommand(c As Command)
        Sub ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean)
        ''' <summary>
        ''' Because cancel is ByRef, a value the tool assigns to it is seen by the caller after the
        ''' handler returns.
        ''' </summary>
        Sub MouseMove(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean)
        Sub MouseDown(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean)
        Sub MouseUp(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean)
        'properties
        Property SelectedNode As DistributionNode
        ReadOnly Property Toolset As Toolset
        ReadOnly Property Status As String
        ReadOnly Property Name As String
        'Updating toolset
        Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs)
        'Processing keystrokes
        Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys)
    End Interface
End Namespace
