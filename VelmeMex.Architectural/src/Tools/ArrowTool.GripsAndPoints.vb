' Part of ArrowTool that turns the cursor position into a snapped point with the elements under
' it, and builds the preview figures shown while a grip or a selection is dragged. GetCurrentPoint
' picks a GetPoint handler by _currentAction; each handler starts from the layout's ortho point
' and then applies grip, grid, ruler, ortho or object snapping according to the building's snap
' settings. Point and window lookups gather elements and rooms of the building, and point lookups
' rank them by selection priority and height. The handlers and MovingGripActionFigures read
' _MouseDownPoint, so it must already be set before a drag is evaluated.
Imports System.Drawing
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Tools
Partial Public Class ArrowTool
    Implements ITool


    ''' <summary>
    ''' Each figure is added to the action manager as a temporary figure; under unit tests nothing
    ''' is added, so no drawing state is touched there.
    ''' </summary>
    Private Sub ActionDraw(actionManager As ActionManager, ParamArray figures() As vdFigure)
        If TSystem.UnitTestsUtil.InUnitTests Then Exit Sub
        figures.ToList.ForEach(AddressOf actionManager.AddTempFigure)
    End Sub

    ''' <summary>
    ''' Builds the text for the elements found at pt: with two or more elements it returns a
    ''' numbered list plus the localized ShiftClick hint, whatever the tooltip setting; with one
    ''' top-most element it returns that element's description only when ModelSettings enables
    ''' tooltips; otherwise it returns an empty string.
    ''' </summary>
    Friend Function GetTooltip(pt As aPoint) As String
        Dim tooltip = ""
        If pt.Elements.Count > 1 Then
            ' i is a 1-based display index kept beside the 0-based loop counter, so two elements
            ' give lines starting "1. " and "2. ".
            Dim i = 1
            For elementCounter = 0 To pt.Elements.Count - 1
                tooltip += i & ". " & pt.Elements(elementCounter).Description(Applications.Application.Current.Language) & vbNewLine
                i += 1
            Next

            tooltip += _Strings.LocalizedString("ShiftClick")
            Return tooltip
        ElseIf pt.TopMostElement IsNot Nothing AndAlso ModelSettings.Instance.Tooltip Then
            Return pt.TopMostElement.Description(Applications.Application.Current.Language)
        End If

        Return tooltip
    End Function

