' Lets the user place dimension elements on the active floor of a building drawn in VectorDraw.
' Each left click adds a point to _Points through GetCurrentPoint, which applies object,
' wall-face, snapper, grid, ruler and ortho snapping. The third point fixes the measure-line
' offset, and AddDimension then raises an undoable add command. On each mouse move, ActionDraw
' asks GetActionDrawFigures for preview figures that match how many points are collected. Activate
' must run before any mouse input, because it fetches the snapper and caches the walls. Shared
' helpers build previews and undoable changes for moving or editing an existing dimension and for
' its property grid.
Imports VectorDraw.Professional.ActionCollection
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.ConstantParams
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Dialogs
Imports VectorDraw.Render

Imports VelmeMex.Drawings
Imports VelmeMex.Undo
Imports VelmeMex.Localization
Imports VelmeMex.Localization.DirectorySettings
Imports VelmeMex.Localization.Strings
Imports VelmeMex.Localization.ResourceFiles
Imports VelmeMex.Geometry
Imports VelmeMex.Math.Util
Imports VelmeMex.Imaging
Imports VelmeMex.Imaging.Utils
Imports VelmeMex.StringFunctions
Imports VelmeMex.Debugging.DrawingViewer
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Sketches.ActionDrawFigures
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Commands.DrawingActionCommands
Imports VelmeMex.Units
Imports VelmeMex.DataTypes
Imports VelmeMex.Reflection
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.TSystem

Namespace Tools
Class DimensionTool
    Implements ITool
#Region "DECLARATIONS"
    ''' <summary>
    ''' Raised by AddDimension with the add command, so the host executes the creation and can undo
    ''' it; the tool never adds the element itself.
    ''' </summary>
    Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand

    Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset

    ''' <summary>
    ''' Raised with Nothing by DeactivateTool, after the points are cleared and the document
    ''' redrawn.
    ''' </summary>
    Public Event Deactivate As ITool.DeactivateEventHandler Implements ITool.Deactivate

    Private _language As String

    Private _MouseCursor As CursorType = VelmeMex.Drawings.CursorType.LeftPointer

    Private _StatusLabel As System.Windows.Forms.Label

    Private document As vdDocument

    Private _vd As vdControls.vdFramedControl
    ''' <summary>
    ''' Walls of the active floor, cached by Activate and ResetTool. GetCurrentPoint reads them only
    ''' for the first point, to detect a click on a wall face.
    ''' </summary>
    Private _Walls As List(Of Wall)
    ''' <summary>
    ''' Points collected for the dimension being built. It holds 0 to 2 points between clicks and is
    ''' cleared once a third arrives, because AddDimension consumes exactly three.
    ''' </summary>
    Private _Points As List(Of aPoint)

    Private _Building As Building


    ''' <summary>
    ''' Dimension most recently added, or the single selected dimension that ResetTool adopts. It is
    ''' cleared when the building no longer contains it.
    ''' </summary>
    Private _LastAddedDimension As Dimension

    Private _ContextMenu As System.Windows.Forms.ContextMenuStrip
    Private _CMArrow As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Set when the right-click menu is shown, so the next mouse-up, which dismisses the menu, is
    ''' swallowed instead of adding a point.
    ''' </summary>
    Private _ContextMenuIsVisible As Boolean

    ''' <summary>
    ''' Shared by every instance, yet each constructor reassigns it from its own language, so the
    ''' most recently built tool decides the strings for all.
    ''' </summary>
    Private Shared _Strings As LocalizedStrings

    Private _Toolset As Toolsets.Toolset

    ''' <summary>
    ''' Obtained in Activate from extraTools. GetCurrentPoint calls it on every mouse move, so a
    ''' tool used before activation has no snapper.
    ''' </summary>
    Private snapper As VelmeMex.Architectural.Snaps.PointSnapper


    Private extraTools As IEditingTools
#End Region

#Region "CONSTRUCTOR"
    Public Sub New(ByVal vd As vdControls.vdFramedControl, ByVal building As Building, ByVal StatusLabel As System.Windows.Forms.Label, ByVal language As String, extraTools As IEditingTools)
        Me._language = language
        Me._Building = building
        Me._vd = vd

        Me.document = vd.BaseControl.ActiveDocument
        Me._Points = New List(Of aPoint)

        Me._StatusLabel = StatusLabel


        ' Must be loaded before InitializeToolset and InitializeContextMenu, which both read
        ' localized captions from it.
        _Strings = New LocalizedStrings("Architectural\DimensionTool_" & _language)

        Me.extraTools = extraTools

        InitializeToolset()

        InitializeContextMenu()
    End Sub
#End Region

#Region "ITOOL"
    Public Sub Activate(Optional ByVal Args As Object = Nothing) Implements ITool.Activate
        ' The snapper is fetched for the document current at activation; SetDocument later changes
        ' the document but not this snapper.
        Me.snapper = extraTools.Action("GetDefaultSnapper", document)

        ' Forgets any previous dimension, so the properties and toolset no longer target an
        ' element from an earlier session.
        Me.LastAddedDimension = Nothing
        Me._StatusLabel.Text = _Strings("CreateNewDimension")
        Me.SetCursor(VelmeMex.Drawings.CursorType.Cross)
        ' Only the stored field is reset; the visible cursor was just set to Cross, and
        ' GetActionDrawFigures changes it as the pointer moves.
        Me._MouseCursor = VelmeMex.Drawings.CursorType.LeftPointer
        Me._Points.Clear()
        ' Walls are cached here for the wall-face test in GetCurrentPoint. ResetTool also
        ' reloads them.
        Me._Walls = _Building.GetWalls(_Building.ActiveFloor)

    End Sub

    Public Sub DeactivateTool() Implements ITool.DeactivateTool
        ' ResetTool runs before the redraw, so the redraw no longer shows preview figures built
        ' from collected points.
        ResetTool()
        RedrawDocument()

        RaiseEvent Deactivate(Nothing)
    End Sub

    Private Sub RedrawDocument()
        document.Redraw(True)
    End Sub

    ''' <summary>
    ''' Unlike ResetTool, this keeps the cached wall list and does not adopt a selected dimension.
    ''' It only clears points, status text and cursor.
    ''' </summary>
    Public Sub Reset() Implements ITool.Reset
        LastAddedDimension = Nothing
        Me._StatusLabel.Text = _Strings("CreateNewDimension")
        Me.SetCursor(VelmeMex.Drawings.CursorType.Cross)
        Me._Points.Clear()
    End Sub

