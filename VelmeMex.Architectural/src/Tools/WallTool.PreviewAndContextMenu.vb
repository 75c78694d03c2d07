' Builds the temporary preview figures drawn while the cursor moves, and runs a right-click menu
' where the next wall point can be typed as a distance and angle or as X,Y coordinates.
' GetActionDrawFigures branches on _Mode. In wall creation it shows snap markers, a live dimension
' and a wall outline from the first placed point to the cursor. In polyline mode it highlights a
' nearby polyline, in break mode the wall end lines that would be disconnected, and in cut mode a
' red cut line with distances. The menu's Opening handler fills its boxes from _Points and the
' current point, and the Enter handlers add the typed point to _Points and call AddWall.
' _ChangeByCode is raised around text set by code so the change and Enter handlers that check it
' ignore those edits.
Option Strict On
Option Explicit On
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdObjects
Imports vdControls
Imports VectorDraw.Actions
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports VelmeMex.Applications
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Geometry
Imports System.ComponentModel
Imports VelmeMex.WindowsForms
Imports System.Windows.Forms
Imports System.Drawing
Imports VelmeMex.Localization
Imports VelmeMex.Imaging
Imports VelmeMex.WindowsForms.XControls
Imports Point = VelmeMex.Geometry.Point

Namespace Tools


    Partial Public Class WallTool
        Implements ITool, IToolWithConstructionTypesGallery


        ''' <summary>
        ''' Takes the snapped cursor point, clears the tooltip and shows pt.Description in the
        ''' status label. It then gathers figures for the current mode; the caller draws them as
        ''' transient action figures.
        ''' </summary>
        Private Function GetActionDrawFigures(ByVal pt As aPoint, ByVal act As BaseAction) As List(Of vdFigure)
            document.ToolTipText = String.Empty
            Dim ret As New List(Of vdFigure)
            _StatusLabel.Text = pt.Description()
            Select Case _Mode
                Case WallToolMode.CreateWall_OneByOne, WallToolMode.CreateWall_Continuous
                    ' Starts near-black and turns green when the cursor snaps to a wall end or a
                    ' ruler; the wall preview is drawn in this color.
                    Dim helperColor As Color = Color.FromArgb(10, 10, 10)
                    Select Case pt.Type
                        ' Any of the six wall end point types draws the connect-to-wall marker and
                        ' the wall cursor. Floor plan, column and slab snaps only add markers and
                        ' leave the cursor as it is. Every other type gets the magnet cursor.
                        Case aPoint.PointType.WallRightFromPoint, aPoint.PointType.WallRightToPoint,
                            aPoint.PointType.WallLeftFromPoint, aPoint.PointType.WallLeftToPoint,
                            aPoint.PointType.WallMiddleFromPoint, aPoint.PointType.WallMiddleToPoint
                            helperColor = Color.Green
                            ret.AddRange(ActionDrawFigures.GetConnectToWallFigures(document, pt.TogPoint()))
                            SetCursor(CursorType.Wall)
                        Case aPoint.PointType.FloorBelow, aPoint.PointType.FloorPlan
                            ret.AddRange(ActionDrawFigures.GetSnapToFloorPlanFigures(document, pt.TogPoint()))
                        Case aPoint.PointType.ColumnEdge, aPoint.PointType.ColumnLineMidPoint, aPoint.PointType.SlabOuterPolylinePoint
                            ret.AddRange(ActionDrawFigures.GetSnapToPointFigures(document, pt.TogPoint(), Nothing))
                        Case Else
                            SetCursor(CursorType.Magnet)
                    End Select
                    ' A non-empty OnWallLine is treated as meaning the topmost element is a Wall,
                    ' since it is cast without a type check. The value "mid" also asks for the
                    ' wall's dashed middle line.
                    If pt.OnWallLine <> "" Then
                        Dim Wall As Wall = CType(pt.TopMostElement, Wall)
                        Dim proj As Point = pt.GetProjection(Wall.LeftLine)
                        If proj IsNot Nothing Then
                            ret.AddRange(GetHelperDistanceFigures(proj, document, Wall, pt.OnWallLine = "mid"))
                        End If
                    End If

                    ' Only when the first point is placed and the cursor is more than 0.05 away
                    ' from it, so no zero-length wall is previewed.
                    If _Points.Count = 1 AndAlso _Points(0).Distance2D(pt) > 0.05 Then
                        ' Sizes are 15 screen pixels turned into drawing units through PixelSize,
                        ' so labels keep the same size on screen at any zoom; with PixelSize 0.01
                        ' the text is 0.15 high.
                        Dim measurement As Distance = New Distance(_Points(0), pt, document.ActiveLayOut.PixelSize * 15, _Building.LengthUnitDescription, 3, 0.8)
                        ret.AddRange(measurement.GetSketch(document))

                        Dim fromAPoint As aPoint = Nothing
                        Dim toAPoint As aPoint = Nothing
                        ' The ruler marker and the wall outline use the points DetermineWallPoints
                        ' fills in, not the raw first point and cursor.
                        DetermineWallPoints(_Points(0), pt, fromAPoint, toAPoint)


                        If pt.SnappedToRuler Then
                            helperColor = Color.Green
                            ret.AddRange(ActionDrawFigures.GetSnapToRulerFigures(document, fromAPoint.TogPoint(),
                                                                                fromAPoint.GetAngle(toAPoint)))
                        End If
                        ' The straight helper line is left out only when a ruler snap lies at 0 or
                        ' 180 degrees. For any other ruler angle, or with no ruler snap, it is
                        ' drawn from the first point to the cursor.
                        If (pt.SnappedToRuler AndAlso pt.SnappedRulerAngle = 0.0) Or (pt.SnappedToRuler AndAlso pt.SnappedRulerAngle = 180.0) Then
                        Else
                            ret.AddRange(ActionDrawFigures.GetLineHelperFigures(document, _Points(0).TogPoint(), pt.TogPoint, document.ActiveLayOut.PixelSize * 15))
                        End If
                        ' _PointsMode is the left, right or middle mode that GetToPointType also
                        ' reads. The contact-type comparison passes a Boolean that is True only
                        ' for walls against exterior air.
                        ret.AddRange(GetWallPreview(document, fromAPoint.TogPoint(), toAPoint.TogPoint(), WallThickness,
                                                   helperColor, _Building.NorthAngleDegrees, _PointsMode,
                                                   WallContactType = Wall.WallContactType.ExteriorAir, _language))
                    End If
                    ' With grid snapping on, an X mark of size 10 is added at the cursor.
                    If _Building.SnapSettings.SnapToGrid Then
                        ret.AddRange(ActionDrawFigures.GetMarkX(document, pt, Nothing, 10))
                    End If


                    If pt.OnWallLine <> "" Then
                        ret.AddRange(ActionDrawFigures.GetSnapToWallLineFigures(document, pt.TogPoint(), Nothing))
                    End If
                    ' Every guideline the point snapped to is drawn in light blue with its
                    ' measurement, and a circle marks the cursor.
                    If pt.SnappedToGuideline Then
                        For Each guideline As Line In pt.SnappedGuidelines
                            ret.AddRange(ActionDrawFigures.GetGuideLine(document, guideline, document.ActiveLayOut.PixelSize * 15, 2, Color.LightBlue, _Building.LengthUnitDescription, False))
                        Next
                        ret.Add(ActionDrawFigures.GetCircle(document, pt.TogPoint(), Color.LightBlue))
                    End If
                Case WallToolMode.CreateWall_FromPolyline
                    SetCursor(CursorType.Default)
                    ' Nothing nearby shows only the tooltip asking for a polyline.
                    Dim pol As Geometry.Polyline = GetPolylineFromPoint(pt)
                    If pol IsNot Nothing Then
                        ret.Add(pol.ToVdPolyline(document, Color.Blue, VdConstLineWeight.LW_100, Geometry.Polyline.ClosedFlagArgument.LeaveAsIs))
                    Else
                        document.ToolTipText = SimpleLocalization.L("Select a polyline", "Επιλέξετε μία πολυγραμμή")
                    End If
                Case WallToolMode.BreakConnections
                    ' Each result draws the affected end line or lines in red with the cut cursor.
                    ' DoNothing, returned when the cursor is not on a wall, draws nothing.
                    Select Case GetConnectionsToBreak(pt)
                        Case BreakConnectionSetting.DoNothing
                            SetCursor(CursorType.Default)
                        Case BreakConnectionSetting.BothSides
                            ret.Add(CType(pt.TopMostElement, Wall).FromSideLine.ToVdline(document, Color.Red, VdConstLineWeight.LW_100))
                            ret.Add(CType(pt.TopMostElement, Wall).ToSideLine.ToVdline(document, Color.Red, VdConstLineWeight.LW_100))
                            SetCursor(CursorType.Cut)
                        Case BreakConnectionSetting.FromSide
                            ret.Add(CType(pt.TopMostElement, Wall).FromSideLine.ToVdline(document, Color.Red, VdConstLineWeight.LW_100))
                            SetCursor(CursorType.Cut)
                        Case BreakConnectionSetting.ToSide
                            ret.Add(CType(pt.TopMostElement, Wall).ToSideLine.ToVdline(document, Color.Red, VdConstLineWeight.LW_100))
                            SetCursor(CursorType.Cut)
                    End Select
                Case WallToolMode.CutWall
                    SetCursor(CursorType.Default)
                    ' The topmost element is cast to Wall without a type check.
                    If pt.TopMostElement IsNot Nothing Then
                        Dim aWall As Wall = CType(pt.TopMostElement, Wall)
                        Dim proj As Point = pt.GetProjection(aWall.LeftLine)

                        If proj IsNot Nothing Then
                            ' p1 lies 0.3 on the +90° side of the left line, and p2 goes back
                            ' across by thickness + 0.6, so the red line overshoots both faces by
                            ' 0.3. With thickness 0.25 it runs from +0.3 to −0.55 relative to the
                            ' left line.
                            Dim p1 As Point = proj.Polar(aWall.LeftLine.Angle + System.Math.PI / 2, 0.3)
                            For Each d As Opening In aWall.GetOpenings()
                                ' Marks the figures gathered so far before a possible early return
                                ' below.
                                ret.ForEach(Sub(f)
                                                If f.PenColor.SystemColor = Nothing Or f.PenColor.SystemColor = Color.Black Or f.PenColor.SystemColor.Name = "ff000000" Then f.PenColor.IsForGround = True
                                            End Sub)
                                ' A projection lying on an opening's left line, within 1e-6,
                                ' offers no cut. At that point ret is still empty, so an empty
                                ' list is returned.
                                If d.LeftLine.PointOnLine(proj, 0.000001) Then
                                    Return ret
                                End If
                            Next
                            Dim p2 As Point = p1.Polar(aWall.LeftLine.Angle - System.Math.PI / 2, aWall.Thickness + 0.6)
                            ret.Add(ActionDrawFigures.GetLine(document, p1, p2, Color.Red))
                            ret.AddRange(GetHelperDistanceFigures(proj, document, aWall))
                        End If
                    End If
            End Select
            ' Figures whose pen color is unset or black, whether matched by value or by the ARGB
            ' name "ff000000", are flagged IsForGround before returning.
            ret.ForEach(Sub(f)
                            If f.PenColor.SystemColor = Nothing Or f.PenColor.SystemColor = Color.Black Or f.PenColor.SystemColor.Name = "ff000000" Then f.PenColor.IsForGround = True
                        End Sub)
            Return ret
        End Function
        ''' <summary>
        ''' Tolerance is 10 pixels in drawing units. Open polylines are searched first, so an open
        ''' one wins over a closed one when both are in range. Within each pass the first match in
        ''' drawingPolylines order is taken, and Nothing is returned if none is close enough.
        ''' </summary>
        Private Function GetPolylineFromPoint(ByVal point As Point) As Geometry.Polyline
            Dim tolerance As Double = document.ActiveLayOut.PixelSize * 10
            Dim result As Geometry.Polyline = drawingPolylines.FirstOrDefault(Function(p) point.DistanceFromPolyline(p) < tolerance AndAlso Not p.IsClosed())
            If result Is Nothing Then
                result = drawingPolylines.FirstOrDefault(Function(p) point.DistanceFromPolyline(p) < tolerance AndAlso p.IsClosed)
            End If
            Return result
        End Function
        ''' <summary>
        ''' The from end is tested first, so if the cursor is within 10 pixels of both connected
        ''' ends, FromSide wins. A point on a wall that matches neither end gets BothSides, whatever
        ''' the wall's connection flags are.
        ''' </summary>
        Private Function GetConnectionsToBreak(ByVal pt As aPoint) As BreakConnectionSetting
            If pt.TopMostElement Is Nothing Then Return BreakConnectionSetting.DoNothing
            If Not TypeOf pt.TopMostElement Is Wall Then Return BreakConnectionSetting.DoNothing
            Dim wall As Wall = CType(pt.TopMostElement, Wall)
            If wall.IsConnectedFrom = True Then
                Dim pFrom As Point = pt.GetProjection(wall.FromSideLine)
                If pFrom IsNot Nothing Then
                    If pt.Distance2D(pFrom) < document.ActiveLayOut.PixelSize * 10 Then
                        Return BreakConnectionSetting.FromSide
                    End If
                End If
            End If
            If wall.IsConnectedTo = True Then
                Dim pTo As Point = pt.GetProjection(wall.ToSideLine)
                If pTo IsNot Nothing Then
                    If pt.Distance2D(pTo) < document.ActiveLayOut.PixelSize * 10 Then
                        Return BreakConnectionSetting.ToSide
                    End If
                End If
            End If
            Return BreakConnectionSetting.BothSides
        End Function

        ''' <summary>
        ''' Builds four dimensions with 2 decimals. Two run along the left line, from each of its
        ''' ends to the projected point. The other two run along the right line to the matching
        ''' point on the right face.
        ''' </summary>
        Private Shared Function GetHelperDistanceFigures(ByVal BaseLineProjectedPoint As Point, ByVal Document As vdDocument, ByVal Wall As Wall, Optional ByVal DrawWallMiddleLine As Boolean = False) As List(Of vdFigure)
            Dim ret As New List(Of vdFigure)
            Dim TextSizeMM As Double = Document.ActiveLayOut.PixelSize * 15
            Dim Distances As New List(Of Distance)
            Dim DistanceHeight As Double = Document.ActiveLayOut.PixelSize * 15
            Distances.Add(New Distance(Wall.LeftLine.FromPoint, BaseLineProjectedPoint, TextSizeMM, Wall.Building.LengthUnitDescription, 2, DistanceHeight))
            Distances.Add(New Distance(BaseLineProjectedPoint, Wall.LeftLine.ToPoint, TextSizeMM, Wall.Building.LengthUnitDescription, 2, DistanceHeight, False))
            ' Mirrors the projected point onto the right face by going one wall thickness to the
            ' −90° side of the left line, as the cut line does.
            Dim projToRight As Point = BaseLineProjectedPoint.Polar(Wall.LeftLine.Angle - System.Math.PI / 2, Wall.Thickness)
            Distances.Add(New Distance(Wall.RightLine.FromPoint, projToRight, TextSizeMM, Wall.Building.LengthUnitDescription, 2, DistanceHeight))
            Distances.Add(New Distance(projToRight, Wall.RightLine.ToPoint, TextSizeMM, Wall.Building.LengthUnitDescription, 2, DistanceHeight, False))
            For Each d As Distance In Distances
                ret.AddRange(d.GetSketch(Document))
            Next
            ' The optional middle line is a gray dashed vdLine at line-type scale 0.2. It is given
            ' the document so setDocumentDefaults can apply before it is styled.
            If DrawWallMiddleLine Then
                Dim line As New vdLine
                line.SetUnRegisterDocument(Document)
                line.setDocumentDefaults()
                line.StartPoint = Wall.MiddleLine.FromPoint.TogPoint()
                line.EndPoint = Wall.MiddleLine.ToPoint.TogPoint
                line.LineType = Document.LineTypes.FindName("DASHED")
                line.LineTypeScale = 0.2
                line.PenColor.SystemColor = Color.Gray
                ret.Add(line)
            End If
            Return ret
        End Function
        ''' <summary>
        ''' Nothing when no point has been placed yet.
        ''' </summary>
        Private ReadOnly Property FirstPoint As aPoint
            Get
                If _Points.Count > 0 Then Return _Points(0)
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Clears the tool state, redraws, and records that the menu is no longer shown.
        ''' </summary>
        Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ResetTool()
            RedrawDocument("Cancel")
            _ContextMenuIsVisible = False
        End Sub
        ''' <summary>
        ''' The menu's Finish item ends the tool, as Escape does.
        ''' </summary>
        Private Sub ArrowClick(ByVal sender As Object, ByVal e As EventArgs)
            DeactivateTool()
        End Sub
        Private Sub ContextMenu_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs)
        End Sub
        Private Sub ContextMenu_Opened(ByVal sender As Object, ByVal e As EventArgs)
            SetCursor(CursorType.Arrow)
        End Sub

        ''' <summary>
        ''' Fills the menu boxes from the current cursor point. With no placed point, only X,Y and
        ''' Finish show and X,Y takes focus. With one point, angle and distance from it are also
        ''' filled; from (0,0) to (3,4) they read 53.1 and 5.000. With two or more points,
        ''' visibility is left as it was.
        ''' </summary>
        Private Sub ContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
            _ChangeByCode = True
            Dim pt As gPoint = GetCurrentPoint().TogPoint()
            _CMXY.Text = Generic.PointToString(pt, 3, False)
            If _Points.Count = 0 Then
                _CMAngle.Visible = False
                _CMDist.Visible = False
                _CMXY.Visible = True
                _CMXY.Focus()
                _CMArrow.Visible = True
            ElseIf _Points.Count = 1 Then
                _CMAngle.Visible = True
                _CMDist.Visible = True
                _CMXY.Visible = True
                _CMArrow.Visible = True
                _CMAngle.Text = Angle.RToD(_Points(0).TogPoint.GetAngle(pt), False).ToString("N1")
                _CMDist.Text = _Points(0).TogPoint.Distance2D(pt).ToString("N3")
            End If
            _ChangeByCode = False
        End Sub
        ''' <summary>
        ''' Builds the menu once: distance, angle and X,Y boxes, a separator, and Finish. Enter in a
        ''' box commits a point, while typing in X,Y live-updates the preview and the other two
        ''' boxes.
        ''' </summary>
        Private Sub InitializeContextMenu()
            _ContextMenu = New ContextMenuStrip
            AddHandler _ContextMenu.Opening, AddressOf ContextMenu_Opening
            AddHandler _ContextMenu.Opened, AddressOf ContextMenu_Opened
            AddHandler _ContextMenu.Closed, AddressOf ContextMenu_Closed
            _CMDist = New ToolStripTextBoxWithLabel(_Strings.LocalizedString("Distance"))
            _CMDist.Name = "tb_Distance"
            _CMDist.BackColor = Color.White
            _ContextMenu.Items.Add(_CMDist)
            _CMAngle = New ToolStripTextBoxWithLabel(_Strings.LocalizedString("Angle"))
            _CMAngle.Name = "tb_Angle"
            _CMAngle.BackColor = Color.White
            _ContextMenu.Items.Add(_CMAngle)
            _CMXY = New ToolStripTextBoxWithLabel("X,Y:")
            _CMXY.Name = "tb_XY"
            _CMXY.BackColor = Color.White
            _ContextMenu.Items.Add(_CMXY)
            _ContextMenu.Items.Add(New ToolStripSeparator)
            _CMArrow = New ToolStripMenuItem(_Strings.LocalizedString("Finish"), VelmeMex.Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
            _ContextMenu.Items.Add(_CMArrow)
            AddHandler _CMArrow.Click, AddressOf ArrowClick
            AddHandler _CMXY.TextChanged_, AddressOf XY_TextChanged
            AddHandler _CMXY.EnterPressed, AddressOf XY_EnterPressed

            AddHandler _CMAngle.TextChanged_, AddressOf Angle_TextChanged
            AddHandler _CMAngle.EnterPressed, AddressOf Angle_EnterPressed

            AddHandler _CMDist.TextChanged_, AddressOf Distance_TextChanged
            AddHandler _CMDist.EnterPressed, AddressOf Distance_EnterPressed
        End Sub
        ''' <summary>
        ''' Escape with no modifier keys deactivates the tool; every other key is ignored here.
        ''' </summary>
        Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements ITool.ProcessKeyStroke
            If lAlt = False And lCtrl = False And lShift = False Then
                Select Case KeyCode
                    Case Keys.Escape
                        DeactivateTool()
                End Select
            End If
        End Sub
        ''' <summary>
        ''' Commits only when exactly one point is placed and both boxes are numeric. The angle is
        ''' in degrees, and the new point is taken in polar form from the first point: angle 90 and
        ''' distance 3 from (1,1) give (1,4).
        ''' </summary>
        Private Sub Distance_EnterPressed()
            If _ChangeByCode Then Exit Sub
            If _Points.Count = 1 Then
                If IsNumeric(_CMDist.Text) AndAlso IsNumeric(_CMAngle.Text) Then
                    Dim pt As Point = _Points(0).Polar(Angle.DToR(CType(_CMAngle.Text, Double), False), CType(_CMDist.Text, Double))
                    _ChangeByCode = True
                    ' Set under _ChangeByCode so XY_TextChanged does not redraw for this code-made
                    ' edit.
                    _CMXY.Text = pt.X.ToString("F3") & ", " & pt.Y.ToString("F3")
                    _ChangeByCode = False
                    _Points.Add(New aPoint(pt))
                    AddWall()
                    _ContextMenu.Close()
                    _ContextMenuIsVisible = False
                    ' In continuous mode, a point at the new wall's end is appended, tied to
                    ' LastAddedWall with the end type from GetToPointType, so the next wall starts
                    ' joined to it.
                    If _Mode = WallToolMode.CreateWall_Continuous Then
                        Dim newPta As New aPoint(pt, LastAddedWall, GetToPointType)
                        _Points.Add(newPta)
                    End If
                Else
                    MsgBox("Invalid distance!", MsgBoxStyle.Critical)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Same steps as Distance_EnterPressed, reached by pressing Enter in the angle box; only
        ''' the error text differs.
        ''' </summary>
        Private Sub Angle_EnterPressed()
            If _ChangeByCode Then Exit Sub
            If _Points.Count = 1 Then
                If IsNumeric(_CMAngle.Text) AndAlso IsNumeric(_CMDist.Text) Then
                    Dim pt As Point = _Points(0).Polar(Angle.DToR(CType(_CMAngle.Text, Double), False), CType(_CMDist.Text, Double))
                    _ChangeByCode = True
                    _CMXY.Text = pt.X.ToString("F3") & ", " & pt.Y.ToString("F3")
                    _ChangeByCode = False
                    _Points.Add(New aPoint(pt))
                    AddWall()
                    _ContextMenu.Close()
                    _ContextMenuIsVisible = False
                    If _Mode = WallToolMode.CreateWall_Continuous Then
                        Dim newPta As New aPoint(pt, LastAddedWall, GetToPointType)
                        _Points.Add(newPta)
                    End If
                Else
                    MsgBox("Invalid angle!", MsgBoxStyle.Critical)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Gives the point type of the end of the wall just drawn for the current points mode, used
        ''' to chain walls in continuous mode; any other mode gives Undefined.
        ''' </summary>
        Private Function GetToPointType() As aPoint.PointType
            Select Case _PointsMode
                Case Wall.PointModes.Left
                    Return aPoint.PointType.WallLeftToPoint
                Case Wall.PointModes.Right
                    ' The right line runs reversed, so its From point is the wall's To end (aPoint.Polarity).
                    Return aPoint.PointType.WallRightFromPoint
                Case Wall.PointModes.Middle
                    Return aPoint.PointType.WallMiddleToPoint
                Case Else
                    Return aPoint.PointType.Undefined
            End Select
        End Function
        ''' <summary>
        ''' Unlike the angle and distance handlers, this one works with no placed point, so a first
        ''' entry sets the start point. A wall is built only when this entry makes exactly two
        ''' points. The menu closes on any valid point; an unreadable entry shows a message and
        ''' leaves it open.
        ''' </summary>
        Private Sub XY_EnterPressed()
            Dim gp As gPoint = Nothing
            If Generic.GetPointFromString(_CMXY.Text, gp) Then
                _Points.Add(New aPoint(gp, _Building.LengthUnit))
                If _Points.Count = 2 Then
                    AddWall()
                    If _Mode = WallToolMode.CreateWall_Continuous Then
                        Dim newPta As New aPoint(gp.x, gp.y, gp.z, _Building.LengthUnit, LastAddedWall, GetToPointType)
                        _Points.Add(newPta)
                    End If
                End If
                _ContextMenu.Close()
                _ContextMenuIsVisible = False
            Else
                MsgBox("Invalid point!", MsgBoxStyle.Critical)
            End If
        End Sub


        ''' <summary>
        ''' Unreadable text is ignored. A parsed point becomes the active action's OrthoPoint, the
        ''' document is redrawn, and the preview for the current point is drawn at once through
        ''' ActionDrawFigure.
        ''' </summary>
        Private Sub XY_TextChanged(ByVal sText As String)
            If _ChangeByCode Then Exit Sub
            Dim gp As gPoint = Nothing
            If Generic.GetPointFromString(sText, gp) Then
                _vd.BaseControl.ActiveDocument.ActionLayout.ActiveAction.OrthoPoint = gp
                RedrawDocument("Context menu - XY changed")
                Dim act As BaseAction = _vd.BaseControl.ActiveDocument.ActionLayout.ActiveAction
                Dim pt As aPoint = GetCurrentPoint()
                Dim sketch As List(Of vdFigure) = GetActionDrawFigures(pt, act)
                For Each _figure As vdFigure In sketch
                    document.ActionDrawFigure(_figure)
                Next
                ' With one placed point, the angle and distance boxes follow the typed point, set
                ' under _ChangeByCode so their own handlers stay quiet.
                If _Points.Count = 1 Then
                    _ChangeByCode = True
                    _CMAngle.Text = Angle.RToD(_Points(0).TogPoint.GetAngle(gp), False).ToString("N1")
                    _CMDist.Text = _Points(0).TogPoint.Distance2D(gp).ToString("N3")
                    _ChangeByCode = False
                End If
            End If
        End Sub
    End Class

End Namespace
