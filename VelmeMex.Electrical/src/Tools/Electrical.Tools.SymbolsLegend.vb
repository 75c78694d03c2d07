' Turns sets of polylines into connected graphs, draws graphs and routes as VectorDraw figures,
' and defines a legend tool for symbol legends. RoomGraphs projects each vertex of each polyline
' onto every other polyline to get bridge segments. It splices the bridge endpoints into the
' polylines as new vertices, then links each polyline's vertices in a ring and joins the bridge
' ends across polylines. The sketch methods either add red graph or green path entities straight
' to the document's model, or return path figures for the caller to place. SymbolsLegendTool
' supplies the legend type, its figures and new legend elements to its LegendTool base.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Sketches
Imports VelmeMex.Geometry
Imports VelmeMex.Geometry.Extensions
Imports VelmeMex.Math
Imports VelmeMex.WindowsForms.Extensions
Imports VectorDraw.Professional
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects

Namespace Tools
    ''' <summary>
    ''' Holds only shared methods and no state; both graph builders modify the polylines they are
    ''' given.
    ''' </summary>
    Public Class RoomGraphs
        ''' <summary>
        ''' Collects bridge segments for every unordered pair of polylines, projecting in both
        ''' directions, so a pair (A, B) yields A's vertices onto B and B's vertices onto A. With
        ''' three polylines that is three pairs and six one-way projections.
        ''' </summary>
        Private Shared Function GetPolylineBridges(Polylines As List(Of Geometry.Polyline)) As List(Of Line)
            ' Fewer than two polylines give no pairs, so an empty list is returned instead of
            ' asking for 2-combinations of a shorter array.
            If Polylines.Count < 2 Then Return New List(Of Line)
            Dim combis = VelmeMex.Math.Combination(Of Geometry.Polyline).GetAllPossible(Polylines.ToArray, 2)
            Dim combisList = combis.ToList
            Dim lines As List(Of Line) = combisList.SelectMany(Function(combi)
                                                                   Dim sublines As List(Of Line) = GetPolylineBridges(combi.Items(0), combi.Items(1))
                                                                   sublines.AddRange(GetPolylineBridges(combi.Items(1), combi.Items(0)))
                                                                   Return sublines
                                                               End Function).ToList
            Return lines
        End Function

        ''' <summary>
        ''' Builds one segment from each vertex of p1 to its projection on p2. Vertices whose
        ''' projection is Nothing are skipped, so the result can be shorter than p1's vertex list or
        ''' empty.
        ''' </summary>
        Private Shared Function GetPolylineBridges(p1 As Geometry.Polyline, p2 As Geometry.Polyline) As List(Of Line)
            Dim lines As New List(Of Line)
            For Each v As Vertex In p1.Vertexes
                Dim projPoint As Point = v.GetProjection(p2, False)
                If projPoint IsNot Nothing Then
                    lines.Add(New Line(v, projPoint, ""))
                End If
            Next
            Return lines
        End Function

        ''' <summary>
        ''' Produces a Geometry.Graph whose nodes are the polyline vertices after the bridge
        ''' endpoints are spliced in, and whose extra edges are the bridges.
        ''' </summary>
        Public Shared Function GetBridgedPolylinesGraph_OLD(Polylines As List(Of Geometry.Polyline)) As Geometry.Graph
            Dim lines As List(Of Line) = GetPolylineBridges(Polylines)
            ' Splices each bridge endpoint into every polyline it lies on within 0.0001, unless a
            ' vertex is already there. This changes the caller's polylines and must come before
            ' node creation so that both bridge ends exist as nodes.
            For Each line In lines
                For Each l As Geometry.Polyline In Polylines
                    If Not l.HasSameVertex(line.FromPoint) AndAlso l.IsPointOnPolyline(line.FromPoint, 0.0001) Then l.InsertVertex(line.FromPoint, Nothing)
                    If Not l.HasSameVertex(line.ToPoint) AndAlso l.IsPointOnPolyline(line.ToPoint, 0.0001) Then l.InsertVertex(line.ToPoint, Nothing)
                Next
            Next

            Dim g As New VelmeMex.Geometry.Graph("Graph")
            Dim i As Integer = 1
            For Each p In Polylines
                Dim j As Integer = 1
                For Each v In p.Vertexes
                    ' Labels use 1-based indexes, so the second polyline's third vertex becomes
                    ' "2.3". The neighbouring vertices are passed to AddNode together with each
                    ' node.
                    g.AddNode(v, i.ToString & "." & j.ToString, p.PreviousVertex(v), p.NextVertex(v))
                    j += 1
                Next
                i += 1
            Next

            ' Bridges become edges between their end points, which the splicing step turned into
            ' vertices.
            For Each l As Line In lines
                g.AddEdge(l.FromPoint, l.ToPoint)
            Next

            Return g
        End Function


        ''' <summary>
        ''' Returns every vertex of every polyline as a Graphs.Node in one flat list, with ring
        ''' links along each polyline and cross links along bridges.
        ''' </summary>
        Public Shared Function GetBridgedPolylinesGraph(Polylines As List(Of Geometry.Polyline)) As List(Of Graphs.Node)
            Dim lines As List(Of Line) = GetPolylineBridges(Polylines)
            ' Same splicing as in the older builder. Without it, GetNode below would find no node
            ' at a projected point and that bridge would be dropped.
            For Each line In lines
                For Each l As Geometry.Polyline In Polylines
                    If Not l.HasSameVertex(line.FromPoint) AndAlso l.IsPointOnPolyline(line.FromPoint, 0.0001) Then l.InsertVertex(line.FromPoint, Nothing)
                    If Not l.HasSameVertex(line.ToPoint) AndAlso l.IsPointOnPolyline(line.ToPoint, 0.0001) Then l.InsertVertex(line.ToPoint, Nothing)
                Next
            Next

            Dim allNodes As New List(Of Graphs.Node)
            For Each p In Polylines
                ' Nodes are collected per polyline so the ring indexing below stays local to that
                ' polyline.
                Dim nodes As New List(Of Graphs.Node)
                For Each v In p.Vertexes
                    nodes.Add(New Graphs.Node(v.X, v.Y, "", Nothing))
                Next

                ' Each node is linked to its predecessor, and the first wraps back to the last,
                ' which closes the ring. With four nodes, index 0 links to 3, 1 to 0, 2 to 1 and 3
                ' to 2, giving four ring links.
                For i As Integer = 0 To nodes.Count - 1
                    Dim prevIndex As Integer = i - 1
                    If prevIndex < 0 Then prevIndex = nodes.Count - 1
                    Dim nextIndex As Integer = i + 1
                    If nextIndex > nodes.Count - 1 Then nextIndex = 0

                    Dim previousNode As Graphs.Node = nodes(prevIndex)
                    Dim nextNode As Graphs.Node = nodes(nextIndex)
                    Dim currNode As Graphs.Node = nodes(i)
                    currNode.connectBoth(previousNode, True)
                Next
                allNodes.AddRange(nodes)
            Next

            For Each line In lines
                ' Bridge ends are matched to nodes by their coordinates. If either end has no
                ' node, the bridge is skipped without notice.
                Dim n1 = Graphs.Node.GetNode(allNodes, line.FromPoint.X, line.FromPoint.Y)
                Dim n2 = Graphs.Node.GetNode(allNodes, line.ToPoint.X, line.ToPoint.Y)
                If n1 IsNot Nothing AndAlso n2 IsNot Nothing Then n1.connectBoth(n2, True)

            Next

            Return allNodes
        End Function

        ''' <summary>
        ''' Draws a Geometry.Graph straight into the document's model: each node as a red solid dot
        ''' of radius 0.05 with its label, and each edge as a red line between its two nodes.
        ''' </summary>
        Public Shared Sub SketchGraph(g As Geometry.Graph, document As vdObjects.vdDocument)
            For Each v In g.Nodes
                Dim c As New vdFigures.vdCircle()
                c.SetUnRegisterDocument(document)
                c.setDocumentDefaults()
                c.Center.x = v.x
                c.Center.y = v.y
                c.Radius = 0.05
                c.PenColor.SystemColor = Drawing.Color.Red
                c.HatchProperties = New vdObjects.vdHatchProperties
                c.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
                document.Model.Entities.AddItem(c)

                Dim t As New vdFigures.vdText()
                t.SetUnRegisterDocument(document)
                t.setDocumentDefaults()
                t.VerJustify = VdConstVerJust.VdTextVerJustTop
                t.HorJustify = VdConstHorJust.VdTextHorJustLeft
                ' The label sits 0.3 from the node centre at 30 degrees, up and to the right, so
                ' it clears the 0.05 radius dot.
                t.InsertionPoint = c.Center.Polar(System.Math.PI / 6, 0.3)
                t.TextString = v.Label
                t.Height = 0.05
                t.PenColor.SystemColor = Drawing.Color.Red
                document.Model.Entities.AddItem(t)
            Next

            For Each e In g.Edges
                Dim l As New vdFigures.vdLine
                l.SetUnRegisterDocument(document)
                l.setDocumentDefaults()
                l.StartPoint = New VectorDraw.Geometry.gPoint(e.n1.x, e.n1.y)
                l.EndPoint = New VectorDraw.Geometry.gPoint(e.n2.x, e.n2.y)
                l.PenColor.SystemColor = Drawing.Color.Red
                document.Model.Entities.AddItem(l)
            Next
        End Sub

        ''' <summary>
        ''' Builds a light-green segment for each consecutive pair of path points, without adding it
        ''' to the document. A segment longer than 1 also gets a filled label box and the
        ''' recommended-path text. Each box outline is appended to Selection, so the caller must
        ''' supply an existing list.
        ''' </summary>
        Public Shared Function GetPathSketch(path As List(Of VelmeMex.Geometry.Graph.Vertex), document As VectorDraw.Professional.vdObjects.vdDocument, recomendedPathText As String, ByRef Selection As List(Of Geometry.Polyline)) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            For i As Integer = 0 To path.Count - 2
                Dim l As New vdFigures.vdLine
                l.SetUnRegisterDocument(document)
                l.setDocumentDefaults()
                l.StartPoint = New VectorDraw.Geometry.gPoint(path(i).x, path(i).y)
                l.EndPoint = New VectorDraw.Geometry.gPoint(path(i + 1).x, path(i + 1).y)
                l.PenColor.SystemColor = Color.LightGreen
                l.LineWeight = VdConstLineWeight.VdLnWt100
                res.Add(l)
                If l.Length > 1 Then
                    Dim mp As VectorDraw.Geometry.gPoint = VectorDraw.Geometry.gPoint.MidPoint(l.StartPoint, l.EndPoint)
                    ' The box corner lies 0.8 left and 0.1 down from the segment midpoint, and the
                    ' outline then runs 0.2 up, 1.6 right and 0.2 down. With midpoint (5, 2) the
                    ' box spans x 4.2 to 5.8 and y 1.9 to 2.1. It is centred on the midpoint and
                    ' aligned with the drawing axes whatever the segment's direction.
                    Dim mp0 As VectorDraw.Geometry.gPoint = mp.Polar(System.Math.PI, 0.8)
                    Dim mp1 As VectorDraw.Geometry.gPoint = mp0.Polar(3 * System.Math.PI / 2, 0.1)
                    Dim mp11 As New Geometry.Point(mp1, 801, -1)

                    Dim v11 As New Geometry.Vertex(mp11, 0)
                    Dim v12 As New Geometry.Vertex(v11.Polar(System.Math.PI / 2, 0.2), 0)
                    Dim v13 As New Geometry.Vertex(v12.Polar(0, 1.6), 0)
                    Dim v14 As New Geometry.Vertex(v13.Polar(3 * System.Math.PI / 2, 0.2), 0)
                    Dim pl As New Geometry.Polyline({v11, v12, v13, v14})
                    Selection.Add(pl)
                    Dim vdpl As vdFigures.vdPolyline = pl.ToVdPolyline(document, Nothing, VdConstLineWeight.VdLnWt000, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)
                    vdpl.HatchProperties = New vdObjects.vdHatchProperties
                    vdpl.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
                    vdpl.PenColor.SystemColor = Color.LightGreen
                    res.Add(vdpl)

                    Dim t As New vdFigures.vdText()
                    t.SetUnRegisterDocument(document)
                    t.setDocumentDefaults()
                    t.VerJustify = VdConstVerJust.VdTextVerJustTop
                    t.HorJustify = VdConstHorJust.VdTextHorJustLeft
                    ' With top-left justification at the midpoint, the 0.1-high text starts at the
                    ' box centre and hangs into the box's lower half.
                    t.InsertionPoint = VectorDraw.Geometry.gPoint.MidPoint(l.StartPoint, l.EndPoint)
                    t.TextString = recomendedPathText
                    t.Height = 0.1
                    t.PenColor.SystemColor = Color.Black
                    res.Add(t)
                End If
            Next
            Return res
        End Function

        ''' <summary>
        ''' Produces the same figures as the overload above, for a route given as Graphs.Node items
        ''' such as those returned by GetBridgedPolylinesGraph.
        ''' </summary>
        Public Shared Function GetPathSketch(path As List(Of Graphs.Node), document As VectorDraw.Professional.vdObjects.vdDocument, recomendedPathText As String, ByRef Selection As List(Of Geometry.Polyline)) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            For i As Integer = 0 To path.Count - 2
                Dim l As New vdFigures.vdLine
                l.SetUnRegisterDocument(document)
                l.setDocumentDefaults()
                l.StartPoint = New VectorDraw.Geometry.gPoint(path(i).x, path(i).y)
                l.EndPoint = New VectorDraw.Geometry.gPoint(path(i + 1).x, path(i + 1).y)
                l.PenColor.SystemColor = Color.LightGreen
                l.LineWeight = VdConstLineWeight.VdLnWt100
                res.Add(l)
                If l.Length > 1 Then
                    Dim mp As VectorDraw.Geometry.gPoint = VectorDraw.Geometry.gPoint.MidPoint(l.StartPoint, l.EndPoint)
                    Dim mp0 As VectorDraw.Geometry.gPoint = mp.Polar(System.Math.PI, 0.8)
                    Dim mp1 As VectorDraw.Geometry.gPoint = mp0.Polar(3 * System.Math.PI / 2, 0.1)
                    Dim mp11 As New Geometry.Point(mp1, 801, -1)

                    Dim v11 As New Geometry.Vertex(mp11, 0)
                    Dim v12 As New Geometry.Vertex(v11.Polar(System.Math.PI / 2, 0.2), 0)
                    Dim v13 As New Geometry.Vertex(v12.Polar(0, 1.6), 0)
                    Dim v14 As New Geometry.Vertex(v13.Polar(3 * System.Math.PI / 2, 0.2), 0)
                    Dim pl As New Geometry.Polyline({v11, v12, v13, v14})
                    Selection.Add(pl)
                    Dim vdpl As vdFigures.vdPolyline = pl.ToVdPolyline(document, Nothing, VdConstLineWeight.VdLnWt000, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)
                    vdpl.HatchProperties = New vdObjects.vdHatchProperties
                    vdpl.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
                    vdpl.PenColor.SystemColor = Color.LightGreen
                    res.Add(vdpl)

                    Dim t As New vdFigures.vdText()
                    t.SetUnRegisterDocument(document)
                    t.setDocumentDefaults()
                    t.VerJustify = VdConstVerJust.VdTextVerJustTop
                    t.HorJustify = VdConstHorJust.VdTextHorJustLeft
                    t.InsertionPoint = VectorDraw.Geometry.gPoint.MidPoint(l.StartPoint, l.EndPoint)
                    t.TextString = recomendedPathText
                    t.Height = 0.1
                    t.PenColor.SystemColor = Color.Black
                    res.Add(t)
                End If
            Next
            Return res
        End Function

        ''' <summary>
        ''' Unlike GetPathSketch, adds the route straight to the document's model as heavier green
        ''' segments with no label boxes. A path of zero or one point draws nothing.
        ''' </summary>
        Public Shared Sub SketchPath(path As List(Of Geometry.Graph.Vertex), document As vdObjects.vdDocument)
            For i As Integer = 0 To path.Count - 2
                Dim l As New vdFigures.vdLine
                l.SetUnRegisterDocument(document)
                l.setDocumentDefaults()
                l.StartPoint = New VectorDraw.Geometry.gPoint(path(i).x, path(i).y)
                l.EndPoint = New VectorDraw.Geometry.gPoint(path(i + 1).x, path(i + 1).y)
                l.PenColor.SystemColor = Drawing.Color.Green
                l.LineWeight = VdConstLineWeight.VdLnWt200
                document.Model.Entities.AddItem(l)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Legend tool tied to one SymbolsLegend.LegendType, fixed at construction and used for the
    ''' tool name, the figures and each new legend element.
    ''' </summary>
    Public Class SymbolsLegendTool
        Inherits LegendTool

        Private _legendType As SymbolsLegend.LegendType

        Public Sub New(vd As vdControls.vdFramedControl, building As Building, statusLabel As Label, legendType As SymbolsLegend.LegendType)
            ' Passes the application's current language to the base tool.
            MyBase.New(vd, building, statusLabel, Application.Current.Language)
            _legendType = legendType
        End Sub

        Public Overrides ReadOnly Property Name As String
            Get
                Return _legendType.ToString
            End Get
        End Property

        ''' <summary>
        ''' Figures come from a legend at the origin with scale 1 on the building's active floor,
        ''' sketched for the control's active document.
        ''' </summary>
        Public Overrides Function GetLegendFigures() As List(Of vdPrimaries.vdFigure)
            Dim sl As New SymbolsLegend(_legendType, Point.Zero, 1, _Building.ActiveFloor)
            Dim sketcher As New Sketcher(_vd.BaseControl.ActiveDocument, 0)
            Return sketcher.GetSymbolsLegend2dFigures(sl)
        End Function

        ''' <summary>
        ''' Creates the legend element at the position, scale and floor the base tool supplies,
        ''' keeping this tool's legend type.
        ''' </summary>
        Protected Overrides Function GetNewLegendElement(point As Point, scale As Double, floor As Floor) As Legend
            Return New SymbolsLegend(_legendType, point, scale, floor)
        End Function
    End Class

End Namespace