#End Region

    Private Sub InitializeToolset()
        Me._Toolset = New Toolsets.Toolset("DimensionTool")

        'DIMENSION TAB
        Dim tab As New Toolsets.RibbonTab("TabModel", "Model", "", True)
        Me._Toolset.Ribbon.Tabs.Add(tab)

        'DIMENSION GROUP
        Dim groupDimension As New Toolsets.RibbonGroup("GroupDimension", _Strings("Dimension"))
        tab.Groups.Add(groupDimension)

        ' Bound by name to the TextHeight property of a "Dimension" binding object, so the toolset
        ' framework moves values between the control and that object.
        Dim TextHeightNum As New VelmeMex.WindowsForms.Toolsets.NumericUpDown("DimensionTextHeight", "", 0.1D, 0.05D, 5D, 0.05D, 50, HorizontalAlignment.Right, 2, "", "Drawings\text_height_16.png")
        TextHeightNum.BindingObjectName = "Dimension"
        TextHeightNum.BindingProperty = "TextHeight"
        TextHeightNum.ButtonGroup = "Text"
        groupDimension.AddTool(TextHeightNum)

        ' Bound the same way to the Color property, shown with orange at first.
        Dim DimensionColor As New VelmeMex.WindowsForms.Toolsets.PopupColorPicker("DimensionColor", "", _Strings("Color"), "Levels\floor_color_16.png", "Levels\floor_color_16.png", "", Color.Orange)
        DimensionColor.BindingObjectName = "Dimension"
        DimensionColor.BindingProperty = "Color"
        DimensionColor.ButtonGroup = "Color"
        groupDimension.AddTool(DimensionColor)

    End Sub


    ''' <summary>
    ''' True while Util.IsInViewAction reports a view action on the document; mouse-up and preview
    ''' work are skipped then, so those gestures never add points.
    ''' </summary>
    Private ReadOnly Property ViewAction As Boolean
        Get
            Return Util.IsInViewAction(document)
        End Get
    End Property

#Region "Properties"
    ReadOnly Property Name As String Implements ITool.Name
        Get
            Return "DimensionTool"
        End Get
    End Property

    Property LastAddedDimension As Dimension
        Get
            Return _LastAddedDimension
        End Get
        Set(value As Dimension)
            _LastAddedDimension = value
        End Set
    End Property

    ReadOnly Property Toolset As Toolsets.Toolset Implements ITool.Toolset
        Get
            Return _Toolset
        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh toolset holding only an empty Model tab, separate from the creation toolset
    ''' kept in _Toolset.
    ''' </summary>
    Public Function SelectedDimensionToolset(ByVal d As Dimension) As Toolsets.Toolset
        Dim DimensionToolset As New Toolsets.Toolset("DimensionEditor")
        'DIMENSION TAB
        Dim tab As New Toolsets.RibbonTab("TabModel", "Model", "", True)
        DimensionToolset.Ribbon.Tabs.Add(tab)

        Return DimensionToolset
    End Function

    Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
        ' Forwards the state change to the creation toolset built in InitializeToolset.
        Toolset.UpdateToolState(toolkey, e)
    End Sub

    Public Sub Action(cmd As String, arg As Object) Implements ITool.Action
        ' Commands are matched case-insensitively; unknown commands and the before-undo and
        ' before-redo notifications do nothing.
        Dim lcml As String = cmd.ToLowerInvariant
        Select Case lcml
            Case "beforeundo"

            Case "afterundo"
                ' After undo or redo the building may have changed under the tool, so points are
                ' dropped and walls reloaded; ResetTool also forgets a dimension that undo
                ' removed.
                ResetTool()
            Case "beforeredo"

            Case "afterredo"
                ResetTool()
            Case "floorchanged"
                ResetTool()
                ' The first tab is the Model tab added in InitializeToolset, so the host refreshes
                ' the ribbon for the new floor.
                RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
        End Select

    End Sub

#End Region

