' Represents one cursor position in the beam-drawing tool, holding what it snapped to (a wall or a
' pair of columns), the construction type and any beams it overlaps. While the mouse moves,
' GetActionDrawFigures turns the segment from the previous point into a fattened Polyline and
' gathers the outline, green snap highlights, red crossed error outlines and a dimension for
' ToActionDrawResult. On click the same Polyline becomes a Beam whose height comes from GetBeamZ.
' The add command also carries wall height changes and, optionally, a thermal bridge. Preview and
' Click share Polyline, so a preview may already have set it when Click runs.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Applications
Imports VelmeMex.Geometry
Imports VelmeMex.Undo
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry
Imports VdConstLineWeight = VectorDraw.Professional.Constants.VdConstLineWeight

Namespace Tools.Beams
    Friend Class BeamPoint : Inherits Geometry.Point
        ''' <summary>
        ''' Fattened beam outline from the previous point to this one; stays Nothing until a
        ''' previous point exists and no other code has assigned it.
        ''' </summary>
        Public Polyline As Geometry.Polyline
        Public SnappedWall As SnappedWall
        Public SnappedColumnsCouple As SnappedColumnsCouple
        Public ConstructionType As ConstructionType
        ''' <summary>
        ''' Each beam here is drawn as a red crossed outline, and any entry makes a wall snap
        ''' invalid.
        ''' </summary>
        Public OverlappingBeams As New List(Of Beam)
        ''' <summary>
        ''' Appended unchanged at the end of the preview figures.
        ''' </summary>
        Public SnapFigures As New List(Of vdFigure)
        Private green As Color = Color.FromArgb(0, 255, 0)

        Friend Sub New(x As Double, y As Double)
            MyBase.New(x, y, 0, -1, -1)
        End Sub
        Friend Sub New(point As gPoint, constructionType As ConstructionType)
            MyBase.New(point, 1, -1) : Me.ConstructionType = constructionType
        End Sub
        Friend Sub New(point As Geometry.Point)
            MyBase.New(point)
        End Sub


        Friend Function GetActionDrawFigures(document As vdDocument, previousPoint As BeamPoint, drawMode As String) As IEnumerable(Of vdFigure)
            ' Rebuilt on every preview that has a previous point, so it follows the cursor; with
            ' no previous point the existing Polyline is left as it is.
            If previousPoint IsNot Nothing Then Me.Polyline = New Geometry.Line(previousPoint, Me).Fatten(Me.ConstructionType.Thickness, Me.GetFatteningDirection(drawMode))
            Return GetBeamPreviewFigures(document, previousPoint).
                Concat(GetSnapToWallFigures(document)).
                Concat(GetSnapToColumnsFigures(document)).
                Concat(GetErrorFigures(document)).
                Concat(GetDimensionFigures(document, previousPoint)).
                Concat(Me.SnapFigures)
        End Function


        ''' <summary>
        ''' Maps the tool's draw mode to the side the line is thickened toward; any string other
        ''' than the three keys throws KeyNotFoundException from the dictionary indexer.
        ''' </summary>
        Public Function GetFatteningDirection(drawMode As String) As Line.FatteningDirection
            Return New Dictionary(Of String, Line.FatteningDirection) From {
                {"Center", Line.FatteningDirection.Middle},
                {"Left", Line.FatteningDirection.Left},
                {"Right", Line.FatteningDirection.Right}
                    }(drawMode)
        End Function


        Public Function GetBeamPreviewFigures(document As vdDocument, previousPoint As BeamPoint) As IEnumerable(Of vdFigure)
            If Me.Polyline Is Nothing Then Return New List(Of vdFigure)
            Dim figures As List(Of vdFigure) = {Me.Polyline.ToVdPolyline(document, OverrideClosedflag:=Polyline.ClosedFlagArgument.Closed)}.Cast(Of vdFigure).ToList
            ' Draws a heavy blue centre line over the closed outline, so both the beam's width and
            ' its axis are visible.
            If previousPoint IsNot Nothing Then figures.Add(New Geometry.Line(Me, previousPoint).ToVdLine(document, Color.Blue, VdConstLineWeight.LW_100))
            Return figures
        End Function


        Public Function GetSnapToWallFigures(document As vdDocument) As IEnumerable(Of vdFigure)
            If Me.SnappedWall Is Nothing Then Return New List(Of vdFigure)
            Return New vdFigure() {Me.SnappedWall.Wall.GrossPolyline.ToVdPolyline(document, PenColor:=green, OverrideClosedflag:=Polyline.ClosedFlagArgument.Closed)}
        End Function


        Public Function GetSnapToColumnsFigures(document As vdDocument) As IEnumerable(Of vdFigure)
            If Me.SnappedColumnsCouple Is Nothing OrElse Me.Polyline Is Nothing Then Return New List(Of vdFigure)
            Dim figures As List(Of vdFigure) = Me.SnappedColumnsCouple.Columns.Select(Function(c) c.Bottom.ToVdPolyline(document, green)).Cast(Of vdFigure).ToList
            ' Polyline.Tag is drawn only when it actually holds a Geometry.Line; any other tag
            ' type is ignored.
            If Me.Polyline.Tag IsNot Nothing AndAlso TypeOf Me.Polyline.Tag Is Geometry.Line Then figures.Add(CType(Me.Polyline.Tag, Geometry.Line).ToVdLine(document, green)) ' δείχνει και τη γραμμή πάνω στην οποία "κουμπώνει" το δοκάρι όταν το δοκάρι είναι parallel σε μία από αυτές
            Return figures
        End Function


        Public Function GetErrorFigures(document As vdDocument) As IEnumerable(Of vdFigure)
            ' Yields nothing when there are no overlaps, so valid points add no error figures.
            Return Me.OverlappingBeams.SelectMany(Function(b) Me.GetXedPolyline(document, b.Bottom))
        End Function


        Public Function GetDimensionFigures(document As vdDocument, previousPoint As BeamPoint) As IEnumerable(Of vdFigure)
            If previousPoint Is Nothing Then Return Enumerable.Empty(Of vdFigure)
            ' The segment between the two clicks is dimensioned, and one argument is ten times the
            ' active layout's pixel size, which ties that value to the current zoom.
            Dim dim1 As New Elements.Dimension(String.Empty, Nothing, previousPoint, Me, 1, Nothing, "", 3, document.ActiveLayOut.PixelSize * 10, True)
            Return dim1.GetSketch(document, False, Sketches.Sketcher2D.SketchType.Normal, Nothing).Figures
        End Function


        ''' <summary>
        ''' Expects a polyline with at least four vertexes; the two diagonals 0→2 and 1→3 draw an X
        ''' across a rectangular outline.
        ''' </summary>
        Public Function GetXedPolyline(document As vdDocument, polyline As Geometry.Polyline) As IEnumerable(Of vdFigure)
            Dim figures As New List(Of vdFigure) From {polyline.ToVdPolyline(document, PenColor:=Color.Red, OverrideClosedflag:=Geometry.Polyline.ClosedFlagArgument.Closed)}
            figures.Add(New Geometry.Line(polyline.Vertexes(0), polyline.Vertexes(2)).ToVdLine(document, Color.Red))
            figures.Add(New Geometry.Line(polyline.Vertexes(1), polyline.Vertexes(3)).ToVdLine(document, Color.Red))
            Return figures
        End Function


        Friend ReadOnly Property TooltipText As String
            Get
                ' Gives a message only when ConstructionType is missing and an empty string
                ' otherwise, so the tooltip appears just in that case.
                Return If(ConstructionType Is Nothing, SimpleLocalization.L("No construction type available for column.", "Δεν υπάρχει κανένα δομικό στοιχείο για χρήση σε δοκάρια."), String.Empty)
            End Get
        End Property


        Friend Function ToActionDrawResult(document As vdDocument, previousPoint As BeamPoint, drawMode As String) As ActionDrawResult
            Return New ActionDrawResult With {.Point = Me,
                                              .Figures = GetActionDrawFigures(document, previousPoint, drawMode).ToList,
                                              .TooltipText = Me.TooltipText}
        End Function


        Friend ReadOnly Property IsValid As Boolean
            Get
                ' A column pair is enough on its own, but a wall snap is valid only when nothing
                ' overlaps; with neither snap the point is invalid.
                Return Me.SnappedColumnsCouple IsNot Nothing OrElse (Me.SnappedWall IsNot Nothing AndAlso Not Me.OverlappingBeams.Any)
            End Get
        End Property


        Friend Function Click(building As Building, previousPoint As BeamPoint, drawMode As String) As Command
            ' A first click is rejected only when an outline already exists and fails IsValid; it
            ' does not apply this check to later clicks.
            If previousPoint Is Nothing AndAlso Me.Polyline IsNot Nothing AndAlso Not Me.IsValid Then Return Nothing
            ' Covers a click that arrives without a preceding preview, building the outline the
            ' same way GetActionDrawFigures does.
            If previousPoint IsNot Nothing AndAlso Me.Polyline Is Nothing Then Me.Polyline = New Geometry.Line(previousPoint, Me).Fatten(Me.ConstructionType.Thickness, Me.GetFatteningDirection(drawMode))
            ' A first click with no assigned outline creates nothing, so a beam needs either a
            ' previous point or a Polyline set beforehand.
            If Me.Polyline Is Nothing Then Return Nothing
            Dim labeler As New Elements.Labeler(building)
            Dim beamZ As Double = Me.GetBeamZ(building)
            Dim beam1 As New Beam(labeler.GetNewBeamName(), Me.Polyline.WithZ(beamZ), building.ToolSettings.BeamHeight, building.ActiveFloor, Me.ConstructionType)
            ' Wall shortening and any thermal bridge are attached to the add-beam command as extra
            ' changes.
            Return ArchElementCommand.AddElement(beam1, building).WithExtraChanges(Me.GetExtraChanges(building))
        End Function


        ''' <summary>
        ''' Gives the bottom of the beam so its top meets the snapped support, e.g. wall top 3.0
        ''' with beam height 0.5 gives 2.5. With no snap it is floor elevation plus the tool's beam
        ''' elevation.
        ''' </summary>
        Public Function GetBeamZ(building As Building) As Double
            If Me.SnappedWall IsNot Nothing Then
                Return Me.SnappedWall.Wall.AbsoluteTop - building.ToolSettings.BeamHeight
            ElseIf Me.SnappedColumnsCouple IsNot Nothing Then
                Return Me.SnappedColumnsCouple.MinAbsoluteTop - building.ToolSettings.BeamHeight
            End If
            Return building.ActiveFloor.Elevation + building.ToolSettings.BeamElevation
        End Function


        Private Function GetExtraChanges(building As Building) As IEnumerable(Of UndoableChange)
            Dim changes As List(Of UndoableChange) = Me.GetShortenWallChanges(building).ToList
            If building.ToolSettings.BeamsAutoAddThermalBridges AndAlso Me.SnappedWall IsNot Nothing Then
                ' Uses the same Z as the beam, so the bridge sits at the beam's level.
                Dim thermalBridge As ThermalBridge = Me.SnappedWall.GetThermalBridge(building, Me.GetBeamZ(building))
                changes.AddRange(UndoableChange.AddToList(building.Elements, New Object() {thermalBridge}))
            End If
            Return changes
        End Function


        Public Function GetShortenWallChanges(building As Building) As IEnumerable(Of UndoableChange)
            If Me.SnappedWall Is Nothing Then
                ' Matches GetBeamZ for the non-wall cases, so overlapped walls end exactly where
                ' the beam starts.
                Dim y As Double = If(Me.SnappedColumnsCouple Is Nothing, building.ActiveFloor.Elevation + building.ToolSettings.BeamElevation, Me.SnappedColumnsCouple.MinAbsoluteTop - building.ToolSettings.BeamHeight)
                ' Only walls on the active floor whose gross outline overlaps the beam are
                ' changed; each new height is y minus the wall bottom, e.g. y 2.5 and bottom 0
                ' gives height 2.5. Me.Polyline must be set, as Click ensures.
                Return (From w As Wall In building.Elements.OfType(Of Wall).ToList Where w.Floor Is building.ActiveFloor AndAlso w.GrossPolyline.Overlaps(Me.Polyline)
                         Select New UndoableChange(w, NameOf(w.Height), y - w.AbsoluteBottom))
            Else
                ' The snapped wall loses exactly the beam's height, e.g. 3.0 becomes 2.5, so the
                ' beam sits in its top.
                Return {New UndoableChange(Me.SnappedWall.Wall, NameOf(Me.SnappedWall.Wall.Height), Me.SnappedWall.Wall.Height - building.ToolSettings.BeamHeight)}
            End If
        End Function

    End Class
End Namespace