#Region "Grips Moving & Selection"

    ''' <summary>
    ''' Chooses a preview by the runtime type of e; Select Case True runs only the first Case that
    ''' matches. Most previews get a flag that is true when a single grip is being dragged rather
    ''' than the whole element, while Rectangle, Room, Slab, Column, Dimension, Roof, ThermalBridge
    ''' and Skylight get no such flag.
    ''' </summary>
    Private Function MovingGripActionFigures(e As Element, pt As aPoint) As List(Of vdFigure)
        Dim r = New List(Of vdFigure)
        Select Case True
            Case TypeOf e Is Wall
                r.AddRange(WallTool.GetMovePreview(_vd, document, _MouseDownPoint, pt, DirectCast(e, Wall), _currentAction = ActionType.MovingGripPoint, _language))

            Case TypeOf e Is Door
                r.AddRange(DoorTool.GetMoveDoorPreview(_vd, document, _MouseDownPoint, pt, DirectCast(e, Door), _currentAction = ActionType.MovingGripPoint, True))
            Case TypeOf e Is Elements.Window
                r.AddRange(WindowTool.GetMoveWindowPreview(_vd, document, _MouseDownPoint, pt, DirectCast(e, Elements.Window), _currentAction = ActionType.MovingGripPoint, True))
            Case TypeOf e Is NorthAngle
                r.AddRange(UI.FloorManager.GetNorthAnglePreview(_vd, _MouseDownPoint, pt, DirectCast(e, NorthAngle), _currentAction = ActionType.MovingGripPoint, _language))

            Case TypeOf e Is Elements.Text
                r.AddRange(TextTool.GetTextPreview(_vd, document, _MouseDownPoint, pt, DirectCast(e, Elements.Text), _currentAction = ActionType.MovingGripPoint))
            Case TypeOf e Is Annotation
                r.AddRange(AnnotationTool.GetPreview(_vd, document, _MouseDownPoint, pt, DirectCast(e, Annotation), _currentAction = ActionType.MovingGripPoint))
            Case TypeOf e Is Elements.Polyline
                r.AddRange(PolylineTool.GetPreview(_vd, _MouseDownPoint, pt, DirectCast(e, Elements.Polyline), _currentAction = ActionType.MovingGripPoint))
            Case TypeOf e Is Elements.Circle
                r.AddRange(CircleTool.GetPreview(_vd, _MouseDownPoint, pt, DirectCast(e, Elements.Circle), _currentAction = ActionType.MovingGripPoint))
            Case TypeOf e Is Elements.Rectangle
                r.AddRange(RectangleTool.GetMovePreview(_vd, _MouseDownPoint, pt, DirectCast(e, Elements.Rectangle)))
            Case TypeOf e Is Room
                r.AddRange(RoomTool.GetMovePreview(_vd, _MouseDownPoint, pt, DirectCast(e, Room)))

            Case TypeOf e Is Slab
                r.AddRange(SlabTool.GetMovePreview(_vd, _MouseDownPoint, pt, DirectCast(e, Slab)))
            Case TypeOf e Is Column
                r.AddRange(Columns.ColumnTool.GetMovePreview(_vd, _MouseDownPoint, pt, DirectCast(e, Column)))

            Case TypeOf e Is Dimension
                r.AddRange(DimensionTool.GetMoveDimensionPreview(_vd, document, _MouseDownPoint, pt, DirectCast(e, Dimension), _Building.LengthUnitDescription))
            Case TypeOf e Is Roof
                r.AddRange(RoofTool.GetMovePointPreview(_vd, _MouseDownPoint, pt, DirectCast(e, Roof)))

            Case TypeOf e Is ThermalBridge
                r.AddRange(ThermalBridges.ThermalBridgeTool.GetMovePointPreview(_vd, _MouseDownPoint, pt, DirectCast(e, ThermalBridge)))

            Case TypeOf e Is Skylight
                r.AddRange(SlabTool.GetMovePointPreview(_vd, _MouseDownPoint, pt, DirectCast(e, Skylight)))
            ' Types without a case are offered to _ExtraTools first; only if it returns Nothing is
            ' the generic preview drawn: the active floor's selection box shifted by the drag
            ' vector, plus a guide line from the mouse-down point to pt.
            Case Else
                Dim list = _ExtraTools.GetPreview(_vd, _MouseDownPoint, pt, e)
                If list IsNot Nothing Then
                    r.AddRange(list)
                Else
                    Dim sbbox As Geometry.Polyline = _Building.ActiveFloor.SelectionBox

                    sbbox = sbbox.GetDisplaced(New Geometry.Line(_MouseDownPoint, pt, ""))

                    Dim plbbox = sbbox.ToVdPolyline(document)
                    plbbox.PenColor.SystemColor = Color.DarkGray
                    r.Add(plbbox)
                    ' The guide line is light gray by default and light green when pt has snapped
                    ' to a ruler; its size argument is 15 pixels converted to drawing units
                    ' through the layout's pixel size.
                    Dim c As Color = Color.LightGray
                    If pt.SnappedToRuler Then
                        c = Color.LightGreen
                    End If
                    r.AddRange(ActionDrawFigures.GetGuideLine(document, New Geometry.Line(_MouseDownPoint, pt, ""), document.ActiveLayOut.PixelSize * 15, 2, c, _Building.LengthUnitDescription, True))
                End If

        End Select

        Return r

    End Function

#End Region