#Region "METHODS"

    ''' <summary>
    ''' Builds the undoable changes that join wall w to walls found under its end points. A wall
    ''' under FromPoint is linked only when its ConnectedTo is empty and the point type lies on the
    ''' side chosen by PointsMode. For example, Left mode accepts WallLeftFromPoint or
    ''' WallLeftToPoint. The ToPoint half mirrors this using ConnectedFrom.
    ''' </summary>
    Private Shared Function GetConnectionChanges(ByVal FromPoint As aPoint, ByVal ToPoint As aPoint, ByVal w As Wall, ByVal PointsMode As Wall.PointModes) As List(Of UndoableChange)
        Dim retval As New List(Of UndoableChange)

        'CONNECTIONS
        'u vezu sa FromPoint
        Dim FromWall As Wall
        Dim SetConnectedTo As Boolean
        If Not FromPoint.TopMostElement Is Nothing AndAlso TypeOf FromPoint.TopMostElement Is Wall Then
            FromWall = DirectCast(FromPoint.TopMostElement, Wall)
            SetConnectedTo = False
            If FromWall.ConnectedTo Is Nothing Then
                Select Case PointsMode
                    Case Wall.PointModes.Left
                        If FromPoint.Type = aPoint.PointType.WallLeftFromPoint OrElse FromPoint.Type = aPoint.PointType.WallLeftToPoint Then
                            SetConnectedTo = True
                        End If
                    Case Wall.PointModes.Right
                        If FromPoint.Type = aPoint.PointType.WallRightFromPoint OrElse FromPoint.Type = aPoint.PointType.WallRightToPoint Then
                            SetConnectedTo = True
                        End If
                    Case Wall.PointModes.Middle
                        If FromPoint.Type = aPoint.PointType.WallMiddleFromPoint OrElse FromPoint.Type = aPoint.PointType.WallMiddleToPoint Then
                            SetConnectedTo = True
                        End If
                End Select
            End If
            If SetConnectedTo Then
                ' w itself is updated directly, while the matching change on FromWall is returned
                ' as an UndoableChange with Nothing as its old value.
                w.ConnectedFrom = FromWall
                retval.Add(New UndoableChange(FromWall, "ConnectedTo", w, Nothing, ""))
            End If
        End If

        'u vezu sa ToPoint
        Dim ToWall As Wall
        Dim SetConnectedFrom As Boolean
        If Not ToPoint.TopMostElement Is Nothing AndAlso TypeOf ToPoint.TopMostElement Is Wall Then
            ToWall = DirectCast(ToPoint.TopMostElement, Wall)
            SetConnectedFrom = False
            If ToWall.ConnectedFrom Is Nothing Then
                Select Case PointsMode
                    Case Wall.PointModes.Left
                        If ToPoint.Type = aPoint.PointType.WallLeftFromPoint OrElse ToPoint.Type = aPoint.PointType.WallLeftToPoint Then
                            SetConnectedFrom = True
                        End If
                    Case Wall.PointModes.Right
                        If ToPoint.Type = aPoint.PointType.WallRightFromPoint OrElse ToPoint.Type = aPoint.PointType.WallRightToPoint Then
                            SetConnectedFrom = True
                        End If
                    Case Wall.PointModes.Middle
                        If ToPoint.Type = aPoint.PointType.WallMiddleFromPoint OrElse ToPoint.Type = aPoint.PointType.WallMiddleToPoint Then
                            SetConnectedFrom = True
                        End If
                End Select
            End If
            If SetConnectedFrom Then
                ' Mirror of the FromPoint case: w points forward to ToWall, and ToWall's
                ' ConnectedFrom change is recorded for undo.
                w.ConnectedTo = ToWall
                retval.Add(New UndoableChange(ToWall, "ConnectedFrom", w, Nothing, ""))
            End If
        End If

        Return retval
    End Function

    Private Sub AddDimension()
        ' _Points(0) and _Points(1) are the measured end points; _Points(2) only gives the offset
        ' of the measure line.
        Dim swnOrthoBaseLine As New Line(_Points(0), _Points(1), "")

        ' The base line is extended by a large amount before projecting, so a third point beyond
        ' either end still projects onto the line. If no projection exists, no dimension is added.
        Dim swnProjectedPoint As Point = _Points(2).GetProjection(swnOrthoBaseLine.GetExtended(999999), False)
        If swnProjectedPoint Is Nothing Then Return

        Dim swnDistance As Double = _Points(2).Distance2D(swnProjectedPoint)
        ' The offset is signed: positive when the third point lies left of the line from the first
        ' to the second point, negative otherwise. For example, a point 0.4 units right of the
        ' base line gives -0.4.
        If Not swnOrthoBaseLine.IsOnTheLeft(_Points(2)) Then swnDistance = -swnDistance

        ' A fixed 0.1 m expressed in the building's length unit, so it is 10 when the building
        ' measures in centimetres.
        Dim swnArrowLength As Double = UnitConverter.Convert(0.1, Global.VelmeMex.Units.Length.meter, _Building.LengthUnit)

        ' The name is the localized prefix plus one more than the current count of Dimension
        ' elements, so with 4 dimensions present the new one gets suffix 5. Deleting dimensions
        ' can therefore repeat a name.
        LastAddedDimension = New Dimension(_Strings("DimensionS") & CStr(_Building.CountElements(GetType(Dimension)) + 1), _Building.ActiveFloor, _Points(0), _Points(1), swnDistance, Color.Gray, "", 3, swnArrowLength, True)
        ' The element is added to the building list only through this command, so undo removes it
        ' again.
        RaiseEvent UndoableCommand(New AddElementsCommand(UndoableChange.AddToList(LastAddedDimension, _Building.Elements), _Strings("CreateNewDimension")))
    End Sub

    ''' <summary>
    ''' Brings the tool back to its starting state and keeps LastAddedDimension consistent with the
    ''' building.
    ''' </summary>
    Private Sub ResetTool()
        _Points.Clear()
        Me._Walls = _Building.GetWalls(_Building.ActiveFloor)
        If Not LastAddedDimension Is Nothing Then
            ' A dimension removed by undo or deletion is forgotten, so it is not treated as still
            ' present.
            If Not _Building.Contains(LastAddedDimension) Then LastAddedDimension = Nothing
        End If
        If _Building.ActiveFloor.Selection.Count = 1 Then
            ' When exactly one element is selected and it is a dimension, it becomes
            ' LastAddedDimension, so later work targets the user's selection.
            If TypeOf _Building.ActiveFloor.Selection(0) Is Dimension Then LastAddedDimension = _Building.ActiveFloor.Selection(0)
        End If

    End Sub


