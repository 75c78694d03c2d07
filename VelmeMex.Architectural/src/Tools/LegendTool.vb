' Lets the user place one legend on the active floor. The derived class supplies the figures at
' scale 1 with the top-left corner at the origin. ActionDraw scales those figures by Scale and
' moves them to the cursor to preview the legend. A left click in MouseUp asks the derived class
' for the element at that point, names it, and raises it as an undoable add command. The tool then
' deactivates, so each activation places at most one legend. A right click or a bare Escape ends
' the tool without adding anything.
Imports System.Windows.Forms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Toolsets
Imports vdApp = VectorDraw.Professional.Actions
Imports vdo = VectorDraw.Professional.vdObjects
Imports vdp = VectorDraw.Professional.vdPrimaries

Namespace Tools
''' <summary>
''' Places a legend (a titled table, e.g. the symbols legend of the electrical model) on the
''' active floor: the legend follows the cursor with its top-left corner, and a left click adds it
''' and ends the tool. A derived tool says which legend it makes and how it looks.
''' </summary>
Public MustInherit Class LegendTool
    Implements ITool

    Protected _vd As vdControls.vdFramedControl
    Protected document As vdo.vdDocument
    Protected _Building As Building
    Protected _StatusLabel As System.Windows.Forms.Label
    Protected _language As String
    Private _Toolset As Toolset
    Private _Active As Boolean

    ''' <summary>
    ''' Scale at which the new legend is drawn.
    ''' </summary>
    Public Property Scale As Double = 1

    Public Sub New(vd As vdControls.vdFramedControl, building As Building, statusLabel As System.Windows.Forms.Label, language As String)
        _vd = vd
        ' The null-conditional chain leaves document as Nothing when no control is given;
        ' SetDocument can supply it later.
        document = vd?.BaseControl?.ActiveDocument
        _Building = building
        _StatusLabel = statusLabel
        _language = language
        _Toolset = New Toolset("FloorEditor")
        _Toolset.Ribbon.Tabs.Add(New RibbonTab("TabModel", "Model", "", True))
    End Sub

    ''' <summary>
    ''' The figures of the legend with its top-left corner at the origin and scale 1.
    ''' </summary>
    Public MustOverride Function GetLegendFigures() As List(Of vdp.vdFigure)

    ''' <summary>
    ''' The legend element the click adds, at the clicked point.
    ''' </summary>
    Protected MustOverride Function GetNewLegendElement(point As Point, scale As Double, floor As Floor) As Legend

    ''' <summary>
    ''' Moving a legend moves its top-left corner by the displacement FromPoint → ToPoint.
    ''' </summary>
    Public Shared Function GetMoveChanges(FromPoint As aPoint, ToPoint As aPoint, legend As Legend) As List(Of UndoableChange)
        Dim changes As New List(Of UndoableChange)
        Dim topLeft As New Point(legend.TopLeft)
        topLeft.Displace(New Geometry.Line(FromPoint, ToPoint))
        ' The change records the new corner and the current one, so undoing the move restores the
        ' legend's previous TopLeft.
        changes.Add(New UndoableChange(legend, NameOf(legend.TopLeft), topLeft, legend.TopLeft))
        Return changes
    End Function

#Region "ITool"

    Public Event Deactivate As ITool.DeactivateEventHandler Implements ITool.Deactivate
    Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand
    Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset

    Public Overridable ReadOnly Property Name As String Implements ITool.Name
        Get
            Return "LegendTool"
        End Get
    End Property

    Public ReadOnly Property Toolset As Toolset Implements ITool.Toolset
        Get
            Return _Toolset
        End Get
    End Property

    Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
        Get
            ' Always a new, empty list, so the tool handles no named commands.
            Return New List(Of String)
        End Get
    End Property

    Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
        Get
            Return GetType(Legend)
        End Get
    End Property

    Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements ITool.Activate
        ' Activation arguments are ignored; the flag only turns the preview on.
        _Active = True
    End Sub

    Public Sub Reset() Implements ITool.Reset
        _Active = False
    End Sub

    Public Sub DeactivateTool() Implements ITool.DeactivateTool
        Reset()
        ' The redraw clears the last preview drawn at the cursor.
        document?.Redraw(True)
        RaiseEvent Deactivate(Nothing)
    End Sub

    Public Sub Action(cmd As String, arg As Object) Implements ITool.Action
    End Sub

    ''' <summary>
    ''' The legend drawn at the cursor, its top-left corner on the cursor.
    ''' </summary>
    Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
        ' Inactive or in the middle of a pan or zoom, no preview is drawn; under unit tests the
        ' view-action check also consumes the simulated flag.
        If Not _Active OrElse Util.IsInViewAction(document) Then Return ActionDrawResult.Empty
        Dim cp = GetCurrentPoint()
        If cp Is Nothing Then Return ActionDrawResult.Empty
        If _StatusLabel IsNot Nothing Then _StatusLabel.Text = cp.ToString
        Dim figures = GetLegendFigures()
        Dim m As New VectorDraw.Geometry.Matrix
        ' Scaling first, about the origin where the top-left corner sits, then translating to the
        ' cursor keeps that corner on the cursor whatever the scale. For example, with Scale 2 and
        ' the cursor at (10,5), the figure point (1,-1) becomes (2,-2) and then (12,3).
        m.ScaleMatrix(Scale, Scale, 1)
        m.TranslateMatrix(cp.X, cp.Y, 0)
        For Each f In figures
            f.Transformby(m)
        Next
        ' Under unit tests nothing is rendered, but the transformed figures are still returned so
        ' a test can inspect them.
        If Not UnitTestsUtil.InUnitTests AndAlso TypeOf action Is VectorDraw.Actions.BaseAction Then
            For Each f In figures
                f.Draw(DirectCast(action, VectorDraw.Actions.BaseAction).Render)
            Next
        End If
        Return New ActionDrawResult(figures, "", Nothing)
    End Function

    Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
    End Sub

    ''' <summary>
    ''' A left click adds the legend at the cursor and ends the tool; a right click ends it.
    ''' </summary>
    Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
        ' The mouse-up that ends a pan or zoom must not place a legend.
        If Util.IsInViewAction(document) Then Return
        If e.Button = MouseButtons.Right Then
            DeactivateTool()
            Return
        End If
        If e.Button <> MouseButtons.Left Then Return
        Dim cp = GetCurrentPoint()
        If cp Is Nothing Then Return
        Dim legend = GetNewLegendElement(New Point(cp), Scale, _Building.ActiveFloor)
        ' The name is the tool name without "Tool" plus one more than the count of elements of the
        ' legend's type. For example, a tool named "SymbolsLegendTool" on a building that already
        ' holds 2 such legends gives "SymbolsLegend_3".
        legend.Name = Name.Replace("Tool", "") & "_" & (_Building.CountElements(legend.GetType) + 1)
        Dim changes As New List(Of UndoableChange) From {UndoableChange.AddToList(legend, _Building.Elements, Nothing, "", -1)}
        ' The add goes through the undo system as a command rather than straight into Elements, so
        ' it can be undone.
        RaiseEvent UndoableCommand(New AddElementsCommand(changes, legend.Name))
        DeactivateTool()
    End Sub

    Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave
    End Sub

    Public Sub UpdateMyToolset(toolKey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
    End Sub

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, keyCode As Keys) Implements ITool.ProcessKeyStroke
        ' Escape with any modifier held is left to other handlers.
        If Not (lAlt Or lCtrl Or lShift) AndAlso keyCode = Keys.Escape Then DeactivateTool()
    End Sub

    Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures
    End Sub

    Public Sub InitializePropertyGrid(proGrid As WindowsForms.XPropertyGrid, selection As List(Of Element)) Implements ITool.InitializePropertyGrid
        ' Only the legend's Title and Scale are offered for editing.
        proGrid.Initialize(New List(Of String) From {"Title", "Scale"}, True, False)
    End Sub

    Public Sub PrefilterCommand(cmd As Command) Implements ITool.PrefilterCommand
    End Sub

    Public Sub SetDocument(document As vdo.vdDocument) Implements ITool.SetDocument
        ' Later previews and clicks read the cursor from this document.
        Me.document = document
    End Sub

#End Region

    Private Function GetCurrentPoint() As aPoint
        ' A point exists only while the document's active action is an ActionManager; otherwise
        ' the preview and the click both do nothing.
        Dim manager = TryCast(document?.ActiveLayOut?.ActiveAction, vdApp.ActionManager)
        If manager Is Nothing Then Return Nothing
        ' OrthoPoint is used, so the ortho constraint of the drawing applies to where the legend
        ' goes.
        Return New aPoint(manager.OrthoPoint, _Building.LengthUnit)
    End Function
End Class
End Namespace
