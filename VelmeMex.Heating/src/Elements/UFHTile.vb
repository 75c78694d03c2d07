' Models one underfloor-heating plate placed on a slab and derives its outline, pipe paths, entry
' points and junctions from a catalogue plate model. The tile keeps a centre point, an angle and
' X/Y offsets. ElementMatrix uses these to move the model's paths, entry points and inner snaps
' into drawing space. UpdateGeometry first crops the outline against the slab perimeter and
' against overlapping neighbour tiles. It then trims the model paths to that cropped outline, and
' the 2D and 3D figure methods only read the cached results. Changing the point, offsets, angle or
' model raises NeedsUpdate on the tile and its neighbours, so callers must run UpdateGeometry
' before drawing.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports Document = VectorDraw.Professional.vdObjects.vdDocument
Imports Color = System.Drawing.Color
Imports vdFigure = VectorDraw.Professional.vdPrimaries.vdFigure
Imports VelmeMex.Products
Imports aPoint = VelmeMex.Architectural.Elements.aPoint
Imports Element = VelmeMex.Architectural.Elements.Element
Imports ViewTypes3D = VelmeMex.Drawings.ViewTypes3D
Imports Matrix = VectorDraw.Geometry.Matrix
Imports DebuggerDisplayAttribute = System.Diagnostics.DebuggerDisplayAttribute
Imports VelmeMex.Heating.Products

