' Handles the wall tool's editing work: keeping the context-menu angle, distance and coordinate
' fields in step while a wall is being drawn, building undoable commands that cut a wall, break
' its connections, change its construction type or move and reshape it, and producing the figures
' drawn during a move. The shared flag _ChangeByCode stops one field's change handler from
' reacting to text written by another. Every edit is collected as a list of UndoableChange
' entries, each holding a target, a property name, the new value and the current value. For a
' move, GetWallNewRawPoints derives the exterior, interior and middle lines from the dragged
' point. GetMovePreview then picks the line that matches the wall's PointsMode, and GetWallPreview
' draws it.
Option Strict On

Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Elements
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Architectural.Sketches
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry
Imports VectorDraw.Actions
Imports VectorDraw.Professional.Constants
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Undo
Imports VelmeMex.Architectural.UI.ConstructionTypes
Imports VelmeMex.Drawings
Imports System.Windows.Forms

Namespace Tools
Partial Public Class WallTool
    Implements ITool, IToolWithConstructionTypesGallery

    ''' <summary>
    ''' Recomputes the second wall point from the typed angle and the distance field, then shows it
    ''' in the XY field and in the live action preview.
    ''' </summary>
    Private Sub Angle_TextChanged(ByVal sText As String)
        ' Ignores text that one of these handlers wrote itself, so that updating one field does
        ' not start a loop of updates in the others.
        If _ChangeByCode Then Exit Sub

        ' Runs only while exactly one point has been placed, because the polar offset is measured
        ' from that first point.
        If _Points.Count = 1 Then
            If IsNumeric(sText) AndAlso IsNumeric(_CMDist.Text) Then
                ' The field holds degrees. Angle.DToR turns them into radians for Polar, so 90
                ' with a distance of 5 from (0,0) gives about (0,5).
                Dim angl As Double = Angle.DToR(CDbl(sText), False)
                Dim gp As gPoint = _Points(0).TogPoint.Polar(angl, CDbl(_CMDist.Text))
                ' Set before writing _CMXY, whose own change handler would otherwise parse the
                ' text and write back into the angle and distance fields.
                _ChangeByCode = True
                _CMXY.Text = gp.x.ToString("F3") & ", " & gp.y.ToString("F3")
                ' Forces the active action's point to the computed one, so the next pick uses the
                ' typed values rather than the mouse position.
                _vd.BaseControl.ActiveDocument.ActionLayout.ActiveAction.OrthoPoint = gp
                RedrawDocument("Context menu - angle changed")

                Dim action As BaseAction = _vd.BaseControl.ActiveDocument.ActionLayout.ActiveAction
                Dim pt As aPoint = GetCurrentPoint()

                ' After the redraw, the rubber-band figures are rebuilt for the current point and
                ' drawn on top of the document.
                Dim dvFigures As List(Of vdFigure) = GetActionDrawFigures(pt, action)

                For Each fig As vdFigure In dvFigures
                    document.ActionDrawFigure(fig)
                Next

                ' Clears the guard, so edits that the user types later are handled again.
                _ChangeByCode = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same as the angle handler, but the distance comes from the typed text and the angle comes
    ''' from the angle field.
    ''' </summary>
    Private Sub Distance_TextChanged(ByVal sText As String)
        If _ChangeByCode Then Exit Sub

        If _Points.Count = 1 Then
            If IsNumeric(sText) AndAlso IsNumeric(_CMAngle.Text) Then
                Dim angl As Double = Angle.DToR(CDbl(_CMAngle.Text), False)
                Dim gp As gPoint = _Points(0).TogPoint.Polar(angl, CDbl(sText))
                _ChangeByCode = True
                _CMXY.Text = gp.x.ToString("F3") & ", " & gp.y.ToString("F3")
                _vd.BaseControl.ActiveDocument.ActionLayout.ActiveAction.OrthoPoint = gp
                RedrawDocument("Context menu - Distance changed")

                Dim action As BaseAction = _vd.BaseControl.ActiveDocument.ActionLayout.ActiveAction
                Dim pt As aPoint = GetCurrentPoint()

                Dim dvFigures As List(Of vdFigure) = GetActionDrawFigures(pt, action)

                For Each fig As vdFigure In dvFigures
                    document.ActionDrawFigure(fig)
                Next

                _ChangeByCode = False

            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds one undoable command that splits wall w at the projection of p. The original wall is
    ''' kept from its start to the cut point, and a new wall runs from the cut point to the old end.
    ''' </summary>
    Private Function GetCutWallCommand(ByVal w As Wall, ByVal p As Point) As ArchElementCommand
        Dim changes As New List(Of UndoableChange)
        Dim cp As Point = Nothing
        Dim w1FromDist As Double
        Dim w1ToDist As Double

        ' Projects onto the line that the wall's points follow. The distance from that line's
        ' start end to the cut point later decides which openings move to the new wall.
        Select Case w.PointsMode
            Case Wall.PointModes.Left
                cp = p.GetProjection(w.LeftLine)
                w1FromDist = w.LeftLine.FromPoint.Distance2D(cp)
                w1ToDist = w.LeftLine.ToPoint.Distance2D(cp)
            ' The right line runs opposite to the wall direction, so its ToPoint is the wall's
            ' start end. This matches GetMovePreview, which uses IntTo as the start for Right
            ' mode.
            Case Wall.PointModes.Right
                cp = p.GetProjection(w.RightLine)
                w1FromDist = w.RightLine.ToPoint.Distance2D(cp)
                w1ToDist = w.RightLine.FromPoint.Distance2D(cp)
            Case Wall.PointModes.Middle
                cp = p.GetProjection(w.MiddleLine)
                w1FromDist = w.MiddleLine.FromPoint.Distance2D(cp)
                w1ToDist = w.MiddleLine.ToPoint.Distance2D(cp)
        End Select

        ' Shortens the original wall so that it ends at the cut point. A copy of cp is stored, so
        ' the new wall does not share the same point object.
        changes.Add(New UndoableChange(w, "ToPoint", New Point(cp), w.ToPoint))
        ' The new wall copies height, elevation, construction type, floor, building, contact type
        ' and points mode. Only its name gets the localized cut suffix.
        Dim wall2 As New Wall(w.Name & _Strings.LocalizedString("DCut"), cp, w.ToPoint, w.Height, w.Elevation, w.ConstructionType, w.Floor, w.Building, w.ContactType, w.PointsMode, True)
        changes.Add(UndoableChange.AddToList(wall2, w.Building.Elements))
        ' An opening whose FromPoint lies farther from the wall start than the cut point is
        ' reassigned to the new wall. The other openings stay on the shortened one.
        For Each op As Opening In w.GetOpenings
            Dim opdist As Double = op.FromPoint.Distance2D(w.FromPoint)
            If opdist > w1FromDist Then
                changes.Add(New UndoableChange(op, "Wall", wall2, op.Wall))
            End If
        Next
        ' A connection at the end now belongs to the new wall. The original wall's ConnectedTo is
        ' cleared, and the neighbour's ConnectedFrom is pointed at wall2.
        If w.ConnectedTo IsNot Nothing Then
            changes.Add(New UndoableChange(w, "ConnectedTo", Nothing, w.ConnectedTo))
            changes.Add(New UndoableChange(w.ConnectedTo, "ConnectedFrom", wall2, w.ConnectedTo.ConnectedFrom))
            ' wall2 is not yet in the building, so its link and geometry are set directly rather
            ' than recorded as an undoable change.
            wall2.ConnectedTo = w.ConnectedTo
            wall2.UpdateGeometry(Nothing)
        End If
        Return New ArchElementCommand(changes, _Strings.LocalizedString("CutWall"))
    End Function

    ''' <summary>
    ''' Returns Nothing when the setting is DoNothing or when the wall has no connection, so callers
    ''' must check for Nothing before running the result.
    ''' </summary>
    Private Function GetBreakConnectionsCommnand(ByVal w As Wall, ByVal BreakConnection As BreakConnectionSetting) As ArchElementCommand
        If BreakConnection = BreakConnectionSetting.DoNothing Then Return Nothing
        If Not w.IsConnectedWithAny Then Return Nothing
        Dim changes As New List(Of UndoableChange)
        ' Each cleared side removes the link in both directions: this wall's pointer and the
        ' neighbour's pointer back to it.
        If BreakConnection = BreakConnectionSetting.BothSides OrElse BreakConnection = BreakConnectionSetting.FromSide Then
            If w.ConnectedFrom IsNot Nothing Then
                changes.Add(New UndoableChange(w, "ConnectedFrom", Nothing, w.ConnectedFrom))
                changes.Add(New UndoableChange(w.ConnectedFrom, "ConnectedTo", Nothing, w))
            End If
        End If
        If BreakConnection = BreakConnectionSetting.BothSides OrElse BreakConnection = BreakConnectionSetting.ToSide Then
            If w.ConnectedTo IsNot Nothing Then
                changes.Add(New UndoableChange(w, "ConnectedTo", Nothing, w.ConnectedTo))
                changes.Add(New UndoableChange(w.ConnectedTo, "ConnectedFrom", Nothing, w))
            End If
        End If
        ' When the chosen side has no connection but the other side has one, the command is
        ' returned with an empty change list.
        Return New ArchElementCommand(changes, _Strings.LocalizedString("DisconnectWall") & w.Name)
    End Function

    ''' <summary>
    ''' Produces the preview figures and the cursor for dragging a wall, either by a grip or by a
    ''' point inside it, from downPoint to currentPoint.
    ''' </summary>
    Public Shared Function GetMovePreview(ByVal vd As vdControls.vdFramedControl, ByVal document As vdDocument, ByVal downPoint As aPoint, ByVal currentPoint As aPoint, ByVal wall As Wall, ByVal movingGrip As Boolean, ByVal language As String) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)

        If downPoint.IsGrip Then
            vd.SetCursor(CursorType.Move)
        Else
            vd.SetCursor(CursorType.Hand)
        End If

        ' Hovering over a grip of a different element, and of a different point type, means the
        ' dragged end would connect to that wall. The cursor changes and the target is marked.
        If currentPoint.IsGrip Then
            If currentPoint.TopMostElement IsNot downPoint.TopMostElement Then
                If currentPoint.Type <> downPoint.Type Then
                    vd.SetCursor(CursorType.ConnectToWall)
                    'mark the wall also
                    figures.AddRange(ActionDrawFigures.GetConnectToWallFigures(vd.BaseControl.ActiveDocument, currentPoint.TogPoint))
                End If
            End If
        End If

        If currentPoint.Type = aPoint.PointType.FloorPlan Then
            figures.AddRange(ActionDrawFigures.GetSnapToFloorPlanFigures(vd.BaseControl.ActiveDocument, currentPoint.TogPoint))
        End If

        ' Adds a dimension between the press point and the current point, offset by 15 pixels at
        ' the current zoom and shown in the building's length unit.
        Dim dist As Distance = New Distance(downPoint, currentPoint, vd.BaseControl.ActiveDocument.ActiveLayOut.PixelSize * 15, wall.Building.LengthUnitDescription)
        figures.AddRange(dist.GetSketch(vd.BaseControl.ActiveDocument))

        Dim ExtFrom As Point = Nothing
        Dim ExtTo As Point = Nothing
        Dim IntFrom As Point = Nothing
        Dim IntTo As Point = Nothing
        Dim MidFrom As Point = Nothing
        Dim MidTo As Point = Nothing

        ' Works out where all three wall lines would be after the drag. The ByRef outputs are
        ' filled in by the overload that matches the kind of point that was grabbed.
        GetWallNewRawPoints(wall, downPoint, currentPoint, ExtFrom, ExtTo, IntFrom, IntTo, MidFrom, MidTo)

        Dim wpFrom As New Point(wall.FromPoint)
        Dim wpTo As New Point(wall.ToPoint)

        ' Right mode walls run along the interior line in reverse, so the start is IntTo and the
        ' end is IntFrom.
        Select Case wall.PointsMode
            Case Wall.PointModes.Left
                wpFrom = ExtFrom
                wpTo = ExtTo
            Case Wall.PointModes.Right
                wpFrom = IntTo
                wpTo = IntFrom
            Case Wall.PointModes.Middle
                wpFrom = MidFrom
                wpTo = MidTo
        End Select
        figures.AddRange(GetWallPreview(document, wpFrom.TogPoint, wpTo.TogPoint, wall.Thickness, Color.Black, wall.Building.NorthAngleDegrees, wall.PointsMode, wall.ContactType = Wall.WallContactType.ExteriorAir, language))

        ' For a ruler snap, the guide is drawn from the fixed end: the press point for a body
        ' drag, or the wall's opposite end when a grip is being moved.
        If currentPoint.SnappedToRuler Then
            Dim rs As Point = downPoint
            If downPoint.IsGrip Then rs = wall.GetOppositePoint(downPoint)
            figures.AddRange(ActionDrawFigures.GetSnapToRulerFigures(vd.BaseControl.ActiveDocument, rs.TogPoint, rs.GetAngle(currentPoint)))
        End If

        If currentPoint.OnWallLine <> "" Then
            figures.AddRange(ActionDrawFigures.GetSnapToWallLineFigures(vd.BaseControl.ActiveDocument, currentPoint.TogPoint))
        End If
        Return figures
    End Function

    ''' <summary>
    ''' Draws a wall outline from the reference segment p1 to p2. The thickness is placed to the
    ''' left of the segment, to its right, or split across it, according to PointsMode.
    ''' </summary>
    Private Shared Function GetWallPreview(ByVal d As vdDocument,
                                           ByVal p1 As gPoint, ByVal p2 As gPoint, ByVal Thickness As Double, ByVal BaseLineColor As Color, ByVal northAngle As Double, ByVal PointsMode As Wall.PointModes, ByVal IsExternalWall As Boolean,
                                           ByVal language As String) As List(Of vdFigure)

        Dim angl As Double = p1.GetAngle(p2)

        Dim figures As New List(Of vdFigure)
        Dim extFrom As gPoint = Nothing
        Dim extTo As gPoint = Nothing
        Dim intFrom As gPoint = Nothing
        Dim intTo As gPoint = Nothing
        ' Example: p1=(0,0), p2=(10,0), thickness 0.3. Left gives an exterior at y=0 and an
        ' interior at y=-0.3; Right gives an exterior at y=0.3; Middle gives y=0.15 and y=-0.15.
        Select Case PointsMode
            Case Wall.PointModes.Left
                extFrom = New gPoint(p1)
                extTo = New gPoint(p2)
                intTo = extTo.Polar(angl - Math.PI / 2, Thickness)
                intFrom = extFrom.Polar(angl - Math.PI / 2, Thickness)
            Case Wall.PointModes.Right
                extFrom = p1.Polar(angl + Math.PI / 2, Thickness)
                extTo = p2.Polar(angl + Math.PI / 2, Thickness)
                intTo = New gPoint(p2)
                intFrom = New gPoint(p1)
            Case Wall.PointModes.Middle
                extFrom = p1.Polar(angl + Math.PI / 2, Thickness / 2)
                extTo = p2.Polar(angl + Math.PI / 2, Thickness / 2)
                intTo = p2.Polar(angl - Math.PI / 2, Thickness / 2)
                intFrom = p1.Polar(angl - Math.PI / 2, Thickness / 2)
        End Select

        ' The exterior line is drawn separately because it is also the line the orientation
        ' triangle is built from.
        Dim leftLine As New vdLine(d, extFrom, extTo)
        leftLine.PenColor.SystemColor = Color.Black
        figures.Add(leftLine)

        If PointsMode = Wall.PointModes.Middle Then
            Dim middleLine As vdLine = New vdLine(d, VectorDraw.Geometry.gPoint.MidPoint(extFrom, intFrom),
                                                  VectorDraw.Geometry.gPoint.MidPoint(extTo, intTo))
            middleLine.PenColor.SystemColor = Color.Gray
            middleLine.LineType = d.LineTypes.FindName("DASHED")
            middleLine.LineTypeScale = 0.2
            figures.Add(middleLine)
        End If

        ' An open polyline closes the other three sides: the start cap, the interior line
        ' backwards, then the end cap.
        Dim line3 As vdPolyline = New vdPolyline(d)
        line3.PenColor.SystemColor = Color.Black
        line3.VertexList.Add(extFrom)
        line3.VertexList.Add(intFrom)
        line3.VertexList.Add(intTo)
        line3.VertexList.Add(extTo)
        line3.Flag = VdConstPlineFlag.PlineOpen
        figures.Add(line3)

        ' Walls whose contact type is exterior air get an orientation marker, worked out from the
        ' exterior line and the building's north angle.
        If IsExternalWall Then
            figures.AddRange(Wall.GetOrientationTriangle(New Geometry.Line(leftLine), northAngle, d))
        End If

        Return figures
    End Function

    ''' <summary>
    ''' Lets the user pick a construction type in one of two dialogs. It returns Nothing when the
    ''' dialog is cancelled.
    ''' </summary>
    Public Shared Function SelectConstructionType(ByVal Building As Building, ByVal SelectedConType As ConstructionType, ByVal SimpleConTypes As Boolean, ByVal Units As Units, ByVal Language As String, ByRef cmd As Command) As ConstructionType
        Dim NewConType As ConstructionType = Nothing
        ' Only the simple dialog supplies an undo command through cmd. With the full dialog, cmd
        ' is left exactly as the caller passed it.
        If SimpleConTypes Then
            Dim frm As New frmBrowseSimpleConTypes(Building.ConstructionTypes, SelectedConType, Building.ConstructionTypesUsages,
                                                   Units, Language)
            If frm.ShowDialog = DialogResult.OK Then
                NewConType = frm.SelectedConstructionType
                cmd = frm.UndoCommand
            End If
        Else
            Dim frm As New frmBrowseConTypes(Building.ConstructionTypes, SelectedConType, Building.ConstructionTypesUsages,
                                             Units, Language)
            If frm.ShowDialog = DialogResult.OK Then
                NewConType = frm.ConstructionType
            End If
            frm.Dispose()
        End If

        Return NewConType
    End Function

    ''' <summary>
    ''' Wraps the chosen construction type in a command for the wall. It returns the dialog's
    ''' command unchanged, or Nothing, when nothing was selected.
    ''' </summary>
    Public Shared Function ChangeConType(ByVal wall As Wall, ByVal Building As Building, ByVal units As Units, ByVal language As String, ByVal SimpleConTypes As Boolean) As Command
        Dim cmd As Command = Nothing
        Dim NewConType As ConstructionType = SelectConstructionType(Building, wall.ConstructionType, SimpleConTypes, units, language, cmd)
        If NewConType IsNot Nothing Then
            Dim undo As New List(Of UndoableChange)
            undo.Add(New UndoableChange(wall, "ConstructionType", NewConType, wall.ConstructionType))
            ' The construction type is assigned at once, while its undo entry keeps the previous
            ' value.
            wall.ConstructionType = NewConType

            ' With simple types, the U-max category also sets the contact type: an external wall
            ' category gives ExteriorAir, and a wall to unheated space gives Interior. Any other
            ' category leaves the contact type unchanged.
            If SimpleConTypes Then
                Select Case NewConType.UmaxCategory
                    Case ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max
                        undo.Add(New UndoableChange(wall, "ContactType", Wall.WallContactType.ExteriorAir, wall.ContactType))
                    Case ConstructionType.UMaxRestrictionsCategory.WallToUnHeatedSpace_UTU_max
                        undo.Add(New UndoableChange(wall, "ContactType", Wall.WallContactType.Interior, wall.ContactType))
                End Select
            End If
            ' When the dialog gave no command, an empty construction-type command is created, so
            ' the wall changes always have a command to go into.
            If cmd Is Nothing Then cmd = New ChangeConstructionTypeCommand(NewConType, New List(Of UndoableChange), "")
            cmd.Changes.AddRange(undo)

        End If
        Return cmd
    End Function
    ''' <summary>
    ''' Turns a drag from FromPoint to ToPoint into undo entries for the wall's endpoints, and links
    ''' the wall to another wall when a grip is dropped onto that wall's grip.
    ''' </summary>
    Public Shared Function GetEditWallChanges(Wall As Wall, FromPoint As aPoint, ToPoint As aPoint, selection As List(Of Element)) As List(Of UndoableChange)
        Dim UndoList As New List(Of UndoableChange)

        Dim CurrentPointFrom As Point = New Point(Wall.FromPoint)
        Dim CurrentPointTo As Point = New Point(Wall.ToPoint)
        ' This line is used only as a displacement vector. Displace shifts a point by the same
        ' offset that the drag covered.
        Dim Ln As Geometry.Line = New Geometry.Line(FromPoint, ToPoint)

        ' A grip drag moves only the endpoint it equals. A grip that equals neither endpoint
        ' leaves both copies unchanged, yet the entries below are still recorded.
        If FromPoint.IsGrip Then
            If FromPoint = CurrentPointFrom Then
                CurrentPointFrom.Displace(Ln)

                If ToPoint.IsGrip Then
                    If ToPoint.TopMostElement IsNot FromPoint.TopMostElement Then
                        If ToPoint.TopMostElement.GetType Is GetType(Wall) Then
                            ' Dropping the start grip onto a grip of another wall, of a different
                            ' type, makes that wall the ConnectedFrom of this wall, and this wall
                            ' the ConnectedTo of that wall.
                            If ToPoint.Type <> FromPoint.Type Then
                                UndoList.Add(New UndoableChange(Wall, "ConnectedFrom", ToPoint.TopMostElement, Wall.ConnectedFrom))
                                UndoList.Add(New UndoableChange(ToPoint.TopMostElement, "ConnectedTo", Wall, DirectCast(ToPoint.TopMostElement, Wall).ConnectedTo))
                            End If
                        End If
                    End If
                End If
            ElseIf FromPoint = CurrentPointTo Then
                ' The same rule as above for the end grip, with the roles swapped: this wall's
                ' ConnectedTo and the other wall's ConnectedFrom.
                CurrentPointTo.Displace(Ln)

                If ToPoint.IsGrip Then
                    If ToPoint.TopMostElement IsNot FromPoint.TopMostElement Then
                        If ToPoint.TopMostElement.GetType Is GetType(Wall) Then
                            If ToPoint.Type <> FromPoint.Type Then
                                UndoList.Add(New UndoableChange(Wall, "ConnectedTo", ToPoint.TopMostElement, Wall.ConnectedTo))
                                UndoList.Add(New UndoableChange(ToPoint.TopMostElement, "ConnectedFrom", Wall, DirectCast(ToPoint.TopMostElement, Wall).ConnectedFrom))
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' Dragging the body of the wall translates both endpoints by the same vector, so
            ' length and direction are kept.
            CurrentPointFrom.Displace(Ln)
            CurrentPointTo.Displace(Ln)
        End If
        ' Both endpoint entries are added on every path, even when a point did not move.
        UndoList.Add(New UndoableChange(Wall, "FromPoint", CurrentPointFrom, Wall.FromPoint))
        UndoList.Add(New UndoableChange(Wall, "ToPoint", CurrentPointTo, Wall.ToPoint))
        Return UndoList

    End Function

    ''' <summary>
    ''' Fills in the six moved line ends. A drag on the wall body shifts every line, and a grip drag
    ''' is handed on to the overload that takes the point type.
    ''' </summary>
    Private Shared Sub GetWallNewRawPoints(ByVal Wall As Wall, ByVal MovedPoint As aPoint, ByVal NewPoint As Point,
                                           ByRef ExtFrom As Point, ByRef ExtTo As Point, ByRef IntFrom As Point, ByRef IntTo As Point, ByRef MidFrom As Point, ByRef MidTo As Point)
        Select Case MovedPoint.Type
            ' Example: a drag from (1,1) to (3,1) shifts every end of the left, middle and right
            ' lines by +2 in x.
            Case aPoint.PointType.ArbitraryPointInside, aPoint.PointType.Undefined
                'find the displacement and move all 6 points
                Dim L As New Geometry.Line(MovedPoint, NewPoint)
                ExtFrom = Wall.LeftLine.FromPoint.GetDisplaced(L)
                ExtTo = Wall.LeftLine.ToPoint.GetDisplaced(L)
                MidFrom = Wall.MiddleLine.FromPoint.GetDisplaced(L)
                MidTo = Wall.MiddleLine.ToPoint.GetDisplaced(L)
                IntFrom = Wall.RightLine.FromPoint.GetDisplaced(L)
                IntTo = Wall.RightLine.ToPoint.GetDisplaced(L)
            ' A grip drag is resolved from the grip's type alone, using the new position and the
            ' wall's current lines.
            Case Else
                GetWallNewRawPoints(Wall, MovedPoint.Type, NewPoint, ExtFrom, ExtTo, IntFrom, IntTo, MidFrom, MidTo)
        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds the exterior line from a dragged grip, keeping the other end of the dragged line
    ''' fixed. It then derives the interior and middle lines from the exterior line and the wall
    ''' thickness.
    ''' </summary>
    Private Shared Sub GetWallNewRawPoints(ByVal Wall As Wall, ByVal PointType As aPoint.PointType, ByVal NewPoint As Point,
                                           ByRef ExtFrom As Point, ByRef ExtTo As Point, ByRef IntFrom As Point, ByRef IntTo As Point, ByRef MidFrom As Point, ByRef MidTo As Point)
        Dim Points As New List(Of aPoint)
        Dim w1InternalFromPerpAngle As Double

        Select Case PointType
            Case aPoint.PointType.WallLeftFromPoint
                ExtFrom = NewPoint
                ExtTo = New Point(Wall.LeftLine.ToPoint)
            Case aPoint.PointType.WallLeftToPoint
                ExtFrom = New Point(Wall.LeftLine.FromPoint)
                ExtTo = NewPoint
            ' The right line's ToPoint stays fixed. The exterior line is the right line shifted by
            ' the full thickness to its left, so the fixed end becomes ExtFrom because the lines
            ' run in opposite directions.
            Case aPoint.PointType.WallRightFromPoint
                Dim rf1A As Double = Wall.RightLine.ToPoint.GetAngle(NewPoint)
                Dim rf1L As Double = NewPoint.Distance2D(Wall.RightLine.ToPoint)
                ExtFrom = Wall.RightLine.ToPoint.Polar(rf1A + Math.PI / 2, Wall.Thickness)
                ExtTo = NewPoint.Polar(rf1A + Math.PI / 2, Wall.Thickness)
            ' The right line's FromPoint stays fixed. ExtTo is placed by walking the original
            ' length from ExtFrom along the same angle, so it lands at the offset of the fixed
            ' point.
            Case aPoint.PointType.WallRightToPoint
                Dim rf1A As Double = NewPoint.GetAngle(Wall.RightLine.FromPoint)
                ExtFrom = NewPoint.Polar(rf1A + Math.PI / 2, Wall.Thickness)
                Dim rf1L As Double = NewPoint.Distance2D(Wall.RightLine.FromPoint)
                ExtTo = ExtFrom.Polar(rf1A, rf1L)
            ' The middle line's ToPoint stays fixed, and the exterior line is the middle line
            ' shifted by half the thickness.
            Case aPoint.PointType.WallMiddleFromPoint
                Dim rf1A As Double = NewPoint.GetAngle(Wall.MiddleLine.ToPoint)
                ExtFrom = NewPoint.Polar(rf1A + Math.PI / 2, Wall.Thickness / 2)
                Dim rf1L As Double = NewPoint.Distance2D(Wall.MiddleLine.ToPoint)
                ExtTo = ExtFrom.Polar(rf1A, rf1L)
            ' Example: MiddleLine.FromPoint=(0,0), new point (4,0), thickness 0.2. This gives
            ' ExtFrom=(0,0.1) and ExtTo=(4,0.1); the lines below then give IntFrom=(4,-0.1),
            ' IntTo=(0,-0.1), and the middle line from (0,0) to (4,0).
            Case aPoint.PointType.WallMiddleToPoint
                Dim rf1A As Double = Wall.MiddleLine.FromPoint.GetAngle(NewPoint)
                Dim rf1L As Double = NewPoint.Distance2D(Wall.MiddleLine.FromPoint)
                ExtFrom = Wall.MiddleLine.FromPoint.Polar(rf1A + Math.PI / 2, Wall.Thickness / 2)
                ExtTo = ExtFrom.Polar(rf1A, rf1L)
            Case aPoint.PointType.ArbitraryPointInside
            Case aPoint.PointType.Undefined
        End Select

        ' The interior line is the exterior line shifted by the full thickness to its right, with
        ' its direction reversed, so IntFrom pairs with ExtTo.
        w1InternalFromPerpAngle = ExtFrom.GetAngle(ExtTo)

        IntFrom = ExtTo.Polar(w1InternalFromPerpAngle - Math.PI / 2, Wall.Thickness)
        IntTo = ExtFrom.Polar(w1InternalFromPerpAngle - Math.PI / 2, Wall.Thickness)
        ' Each middle end is the midpoint of an exterior end and the interior end across from it,
        ' so the middle line keeps the exterior line's direction.
        MidFrom = ExtFrom.Middle(IntTo)
        MidTo = ExtTo.Middle(IntFrom)

    End Sub


End Class
End Namespace
