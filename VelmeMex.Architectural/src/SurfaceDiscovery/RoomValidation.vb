' Checks each room's outline against the building's walls and reports every outline segment that
' meets no wall side line. The validator collects each wall's left and right lines once, when it
' is constructed. Each room segment is then tested against those lines, and every segment with no
' match becomes a RoomValidationError. That error carries a localized message and can draw its
' segment in red. ValidateAll and Validate gather these errors and show them in a dialog only when
' there is at least one.
Imports System.Drawing
Imports VelmeMex.TSystem
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace SurfaceDiscovery
Public Class RoomValidationError
    Public Room As Room
    Public ReadOnly Property Message As String
    Public RoomPolylineSegmentNotOnWall As Line
    Public Sub New(room As Room, roomPolylineSegmentNotOnWall As Line)
        Me.Room = room
        Me.Room = room
        Me.RoomPolylineSegmentNotOnWall = roomPolylineSegmentNotOnWall
        ' DebugStringN3 supplies the segment's coordinates as text, so both language variants name
        ' the same segment.
        Dim EnglishMessage As String = $"The line segment with coordinates {roomPolylineSegmentNotOnWall.DebugStringN3} does not lie on any wall line."
        Dim GreekMessage As String = $"Η ακμή με συντεταγμένες {roomPolylineSegmentNotOnWall.DebugStringN3} δεν εφάπτεται σε τοίχο."
        ' SimpleLocalization.L chooses between the English and Greek texts, and Message stays
        ' fixed after construction.
        _Message = SimpleLocalization.L(EnglishMessage, GreekMessage)
    End Sub
    Public ReadOnly Property FloorName As String
        Get
            Return Room.Floor.Name
        End Get
    End Property
    Public ReadOnly Property RoomName As String
        Get
            Return Room.Name
        End Get
    End Property
    ''' <summary>
    ''' Returns a one-element list holding the offending segment as a red, heavy-weight line, ready
    ''' to be added to the given document.
    ''' </summary>
    Public Function GetFigures(doc As vdDocument) As IEnumerable(Of vdFigure)
        Dim l = RoomPolylineSegmentNotOnWall.ToVdline(doc, Color.Red, VdConstLineWeight.vdLnWt100)
        Dim ret As New List(Of vdFigure)
        ret.Add(l)
        Return ret
    End Function
End Class
Public Class RoomValidator
    Private building As Building
    Private wallLines() As Line
    Public Sub New(building As Building)
        MyBase.New
        Me.building = building

        ' The wall lines are a snapshot taken here, so walls added to the building after
        ' construction are not seen by this validator.
        wallLines = building.
                    Elements.
                    OfType(Of Wall).
                    SelectMany(Function(w) {w.LeftLine, w.RightLine}).
                    ToArray
    End Sub
    Public Sub ValidateAll()
        ' ToList runs the validation once, so the Any check and the dialog work on the same error
        ' objects.
        Dim errors = GetValidationErrors.ToList
        If errors.Any Then
            Dim f As New frmRoomValidationErrors(errors)
            f.ShowDialog
        End If
    End Sub
    Public Sub Validate(room As Room)
        Dim errors = GetRoomValidationErrors(room)
        ' The dialog is suppressed under unit tests, so tests can call Validate without blocking
        ' on a modal form.
        If Not TSystem.UnitTestsUtil.InUnitTests AndAlso errors.Any Then
            Dim f As New frmRoomValidationErrors(errors)
            f.ShowDialog
        End If
    End Sub
    Public Function GetValidationErrors() As IEnumerable(Of RoomValidationError)
        ' Rooms without a polyline are skipped. The result is lazy and is recomputed on each
        ' enumeration.
        Return building.Rooms.Where(Function(r) r.Polyline IsNot Nothing).SelectMany(Function(r) GetRoomValidationErrors(r))
    End Function
    Private Function GetRoomValidationErrors(room As Room) As IEnumerable(Of RoomValidationError)
        ' ToList fixes the set of failing segments. The returned Select still builds new error
        ' objects each time it is enumerated.
        Dim roomLinesNotOnWall = room.Polyline.LineSegments.Where(Function(l) Not IsOnWallLine(l)).ToList
        Return roomLinesNotOnWall.Select(Function(l) New RoomValidationError(room, l))
    End Function
    Private Function IsOnWallLine(roomPolylineVertex As VelmeMex.Geometry.Point) As Boolean
        Dim l As Line = GetWallLineFrom(roomPolylineVertex)
        Return l IsNot Nothing
    End Function
    Private Function IsOnWallLine(roomLineSegment As Line) As Boolean
        Dim l As Line = GetWallLineFrom(roomLineSegment)
        Return l IsNot Nothing
    End Function
    Private Function GetWallLineFrom(roomPolylineVertex As VelmeMex.Geometry.Point) As Line
        ' A vertex counts as on a wall when it lies on some wall line within 0.000001.
        Return wallLines.FirstOrDefault(Function(l) l.PointOnLine(roomPolylineVertex, 0.000001))
    End Function
    Private Function GetWallLineFrom(roomLineSegment As Line) As Line
        ' A segment counts as on a wall when LineIntersection, with tolerance 0.0001, returns a
        ' non-null result for at least one wall line. Only the first match is looked for.
        Return wallLines.FirstOrDefault(Function(l) l.LineIntersection(roomLineSegment, 0.0001) IsNot Nothing)
    End Function
End Class
End Namespace