Namespace Elements

    ''' <summary>
    ''' A UFHTile is a specific project element that does not have a defined type (internal downloadable library element) but a defined library of UFHTilesModels/UFHTilesParts which is catalogue element
    ''' UFHPlateModel -> catalogue element
    ''' UFHTile -> project element
    ''' </summary>
    <DebuggerDisplay("{ToString}")>
    Public Class UFHTile
        Implements VelmeMex.Products.IHasProductReferences, VelmeMex.DataTypes.ISerializable
        ''' <summary>
        ''' Each instance gets a fresh Guid, including tiles made by the copy constructor, because
        ''' the initializer runs again for every new object.
        ''' </summary>
        Public Property guid As Guid = Guid.NewGuid Implements VelmeMex.DataTypes.ISerializable.guid

        ''' <summary>
        ''' The owning slab, or Nothing for a detached tile; without a slab, neighbour flagging,
        ''' cropping and the slab tile colour are all skipped.
        ''' </summary>
        Private _slab As Object = Nothing
        ''' <summary>
        ''' The same reference object is handed to GetProductReferences, so the product listing
        ''' follows whatever model is assigned.
        ''' </summary>
        Private _Model As New ObjectReference

        ''' <summary>
        ''' Centre of the tile; the perimeter is built around this point alone, while paths are also
        ''' shifted by Dx and Dy in ElementMatrix.
        ''' </summary>
        Private _Pt As Point = New Point
        Private _dX As TDouble = New TDouble(0, "°", "N3", Decimal.MinValue, Decimal.MaxValue, 1)
        Private _dY As TDouble = New TDouble(0, "°", "N3", Decimal.MinValue, Decimal.MaxValue, 1)
        Private _Angle As TDouble = New TDouble(0, "°", "N1", 0D, 360D, 1D, Category:="Cat_Layout")

        ''' <summary>
        ''' Dirty flag: true means the cropped outline and cached paths no longer match the tile's
        ''' placement.
        ''' </summary>
        Private _NeedsUpdate As Boolean = False
        ''' <summary>
        ''' Non-empty only when the tile has been cut by the slab edge or by neighbours; it then
        ''' replaces the full rectangle as the drawn outline.
        ''' </summary>
        Private _CroppedTilePartsToDraw As New List(Of Polyline)
        ''' <summary>
        ''' Filled by CalculatePathsAndJunctions in drawing coordinates and read by the figure
        ''' methods.
        ''' </summary>
        Private _CachedPaths As New List(Of Polyline)
        Private _EntryPoints As New List(Of Point)
        Private _Junctions As New List(Of Point)
        Private _EntryPointPossiblePaths As New List(Of Polyline)

        ''' <summary>
        ''' Without a model, the size properties return their fallback values and the entry point
        ''' and junction lists stay empty.
        ''' </summary>
        Public Sub New()
            NeedsUpdate = False
        End Sub

        ''' <summary>
        ''' No slab is attached yet, so raising NeedsUpdate here flags no neighbours.
        ''' </summary>
        Public Sub New(ByVal point As Point, ByVal angleInDegrees As Double, ByVal model As UFHPlateModel)
            _Pt = New Point(point)
            ' The Angle setter raises NeedsUpdate too; the flag is raised again below once the model is set.
            Angle = angleInDegrees
            ' Writes the reference directly instead of through the Model setter; NeedsUpdate is
            ' raised once on the next line.
            _Model.Obj = model
            NeedsUpdate = True
        End Sub


        ''' <summary>
        ''' The copy shares the model and cropped part objects of the source, starts with Dx and Dy
        ''' at zero, and has empty path caches until UpdateGeometry runs.
        ''' </summary>
        Public Sub New(ByVal tile As UFHTile)
            Me.New(tile.Pt, tile.Angle, tile.Model)
            ' The slab is attached after the chained constructor, so the NeedsUpdate raised there
            ' reached no neighbours; clearing the flag afterwards flags no one either.
            Me.Slab = tile.Slab
            _CroppedTilePartsToDraw.AddRange(tile._CroppedTilePartsToDraw)
            Me.NeedsUpdate = False
        End Sub

        Public Property Slab As UFHSlab
            Get
                Return _slab
            End Get
            Set(value As UFHSlab)
                _slab = value
            End Set
        End Property

        Public Property Model As UFHPlateModel
            Get
                Return _Model.Obj
            End Get
            Set(value As UFHPlateModel)
                _Model.Obj = value
                Me.NeedsUpdate = True
            End Set
        End Property


        Public ReadOnly Property ToString As String
            Get
                ' Needs a slab. Shows the one-based position in the slab's tile list, e.g. the
                ' third of ten tiles gives "3/10, center=..."; a tile missing from the list shows
                ' 0.
                Return $"{Slab.Tiles.IndexOf(Me) + 1}/{Slab.Tiles.Count}, center={Pt.ToString}"
            End Get
        End Property

        Public Function GetProductReferences() As IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
            Dim cont As New List(Of IProductReference)
            cont.Add(New ProductReference(Me, Nothing, _Model))
            Return cont
        End Function


        ''' <summary>
        ''' The getter hands out the stored instance, so editing it in place skips NeedsUpdate. The
        ''' setter copies the point, so later edits to the caller's point don't move the tile.
        ''' </summary>
        Public Property Pt As Point
            Get
                Return _Pt
            End Get
            Set(value As Point)
                _Pt = New Point(value)
                Me.NeedsUpdate = True
            End Set
        End Property

        Public Property Dx As Double
            Get
                Return _dX.Value
            End Get
            Set(value As Double)
                _dX.Value = value
                Me.NeedsUpdate = True
            End Set
        End Property

        Public Property Dy As Double
            Get
                Return _dY.Value
            End Get
            Set(value As Double)
                _dY.Value = value
                Me.NeedsUpdate = True
            End Set
        End Property

        Public Property Angle As Double
            Get
                Return _Angle.Value
            End Get
            Set(value As Double)
                _Angle.Value = value
                Me.NeedsUpdate = True
            End Set
        End Property

        Public ReadOnly Property Width As Double
            Get
                ' Fallback sizes used when no model is assigned.
                Return If(Model Is Nothing, 0.6, Model.Width)
            End Get
        End Property

        Public ReadOnly Property Depth As Double
            Get
                Return If(Model Is Nothing, 0.6, Model.Depth)
            End Get
        End Property

        Public ReadOnly Property Height As Double
            Get
                Return If(Model Is Nothing, 0.035, Model.UFHPlateTable.Height)
            End Get
        End Property

        Public ReadOnly Property VASpacing As Double
            Get
                Return If(Model Is Nothing, 0.1, Model.UFHPlateTable.PipeSpacing)
            End Get
        End Property

        Public ReadOnly Property CurveRadius As Double
            Get
                Return If(Model Is Nothing, 0.05, Model.UFHPlateTable.CurveRadius)
            End Get
        End Property

        Public ReadOnly Property Positioning As UFHPlateModel.Positionings
            Get
                If Model Is Nothing Then Return UFHPlateModel.Positionings.Common
                Return Model.Positioning
            End Get
        End Property

        ''' <summary>
        ''' Setting true also marks each neighbour's backing field, not its property, so the flag
        ''' spreads one level and no further. Setting false touches only this tile.
        ''' </summary>
        Public Property NeedsUpdate As Boolean
            Get
                Return _NeedsUpdate
            End Get
            Set(value As Boolean)
                _NeedsUpdate = value
                If _NeedsUpdate AndAlso Slab IsNot Nothing Then
                    Dim neighbors = Slab.GetTileNeighbors(Me)
                    For Each neighbor In neighbors
                        neighbor._NeedsUpdate = True
                    Next
                End If
            End Set
        End Property

        Public ReadOnly Property EntryPoints As IList(Of Point)
            Get
                ' Without a model a new empty list is returned, so additions by the caller are not
                ' kept; otherwise the live cache is returned.
                If Model Is Nothing Then Return New List(Of Point)
                Return _EntryPoints
            End Get
        End Property

        Public ReadOnly Property Junctions As IList(Of Point)
            Get
                If Model Is Nothing Then Return New List(Of Point)
                Return _Junctions
            End Get
        End Property

        ''' <summary>
        ''' Picks the possible paths that start at the given point, within rounding to three
        ''' decimals: a distance of 0.0004 rounds to 0 and matches, 0.0006 rounds to 0.001 and does
        ''' not.
        ''' </summary>
        Public ReadOnly Property EntryPointPossiblePaths(ByVal entryPoint As Point) As List(Of Polyline)
            Get
                Dim cont As New List(Of Polyline)
                For Each path In _EntryPointPossiblePaths
                    If Math.Round(path.FirstVertex.Distance2D(entryPoint), 3) = 0 Then
                        cont.Add(path)
                    End If
                Next
                Return cont
            End Get
        End Property

        ''' <summary>
        ''' Reflects the cropping from the last UpdateGeometry, not the current placement.
        ''' </summary>
        Public Function isCroppedTile() As Boolean
            Return _CroppedTilePartsToDraw.Count > 0
        End Function

        Public ReadOnly Property Grips As List(Of aPoint)
            Get
                Dim cont As New List(Of aPoint)
                cont.Add(New aPoint(Pt, Slab, aPoint.PointType.SymbolCenterPoint))
                ' The tile rides on its single centre grip so a grip edit can be traced back to
                ' this tile.
                cont(cont.Count - 1).ExtraProperties = Me
                Return cont
            End Get
        End Property

        ''' <summary>
        ''' Requires a model. Moves the model centre to the origin, rotates about Z by Angle
        ''' (degrees converted to radians), then moves to Pt plus the offsets and elevation.
        ''' Example: model centre (0.3,0.3), Angle 90, Pt (5,2), no offsets; model point (0.6,0.3)
        ''' becomes (0.3,0), then (0,0.3), then (5,2.3).
        ''' </summary>
        Public ReadOnly Property ElementMatrix(Optional elevation As Double = 0.0) As Matrix
            Get
                Dim m As New Matrix
                Dim ptAfterMove As New Point(Pt.X + Dx, Pt.Y + Dy, Pt.Z + elevation)
                Dim ptAfterMoveBackup As Point = New Point(ptAfterMove)
                m.TranslateMatrix(-1 * Model.Center.TogPoint)
                m.RotateZMatrix(Angle.DToR)
                m.TranslateMatrix(ptAfterMoveBackup.TogPoint)
                Return m
            End Get
        End Property

        Public ReadOnly Property PerimeterPline As Polyline
            Get
                ' Built from Width, Depth, Pt and Angle only; Dx and Dy do not move the outline.
                Dim perimeter As New Rectangle(Width, Depth, Pt, Angle)
                Return perimeter.ToPolyline
            End Get
        End Property

        Public ReadOnly Property FinalPerimeterPline As Polyline
            Get
                If Not isCroppedTile() Then
                    Return PerimeterPline
                Else
                    ' A cropped tile may consist of several parts; they are merged into one
                    ' outline for drawing and for neighbour subtraction.
                    Return Polyline.Merge(_CroppedTilePartsToDraw)
                End If
            End Get
        End Property

        Public ReadOnly Property PerimeterColor(ByVal selected As Boolean) As Color
            Get
                Dim cont As Color
                ' With no slab the colour stays at the default Color value.
                If Slab IsNot Nothing Then cont = If(selected, Color.FromArgb(0, 255, 0), Slab.TileColor)
                Return cont
            End Get
        End Property

        Public ReadOnly Property PathColor(ByVal selected As Boolean) As Color
            Get
                If Slab Is Nothing Then Return Color.LightGray
                If selected Then Return Color.FromArgb(0, 255, 0)
                Return Slab.TileColor
            End Get
        End Property


        Public Sub UpdateGeometry()
            ' Cropping must run first: path trimming branches on isCroppedTile and uses the
            ' cropped parts.
            CalculatePartsToDraw()
            CalculatePathsAndJunctions()
            NeedsUpdate = False
        End Sub

        ''' <summary>
        ''' In case the tile is outside from the slab an
        ''' or interfering with some other tile/s
        ''' it creates an array with polylines that have to be drawn instead of the
        ''' tilePerimeterPline/tilePartPolylines that have the original Perimeter 
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CalculatePartsToDraw()
            ' Cleared first so a tile that no longer touches the slab edge or any neighbour falls
            ' back to its full rectangle.
            _CroppedTilePartsToDraw.Clear()
            If Slab Is Nothing Then Exit Sub
            'From here draw the intersection between slab and tile
            Dim tileInside As List(Of Point) = New List(Of Point)
            ' Cropping to the slab only happens when the slab check succeeds and reports at least
            ' one point in its output list.
            If Slab.IsTileInside(Me, True, tileInside) Then
                If tileInside.Count > 0 Then
                    _CroppedTilePartsToDraw = Slab.PerimeterPline.GetIntersections(Me.PerimeterPline, True)
                End If
            End If

            'From here draw the intersection between tiles
            Dim neighbors = Slab.GetTileNeighbors(Me)
            Dim neighborsPerimeterPlines As New List(Of Polyline)
            For Each neighbor In neighbors
                ' Only neighbours still flagged are subtracted. Because UpdateGeometry clears the
                ' flag, updating two overlapping tiles in turn cuts the overlap from the first one
                ' updated; the second then skips it and keeps its full outline.
                If Not neighbor.NeedsUpdate Then Continue For
                'check if connected
                If Not TileOverlaps(neighbor) Then Continue For
                ' The neighbour's outline may already be cropped, so only its remaining area is
                ' removed from this tile.
                neighborsPerimeterPlines.Add(neighbor.FinalPerimeterPline)
            Next
            If neighborsPerimeterPlines.Count <= 0 Then Exit Sub
            ' Subtracts from this tile's current outline, which may already be the slab-cropped
            ' one.
            Dim croppedExists = FinalPerimeterPline.Subtract(neighborsPerimeterPlines)
            ' With nothing returned, the slab-cropped parts (or none) stay as they are.
            If croppedExists Is Nothing OrElse croppedExists.Count <= 0 Then Exit Sub
            _CroppedTilePartsToDraw.Clear()
            For Each part In croppedExists
                ' Zero-area slivers are dropped; the absolute value lets parts of either winding
                ' through.
                If Math.Abs(part.Area) > 0 Then
                    _CroppedTilePartsToDraw.Add(part)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Construct the path in case it is a tile part
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CalculatePathsAndJunctions()
            _CachedPaths.Clear()
            _EntryPoints.Clear()
            _Junctions.Clear()
            _EntryPointPossiblePaths.Clear()
            ' Without a model every cache stays empty after the clears above.
            If Model Is Nothing Then Exit Sub
            'bring the path to the current UFH coordinate space
            Dim m As Matrix = Me.ElementMatrix
            ' The inverse carries the cropped parts back into model space, where the model's paths
            ' can be compared with them directly.
            Dim mInv As Matrix = m.GetInvertion
            ' The possible paths are always carried over whole, even for a cropped tile.
            For Each item In Model.EntryPointPosiblePaths
                Dim path As Polyline = New Polyline(item)
                path.TransformBy(m)
                _EntryPointPossiblePaths.Add(path)
            Next
            If isCroppedTile() Then
                Dim croppedPartsInPathsSpace As New List(Of Polyline)
                For Each item In _CroppedTilePartsToDraw
                    Dim pp As Polyline = New Polyline(item)
                    pp.TransformBy(mInv)
                    croppedPartsInPathsSpace.Add(pp)
                Next
                ' The merged outline decides whether a path end lies on the cut boundary.
                Dim merged = Polyline.Merge(croppedPartsInPathsSpace)
                'ForEach cropped polyline
                For Each croppedPline In croppedPartsInPathsSpace
                    'ForEach path
                    For Each pathPline In Model.Paths
                        'Fillet the path polylines so as to estimate the junction points
                        Dim croppedPline2 As Polyline = pathPline.ToStraightSegmentPolyline(10)
                        Dim croppedPart As Polyline = New Polyline
                        ' Each vertex inside or on the part is kept. A vertex outside is replaced
                        ' by the crossing of its segment with the part closest to it. Example: A
                        ' outside and B inside give the crossing point P, then B.
                        For i As Integer = 0 To croppedPline2.Vertexes.Count - 1
                            Dim vertexBefore = croppedPline2.Vertexes.Item(i)
                            Dim dir As Integer = 1
                            ' The last vertex has no following vertex, so it uses the segment back
                            ' to the one before it.
                            If i = croppedPline2.Vertexes.Count - 1 Then dir = -1
                            Dim vertex As Vertex = Nothing
                            If croppedPline.Includes(vertexBefore) OrElse croppedPline.IsPointOnPolyline(vertexBefore) Then
                                vertex = New Vertex(vertexBefore)
                                croppedPart.VertexesEditable.Add(vertex)
                            ElseIf croppedPline2.Vertexes.Count > 1 Then
                                Dim vertexAfter = croppedPline2.Vertexes.Item(i + dir)
                                Dim ls As New Line(New Vertex(vertexBefore), New Vertex(vertexAfter))
                                Dim intersects As List(Of Point) = croppedPline.IntersectionPoints(ls)
                                If intersects.Count > 0 Then
                                    vertex = New Vertex(CType(vertexBefore, Point).GetClosest(intersects))
                                    croppedPart.VertexesEditable.Add(vertex)
                                End If
                            End If
                        Next
                        ' One trimmed path is cached for every pair of cropped part and model
                        ' path, even when no vertex survived.
                        _CachedPaths.Add(croppedPart)
                        ' The path's own start counts as an entry point only if at least one
                        ' vertex survived and the start lies on the merged outline.
                        If croppedPart.VertexesEditable.Count > 0 AndAlso merged.IsPointOnPolyline(croppedPline2.VertexesEditable.FirstItem) Then
                            'entry point
                            _EntryPoints.Add(New Point(croppedPline2.VertexesEditable.FirstItem))
                        End If
                        ' The path end counts as a return point only if at least two vertices
                        ' survived; return points share the entry point list.
                        If croppedPart.VertexesEditable.Count > 1 AndAlso merged.IsPointOnPolyline(croppedPline2.VertexesEditable.LastItem) Then
                            'return point
                            _EntryPoints.Add(New Point(croppedPline2.VertexesEditable.LastItem))
                        End If
                    Next
                Next
                'Junctions
                For Each sn In Model.InnerSnaps
                    ' Both inner snaps and the merged outline are in model space here, so only
                    ' junctions inside the cropped area are kept.
                    If merged.Includes(sn) Then
                        _Junctions.Add(New Point(sn))
                    End If
                Next


                'bring the path and entry points to the current UFH coordinate space
                For Each path In _CachedPaths
                    ' Everything cached above is in model space and is moved back to drawing space
                    ' in place; these are copies, so the model is not changed.
                    path.TransformBy(m)
                Next
                For Each ePoint In _EntryPoints
                    ePoint.TransformBy(m)
                Next
                For Each jPoint In _Junctions
                    jPoint.TransformBy(m)
                Next

            Else
                ' Uncropped tile: the model's geometry is copied before transforming, so the
                ' catalogue model keeps its own coordinates.
                For Each item In Model.Paths
                    Dim path As Polyline = New Polyline(item)
                    path.TransformBy(Me.ElementMatrix)
                    _CachedPaths.Add(path)
                Next
                For Each item In Model.EntryPoints
                    Dim entryPoint As Point = New Point(item)
                    entryPoint.TransformBy(Me.ElementMatrix)
                    _EntryPoints.Add(entryPoint)
                Next
                For Each item In Model.InnerSnaps
                    Dim junc As Point = New Point(item)
                    junc.TransformBy(Me.ElementMatrix)
                    _Junctions.Add(junc)
                Next
            End If

        End Sub

        ''' <summary>
        ''' Finds the edge of this tile's perimeter closest to p. It then moves p from this tile's
        ''' centre toward that edge's midpoint by half of both widths. Example: two tiles 0.6 wide
        ''' and an east edge put p 0.6 east of the centre. Returns false and leaves p alone when no
        ''' edge is found.
        ''' </summary>
        Public Function TestSnapTile(ByVal tile As UFHTile, ByVal p As aPoint, ByVal off As Double) As Boolean
            'get the wall curve of the snap point
            Dim wline = p.GetClosestLineSegment(PerimeterPline)
            If wline Is Nothing Then Return False
            Dim moveDistancePt = Pt.Polar(Pt.GetAngle(wline.MidPoint), Width / 2.0 + tile.Width / 2.0)
            p.SetPoint(moveDistancePt)
            p.WallLine = wline
            Return True
        End Function

        ''' <summary>
        ''' True when any perimeter vertex or edge midpoint of this tile lies strictly inside the
        ''' other's full rectangle. Example: [0,0.6]² against [0.3,0.9]×[0,0.6]: the corners fall on
        ''' the other's edges, but the midpoint (0.6,0.3) is inside. The test is one-directional, so
        ''' swapping the tiles can change the answer.
        ''' </summary>
        Public Function TileOverlaps(ByVal tile As UFHTile) As Boolean
            Dim ePline As Polyline = PerimeterPline
            Dim iPline As Polyline = tile.PerimeterPline
            For Each v In ePline.Vertexes
                Dim isPoint = iPline.Includes(v) AndAlso Not iPline.IsPointOnPolyline(v)
                If isPoint Then
                    Return True
                End If
            Next

            For Each hl In ePline.LineSegments
                Dim isPoint = iPline.Includes(hl.MidPoint) AndAlso Not iPline.IsPointOnPolyline(hl.MidPoint)
                If isPoint Then
                    Return True
                End If
            Next
            Return False

        End Function

        ''' <summary>
        ''' With checkIfPointOnLine, a vertex touching the other outline counts and the midpoint
        ''' pass is skipped; otherwise it matches the single-argument overload.
        ''' </summary>
        Public Function TileOverlaps(ByVal tile As UFHTile, ByVal checkIfPointOnLine As Boolean) As Boolean
            Dim ePline As Polyline = PerimeterPline
            Dim iPline As Polyline = tile.PerimeterPline
            For Each v In ePline.Vertexes
                Dim isPoint As Boolean
                If checkIfPointOnLine Then
                    isPoint = iPline.Includes(v) OrElse iPline.IsPointOnPolyline(v)
                Else
                    isPoint = iPline.Includes(v) AndAlso Not iPline.IsPointOnPolyline(v)
                End If
                If isPoint Then
                    Return True
                End If
            Next
            If Not checkIfPointOnLine Then
                For Each hl In ePline.LineSegments
                    Dim isPoint = iPline.Includes(hl.MidPoint) AndAlso Not iPline.IsPointOnPolyline(hl.MidPoint)
                    If isPoint Then
                        Return True
                    End If
                Next
            End If
            Return False
        End Function

        ''' <summary>
        ''' Draws the final outline dashed, with line type scale 0.1 and label "003", in the
        ''' perimeter colour.
        ''' </summary>
        Public Function GetPerimeterFigures2D(ByVal Document As Document, ByVal selected As Boolean, ByVal sketchType As Architectural.Sketches.Sketcher2D.SketchType) As List(Of vdFigure)
            Dim cont As New List(Of vdFigure)
            Dim pline As Polyline = FinalPerimeterPline
            Dim d = pline.ToVdPolyline(Document, PerimeterColor(selected), VectorDraw.Professional.Constants.VdConstLineWeight.vdLnW_0)
            d.LineType = Document.LineTypes.FindName("DASHED")
            d.LineTypeScale = 0.1
            d.Label = "003"
            cont.Add(d)
            Return cont
        End Function

        Public Function GetFigures2D(ByVal Document As Document, ByVal selected As Boolean, ByVal sketchType As Architectural.Sketches.Sketcher2D.SketchType) As List(Of vdFigure)
            Dim cont As New List(Of vdFigure)
            cont.AddRange(GetPerimeterFigures2D(Document, selected, sketchType))
            ' Reads the cache from the last UpdateGeometry; before that the tile shows only its
            ' outline.
            For Each item In _CachedPaths
                Dim d = item.ToVdPolyline(Document, PathColor(selected), VectorDraw.Professional.Constants.VdConstLineWeight.vdLnW_0)
                d.Label = "004"
                cont.Add(d)
            Next
            Return cont
        End Function


        Public Function GetPerimeterFigures3D(ByVal Document As Document, ByVal elevation As Double,
                                              ByVal selected As Boolean) As List(Of vdFigure)

            Dim viewType3D As ViewTypes3D = ViewTypes3D.Dynamics_3D_View
            If Slab IsNot Nothing Then viewType3D = Slab.Project.Building.ViewSettings.ViewType3D
            Dim cont As New List(Of vdFigure)

            ' A copy is lifted so the cached outline keeps its own Z; the outline sits at the top
            ' of the plate, elevation plus Height.
            Dim pline As New Polyline(FinalPerimeterPline)
            pline.Z = elevation + Height
            cont.Add(pline.ToVdPolyline(Document, PerimeterColor(selected), VectorDraw.Professional.Constants.VdConstLineWeight.vdLnW_0))

            Return cont
        End Function

        Public Function GetFigures3D(ByVal Document As Document, ByVal elevation As Double, ByVal selected As Boolean) As List(Of vdFigure)
            'In cases that the View type is Top or section cases do not draw 3d figures because section elements do not consider z location
            Dim viewType3D As ViewTypes3D = ViewTypes3D.Dynamics_3D_View
            If Slab IsNot Nothing Then viewType3D = Slab.Project.Building.ViewSettings.ViewType3D

            Dim cont As New List(Of vdFigure)
            cont.AddRange(GetPerimeterFigures3D(Document, elevation, selected))
            For Each item In _CachedPaths
                ' Each path is copied before its Z is changed, so the cached paths stay flat; they
                ' sit 0.002 above the outline level.
                Dim pline As New Polyline(item)
                pline.Z = elevation + Height + 0.002
                cont.Add(pline.ToVdPolyline(Document, PathColor(selected), VectorDraw.Professional.Constants.VdConstLineWeight.vdLnW_0))
                cont(cont.Count - 1).Label = "004"
            Next
            Return cont
        End Function

    End Class
End Namespace
