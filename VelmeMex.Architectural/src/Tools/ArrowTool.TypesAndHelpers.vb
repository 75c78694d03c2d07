' Holds the arrow tool's delegates, its interaction states and a set of small helpers. The helpers
' cover bundling a rotation into one undoable command and switching the tool into point-picking
' mode. They also hit-test elements and rooms under the cursor and build ribbon buttons whose icon
' file names come from the button name.
#Region "Imports"

Imports System.Text.RegularExpressions
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.Architectural.Properties
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.vdColors
Imports VelmeMex.Units
Imports VelmeMex.Localization
Imports VelmeMex.Compression
Imports VelmeMex.WindowsForms.ToolSets
Imports VelmeMex.Drawings
Imports VelmeMex.Applications
Imports VelmeMex.Models
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Math
Imports VelmeMex.Math.Util
Imports VelmeMex.Architectural.Projects
Imports VelmeMex.Physics
Imports VelmeMex.WindowsForms.TiInputBoxes
Imports VectorDraw.Serialize
Imports  VectorDraw.Professional.vdObjects

#End Region

Namespace Tools

Partial Public Class ArrowTool

    Implements ITool

#Region "Delegates"

    ''' <summary>
    ''' The ByRef lok and reasons parameters let each handler write back whether the element may be
    ''' deleted and why not.
    ''' </summary>
    Public Delegate Sub CanDeleteElementEventHandler(ByVal element As Element, ByRef lok As Boolean, ByRef reasons As String)
    Public Delegate Sub SketchAsPreviewEventHandler(ByVal selection As List(Of Element))
    ''' <summary>
    ''' arg is ByRef so a handler can return a result to the tool through it.
    ''' </summary>
    Public Delegate Sub GenericEventEventHandler(ByVal cmd As String, ByRef arg As Object)
    ''' <summary>
    ''' Tool is ByRef so a handler can supply the tool matching Toolname.
    ''' </summary>
    Public Delegate Sub GetToolEventHandler(ByVal Toolname As String, ByRef Tool As ITool)

#End Region

#Region "Private"

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' The tool's current mouse interaction state. SetPointInputAcceptor switches between None and
    ''' SelectPoint.
    ''' </summary>
    Private Enum ActionType
        None
        MovingSelected
        MovingGripPoint
        SelectionWindow
        MouseDownOnElement
        MouseDownOnEmptySpace
        MouseDownOnGrip
        MoveForbidden
        MovingUnselected
        SelectPoint
    End Enum

    ''' <summary>
    ''' Describes the reasons why an element can not be modified
    ''' </summary>
    Public Enum NoModifyReasons
        ''' <summary>
        ''' A door can not be modified without its host wall
        ''' </summary>
        DoorsWithoutWalls = 1
        ''' <summary>
        ''' A window can not be modified without its host wall
        ''' </summary>
        WindowsWithoutWalls = 2
        ''' <summary>
        ''' A wall can not be modified without the walls connected to it
        ''' </summary>
        WallsWithoutTheirConnected = 3
    End Enum

#End Region

#Region "Helpers"

    ''' <summary>
    ''' Each selected element's changes from GetRotationChanges go into one ArchElementCommand, so a
    ''' single undo reverts the whole rotation. The description formats the angle with one decimal,
    ''' for example 45 becomes "45.0".
    ''' </summary>
    Private Sub RotateSelection(ByVal parameters As RotationParameters)
        Dim changes As List(Of UndoableChange)
        Dim command As ArchElementCommand
        ' Raising the event with an empty list clears any sketch preview before the rotation is
        ' applied.
        RaiseEvent SketchAsPreview(New List(Of Element))
        changes = New List(Of UndoableChange)
        Dim elementChanges As List(Of UndoableChange)
        For Each e As Element In _Building.ActiveFloor.Selection
            elementChanges = GetRotationChanges(e, parameters)
            changes.AddRange(elementChanges)
        Next
        command = New ArchElementCommand(changes, _Strings.LocalizedString("Rotate_") & CStr(_Building.ActiveFloor.Selection.Count) & _Strings.LocalizedString("ElementsBy") & parameters.Angle.ToString("N1") & _Strings.LocalizedString("SpaceDegrees"))
        RaiseEvent UndoableCommand(command)
    End Sub

    ''' <summary>
    ''' A Nothing acceptor ends point picking and returns the tool to the None state.
    ''' </summary>
    Private Sub SetPointInputAcceptor(ByVal pointType As String, ByVal pointAcceptor As IPointInputAcceptor)
        If pointAcceptor Is Nothing Then
            _currentAction = ActionType.None
        Else
            _currentAction = ActionType.SelectPoint
        End If
        pointInputAcceptor = pointAcceptor
    End Sub

    Private Shared Function IsGroupVisible(ByVal group As RibbonGroup) As Boolean
        Return group.Visible
    End Function

    Private Shared Sub DrawFigure(ByVal actionManager As ActionManager, ByVal f As vdFigure)
        f.Draw(actionManager.Render)
    End Sub

    ''' <summary>
    ''' The 10-pixel tolerance is multiplied by PixelSize, so the hit area stays the same on screen
    ''' at any zoom. AndAlso skips IsPointInside for hidden or locked elements.
    ''' </summary>
    Private Shared Function IsSelectableElementAt(ByVal building As Building, ByVal point As VelmeMex.Geometry.Point, ByVal document As vdDocument, ByVal e As Element) As Boolean
        Return e.IsVisibleInFloor(building.ActiveFloor) AndAlso Not e.Locked AndAlso e.Visible2D AndAlso e.IsPointInside(point, 10.0 * document.ActiveLayOut.PixelSize)
    End Function

    ''' <summary>
    ''' Unlike elements, a room must belong to the active floor itself, and it uses a fixed 0.05
    ''' tolerance in drawing units that does not change with zoom.
    ''' </summary>
    Private Shared Function IsSelectableRoomAt(ByVal building As Building, ByVal point As VelmeMex.Geometry.Point, ByVal room As Room) As Boolean
        Return room.Floor Is building.ActiveFloor AndAlso Not room.Locked AndAlso room.Visible2D AndAlso room.IsPointInside(point, 0.05)
    End Function

    Private Sub AddRibbonButton(ByVal group As RibbonGroup, ByVal n As String)
        ' For "RotateSelection", the replace gives "-Rotate-Selection", Substring(1) gives
        ' "Rotate-Selection", and the result is "rotate-selection". n must start with an uppercase
        ' letter, or its first character is lost. An empty n makes Substring throw.
        Dim iconName As String = Regex.Replace(n, "([A-Z])", "-$1", RegexOptions.Compiled).Trim().Substring(1).ToLowerInvariant()
        ' The same icon path is used for both image arguments, and the caption is looked up in the
        ' localized strings by n.
        group.AddTool(New VelmeMex.WindowsForms.Toolsets.Button(n, "", _Strings.LocalizedString(n), String.Format("architectural\{0}.png", iconName), String.Format("architectural\{0}.png", iconName), VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Normal, "", True, True))
    End Sub

#End Region

End Class
End Namespace