#Region "MOUSE EVENTS"

    ''' <summary>
    ''' Right-button handling happens on mouse-up instead, so this handler makes no change.
    ''' </summary>
    Public Sub MouseDown(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
        End If

    End Sub

    Public Sub MouseUp(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
        'If the user clicks left we must add a point in the point array
        'If the user clicks right the context menu is shown
        If _ContextMenuIsVisible Then
            _ContextMenuIsVisible = False
            Return
        End If
        If e.Button = MouseButtons.Right Then
            _ContextMenuIsVisible = True
            ' The menu opens at the screen cursor position; MouseDown does not react to the right
            ' button.
            _ContextMenu.Show(System.Windows.Forms.Cursor.Position)
        ElseIf e.Button = MouseButtons.Left Then
            ' During a view action the click belongs to that action and adds no point.
            If ViewAction Then Return
            Dim act As ActionManager = document.ActiveLayOut.ActiveAction
            Dim pt As aPoint = GetCurrentPoint(act)
            ' A wall-face hit can only come from GetCurrentPoint while no points exist. Both ends
            ' of that wall face are added at once, so the next click already supplies the offset
            ' point.
            If Not pt.OnWallLine = "" Then
                _Points.Add(New aPoint(pt.WallLine.FromPoint, pt.TopMostElement))
                _Points.Add(New aPoint(pt.WallLine.ToPoint, pt.TopMostElement))
            Else
                _Points.Add(pt)
            End If


            ' The third point completes the dimension. Points are cleared even when AddDimension
            ' returns early because the projection failed.
            If _Points.Count = 3 Then
                AddDimension()

                _Points.Clear()

            ElseIf _Points.Count = 2 Then
                ' Redraws once the base line is complete, so the display no longer shows the
                ' two-point preview from the last move.
                RedrawDocument()
            End If

        End If
    End Sub

#End Region

    Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
        'In this method we can draw stuff to the user or use renderer and manipulate as we want
        'AVOID to change anything of the document or the building eg with commands, everything must be read only
        If ViewAction Then Return New ActionDrawResult
        Dim actionManager As ActionManager = action

        ' The same point logic as a click is used, so the preview shows exactly where the next
        ' click would land.
        Dim pt As aPoint = GetCurrentPoint(actionManager)


        Dim RetVal As New ActionDrawResult
        RetVal.Figures = GetActionDrawFigures(pt)

        ' Under unit tests the figures are returned without rendering, so tests can inspect them
        ' with no render context.
        If UnitTestsUtil.InUnitTests Then
            Return RetVal
        End If

        For Each f In RetVal.Figures
            f.Draw(actionManager.Render)
        Next

        Return RetVal
    End Function

    ''' <summary>
    ''' Keeps every point strictly closer than offset to o, then sorts by aPoint.TypeComparer. The
    ''' caller's first element is therefore the one the comparer ranks first, not necessarily the
    ''' nearest.
    ''' </summary>
    Private Function GetClosePoints(ByVal l As List(Of aPoint), ByVal o As aPoint, ByVal offset As Double) As List(Of aPoint)
        Dim retval As New List(Of aPoint)
        For Each ptItem In l
            If ptItem.Distance2D(o) < offset Then
                retval.Add(ptItem)
            End If
        Next

        retval.Sort(New aPoint.TypeComparer)
        Return retval
    End Function


    ''' <summary>
    ''' Resolves the mouse position into a point in this order: object snap points, wall faces for
    ''' the first point only, the snapper, then grid, rulers and ortho. Each earlier match returns
    ''' at once and skips the later steps.
    ''' </summary>
    Public Function GetCurrentPoint(act As VectorDraw.Actions.BaseAction) As aPoint
        Dim tPoint As aPoint = New aPoint(act.OrthoPoint, _Building.LengthUnit)

        ' Turns a pixel threshold into drawing units; with 10 pixels and a pixel size of 0.02 the
        ' search radius is 0.2.
        Dim offset As Double = _Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize

        If _Building.SnapSettings.SnapToObjects Then
            Dim lRetPoint As List(Of aPoint) = GetClosePoints(_Building.ActiveFloor.GetSnapPoints, tPoint, offset)
            If lRetPoint.Count > 0 Then
                ' The best snap point returned by GetClosePoints wins over every later snap rule.
                Return lRetPoint(0)
                'If we are making new Measure Line we don't allow points which are not inside wall. We shouldn't give the opportunity of creating a measureline in a space.
            ElseIf _Points.Count = 0 Then
                For Each w As Wall In _Walls
                    ' The box test uses a tolerance of 5. A point counts as on a face when its
                    ' projection onto the wall's left or right line is within 0.05, and the left
                    ' face is tried first.
                    If w.BoundingBox.IsPointInside(tPoint, 5) Then
                        Dim p As Point = tPoint.GetProjection(w.LeftLine)
                        If Not p Is Nothing AndAlso p.Distance2D(tPoint) < 0.05 Then tPoint.OnWallLine = "left" : tPoint.WallLine = w.LeftLine : Return tPoint
                        p = tPoint.GetProjection(w.RightLine)
                        If Not p Is Nothing AndAlso p.Distance2D(tPoint) < 0.05 Then tPoint.OnWallLine = "right" : tPoint.WallLine = w.RightLine : Return tPoint
                    End If
                Next
            End If
        End If

        ' Keeps the raw position, before grid, ruler or ortho snapping changes X and Y.
        tPoint.UnsnappedPoint = New VelmeMex.Geometry.Point(tPoint.X, tPoint.Y)

        Dim additionalfigures As List(Of vdFigure)
        Dim vdrwpoint = snapper.Go(Nothing)
        Dim tsPoint As Geometry.Point = vdrwpoint
        ' A SnappedPoint from the snapper replaces the point; its snap figures travel with it for
        ' the preview. The new point has no top-most element.
        If TypeOf (tsPoint) Is VelmeMex.Architectural.Snaps.SnappedPoint Then
            additionalfigures = DirectCast(tsPoint, VelmeMex.Architectural.Snaps.SnappedPoint).SnapFigures
            tPoint = New aPoint(tsPoint, Nothing)
            tPoint.AdditionalFigures = additionalfigures
            Return tPoint
        End If

        'Snap To Grid
        If _Building.SnapSettings.SnapToGrid Then
            tPoint.SnapToGrid(_Building.SnapSettings.GridStep)
        End If

        'Snap to rulers
        If _Building.SnapSettings.SnapToRulers AndAlso _Points.Any Then
            ' Ruler snapping aligns to an axis through the last collected point, within 15 pixels
            ' in drawing units.
            tPoint.SnapToOrthoAxis(_Points.Last, document.ActiveLayOut.PixelSize * 15)
        End If

        'Ortho ( Along same axes - x,y )
        If _Building.SnapSettings.Ortho AndAlso _Points.Any Then
            ' Ortho runs last, so its alignment with the last point overrides grid and ruler
            ' adjustments.
            tPoint.OrthoWith(_Points.Last)
        End If

        Return tPoint
    End Function

    Private Sub SetCursor(Cursor As CursorType)
        _vd.SetCursor(Cursor)
    End Sub

    ''' <summary>
    ''' Builds the preview figures for the current point and, as a side effect, updates the status
    ''' label and cursor. The figures differ by how many points are collected: none, the first point
    ''' only, or a complete base line.
    ''' </summary>
    Private Function GetActionDrawFigures(ByVal pt As aPoint) As List(Of vdFigure)
        Dim retval As New List(Of vdFigure)

        _StatusLabel.Text = pt.Description(, False)
        'If we are on a grip, Ortho and SnapToOrthoAxis if there are any, arn't really important because the user was able to drag exactly to that point without snapping. This grip draw block is to visualize if any of the above was used while dragging grip.

        If pt.IsGrip Then
            SetCursor(VelmeMex.Drawings.CursorType.Grip)
            retval.AddRange(GetSnapToPointFigures(document, pt.TogPoint))

        ElseIf pt.OnWallLine <> "" Then
            Dim l As vdLine = GetLine(document, pt.WallLine, Color.LightGreen)
            l.LineWeight = VdConstLineWeight.LW_200
            retval.Add(l)
        Else
            SetCursor(VelmeMex.Drawings.CursorType.Cross)
        End If


        Select Case _Points.Count
            Case 0
                _StatusLabel.Text = _Strings("DimensionFirstPoint") & pt.Description(, False)
            Case 1
                ' Previews start only when the pointer is more than 0.05 from the first point,
                ' which keeps a zero-length dimension from being drawn.
                If _Points(0).Distance2D(pt) > 0.05 Then
                    ' The ruler guide is drawn from the first point along the angle toward the
                    ' pointer when ruler snapping applied.
                    If pt.SnappedToRuler Then retval.AddRange(GetSnapToRulerFigures(document, _Points(0).TogPoint, _Points(0).GetAngle(pt)))

                    Dim dist As Double = _Points(0).Distance2D(pt)
                    _StatusLabel.Text = _Strings("DimensionSecondPoint") & pt.Description(, False) & _Strings("DDistance") & dist.ToString("N3")
                    retval.AddRange(GetDimensionPreview(document, _Building, _Points(0), pt))
                Else
                    'This case could only occur if we drag the grip to exactly the snapped location. _Points.Count=1 for fraction of a second sec in these terms.
                    _StatusLabel.Text = _Strings("DimensionSecondPoint") & pt.Description(, False)
                End If

            Case 2
                Dim swnOrthoBaseLine As New Line(_Points(0), _Points(1), "")
                ' The base line is extended before projecting, as in AddDimension, so the preview
                ' offset matches what a click would produce.
                swnOrthoBaseLine = swnOrthoBaseLine.GetExtended(999999)
                Dim swnProjectedPoint As Point = pt.GetProjection(swnOrthoBaseLine, False)

                ' A failed projection counts as distance 0, so no preview is drawn and only the
                ' bare label shows.
                Dim swnDistance As Double = If(swnProjectedPoint?.Distance2D(pt), 0)
                Dim swnMeasureBaseLineOffset As Double = _Points(0).Distance2D(_Points(1))

                ' The offset is shown unsigned here, while AddDimension stores it with a sign for
                ' the side.
                If swnDistance > 0.05 Then
                    _StatusLabel.Text = _Strings("DistanceS") & swnDistance.ToString("N3")
                    retval.AddRange(GetDimensionPreview(document, _Building, _Points(0), _Points(1), pt))
                Else
                    _StatusLabel.Text = _Strings("DistanceS")
                End If

        End Select

        If _Building.SnapSettings.SnapToGrid Then
            ' Adds the grid mark at the snapped point whenever grid snapping is on, whatever the
            ' point count.
            retval.AddRange(GetMarkX(document, pt))
        End If

        'Preview for snapped point figures (snaps & trackings)
        If Not pt.AdditionalFigures Is Nothing AndAlso pt.AdditionalFigures.Any Then
            retval.AddRange(pt.AdditionalFigures)
        End If

        Return retval
    End Function

    ''' <summary>
    ''' Builds dimension sketches from a point on a wall's left line to both ends of that line. The
    ''' same point, moved across the wall, is measured against both ends of the right line. A dashed
    ''' grey middle line can be added as well.
    ''' </summary>
    Private Shared Function GetHelperDistanceFigures(ByVal BaseLineProjectedPoint As Point, ByVal Document As vdDocument, ByVal Wall As Wall, Optional ByVal DrawWallMiddleLine As Boolean = False) As List(Of vdFigure)
        Dim retval As New List(Of vdFigure)

        ' Both the text offset and the snap distance are 15 pixels in drawing units, so the
        ' helpers keep the same screen size at any zoom.
        Dim DistanceOffset As Double = Document.ActiveLayOut.PixelSize * 15
        Dim NearestSnapDistance As Double = Document.ActiveLayOut.PixelSize * 15

        Dim Distances As List(Of Distance) = New List(Of Distance)
        'LeftLine
        Distances.Add(New Distance(Wall.LeftLine.FromPoint, BaseLineProjectedPoint, DistanceOffset, Wall.Building.LengthUnitDescription, 2, NearestSnapDistance, True, True, ""))
        Distances.Add(New Distance(BaseLineProjectedPoint, Wall.LeftLine.ToPoint, DistanceOffset, Wall.Building.LengthUnitDescription, 2, NearestSnapDistance, False, True, ""))
        'RightLine
        Dim RightBaseLineProjectedPoint As Point = BaseLineProjectedPoint.Polar(Wall.LeftLine.Angle - System.Math.PI / 2, Wall.Thickness)
        Distances.Add(New Distance(Wall.RightLine.FromPoint, RightBaseLineProjectedPoint, DistanceOffset, Wall.Building.LengthUnitDescription, 2, NearestSnapDistance, True, True, ""))
        Distances.Add(New Distance(RightBaseLineProjectedPoint, Wall.RightLine.ToPoint, DistanceOffset, Wall.Building.LengthUnitDescription, 2, NearestSnapDistance, False, True, ""))

        For Each d As Distance In Distances
            retval.AddRange(d.GetSketch(Document, True))
        Next

        If DrawWallMiddleLine Then
            Dim l As New vdLine
            ' The line is tied to the document without being added to it, so it stays a temporary
            ' preview figure.
            l.SetUnRegisterDocument(Document)
            l.setDocumentDefaults()
            l.StartPoint = Wall.MiddleLine.FromPoint.TogPoint
            l.EndPoint = Wall.MiddleLine.ToPoint.TogPoint
            ' The dashed type is looked up by name in the document's line types.
            l.LineType = Document.LineTypes.FindName("DASHED")
            l.LineTypeScale = 0.2
            l.PenColor.SystemColor = Color.Gray
            retval.Add(l)
        End If
        '*********************Draws Helper Distances to walls*******************
        Return retval
    End Function

#End Region

#Region "KEYBOARD"
    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As Keys) Implements ITool.ProcessKeyStroke
        ' Only a bare Escape, with no Alt, Ctrl or Shift, ends the tool; other keys do nothing.
        If Not lAlt And Not lCtrl And Not lShift And KeyCode = System.Windows.Forms.Keys.Escape Then DeactivateTool()

    End Sub
#End Region

#Region "SHARED FUNCTIONS"
    ''' <summary>
    ''' Builds the preview while an existing dimension is dragged; the grabbed point type decides
    ''' what moves. Grips show the Poof cursor and other grabs show Grabbing. An unmatched point
    ''' type gives an empty list.
    ''' </summary>
    Public Shared Function GetMoveDimensionPreview(ByVal vd As vdControls.vdFramedControl, ByVal Doc As vdDocument, ByVal DownPoint As aPoint, ByVal CurrentPoint As aPoint, ByVal Dimension As Dimension, ByVal Unit As String) As List(Of vdFigure)
        Dim retval As New List(Of vdFigure)

        If DownPoint.IsGrip Then
            vd.SetCursor(VelmeMex.Drawings.CursorType.Poof)
        Else
            vd.SetCursor(VelmeMex.Drawings.CursorType.Grabbing)
        End If

        Select Case DownPoint.Type
            Case aPoint.PointType.DimensionFromPoint
                ' The offset point is rebuilt perpendicular to the new base line at the stored
                ' MeasureLineOffset, so moving an end keeps the measure line at its distance.
                Dim BaseLineEndPoint As Point = Dimension.ToPoint.Polar(CurrentPoint.GetAngle(Dimension.ToPoint) + System.Math.PI / 2, Dimension.MeasureLineOffset)
                retval.AddRange(GetDimensionPreview(Doc, Dimension.Building, CurrentPoint, Dimension.ToPoint, BaseLineEndPoint))
            Case aPoint.PointType.DimensionToPoint
                Dim BaseLineEndPoint As Point = Dimension.FromPoint.Polar(Dimension.FromPoint.GetAngle(CurrentPoint) + System.Math.PI / 2, Dimension.MeasureLineOffset)
                retval.AddRange(GetDimensionPreview(Doc, Dimension.Building, Dimension.FromPoint, CurrentPoint, BaseLineEndPoint))
            Case aPoint.PointType.DimensionExtensionFromPoint, aPoint.PointType.DimensionExtensionToPoimt   'Extension Lines
                ' Dragging an extension line leaves both ends fixed; the pointer itself becomes
                ' the offset point.
                retval.AddRange(GetDimensionPreview(Doc, Dimension.Building, Dimension.FromPoint, Dimension.ToPoint, CurrentPoint))
            Case aPoint.PointType.ArbitraryPointInside, aPoint.PointType.Undefined   'Rubber band, all points inside window
                ' A whole-dimension move: both ends shift by the drag vector from DownPoint to
                ' CurrentPoint, and the offset point is rebuilt perpendicular to the existing base
                ' line.
                Dim l As New Line(DownPoint, CurrentPoint, "")
                Dim p1 As Point = Dimension.FromPoint.GetDisplaced(l)
                Dim p2 As Point = Dimension.ToPoint.GetDisplaced(l)
                Dim baselineendpoint As Point = p1.Polar(Dimension.BaseLine.Angle + System.Math.PI / 2, Dimension.MeasureLineOffset)
                retval.AddRange(GetDimensionPreview(Doc, Dimension.Building, p1, p2, baselineendpoint))
        End Select

        Return retval
    End Function

    ''' <summary>
    ''' Builds a temporary dimension named "temp" and returns its preview sketch figures. Nothing is
    ''' added to the building.
    ''' </summary>
    Private Shared Function GetDimensionPreview(ByVal document As vdDocument, Building As Building, ByVal p1 As Point, ByVal p2 As Point, Optional ByVal p3 As Point = Nothing) As List(Of vdFigure)
        Dim RetVal As New List(Of vdFigure)


        ' Without p3, this 0.2 m value becomes the offset argument of the temporary dimension, so
        ' a two-point preview appears slightly off the base line.
        Dim ArrowLength As Double = UnitConverter.Convert(0.2, Global.VelmeMex.Units.Length.meter, Building.LengthUnit)
        Dim NewTextHeight As Double = UnitConverter.Convert(0.1, Global.VelmeMex.Units.Length.meter, Building.LengthUnit)

        If p3 Is Nothing Then
        Else
            Dim XAxisLine As Line = New Line(p1, p2, "")
            ' Same signed-offset rule as AddDimension. The result is stored in ArrowLength and
            ' passed in the constructor slot where AddDimension passes the offset.
            Dim ProjectedPoint As Point = p3.GetProjection(XAxisLine.GetExtended(999999))
            Dim FromBaseLineProjectedPointAngle As Double = ProjectedPoint.GetAngle(p3)
            ArrowLength = ProjectedPoint.Distance2D(p3)
            If Not XAxisLine.IsOnTheLeft(p3) Then ArrowLength = -ArrowLength

        End If
        Dim BuildingDimension As Dimension = New Dimension("temp", Building.ActiveFloor, p1, p2, ArrowLength, Color.Gray, "", 3, NewTextHeight, False)
        RetVal.AddRange(BuildingDimension.GetSketch(document, True, Sketcher2D.SketchType.Preview).Figures)

        Return RetVal
    End Function

    ''' <summary>
    ''' Turns a finished drag into undoable property changes. Each case mirrors
    ''' GetMoveDimensionPreview, so the result matches what the user saw while dragging.
    ''' </summary>
    Public Shared Function GetEditDimensionChanges(ByVal Dimension As Dimension, ByVal FromPoint As aPoint, ByVal ToPoint As aPoint) As List(Of UndoableChange)
        Dim RetVal As New List(Of UndoableChange)

        Select Case FromPoint.Type
            Case aPoint.PointType.DimensionFromPoint
                ' Each change carries the new value and the current one, so undo can restore the
                ' point.
                RetVal.Add(New UndoableChange(Dimension, "FromPoint", ToPoint, Dimension.FromPoint))
            Case aPoint.PointType.DimensionToPoint
                RetVal.Add(New UndoableChange(Dimension, "ToPoint", ToPoint, Dimension.ToPoint))
            Case aPoint.PointType.DimensionExtensionFromPoint, aPoint.PointType.DimensionExtensionToPoimt   'Extension Lines
                ' The offset is signed by side like in AddDimension; a pointer 0.3 to the right of
                ' the base line stores -0.3.
                Dim Projection As Point = ToPoint.GetProjection(Dimension.BaseLine.GetExtended(999999))
                Dim MeasureBaseLineOffset As Double = Projection.Distance2D(ToPoint)
                If Not Dimension.BaseLine.IsOnTheLeft(ToPoint) Then MeasureBaseLineOffset = -MeasureBaseLineOffset
                RetVal.Add(New UndoableChange(Dimension, "MeasureLineOffset", MeasureBaseLineOffset, Dimension.MeasureLineOffset))
            Case aPoint.PointType.ArbitraryPointInside, aPoint.PointType.Undefined   'Rubber band, or all points inside the window
                ' The whole dimension moves by the drag vector, recorded as two point changes.
                Dim l As New Line(FromPoint, ToPoint, "")
                Dim p1 As Point = Dimension.FromPoint.GetDisplaced(l)
                Dim p2 As Point = Dimension.ToPoint.GetDisplaced(l)

                RetVal.Add(New UndoableChange(Dimension, "FromPoint", p1, Dimension.FromPoint))
                RetVal.Add(New UndoableChange(Dimension, "ToPoint", p2, Dimension.ToPoint))
        End Select

        Return RetVal
    End Function
