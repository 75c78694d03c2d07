' Builds one undoable command that reflects a selection of architectural elements across a
' vertical or horizontal line through the centre of their combined bounding box. GetMirrorCommand
' first calls Initialize, which stores the orientation, the axis coordinate and a long axis Line
' in fields, and every per-type method reads that shared state, so Initialize must run before any
' change is built. GetMirrorChanges dispatches on each element's exact runtime type, falls back to
' the extra editing tools for other types, and ends each element's list with a Name change. All
' lists are flattened into one ArchElementCommand with a localized description.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Undo

Namespace Tools
Public Class Mirror

    ''' <summary>
    ''' Handles every element whose exact type has no entry in the dispatch table; it receives the
    ''' axis coordinate and a vertical flag rather than the axis Line.
    ''' </summary>
    Dim extraTools As IEditingTools
    Private strings As LocalizedStrings

    ''' <summary>
    ''' Axis state written by Initialize; one instance holds a single axis at a time, so each
    ''' GetMirrorCommand call replaces the previous one.
    ''' </summary>
    Dim axisOrientation As AxisType
    Dim axisCoordinate As Double
    Dim axis As Line

    Public Sub New(extraTools As IEditingTools)
        Me.extraTools = extraTools
        strings = New LocalizedStrings("Architectural\ArrowTool_" + VelmeMex.Applications.Application.Current.Language)
    End Sub

    ''' <summary>
    ''' The elements sequence is enumerated three times (bounding box, changes, Count), so the code
    ''' relies on it yielding the same elements each time.
    ''' </summary>
    Friend Function GetMirrorCommand(ByVal elements As IEnumerable(Of Element), axisOrientation As AxisType) As ArchElementCommand
        Initialize(elements, axisOrientation)
        ' ToList builds every change now, while the axis fields still describe this selection.
        Dim changes As List(Of UndoableChange) =
            elements.SelectMany(Function(l) GetMirrorChanges(l)).ToList

        ' The description joins a localized prefix, the element count and a localized suffix;
        ' three elements give prefix, "3" and suffix in that order.
        Return New ArchElementCommand(changes, strings.LocalizedString("MirrorV_") & elements.Count() & strings.LocalizedString("Elements"))
    End Function

    Private Sub Initialize(elements As IEnumerable(Of Element), axisOrientation As AxisType)
        Me.axisOrientation = axisOrientation
        Dim b As Box = New Box(elements.Select(Function(e As Element) e.BoundingBox))
        ' A vertical axis sits at the box centre's X: for a box spanning x = 2 to 10 the axis is x
        ' = 6, so a point at x = 3 mirrors to x = 9.
        axisCoordinate = If(axisOrientation = AxisType.Vertical, b.Center.X, b.Center.Y)
        ' Half-length of the axis line, which runs from -99999 to 99999 along the axis at z = 0.
        Dim p As Double = 99999
        If axisOrientation = AxisType.Vertical Then
            axis = New Line(New Point(axisCoordinate, -p, 0, -1, -1), New Point(axisCoordinate, p, 0, -1, -1), "")
        Else
            axis = New Line(New Point(-p, axisCoordinate, 0, -1, -1), New Point(p, axisCoordinate, 0, -1, -1), "")
        End If
    End Sub

    ''' <summary>
    ''' Lookup uses the exact runtime type, so a subclass of any listed type is not matched and goes
    ''' to extraTools instead.
    ''' </summary>
    Private Function GetMirrorChanges(ByVal l As Element) As List(Of UndoableChange)
        Dim d As Dictionary(Of Type, Func(Of Element, IEnumerable(Of UndoableChange))) =
            New Dictionary(Of Type, Func(Of Element, IEnumerable(Of UndoableChange)))
        d.Add(GetType(Wall), Function(e) GetMirrorWallChanges(e))
        d.Add(GetType(Window), Function(e) GetMirrorWindowChanges(e))
        d.Add(GetType(Door), Function(e) GetMirrorDoorChanges(e))
        d.Add(GetType(Room), Function(e) GetMirrorRoomChanges(e))
        d.Add(GetType(Slab), Function(e) GetMirrorSlabChanges(e))
        d.Add(GetType(Roof), Function(e) GetMirrorRoofChanges(e))
        d.Add(GetType(Column), Function(e) GetMirrorColumnChanges(e))
        d.Add(GetType(Beam), Function(e) GetMirrorBeamChanges(e))
        d.Add(GetType(Dimension), Function(e) GetMirrorDimensionChanges(e))
        d.Add(GetType(Text), Function(e) GetMirrorTextChanges(e))
        d.Add(GetType(Annotation), Function(e) GetMirrorAnnotationChanges(e))
        d.Add(GetType(Elements.Rectangle), Function(e) GetMirrorRectangleChanges(e))
        d.Add(GetType(Elements.Circle), Function(e) GetMirrorCircleChanges(e))
        d.Add(GetType(Elements.Polyline), Function(e) GetMirrorPolylineChanges(e))
        d.Add(GetType(ThermalBridge), Function(e) GetMirrorThermalBridgeChanges(e))

        Dim changes As List(Of UndoableChange)

        If d.ContainsKey(l.GetType) Then
            changes = d(l.GetType)(l).ToList
        Else
            ' The vertical flag is True only for AxisType.Vertical.
            changes = extraTools.GetMirrorChanges(l, axisCoordinate, axisOrientation = AxisType.Vertical)
        End If

        ' Added whichever branch produced the list, so each element's change list ends with its
        ' current Name.
        changes.Add(New UndoableChange(l, "Name", l.Name))
        Return changes
    End Function

    Private Function GetMirrorWallChanges(ByVal wall As Wall) As IEnumerable(Of UndoableChange)
        ' Mirrored endpoints are swapped: with axis x = 6, a wall from (3,0) to (5,0) becomes one
        ' from (7,0) to (9,0), FromPoint taking the image of ToPoint.
        Dim po = wall.FromPoint.MirrorOn(axis)
        Dim ps = wall.ToPoint.MirrorOn(axis)

        Dim poLine As UndoableChange() = New UndoableChange() {
        New UndoableChange(wall, "FromPoint", ps),
        New UndoableChange(wall, "ToPoint", po)}

        ' Connections are swapped to follow the swapped endpoints, each change recording both the
        ' new and the old value.
        Dim pointLine As UndoableChange() = New UndoableChange() {
        New UndoableChange(wall, "ConnectedFrom", wall.ConnectedTo, wall.ConnectedFrom),
        New UndoableChange(wall, "ConnectedTo", wall.ConnectedFrom, wall.ConnectedTo)}

        ' Both the Bottom and Top outlines of every extra part are mirrored as polylines.
        Dim extraPartChanges = wall.ExtraParts.SelectMany(Function(e) {e.Bottom, e.Top}).SelectMany(Function(p) GeometryUtil.GetMirrorPolylineChanges(p, axis))

        Return poLine.Concat(pointLine).Concat(extraPartChanges)
    End Function

    ''' <summary>
    ''' Windows get the same mirrored-and-swapped endpoints as walls and nothing else.
    ''' </summary>
    Private Function GetMirrorWindowChanges(ByVal window As Window) As IEnumerable(Of UndoableChange)
        Dim po = window.FromPoint.MirrorOn(axis)
        Dim ps = window.ToPoint.MirrorOn(axis)

        Dim poLine As UndoableChange() = New UndoableChange() {
        New UndoableChange(window, "FromPoint", ps),
        New UndoableChange(window, "ToPoint", po)}

        Return poLine
    End Function

    Private Function GetMirrorDoorChanges(ByVal door As Door) As IEnumerable(Of UndoableChange)
        Dim po = door.FromPoint.MirrorOn(axis)
        Dim ps = door.ToPoint.MirrorOn(axis)

        Dim poLine As UndoableChange() = New UndoableChange() {
        New UndoableChange(door, "FromPoint", ps),
        New UndoableChange(door, "ToPoint", po)}

        ' Besides the swapped endpoints, the door's opening side is exchanged.
        Return poLine.Append(New UndoableChange(door, "DoorType", GetNewDoorType(door.DoorType)))
    End Function

    ''' <summary>
    ''' Left and right are exchanged while in and out are kept; any other value, Undefined included,
    ''' maps to Undefined.
    ''' </summary>
    Private Function GetNewDoorType(currentDoorType As Door.DoorTypes) As Door.DoorTypes
        Select Case currentDoorType
            Case Door.DoorTypes.InLeft
                Return Door.DoorTypes.InRight
            Case Door.DoorTypes.InRight
                Return Door.DoorTypes.InLeft
            Case Door.DoorTypes.OutLeft
                Return Door.DoorTypes.OutRight
            Case Door.DoorTypes.OutRight
                Return Door.DoorTypes.OutLeft
            Case Else
                Return Door.DoorTypes.Undefined
        End Select
    End Function

    ''' <summary>
    ''' The room outline and its label point are both mirrored, and a TextRotation change carries
    ''' the current rotation.
    ''' </summary>
    Private Function GetMirrorRoomChanges(ByVal room As Room) As IEnumerable(Of UndoableChange)
        Return GeometryUtil.GetMirrorPolylineChanges(room.Polyline, axis) _
            .Concat(GeometryUtil.GetMirrorPointChanges(room.TextPoint, axis)) _
            .Append(New UndoableChange(room, NameOf(Room.TextRotation), room.TextRotation, room.TextRotation))
    End Function

    ''' <summary>
    ''' The outer outline and every hole outline are mirrored.
    ''' </summary>
    Private Function GetMirrorSlabChanges(ByVal slab As Slab) As IEnumerable(Of UndoableChange)
        Return GeometryUtil.GetMirrorPolylineChanges(slab.OuterPolyline, axis) _
            .Concat(slab.Holes.SelectMany(Function(h) GeometryUtil.GetMirrorPolylineChanges(h, axis)))
    End Function

    ''' <summary>
    ''' Both roof polylines are mirrored, then every vertex of every face.
    ''' </summary>
    Private Function GetMirrorRoofChanges(ByVal roof As Roof) As IEnumerable(Of UndoableChange)
        Return GeometryUtil.GetMirrorPolylineChanges(roof.OffsetPolyline, axis) _
            .Concat(GeometryUtil.GetMirrorPolylineChanges(roof.InputPolyline, axis)) _
            .Concat(roof.Faces.SelectMany(Function(f) f.Points.SelectMany(Function(v) GeometryUtil.GetMirrorPointChanges(v, axis))))
    End Function

    ''' <summary>
    ''' Bottom and top outlines are mirrored; the beam method below does the same.
    ''' </summary>
    Private Function GetMirrorColumnChanges(ByVal column As Column) As IEnumerable(Of UndoableChange)
        Return GeometryUtil.GetMirrorPolylineChanges(column.Bottom, axis) _
            .Concat(GeometryUtil.GetMirrorPolylineChanges(column.Top, axis))
    End Function

    Private Function GetMirrorBeamChanges(ByVal beam As Beam) As IEnumerable(Of UndoableChange)
        Return GeometryUtil.GetMirrorPolylineChanges(beam.Bottom, axis) _
            .Concat(GeometryUtil.GetMirrorPolylineChanges(beam.Top, axis))
    End Function

    ''' <summary>
    ''' Both lines of the thermal bridge are mirrored.
    ''' </summary>
    Private Function GetMirrorThermalBridgeChanges(ByVal bridge As ThermalBridge) As IEnumerable(Of UndoableChange)
        Return GeometryUtil.GetMirrorLineChanges(bridge.FromLine, axis) _
            .Concat(GeometryUtil.GetMirrorLineChanges(bridge.ToLine, axis))
    End Function

    ''' <summary>
    ''' Endpoints are mirrored and swapped as for walls.
    ''' </summary>
    Private Function GetMirrorDimensionChanges(ByVal dimension As Dimension) As IEnumerable(Of UndoableChange)
        Dim startPoint = dimension.ToPoint.MirrorOn(axis)
        Dim endPoint = dimension.FromPoint.MirrorOn(axis)
        Dim xLine As UndoableChange() = New UndoableChange() {
        New UndoableChange(dimension, "FromPoint", startPoint),
        New UndoableChange(dimension, "ToPoint", endPoint)}
        Return xLine
    End Function

    Private Function GetMirrorRectangleChanges(ByVal rectangle As Elements.Rectangle) As IEnumerable(Of UndoableChange)
        ' Only BottomLeft changes: reflecting across a vertical or horizontal line keeps the
        ' bounding box's width and height, so the new corner alone places the rectangle.
        Dim po = rectangle.Polyline.MirrorOn(axis).BoundingBox.BottomLeft
        Dim poLine As UndoableChange() = New UndoableChange() {
        New UndoableChange(rectangle, "BottomLeft", po)}
        Return poLine
    End Function

    Private Function GetMirrorCircleChanges(ByVal circle As Elements.Circle) As IEnumerable(Of UndoableChange)
        ' Only the centre moves; a circle is symmetric about any line through it.
        Return GeometryUtil.GetMirrorPointChanges(circle.Center, axis)
    End Function

    Private Function GetMirrorPolylineChanges(ByVal polyline As Elements.Polyline) As IEnumerable(Of UndoableChange)
        Return GeometryUtil.GetMirrorPolylineChanges(polyline.Polyline, axis)
    End Function

    Private Function GetMirrorTextChanges(ByVal text As Text) As IEnumerable(Of UndoableChange)
        Dim changes As New List(Of UndoableChange)

        ' The point is reflected by finding its foot p on the axis, then stepping the same
        ' distance from p in the opposite direction (angle a + π).
        Dim p As Point = text.Point.GetProjection(axis, False)
        Dim a As Double = p.GetAngle(text.Point)
        Dim d As Double = p.Distance2D(text.Point)
        ' The rotation is negated, then normalized by Angle.Sanitize before being stored.
        Dim tmpAngle As Double = -text.Angle
        If axisOrientation = AxisType.Vertical Then
            ' For a vertical axis the step is shortened or lengthened by the text width so the
            ' text's start lands on the mirrored extent: axis x = 6, text at (2,5) of width 1
            ' gives a = π, d = 4 - 1 = 3 and a new point (9,5), matching the mirrored span 9 to
            ' 10.
            If a > 0 Then
                d -= text.BoundingBox.Width
            Else
                d += text.BoundingBox.Width
            End If
            Dim pt = p.Polar(a + Math.PI, d)
            ' Rotated text is also shifted by its height, up when the negated angle is below zero
            ' and down when above; unrotated text keeps its Y.
            If tmpAngle < 0 Then
                pt.Y += text.BoundingBox.Height
            ElseIf tmpAngle > 0 Then
                pt.Y -= text.BoundingBox.Height
            End If

            ' These changes target the Point object's X and Y rather than the Text, recording the
            ' old values.
            changes.Add(New UndoableChange(text.Point, NameOf(Point.X), pt.X, text.Point.X))
            changes.Add(New UndoableChange(text.Point, NameOf(Point.Y), pt.Y, text.Point.Y))
        Else
            ' For a horizontal axis the insertion point is simply reflected, with no width or
            ' height adjustment.
            Dim pt = p.Polar(a + Math.PI, d)
            changes.Add(New UndoableChange(text.Point, NameOf(Point.X), pt.X, text.Point.X))
            changes.Add(New UndoableChange(text.Point, NameOf(Point.Y), pt.Y, text.Point.Y))
        End If
        tmpAngle = Angle.Sanitize(tmpAngle)
        changes.Add(New UndoableChange(text, NameOf(Text.Angle), tmpAngle, text.Angle))
        Return changes
    End Function

    Private Function GetMirrorAnnotationChanges(ByVal annotation As Annotation) As IEnumerable(Of UndoableChange)
        Dim changes As New List(Of UndoableChange)

        Dim p As Point = annotation.Center.GetProjection(axis, False)
        ' Without a projection of the centre, the annotation contributes no point changes, only
        ' the Name change added by the caller.
        If p Is Nothing Then
            Return changes
        End If
        Dim a As Double = p.GetAngle(annotation.Center)
        Dim d As Double = p.Distance2D(annotation.Center)
        Dim pt = p.Polar(a + Math.PI, d)
        changes.Add(New UndoableChange(annotation.Center, NameOf(Point.X), pt.X, annotation.Center.X))
        changes.Add(New UndoableChange(annotation.Center, NameOf(Point.Y), pt.Y, annotation.Center.Y))

        ' The arrow's start and end are reflected the same way as the centre.
        p = annotation.ArrowStartPoint.GetProjection(axis, False)
        a = p.GetAngle(annotation.ArrowStartPoint)
        d = p.Distance2D(annotation.ArrowStartPoint)
        pt = p.Polar(a + Math.PI, d)
        changes.Add(New UndoableChange(annotation.ArrowStartPoint, NameOf(Point.X), pt.X, annotation.ArrowStartPoint.X))
        changes.Add(New UndoableChange(annotation.ArrowStartPoint, NameOf(Point.Y), pt.Y, annotation.ArrowStartPoint.Y))

        p = annotation.ArrowEndPoint.GetProjection(axis, False)
        a = p.GetAngle(annotation.ArrowEndPoint)
        d = p.Distance2D(annotation.ArrowEndPoint)
        pt = p.Polar(a + Math.PI, d)
        changes.Add(New UndoableChange(annotation.ArrowEndPoint, NameOf(Point.X), pt.X, annotation.ArrowEndPoint.X))
        changes.Add(New UndoableChange(annotation.ArrowEndPoint, NameOf(Point.Y), pt.Y, annotation.ArrowEndPoint.Y))
        ' All six changes target Point objects, and only the last is marked with the annotation as
        ' ElementModified.
        changes(changes.Count - 1).ElementModified = annotation
        Return changes
    End Function

    ''' <summary>
    ''' Vertical reflects left and right across x = axisCoordinate; Horizontal reflects top and
    ''' bottom across y = axisCoordinate.
    ''' </summary>
    Public Enum AxisType
        Vertical
        Horizontal
    End Enum

End Class
End Namespace
