' Turns edits to a wall's geometry into lists of UndoableChange records rather than changing the
' walls directly. GetMovePointChanges handles a dragged end point and GetLineChanges handles a
' replaced left, right or middle line. Both first work out new left, middle and right lines for
' the wall. They then rebuild the walls joined at its From and To ends so the lines meet at their
' intersections, move each affected wall's openings along a new side line, and turn the lines into
' FromPoint/ToPoint changes through SelectPointsToChange, which keeps the pair matching each
' wall's PointsMode. GetWallToolChanges turns a toolset value into property changes, and each
' change carries the new value followed by the current one.
Imports VelmeMex.Undo
Imports VelmeMex.Drawings
Imports VelmeMex.DataTypes
Imports VelmeMex.Imaging.IconFactoryEx
Imports VelmeMex.Geometry
Imports VelmeMex.Libraries
Imports VelmeMex.TSystem.Localization
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Events
Imports VelmeMex.WindowsForms.Toolsets


Namespace Tools

    Partial Public Class WallTool
        Implements ITool, IToolWithConstructionTypesGallery

#Region "   Properties & fields"

#Region "       Implementing IToolWithConstructionTypesGallery"

#End Region

#End Region

#Region "   Methods"

        ''' <summary>
        ''' Builds the changes for moving PointMoved of Wall to NewLocation. The neighbour at the
        ''' From end is rebuilt only when the moved point's polarity is From_ or Undefined, and the
        ''' one at the To end only for To_ or Undefined, so an Undefined point updates both joints.
        ''' Changes for the wall itself, its openings, a new connection and its extra parts follow,
        ''' in that order.
        ''' </summary>
        Public Shared Function GetMovePointChanges(Wall As Wall,
                                                   PointMoved As aPoint,
                                                   NewLocation As aPoint,
                                                   Selection As List(Of VelmeMex.Architectural.Elements.Element)) As List(Of UndoableChange)

            ' A null Selection is treated as empty, so every connected neighbour can then be
            ' rebuilt.
            If Selection Is Nothing Then Selection = New List(Of VelmeMex.Architectural.Elements.Element)
            Dim lChanges As New List(Of UndoableChange)

            Dim lfrom As Point = Nothing
            Dim lTo As Point = Nothing

            Dim lMidFrom As Point = Nothing
            Dim lMidTo As Point = Nothing

            Dim rfrom As Point = Nothing
            Dim rTo As Point = Nothing

            ' Fills the six end points by reference. In this method lfrom/lTo are the left line,
            ' rfrom/rTo fill the slots later passed on as middle points and lMidFrom/lMidTo those
            ' passed on as right points, as the SelectPointsToChange call for the wall shows.
            GetWallNewRawPoints(Wall, PointMoved, NewLocation, lfrom, lTo, lMidFrom, lMidTo, rfrom, rTo)

            Dim WallsUpdated As New List(Of Wall)
            ' Neighbours are touched only when the wall has a connection at either end; otherwise
            ' only its own points, openings, connection and extra parts change.
            If Wall.IsConnectedWithAny Then
                Dim LeftLine As New Line(lfrom, lTo)
                Dim MiddleLine As New Line(lMidFrom, lMidTo)
                Dim RightLine As New Line(rfrom, rTo)

                ' A neighbour that is itself in Selection is skipped and gets no joint changes
                ' from here.
                If Wall.IsConnectedFrom AndAlso
                   (PointMoved.Polarity = Wall.PointPolarity.From_ OrElse PointMoved.Polarity = Wall.PointPolarity.Undefined) AndAlso
                   Not Selection.Contains(Wall.ConnectedFrom) Then

                    WallsUpdated.Add(Wall.ConnectedFrom)

                    Dim WallLeftFrom As Point = Nothing
                    Dim WallLeftTo As Point = Nothing

                    Dim WallRightFrom As Point = Nothing
                    Dim WallRightTo As Point = Nothing

                    Dim WallMidFrom As Point = Nothing
                    Dim WallMidTo As Point = Nothing

                    ' Undefined means the moved point is not one of the neighbour's points. The
                    ' neighbour's To ends are then pinned to this wall's new From ends and its
                    ' From ends stay where they are; otherwise the neighbour is recomputed as if
                    ' its own point were dragged to NewLocation.
                    Dim ps As aPoint.PointType = Wall.ConnectedFrom.GetPointType(PointMoved)
                    If ps = aPoint.PointType.Undefined Then
                        WallLeftTo = lfrom.Copy
                        WallMidTo = rfrom.Copy
                        WallRightFrom = lMidTo.Copy

                        WallLeftFrom = Wall.ConnectedFrom.LeftLine.FromPoint
                        WallMidFrom = Wall.ConnectedFrom.MiddleLine.FromPoint
                        WallRightTo = Wall.ConnectedFrom.RightLine.ToPoint
                    Else
                        ' The out-parameter order for the neighbour is left, right, middle, so
                        ' WallRight* and WallMid* receive the same slots as lMid* and r* did for
                        ' the moved wall.
                        GetWallNewRawPoints(Wall.ConnectedFrom,
                                            ps,
                                            NewLocation,
                                            WallLeftFrom, WallLeftTo,
                                            WallRightFrom, WallRightTo,
                                            WallMidFrom, WallMidTo)
                    End If

                    Dim WalledLeftLine As New Line(WallLeftFrom, WallLeftTo)
                    Dim WalledRightLine As New Line(WallRightFrom, WallRightTo)
                    Dim WalledMiddleLine As New Line(WallMidFrom, WallMidTo)

                    ' Each intersection is written back into the moved wall's own end (lfrom,
                    ' lMidTo, rfrom) and copied to the neighbour, so both walls end on the same
                    ' point. Lines are paired by slot, which is why MiddleLine meets the
                    ' neighbour's right line and RightLine its middle line. When a pair does not
                    ' intersect, both keep their computed ends; the updated values also feed the
                    ' wall's own changes further down.
                    If LeftLine.Intersects(WalledLeftLine, lfrom, True, Geometry.Line.IntersectionType.all) Then
                        WallLeftTo = lfrom
                    End If
                    If MiddleLine.Intersects(WalledRightLine, lMidTo, True, Geometry.Line.IntersectionType.all) Then
                        WallRightFrom = lMidTo
                    End If
                    If RightLine.Intersects(WalledMiddleLine, rfrom, True, Geometry.Line.IntersectionType.all) Then
                        WallMidTo = rfrom
                    End If

                    lChanges.AddRange(SelectPointsToChange(Wall.ConnectedFrom, WallLeftFrom, WallLeftTo, WallMidFrom, WallMidTo, WallRightFrom, WallRightTo))

                    ' The neighbour's openings are laid out again along its new left line,
                    ' starting OffsetX from the line start and ending Width further on. For a left
                    ' line from (0,0) at angle 0 with OffsetX 100 and Width 90, FromPoint becomes
                    ' (100,0) and ToPoint (190,0).
                    For Each op As Opening In Wall.ConnectedFrom.GetOpenings
                        Dim loLine As New Line(WallLeftFrom, WallLeftTo)
                        Dim lofrom As New Point(loLine.FromPoint.Polar(loLine.Angle, op.OffsetX))
                        Dim loto As New Point(lofrom.Polar(loLine.Angle, op.Width))
                        lChanges.Add(New UndoableChange(op, "FromPoint", lofrom, op.FromPoint))
                        lChanges.Add(New UndoableChange(op, "ToPoint", loto, op.ToPoint))
                    Next

                End If

                ' This mirrors the From branch for the To end: the neighbour's From ends are
                ' pinned to this wall's new To ends (lTo, rTo, lMidFrom) while its To ends stay in
                ' place.
                If Wall.IsConnectedTo AndAlso
                   (PointMoved.Polarity = Wall.PointPolarity.To_ OrElse PointMoved.Polarity = Wall.PointPolarity.Undefined) AndAlso
                   Not Selection.Contains(Wall.ConnectedTo) Then

                    WallsUpdated.Add(Wall.ConnectedTo)

                    Dim WallLeftFrom As Point = Nothing
                    Dim WallLeftTo As Point = Nothing

                    Dim WallRightFrom As Point = Nothing
                    Dim WallRightTo As Point = Nothing

                    Dim WallMidFrom As Point = Nothing
                    Dim WallMidTo As Point = Nothing

                    Dim ps As aPoint.PointType = Wall.ConnectedTo.GetPointType(PointMoved)
                    If ps = aPoint.PointType.Undefined Then
                        WallLeftFrom = lTo.Copy
                        WallMidFrom = rTo.Copy
                        WallRightTo = lMidFrom.Copy

                        WallLeftTo = Wall.ConnectedTo.LeftLine.ToPoint
                        WallMidTo = Wall.ConnectedTo.MiddleLine.ToPoint
                        WallRightFrom = Wall.ConnectedTo.RightLine.FromPoint
                    Else
                        GetWallNewRawPoints(Wall.ConnectedTo,
                                            ps,
                                            NewLocation,
                                            WallLeftFrom, WallLeftTo,
                                            WallRightFrom, WallRightTo,
                                            WallMidFrom, WallMidTo)
                    End If

                    Dim WalledLeftLine As New Line(WallLeftFrom, WallLeftTo)
                    Dim WalledRightLine As New Line(WallRightFrom, WallRightTo)
                    Dim WalledMiddleLine As New Line(WallMidFrom, WallMidTo)

                    ' These intersections overwrite lTo, lMidFrom and rTo, the wall's To-side
                    ' ends, before they are used for its own changes.
                    If LeftLine.Intersects(WalledLeftLine, lTo, True, Geometry.Line.IntersectionType.all) Then
                        WallLeftFrom = lTo
                    End If
                    If MiddleLine.Intersects(WalledRightLine, lMidFrom, True, Geometry.Line.IntersectionType.all) Then
                        WallRightTo = lMidFrom
                    End If
                    If RightLine.Intersects(WalledMiddleLine, rTo, True, Geometry.Line.IntersectionType.all) Then
                        WallMidFrom = rTo
                    End If

                    lChanges.AddRange(SelectPointsToChange(Wall.ConnectedTo, WallLeftFrom, WallLeftTo, WallMidFrom, WallMidTo, WallRightFrom, WallRightTo))

                    For Each op As Opening In Wall.ConnectedTo.GetOpenings
                        Dim loLine As New Line(WallLeftFrom, WallLeftTo)
                        Dim lofrom As New Point(loLine.FromPoint.Polar(loLine.Angle, op.OffsetX))
                        Dim loto As New Point(lofrom.Polar(loLine.Angle, op.Width))
                        lChanges.Add(New UndoableChange(op, "FromPoint", lofrom, op.FromPoint))
                        lChanges.Add(New UndoableChange(op, "ToPoint", loto, op.ToPoint))
                    Next

                End If


            End If

            ' Uses the end points as trimmed at either joint, and PointsMode decides which of the
            ' three lines becomes the wall's FromPoint/ToPoint.
            lChanges.AddRange(SelectPointsToChange(Wall, lfrom, lTo, rfrom, rTo, lMidFrom, lMidTo))

            ' The wall's own openings follow the left line lfrom–lTo, including any trim at the
            ' From end, because OffsetX is measured from lfrom.
            Dim Openings As List(Of Opening) = Wall.GetOpenings
            For Each op As Opening In Openings
                Dim loLine As New Line(lfrom, lTo)
                Dim lofrom As New Point(loLine.FromPoint.Polar(loLine.Angle, op.OffsetX))
                Dim loto As New Point(lofrom.Polar(loLine.Angle, op.Width))
                lChanges.Add(New UndoableChange(op, "FromPoint", lofrom, op.FromPoint))
                lChanges.Add(New UndoableChange(op, "ToPoint", loto, op.ToPoint))
            Next

            ' A connection is recorded only when the target is a grip that PointMoved accepts. The
            ' link is written on both walls, pairing one wall's ConnectedFrom with the other's
            ' ConnectedTo, and an Undefined polarity adds no connection change.
            If NewLocation.IsGrip AndAlso PointMoved.CanConnectTo(NewLocation) Then
                'Select newLocation.TopMostElement
                Dim wc As Wall = NewLocation.TopMostElement

                Select Case PointMoved.Polarity
                    Case Wall.PointPolarity.From_
                        lChanges.Add(New UndoableChange(Wall, "ConnectedFrom", wc, Wall.ConnectedFrom))
                        lChanges.Add(New UndoableChange(wc, "ConnectedTo", Wall, wc.ConnectedTo))
                    Case Wall.PointPolarity.To_
                        lChanges.Add(New UndoableChange(Wall, "ConnectedTo", wc, Wall.ConnectedTo))
                        lChanges.Add(New UndoableChange(wc, "ConnectedFrom", Wall, wc.ConnectedFrom))
                End Select

            End If

            'Modify Extra parts points (Opening, Windows, ...)
            lChanges.AddRange(Wall.ExtraParts.SelectMany(Function(Ex)
                                                             ' Extra parts are queried once for each polarity,
                                                             ' From_, To_ and Undefined, and the three result
                                                             ' lists are appended in that order.
                                                             Return GetExtraPartChanges(Ex, PointMoved, NewLocation, Wall.Thickness, Wall.PointPolarity.From_)
                                                         End Function))
            lChanges.AddRange(Wall.ExtraParts.SelectMany(Function(Ex)
                                                             Return GetExtraPartChanges(Ex, PointMoved, NewLocation, Wall.Thickness, Wall.PointPolarity.To_)
                                                         End Function))
            lChanges.AddRange(Wall.ExtraParts.SelectMany(Function(Ex)
                                                             Return GetExtraPartChanges(Ex, PointMoved, NewLocation, Wall.Thickness, Wall.PointPolarity.Undefined)
                                                         End Function))

            ' Neighbour changes come before the wall's own in the returned list, and nothing has
            ' been applied yet.
            Return lChanges

        End Function

        ''' <summary>
        ''' Builds the changes for replacing one of the wall's three lines, chosen by LineType, with
        ''' NewLine. The other two lines are NewLine offset sideways by the full or half
        ''' Wall.Thickness, in a direction taken from the wall's current Angle rather than from
        ''' NewLine. The neighbours at each end are then rebuilt and trimmed against these lines.
        ''' </summary>
        Public Shared Function GetLineChanges(Wall As Wall, LineType As Wall.PointModes, NewLine As Line) As List(Of UndoableChange)

            Dim lChanges As New List(Of UndoableChange)

            Dim lLine As Line = Nothing
            Dim rLine As Line = Nothing
            Dim mLine As Line = Nothing
            ' Take Middle with Thickness 20: rLine and lLine are NewLine shifted 10 toward
            ' Angle+π/2 and Angle−π/2. In Left mode the given line is held in rLine, lLine lies 20
            ' away toward Angle−π/2 and mLine 10 away. In every case lLine runs opposite to rLine
            ' and mLine.
            Select Case LineType
                Case Wall.PointModes.Left
                    rLine = NewLine
                    lLine = rLine.GetDisplaced(Wall.Angle - System.Math.PI / 2, Wall.Thickness)
                    lLine = lLine.GetInverted
                    mLine = rLine.GetDisplaced(Wall.Angle - System.Math.PI / 2, Wall.Thickness / 2)
                Case Wall.PointModes.Right
                    lLine = NewLine
                    Dim liLine As Line = lLine.GetInverted
                    rLine = liLine.GetDisplaced(Wall.Angle + System.Math.PI / 2, Wall.Thickness)
                    mLine = liLine.GetDisplaced(Wall.Angle + System.Math.PI / 2, Wall.Thickness / 2)
                Case Wall.PointModes.Middle
                    mLine = NewLine
                    rLine = mLine.GetDisplaced(Wall.Angle + System.Math.PI / 2, Wall.Thickness / 2)
                    lLine = mLine.GetDisplaced(Wall.Angle - System.Math.PI / 2, Wall.Thickness / 2)
                    lLine = lLine.GetInverted
            End Select

            ' The From-end neighbour keeps its far end and is redrawn to reach this wall's new
            ' From side, with lines derived from its own Thickness. The cuts below also change
            ' lLine, mLine or rLine in place, so they carry into the To-end block and the wall's
            ' own changes.
            If Wall.IsConnectedFrom Then
                Dim wf As Wall = Wall.ConnectedFrom

                Dim lfLine As Line = Nothing
                Dim rfLine As Line = Nothing
                Dim mfLine As Line = Nothing

                Select Case LineType
                    Case Wall.PointModes.Left
                        ' In Left mode the neighbour's left line runs from its existing left start
                        ' to the start of the given line, which is held in rLine.
                        lfLine = New Line(wf.LeftLine.FromPoint, rLine.FromPoint)
                        rfLine = lfLine.GetDisplaced(lfLine.Angle - System.Math.PI / 2, wf.Thickness)
                        rfLine = rfLine.GetInverted
                        mfLine = lfLine.GetDisplaced(lfLine.Angle - System.Math.PI / 2, wf.Thickness / 2)

                        'Adjust spline lines at the extremity
                        Dim lip As Point = Nothing
                        ' A successful cut moves lLine's To end and rfLine's From end to the
                        ' crossing, and lip is reused for the second cut.
                        If rfLine.Intersects(lLine, lip, True) Then
                            lLine.ToPoint = lip.Copy
                            rfLine.FromPoint = lip.Copy
                        End If
                        If mfLine.Intersects(mLine, lip, True) Then
                            mLine.FromPoint = lip.Copy
                            mfLine.ToPoint = lip.Copy
                        End If

                    Case Wall.PointModes.Right
                        rfLine = New Line(lLine.ToPoint, wf.RightLine.ToPoint)
                        ' Angle + π + π/2 points the same way as Angle − π/2, and both derived
                        ' lines are inverted afterwards.
                        lfLine = rfLine.GetDisplaced(rfLine.Angle + System.Math.PI + System.Math.PI / 2, wf.Thickness)
                        lfLine = lfLine.GetInverted
                        mfLine = rfLine.GetDisplaced(rfLine.Angle + System.Math.PI + System.Math.PI / 2, wf.Thickness / 2)
                        mfLine = mfLine.GetInverted

                        'Adjust spline lines at the extremity
                        Dim lip As Point = Nothing
                        If lfLine.Intersects(rLine, lip, True) Then
                            rLine.FromPoint = lip.Copy
                            lfLine.ToPoint = lip.Copy
                        End If
                        If mfLine.Intersects(mLine, lip, True) Then
                            mLine.FromPoint = lip.Copy
                            mfLine.ToPoint = lip.Copy
                        End If

                    Case Wall.PointModes.Middle
                        ' Middle mode cuts each of the neighbour's side lines against this wall's
                        ' line on the same offset side, using IntersectionType.all, whereas the
                        ' Left and Right cases call Intersects without it.
                        mfLine = New Line(wf.MiddleLine.FromPoint, mLine.FromPoint)
                        rfLine = mfLine.GetDisplaced(mfLine.Angle - System.Math.PI / 2, wf.Thickness / 2)
                        rfLine = rfLine.GetInverted
                        lfLine = mfLine.GetDisplaced(mfLine.Angle + System.Math.PI / 2, wf.Thickness / 2)

                        Dim lip As Point = Nothing
                        If lfLine.Intersects(rLine, lip, True, Line.IntersectionType.all) Then
                            rLine.FromPoint = lip.Copy
                            lfLine.ToPoint = lip.Copy
                        End If
                        If rfLine.Intersects(lLine, lip, True, Line.IntersectionType.all) Then
                            lLine.ToPoint = lip.Copy
                            rfLine.FromPoint = lip.Copy
                        End If

                End Select

                'The leftline of the wall connected from must end at the point considered
                'and the middle line of the wall connected from must end at the middle point

                For Each op As Opening In wf.GetOpenings
                    ' The neighbour's openings are placed along its new lfLine, measured from
                    ' lfLine.FromPoint with the same OffsetX and Width arithmetic as above.
                    Dim lofrom As New Point(lfLine.FromPoint.Polar(lfLine.Angle, op.OffsetX))
                    Dim loto As New Point(lofrom.Polar(lfLine.Angle, op.Width))
                    lChanges.Add(New UndoableChange(op, "FromPoint", lofrom, op.FromPoint))
                    lChanges.Add(New UndoableChange(op, "ToPoint", loto, op.ToPoint))
                Next
                ' The neighbour's lines are passed in left, middle, right order, and
                ' SelectPointsToChange keeps only the pair its PointsMode names.
                lChanges.AddRange(SelectPointsToChange(wf, lfLine.FromPoint, lfLine.ToPoint, mfLine.FromPoint, mfLine.ToPoint, rfLine.FromPoint, rfLine.ToPoint))

            End If

            ' This mirrors the From block for the To end: the neighbour keeps its far To end and
            ' starts at this wall's new To side, and the cuts change the To ends of this wall's
            ' lines.
            If Wall.IsConnectedTo Then
                Dim wt As Wall = Wall.ConnectedTo

                Dim lfLine As Line = Nothing
                Dim rfLine As Line = Nothing
                Dim mfLine As Line = Nothing

                Select Case LineType
                    Case Wall.PointModes.Left
                        lfLine = New Line(rLine.ToPoint, wt.LeftLine.ToPoint)
                        rfLine = lfLine.GetDisplaced(lfLine.Angle - System.Math.PI / 2, wt.Thickness)
                        rfLine = rfLine.GetInverted
                        mfLine = lfLine.GetDisplaced(lfLine.Angle - System.Math.PI / 2, wt.Thickness / 2)

                        'Adjust spline lines at the extremity
                        Dim lip As Point = Nothing
                        If rfLine.Intersects(lLine, lip, True) Then
                            lLine.FromPoint = lip.Copy
                            rfLine.ToPoint = lip.Copy
                        End If
                        If mfLine.Intersects(mLine, lip, True) Then
                            mLine.ToPoint = lip.Copy
                            mfLine.FromPoint = lip.Copy
                        End If

                    Case Wall.PointModes.Right
                        rfLine = New Line(wt.RightLine.FromPoint, lLine.FromPoint)
                        lfLine = rfLine.GetDisplaced(rfLine.Angle + System.Math.PI + System.Math.PI / 2, wt.Thickness)
                        lfLine = lfLine.GetInverted
                        mfLine = rfLine.GetDisplaced(rfLine.Angle + System.Math.PI + System.Math.PI / 2, wt.Thickness / 2)
                        mfLine = mfLine.GetInverted

                        'Adjust spline lines at the extremity
                        Dim lip As Point = Nothing
                        If lfLine.Intersects(rLine, lip, True) Then
                            rLine.ToPoint = lip.Copy
                            lfLine.FromPoint = lip.Copy
                        End If
                        If mfLine.Intersects(mLine, lip, True) Then
                            mLine.ToPoint = lip.Copy
                            mfLine.FromPoint = lip.Copy
                        End If

                    Case Wall.PointModes.Middle
                        mfLine = New Line(mLine.ToPoint, wt.MiddleLine.ToPoint)
                        rfLine = mfLine.GetDisplaced(mfLine.Angle - System.Math.PI / 2, wt.Thickness / 2)
                        rfLine = rfLine.GetInverted
                        lfLine = mfLine.GetDisplaced(mfLine.Angle + System.Math.PI / 2, wt.Thickness / 2)

                        Dim lip As Point = Nothing
                        If lfLine.Intersects(rLine, lip, True, Line.IntersectionType.all) Then
                            rLine.ToPoint = lip.Copy
                            lfLine.FromPoint = lip.Copy
                        End If
                        If rfLine.Intersects(lLine, lip, True, Line.IntersectionType.all) Then
                            lLine.FromPoint = lip.Copy
                            rfLine.ToPoint = lip.Copy
                        End If

                End Select

                'The leftline of the wall connected from must end at the point considered
                'and the middle line of the wall connected from must end at the middle point

                For Each op As Opening In wt.GetOpenings
                    Dim lofrom As New Point(lfLine.FromPoint.Polar(lfLine.Angle, op.OffsetX))
                    Dim loto As New Point(lofrom.Polar(lfLine.Angle, op.Width))
                    lChanges.Add(New UndoableChange(op, "FromPoint", lofrom, op.FromPoint))
                    lChanges.Add(New UndoableChange(op, "ToPoint", loto, op.ToPoint))
                Next
                lChanges.AddRange(SelectPointsToChange(wt, lfLine.FromPoint, lfLine.ToPoint, mfLine.FromPoint, mfLine.ToPoint, rfLine.FromPoint, rfLine.ToPoint))

            End If

            Dim Openings As List(Of Opening) = Wall.GetOpenings
            For Each op As Opening In Openings
                ' The wall's own openings are placed along rLine, which is NewLine itself in Left
                ' mode, starting from its possibly trimmed FromPoint.
                Dim lofrom As New Point(rLine.FromPoint.Polar(rLine.Angle, op.OffsetX))
                Dim loto As New Point(lofrom.Polar(rLine.Angle, op.Width))
                lChanges.Add(New UndoableChange(op, "FromPoint", lofrom, op.FromPoint))
                lChanges.Add(New UndoableChange(op, "ToPoint", loto, op.ToPoint))
            Next

            ' rLine, mLine and lLine fill the outer, middle and inner slots. When PointsMode
            ' equals LineType, Left mode gives the wall NewLine's trimmed ends, and Right mode
            ' takes lLine's ends in swapped order.
            lChanges.AddRange(SelectPointsToChange(Wall, rLine.FromPoint, rLine.ToPoint, mLine.FromPoint, mLine.ToPoint, lLine.FromPoint, lLine.ToPoint))

            Return lChanges
        End Function

        ''' <summary>
        ''' Picks one pair of end points according to the wall's PointsMode and returns
        ''' FromPoint/ToPoint changes for it. In Right mode the inner pair is swapped, so IntTo
        ''' becomes FromPoint and IntFrom becomes ToPoint, and any other mode returns an empty list.
        ''' </summary>
        Private Shared Function SelectPointsToChange(Wall As Wall,
                                                     ExtFrom As Point, ExtTo As Point, MidFrom As Point, MidTo As Point, IntFrom As Point, IntTo As Point) As List(Of UndoableChange)
            Dim lChanges As New List(Of UndoableChange)
            Select Case Wall.PointsMode
                Case Wall.PointModes.Left
                    lChanges.Add(New UndoableChange(Wall, "FromPoint", ExtFrom, Wall.FromPoint))
                    lChanges.Add(New UndoableChange(Wall, "ToPoint", ExtTo, Wall.ToPoint))
                Case Wall.PointModes.Right
                    lChanges.Add(New UndoableChange(Wall, "FromPoint", IntTo, Wall.FromPoint))
                    lChanges.Add(New UndoableChange(Wall, "ToPoint", IntFrom, Wall.ToPoint))
                Case Wall.PointModes.Middle
                    lChanges.Add(New UndoableChange(Wall, "FromPoint", MidFrom, Wall.FromPoint))
                    lChanges.Add(New UndoableChange(Wall, "ToPoint", MidTo, Wall.ToPoint))
            End Select

            Return lChanges
        End Function

        ''' <summary>
        ''' Reads the current value of the tool keyed by toolkey for this state change and passes
        ''' it, with lSimpleConTypes, to GetPropertyChanges for the wall, returning the result in a
        ''' new list.
        ''' </summary>
        Public Shared Function GetWallToolChanges(Toolset As Toolset, toolkey As String, e As ToolStateChangedEventArgs, Wall As Wall, lSimpleConTypes As Boolean) As List(Of UndoableChange)

            Dim lChanges As New List(Of UndoableChange)


            Dim rett = Toolset.GetToolValue(toolkey, e)
            lChanges.AddRange(GetPropertyChanges(Wall, toolkey, rett, lSimpleConTypes))

            Return lChanges

        End Function


#End Region

    End Class


End Namespace
