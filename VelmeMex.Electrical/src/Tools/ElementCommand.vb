' Describes one undoable editing step on the electrical model: it hands its changes and
' description to the base undo command and also carries the editor state around the step. That
' state is the active node, busbar element, busbar selection and material before and after, plus
' flags for which views to reload and whether to recalculate. The four constructors fill different
' subsets of this state, and any property a constructor skips keeps its default until a caller
' assigns it.
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.UI

Namespace Tools
Public Class ElementCommand
    Inherits VelmeMex.Undo.Command


    ''' <summary>
    ''' No constructor sets this, so it stays Nothing unless a caller assigns it after construction.
    ''' </summary>
    Public Property ActiveInterface As IDistributionControl
    Public Property ActiveNodeBeforeExecution As Elements.Base
    Public Property ActiveNodeAfterExecution As Elements.Base
    Public Property ActiveBusbarElementBeforeExecution As BusbarElement
    ''' <summary>
    ''' Only the second and third constructors set this, and they keep the caller's list object
    ''' rather than a copy, so later edits to that list show here.
    ''' </summary>
    Public Property SelectedBusbarElementBeforeExecution As List(Of BusbarElement)
    Public Property ActiveBusbarElementAfterExecution As BusbarElement
    ''' <summary>
    ''' No constructor sets either material property; both stay Nothing unless a caller assigns
    ''' them.
    ''' </summary>
    Public Property ActiveMaterialBeforeExecution As SwitchgearMaterial = Nothing
    Public Property ActiveMaterialAfterExecution As SwitchgearMaterial = Nothing
    ''' <summary>
    ''' Unlike the before-selection, this starts as a fresh empty list for each instance, so it is
    ''' Nothing only if a caller assigns Nothing.
    ''' </summary>
    Public Property SelectedBusBarElementAfterExecution As List(Of BusbarElement) = New List(Of BusbarElement)

    Public Property ReloadPanels As Boolean = False
    ''' <summary>
    ''' No constructor sets this flag or the next one; only ReloadPanels is derived, and only by the
    ''' fourth constructor.
    ''' </summary>
    Public Property ReloadBusBarElements As Boolean = False
    Public Property ReloadMaterials As Boolean = False

    Public Property RecalculatePinakas As Boolean = False

    ''' <summary>
    ''' Leaves every state property at its default; only the changes and description reach the base
    ''' command.
    ''' </summary>
    Public Sub New(ByVal Changes As List(Of VelmeMex.Undo.UndoableChange), Optional ByVal Description As String = "")
        MyBase.New(Changes, Description)
    End Sub
    ''' <summary>
    ''' The three busbar arguments are optional and default to Nothing, so a call with just the two
    ''' nodes leaves busbar state unset.
    ''' </summary>
    Public Sub New(ByVal Changes As List(Of VelmeMex.Undo.UndoableChange), ByVal Description As String,
                   ActiveNodeBeforeExecution As VelmeMex.Electrical.Elements.Base,
                   ActiveNodeAfterExecution As VelmeMex.Electrical.Elements.Base,
                   Optional ActiveBusbarElementBeforeExecution As VelmeMex.Electrical.Elements.BusbarElement = Nothing,
                   Optional SelectedBusbarElementBeforeExecution As List(Of VelmeMex.Electrical.Elements.BusbarElement) = Nothing,
                   Optional ActiveBusbarElementAfterExecution As VelmeMex.Electrical.Elements.BusbarElement = Nothing,
                   Optional ByVal RecalculatePinakas As Boolean = False)
        MyBase.New(Changes, Description)
        Me.ActiveNodeBeforeExecution = ActiveNodeBeforeExecution
        Me.ActiveNodeAfterExecution = ActiveNodeAfterExecution
        Me.ActiveBusbarElementBeforeExecution = ActiveBusbarElementBeforeExecution
        Me.SelectedBusbarElementBeforeExecution = SelectedBusbarElementBeforeExecution
        Me.ActiveBusbarElementAfterExecution = ActiveBusbarElementAfterExecution
        Me.RecalculatePinakas = RecalculatePinakas
    End Sub
    ''' <summary>
    ''' Takes one change instead of a list and calls the matching base overload; here all busbar
    ''' arguments are required, though Nothing may still be passed.
    ''' </summary>
    Public Sub New(ByVal Change As VelmeMex.Undo.UndoableChange, ByVal Description As String,
                   ActiveNodeBeforeExecution As VelmeMex.Electrical.Elements.Base,
                   ActiveNodeAfterExecution As VelmeMex.Electrical.Elements.Base,
                   ActiveBusbarElementBeforeExecution As VelmeMex.Electrical.Elements.BusbarElement,
                   SelectedBusbarElementBeforeExecution As List(Of VelmeMex.Electrical.Elements.BusbarElement),
                   ActiveBusbarElementAfterExecution As VelmeMex.Electrical.Elements.BusbarElement,
                   Optional ByVal RecalculatePinakas As Boolean = False)
        MyBase.New(Change, Description)
        Me.ActiveNodeBeforeExecution = ActiveNodeBeforeExecution
        Me.ActiveNodeAfterExecution = ActiveNodeAfterExecution
        Me.ActiveBusbarElementBeforeExecution = ActiveBusbarElementBeforeExecution
        Me.SelectedBusbarElementBeforeExecution = SelectedBusbarElementBeforeExecution
        Me.ActiveBusbarElementAfterExecution = ActiveBusbarElementAfterExecution
        Me.RecalculatePinakas = RecalculatePinakas
    End Sub

    ''' <summary>
    ''' The form the cable dialogs use: the node active before and after, the element active
    ''' before (ActiveBusbarElement) and after, the distribution nodes whose tree must be rebuilt
    ''' (Nothing for none, which leaves ReloadPanels False) and whether the user is asked before
    ''' the step runs.
    ''' </summary>
    Public Sub New(ByVal Changes As List(Of VelmeMex.Undo.UndoableChange), ByVal Description As String,
                   ExecuteBeforeNode As VelmeMex.Electrical.Elements.Base,
                   executeAfterNode As VelmeMex.Electrical.Elements.Base,
                   executeAfterBusbarElement As VelmeMex.Electrical.Elements.BusbarElement,
                   LoadDistributionNodes As List(Of VelmeMex.Electrical.Elements.DistributionNode),
                   ActiveBusbarElement As VelmeMex.Electrical.Elements.BusbarElement,
                   AskUser As Boolean)
        MyBase.New(Changes, Description)
        Me.ActiveNodeBeforeExecution = ExecuteBeforeNode
        Me.ActiveNodeAfterExecution = executeAfterNode
        ' The argument order is easy to swap: the fifth argument is the element active after the
        ' step and the seventh is the one active before.
        Me.ActiveBusbarElementBeforeExecution = ActiveBusbarElement
        Me.ActiveBusbarElementAfterExecution = executeAfterBusbarElement
        Me.DistributionNodesToLoad = LoadDistributionNodes
        ' An empty list also leaves the flag False. For example, two nodes give True, while an
        ' empty list gives False even though DistributionNodesToLoad still holds that empty list.
        Me.ReloadPanels = LoadDistributionNodes IsNot Nothing AndAlso LoadDistributionNodes.Count > 0
        Me.AskUser = AskUser
    End Sub

    ''' <summary>The distribution nodes whose tree entries the step rebuilds; Nothing for none.</summary>
    Public Property DistributionNodesToLoad As List(Of VelmeMex.Electrical.Elements.DistributionNode)
    ''' <summary>True when the user confirms the step before it runs.</summary>
    Public Property AskUser As Boolean = False


End Class

End Namespace