#End Region


#Region "PROPERTY GRID"
    Public Sub InitializePropertyGrid(proGrid As XPropertyGrid, ByVal Selection As List(Of Element)) Implements ITool.InitializePropertyGrid

        ' A Static local in an instance method, so the localized info is loaded once per tool
        ' instance on the first call, using the language fixed at construction.
        Static ObjInfo As Dictionary(Of String, String) = Nothing
        If ObjInfo Is Nothing Then ObjInfo = ResourceFiles.LoadLocalizedObjectInfo("Architectural.Elements.Dimension", _language)
        Dim AllowedProperties As New List(Of String)
        ' Name, points and label are editable only for a single selection; the shared style
        ' properties are offered for any number of dimensions.
        If Selection.Count = 1 Then
            AllowedProperties.AddRange({"Name", "FromPoint", "ToPoint", "Label"})
        End If
        AllowedProperties.AddRange({"MeasureLineOffset", "MeasureLineColor", "MeasureLineLineType", "MeasureLineLineTypeScale",
                                    "ExtensionLinesVisible", "ExtensionLinesColor", "ExtensionLinesLineType", "ExtensionLinesLineTypeScale", "ExtensionLinesTopDistance", "ExtensionLinesBottomDistance",
                                    "EdgeLinesVisible", "EdgeLinesColor", "EdgeLinesType", "EdgeLinesLineType", "EdgeLinesLineTypeScale", "EdgeLinesHeight",
                                    "ArrowsVisible", "ArrowsLength", "ArrowsHeight",
                                    "TextColor", "TextHeight", "TextClearance",
                                    "Decimals", "ShowUnit"})


        proGrid.Initialize(AllowedProperties, True)


        proGrid.Properties("Decimals").ComboBoxStyle = ComboBoxStyle.DropDownList
        ' Decimals is limited to a drop-down of 0 to 10, with each item's value equal to its
        ' count.
        For i As Integer = 0 To 10
            proGrid.Properties("Decimals").ComboBoxItems.Add(New XComboItem(i.ToString, i))
        Next

        If Selection.Count = 1 Then
            ' Point properties get an expandable editor with X and Y sub-properties under the
            ' measure-line category.
            With proGrid.Properties("FromPoint")
                .EditorType = EditorTypes.ExpandablePointEditor
                .Name = _Strings("StartPoint")
                .Category = "Cat_MeasureLine"
                .AddSubProperties(New String() {"X", "Y"})
            End With

            With proGrid.Properties("ToPoint")
                .EditorType = EditorTypes.ExpandablePointEditor
                .Name = _Strings("EndPoint")
                .Category = "Cat_MeasureLine"
                .AddSubProperties(New String() {"X", "Y"})
            End With

        End If


    End Sub

    ''' <summary>
    ''' Opens VectorDraw's line-type or line-weight dialog for the property whose button was
    ''' pressed. The choice is applied to every selected element as undoable changes, and the grid
    ''' shows the new value.
    ''' </summary>
    Public Function PropertyGridButtonClicked(pg As XPropertyGrid, ByVal propertyPath As String, ByVal selection As List(Of Element)) As List(Of UndoableChange)
        Dim RetVal As New List(Of UndoableChange)
        If selection.Count = 0 Then Return RetVal

        Select Case propertyPath.ToLowerInvariant
            Case "measurelinelinetype", "extensionlineslinetype", "edgelineslinetype"
                Dim LineTypeDlg As VdrawDialogs = New VectorDraw.Professional.Dialogs.VdrawDialogs(_vd.BaseControl.ActiveDocument, _vd)
                ' The current value is read from the first selected element only and used as the
                ' old value for every element.
                Dim sOldLineTypeName As String = PropertiesUtil.GetPropertyValue(propertyPath, selection(0)).ToString
                Dim lineType As vdLineType = _vd.BaseControl.ActiveDocument.LineTypes.FindName(sOldLineTypeName)
                ' A name that is not found falls back to the document's first line type.
                If lineType Is Nothing Then lineType = _vd.BaseControl.ActiveDocument.LineTypes(0) 'Byblock
                lineType = LineTypeDlg.GetLineTypeDlg(lineType)
                ' Names are compared case-insensitively, so choosing the same type in other casing
                ' creates no change.
                If lineType.Name.ToLowerInvariant <> sOldLineTypeName.ToLowerInvariant Then
                    For Each el In selection
                        RetVal.Add(New UndoableChange(el, propertyPath, lineType.Name, sOldLineTypeName))
                    Next
                    pg.SetPropertyValue(propertyPath, lineType.Name)
                End If
            Case "measurelinelineweight", "edgelineslineweight", "extensionlineslineweight"
                ' The property path only picks this branch; the value is always read from and
                ' written to LineWeightVD.
                Dim oLineWeight As VdConstLineWeight = PropertiesUtil.GetPropertyValue("LineWeightVD", selection(0))
                Dim LineWeightDlg As VdrawDialogs = New VectorDraw.Professional.Dialogs.VdrawDialogs(_vd.BaseControl.ActiveDocument, _vd)
                Dim LineWeight As VdConstLineWeight = LineWeightDlg.GetLineWeightDlg(oLineWeight)
                If oLineWeight <> LineWeight Then
                    For Each el In selection
                        RetVal.Add(New UndoableChange(el, "LineWeightVD", LineWeight, oLineWeight))
                    Next
                    ' The grid shows the weight enum's numeric value divided by 100, rounded to
                    ' two decimals.
                    pg.SetPropertyValue(propertyPath, System.Math.Round((LineWeight / 100), 2))
                End If
        End Select

        Return RetVal
    End Function

    ''' <summary>
    ''' The Select has no cases, so every call returns an empty list.
    ''' </summary>
    Public Shared Function GetPropertyChanges(ByVal Dimension As Dimension, propertyName As String, NewValue As Object, ByVal FullToolset As Boolean) As List(Of UndoableChange)
        Dim RetVal As New List(Of UndoableChange)

        Select Case propertyName.ToLowerInvariant


        End Select


        Return RetVal
    End Function
