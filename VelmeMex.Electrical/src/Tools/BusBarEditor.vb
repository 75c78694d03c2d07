' Adds bus bar or coupler elements to the main bus bar of the selected Pinakas, records each
' addition as an undoable change and redraws the Pinakas through the Sketcher. SelectedNode must
' be assigned before Action runs, because Action reads _Pinakas.MainBusbar directly. The undo
' Command is built from the change list, a localized description and the undo callback given to
' the constructor, then handed out through the UndoableCommand event.
Imports System.Windows.Forms
Imports VelmeMex.Drawings
Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Actions
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects

Namespace Tools
Public Class BusBarEditor
    Implements ITool

#Region "Declarations"

    ''' <summary>
    ''' Taken once from the control's active document at construction, so it keeps that document
    ''' even if another becomes active later.
    ''' </summary>
    Private WithEvents _Document As vdDocument
    Private WithEvents _ContextMenu As ContextMenuStrip
    Private WithEvents _vd As vdControls.vdFramedControl
    Private _Sketcher As Sketches.Sketcher
    Private _Status As String
    Private _Pinakas As Elements.Pinakas ' Pinakas στον οποίο εργαζόμαστε (για να υπάρχει ελεγχος με τον εαυτό του)
    ''' <summary>
    ''' Reset to the main bus bar of the Pinakas each time SelectedNode is assigned.
    ''' </summary>
    Private _SelectedBusBar As Elements.BusBar
    Private _ElectricalSettings As Settings
    Private _Strings As Dictionary(Of String, String)
    Private _Toolset As Toolset
    Private _UndoAction As Action(Of Object)

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(vd As vdControls.vdFramedControl, Settings As Settings,
                   Strings As Dictionary(Of String, String), ToolSet As Toolset, UndoAction As Action(Of Object), Sketcher As Sketches.Sketcher)
        _vd = vd
        _Document = vd.BaseControl.ActiveDocument
        _Sketcher = Sketcher
        _ElectricalSettings = Settings
        _Strings = Strings
        _Toolset = ToolSet
        _UndoAction = UndoAction
        InitializeContextMenu()
    End Sub

#End Region

    Public Sub Action(cmd As String, arg As Object) Implements ITool.Action
        ' Commands are matched in lowercase, so "AddCoupler" and "addcoupler" behave the same;
        ' commands not listed fall through without effect.
        Select Case cmd.ToLowerInvariant
            Case "addbusbar", "addcoupler"
                ' Defaults to the bus bar description and is replaced for couplers below; the key
                ' must exist in _Strings or the dictionary lookup throws.
                Dim Description As String = _Strings("AddBusBar")
                Dim Changes As New List(Of UndoableChange)
                ' Add change for Undo/Redo commands
                Dim NewBusBar As New Elements.BusBar(_Pinakas.MainBusbar, _ElectricalSettings, cmd.ToLowerInvariant = "addcoupler")
                ' The change is recorded against the MainBusbar element list before the element
                ' itself is added to it.
                Changes.Add(UndoableChange.AddToList(NewBusBar, _Pinakas.MainBusbar.BusBarElements))
                If cmd.ToLowerInvariant = "addcoupler" Then
                    Description = _Strings("AddCoupler")
                End If
                ' Add item to list
                _Pinakas.MainBusbar.BusBarElements.Add(NewBusBar)
                ' Raised only after the list already holds the new element, so listeners see the
                ' updated Pinakas.
                Dim undoCommand As New Command(Changes, Description, _UndoAction)
                RaiseEvent UndoableCommand(undoCommand)
                ' Sketch Pinakas
                _Sketcher.SketchPinakas(_Pinakas)
            Case "deletebusbar"

        End Select
    End Sub

    ''' <summary>
    ''' No Action currently
    ''' </summary>
    Public Sub ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) Implements ITool.ActionDraw
    End Sub

    Public Sub Activate(Node As Elements.DistributionNode, Optional Mode As EditorMode = EditorMode.Create) Implements ITool.Activate

    End Sub

    Public Sub Cancel() Implements ITool.Cancel
    End Sub

    Public Sub MouseDown(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
    End Sub

    Public Sub MouseMove(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseMove
    End Sub

    Public Sub MouseUp(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
    End Sub

    Public ReadOnly Property Name As String Implements ITool.Name
        Get
            ' The tool is identified by its full type name, e.g. "Tools.BusBarEditor" under the
            ' project's root namespace.
            Return Me.GetType.FullName
        End Get
    End Property

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As System.Windows.Forms.Keys) Implements ITool.ProcessKeyStroke
    End Sub

    ''' <summary>
    ''' Get the selected pinakas
    ''' </summary>
    Public Property SelectedNode As Elements.DistributionNode Implements ITool.SelectedNode
        Get
            Return _Pinakas
        End Get
        Set(value As Elements.DistributionNode)
            ' Assigning Nothing throws on the next line, because MainBusbar is read without a
            ' check.
            _Pinakas = value
            _SelectedBusBar = _Pinakas.MainBusbar
        End Set

    End Property

    Public ReadOnly Property Status As String Implements ITool.Status
        Get
            Return _Status
        End Get
    End Property

    Public ReadOnly Property Toolset As Toolset Implements ITool.Toolset
        Get
            Return _Toolset
        End Get
    End Property

    Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
    End Sub

    Private Sub InitializeContextMenu()
        ' The menu starts empty and no items are added in this class.
        _ContextMenu = New ContextMenuStrip()
    End Sub

    Public Event GenericEvent As ITool.GenericEventEventHandler Implements ITool.GenericEvent

    Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand

    Public Event UpdateToolset As ITool.UpdateToolsetEventHandler Implements ITool.UpdateToolset
End Class
End Namespace