#Region "Points"
    ''' <summary>
    ''' The handler table is rebuilt on every call; an action type with no handler gets the raw
    ''' ortho point, with no snapping and no element lookup.
    ''' </summary>
    Friend Function GetCurrentPoint() As aPoint
        Dim handlers = GetPointHanlers()
        If handlers.ContainsKey(_currentAction) Then
            Return handlers(_currentAction).Invoke()
        Else
            Return New aPoint(document.ActiveLayOut.ActiveAction.OrthoPoint, _Building.LengthUnit)
        End If

    End Function


    Private Function GetPointHanlers() As Dictionary(Of ActionType, Func(Of aPoint))
        Dim r = New Dictionary(Of ActionType, Func(Of aPoint))
        r.Add(ActionType.None, AddressOf GetPointActionNone)
        r.Add(ActionType.MovingSelected, AddressOf GetPointMovingSelected)
        r.Add(ActionType.MovingGripPoint, AddressOf GetPointMovingGripPoint)
        r.Add(ActionType.SelectPoint, AddressOf GetPointSelectPoint)

        Return r
    End Function

    ''' <summary>
    ''' Finds the elements under the cursor; when exactly one element is selected, a grip of it
    ''' within GripRadiusPixels wins over the raw point. For example, a 5-pixel radius at a pixel
    ''' size of 0.02 gives a reach of 0.1 drawing units.
    ''' </summary>
    Private Function GetPointActionNone() As aPoint
        Dim p As New aPoint(document.ActiveLayOut.ActiveAction.OrthoPoint, _Building.LengthUnit)
        p.Elements = GetElementsFromPoint(p)
        If _Building.ActiveFloor.Selection.Count = 1 Then

            Dim g = p.GetClosest(_Building.ActiveFloor.Selection(0).Grips, _Building.DefaultValues.GripRadiusPixels * document.ActiveLayOut.PixelSize)
            If g IsNot Nothing Then
                ' The returned grip is cast to aPoint, and the elements under the cursor are
                ' copied onto it so that callers see the same element list as for a plain point.
                Dim v As aPoint = DirectCast(g, aPoint)
                v.Elements = p.Elements
                Return v
            End If
        End If
        ' The list is already ranked by GetElementsFromPoint, so First is the highest-priority
        ' element under the cursor.
        If p.Elements.Count > 0 Then
            p.TopMostElement = p.Elements.First()
            p.Type = aPoint.PointType.ArbitraryPointInside

        End If


        Return p
    End Function

    ''' <summary>
    ''' The unsnapped position is stored before any snapping. Grid snapping is applied first; after
    ''' it, ortho relative to the mouse-down point excludes ruler snapping, so the two never both
    ''' apply.
    ''' </summary>
    Private Function GetPointMovingSelected() As aPoint
        Dim r As New aPoint(document.ActiveLayOut.ActiveAction.OrthoPoint, _Building.LengthUnit)
        r.UnsnappedPoint = New Geometry.Point(r.X, r.Y)
        If _Building.SnapSettings.SnapToGrid Then r.SnapToGrid(_Building.SnapSettings.GridStep)
        If _Building.SnapSettings.Ortho Then
            r.TestSnapOrtho(_MouseDownPoint)
        ElseIf _Building.SnapSettings.SnapToRulers Then
            r.TestSnapToRuler(_MouseDownPoint, _Building.DefaultValues.RulerProximityThresholdPixels * document.ActiveLayOut.PixelSize)
        End If
        Return r
    End Function


    ''' <summary>
    ''' Walls and roofs use their own grip snapping. Other elements apply ruler, grid and ortho in
    ''' turn, each acting on the result of the one before. The threshold is in drawing units, for
    ''' example 10 pixels times a pixel size of 0.01 gives 0.1.
    ''' </summary>
    Private Function GetPointMovingGripPoint() As aPoint

        Dim currentPoint As New aPoint(document.ActiveLayOut.ActiveAction.OrthoPoint, _Building.LengthUnit)

        Dim proximityThreshold = _Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize

        If TypeOf _MouseDownPoint.TopMostElement Is Wall Then
            Return GetWallGripSnappedPoint(currentPoint, proximityThreshold)
        ElseIf TypeOf _MouseDownPoint.TopMostElement Is Roof Then
            Return RoofTool.GetSnappedMovingGripPoint(_MouseDownPoint, currentPoint, document, _Building)
        Else
            currentPoint.UnsnappedPoint = New Geometry.Point(currentPoint.X, currentPoint.Y)
            If _Building.SnapSettings.SnapToRulers Then currentPoint.TestSnapToRuler(_MouseDownPoint, proximityThreshold)
            If _Building.SnapSettings.SnapToGrid Then currentPoint.SnapToGrid(_Building.SnapSettings.GridStep)
            If _Building.SnapSettings.Ortho Then currentPoint.TestSnapOrtho(_MouseDownPoint)

            Return currentPoint
        End If
    End Function

    ''' <summary>
    ''' Snap points of the active floor near the cursor win first, after grips that cannot connect
    ''' to the dragged grip are dropped. Because GetClosePoints sorts by type, points(0) is the
    ''' best-ranked type rather than the nearest point.
    ''' </summary>
    Private Function GetWallGripSnappedPoint(currentPoint As aPoint, threshold As Double) As aPoint
        Dim diff = _MouseDownPoint.TopMostElement
        Dim w = DirectCast(diff, Wall)

        Dim points = GetClosePoints(_Building.ActiveFloor.GetSnapPoints, currentPoint, threshold)
        Dim toRemove = New List(Of aPoint)

        ' Rejected points are collected first and removed afterwards, because removing from a List
        ' while a For Each runs over it throws.
        For Each pt In points
            If pt.IsGrip AndAlso Not pt.CanConnectTo(_MouseDownPoint) Then
                toRemove.Add(pt)
            End If
        Next

        For Each pt In toRemove
            points.Remove(pt)
        Next

        If points.Count > 0 Then Return points(0)

        ' With no snap point in range, the point is tested against contact with other walls, then
        ' ruler-snapped from the wall's opposite end, so the dragged end lines up relative to the
        ' end that stays fixed.
        WallTool.TestContactWithOtherWalls(currentPoint, _Building, threshold)

        Dim oppositePoint = w.GetOppositePoint(_MouseDownPoint)

        If _Building.SnapSettings.SnapToRulers Then currentPoint.TestSnapToRuler(oppositePoint, threshold)
        If _Building.SnapSettings.Ortho Then currentPoint.TestSnapOrtho(_MouseDownPoint)

        Return currentPoint

    End Function

    ''' <summary>
    ''' Grid snapping runs first, so object proximity is measured from the grid-snapped position; a
    ''' snap point in range then replaces that position entirely.
    ''' </summary>
    Private Function GetPointSelectPoint() As aPoint

        Dim currentPoint As New aPoint(document.ActiveLayOut.ActiveAction.OrthoPoint, _Building.LengthUnit)
        Dim proximityThreshold = _Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize

        currentPoint.UnsnappedPoint = New Geometry.Point(currentPoint.X, currentPoint.Y)
        If _Building.SnapSettings.SnapToGrid Then currentPoint.SnapToGrid(_Building.SnapSettings.GridStep)

        If _Building.SnapSettings.SnapToObjects Then

            Dim m = GetClosePoints(_Building.ActiveFloor.GetSnapPoints, currentPoint, proximityThreshold)
            If m.Count > 0 Then Return m(0)
        End If

        Return currentPoint
    End Function

    ''' <summary>
    ''' Keeps points strictly closer than offset in 2D, and keeps FloorPlan points only while the
    ''' active floor's plan is visible. The result is sorted with aPoint.TypeComparer, and an empty
    ''' input gives an empty list.
    ''' </summary>
    Private Function GetClosePoints(l As List(Of aPoint), o As aPoint, offset As Double) As List(Of aPoint)
        Dim r As New List(Of aPoint)
        Dim floorPlan = _Building.ActiveFloor.FloorPlanVisible

        For Each p In l
            If p.Distance2D(o) < offset Then
                If p.Type = aPoint.PointType.FloorPlan Then
                    If floorPlan Then r.Add(p)
                Else
                    r.Add(p)
                End If

            End If
        Next
        r.Sort(New aPoint.TypeComparer)
        Return r
    End Function

    ''' <summary>
    ''' Get elements that contain point p
    ''' </summary>
    Friend Shared Function GetElementsFromPoint(document As vdDocument, building As Building, p As Geometry.Point) As List(Of Element)
        ' Elements and rooms that pass their selectability tests are merged, then ordered by
        ' descending SelectionPriority and then by descending top of their height span.
        Dim es = (From e In building.Elements Where IsSelectableElementAt(building, p, document, e)).ToList

        Dim rs = (From r In building.Rooms Where IsSelectableRoomAt(building, p, r)).ToList
        es.AddRange(rs)
        Dim list = es.OrderByDescending(Function(e As Element) e.SelectionPriority).ThenByDescending(Function(e As Element) e.HeightSpan.Top).ToList
        ' The north angle is appended after sorting, within a tolerance of 0.05, so it always
        ' comes after every other element at the point.
        If building.ActiveFloor.NorthAngle.IsPointInside(p, 0.05) Then list.Add(building.ActiveFloor.NorthAngle)
        Return list
    End Function

    Private Function GetElementsFromPoint(p As Geometry.Point) As List(Of Element)
        Return GetElementsFromPoint(document, _Building, p)
    End Function

    ''' <summary>
    ''' Returns the first locked element on the active floor that contains p within 0.05; floor
    ''' elements are checked before rooms, and Nothing is returned when none matches.
    ''' </summary>
    Private Function GetLockedElement(p As Geometry.Point) As Element
        For Each e In _Building.GetFloorElements(_Building.ActiveFloor)
            If e.Locked AndAlso e.IsPointInside(p, 0.05) Then Return e
        Next
        For Each e In _Building.Rooms
            If e.Floor Is _Building.ActiveFloor AndAlso e.Locked AndAlso e.IsPointInside(p, 0.05) Then Return e
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Gathers unlocked elements and rooms on the active floor that are visible in 2D and inside
    ''' the window; elements come before rooms and the list is not sorted.
    ''' </summary>
    Private Function GetElementsFromBox(SelectionWindow As Geometry.Box) As List(Of Element)
        Dim r As New List(Of Element)
        For Each e In _Building.GetFloorElements(_Building.ActiveFloor)
            If Not e.Locked AndAlso e.Visible2D AndAlso e.IsInsideSelectionWindow(SelectionWindow) Then r.Add(e)
        Next
        For Each e In _Building.GetRooms(_Building.ActiveFloor)
            If Not e.Locked AndAlso e.Visible2D AndAlso e.IsInsideSelectionWindow(SelectionWindow) Then r.Add(e)
        Next

        Return r
    End Function


#End Region
End Class
End Namespace