#End Region

    ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
        Get
            ' A new empty list each call, so the tool offers no named commands.
            Return New List(Of String)
        End Get
    End Property

    ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
        Get
            ' Returns Nothing; the tool shows its own menu from MouseUp instead.
            Return Nothing
        End Get
    End Property


#Region "CONTEXT MENU"
    Private Sub ArrowClick(sender As Object, e As EventArgs)
        DeactivateTool()
    End Sub

    Private Sub InitializeContextMenu()
        _ContextMenu = New ContextMenuStrip
        ' The single Finish item deactivates the tool through ArrowClick.
        _CMArrow = New System.Windows.Forms.ToolStripMenuItem(_Strings("Finish"), GetImage("Cursors\black_arrow_16.png"))
        _ContextMenu.Items.Add(_CMArrow)
        AddHandler _CMArrow.Click, AddressOf ArrowClick
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Reset()
    End Sub

#End Region

    Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures

    End Sub

    Public Sub PrefilterCommand(ByVal cmd As Undo.Command) Implements ITool.PrefilterCommand

    End Sub

    ''' <summary>
    ''' Tells the host that this tool creates Dimension elements.
    ''' </summary>
    ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
        Get
            Return GetType(Dimension)

        End Get
    End Property

    Sub SetDocument(ByVal document As vdDocument) Implements ITool.SetDocument
        ' Replaces the document used for redraws, previews and pixel sizes.
        Me.document = document
    End Sub

    Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

    End Sub
End Class
End Namespace
