' Holds an undirected, weighted graph whose vertices are located by coordinates rather than by
' reference. The building methods find vertices with GetNode, which matches within a small
' tolerance, and each Edge measures its own weight when constructed. GetAdjacent turns the edge
' list into neighbour and weight pairs, which DijkstraAlgorithm consumes for relaxation, and
' Sketch draws the edges and labelled vertices into a VectorDraw document. Lookups are linear
' scans over the public lists, and vertex equality is reference identity, so two vertices at the
' same point stay distinct.
Imports System.Drawing
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Geometry

Public Class Graph
    Public Label As String
    Public Nodes As New List(Of Vertex)
    Public Edges As New List(Of Edge)

    Public Sub New(ByVal sLabel As String)
        Label = sLabel
    End Sub

    ''' <summary>
    ''' A new vertex is always appended, even if one already sits at p. Each adjacent point links to
    ''' the first existing vertex found there, and points with no vertex, or that resolve to the new
    ''' vertex itself, are skipped. An edge already present in either direction is not added again.
    ''' </summary>
    Public Function AddNode(ByVal p As Point,
                             ByVal Label As String,
                             ByVal ParamArray Adjacent() As Point) As Vertex
        Dim n As New Vertex(Label, p.X, p.Y, p.Z) : Nodes.Add(n)
        For Each anAdjPoint As Point In Adjacent
            Dim a As Vertex = GetNode(anAdjPoint)
            If Not a Is Nothing AndAlso a <> n Then
                Dim e As New Edge(n, a)
                If Not EdgeExists(e) Then Edges.Add(e)
            End If
        Next
        Return n
    End Function
    ''' <summary>
    ''' Unlike AddNode, no duplicate check is made here; the result is Nothing when either point has
    ''' no vertex.
    ''' </summary>
    Public Function AddEdge(ByVal p1 As Point, ByVal p2 As Point) As Edge
        Dim n1, n2 As Vertex
        n1 = GetNode(p1)
        n2 = GetNode(p2)
        If Not n1 Is Nothing AndAlso Not n2 Is Nothing Then
            Dim e As New Edge(n1, n2)
            Edges.Add(e)
            Return e
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Missing vertices are labelled from the running count, so on an empty graph the two ends
    ''' become "1" and "2".
    ''' </summary>
    Public Function AddEdgeAndNodes(ByVal p1 As Point, ByVal p2 As Point) As Edge
        Dim n1, n2 As Vertex
        n1 = GetNode(p1)
        n2 = GetNode(p2)
        If n1 Is Nothing Then n1 = AddNode(p1, (Nodes.Count + 1).ToString)
        If n2 Is Nothing Then n2 = AddNode(p2, (Nodes.Count + 1).ToString)
        If Not n1 Is Nothing AndAlso Not n2 Is Nothing Then
            Dim e As New Edge(n1, n2)
            Edges.Add(e)
            Return e
        End If
        Return Nothing
    End Function
    Public Function EdgeExists(ByVal d As Edge) As Boolean
        For Each anEdge As Edge In Edges
            If anEdge = d Then Return True
        Next
        Return False
    End Function
    Public Overrides Function ToString() As String
        Return Label
    End Function

    Public Function GetNode(p As Point) As Vertex
        For Each n As Vertex In Nodes
            If n.SameCoords(p) Then Return n
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Each edge touching n yields its far end and weight, whichever side n is stored on, which
    ''' makes the graph undirected; the list is sorted by ascending weight.
    ''' </summary>
    Public Function GetAdjacent(ByVal n As Vertex) As List(Of Adjacent)
        Dim aList As New List(Of Adjacent)
        For Each e As Edge In Edges
            Dim OtherNode As Vertex = Nothing
            If e.Has(n, OtherNode) Then
                Dim a As New Adjacent(OtherNode, e.Weight)
                aList.Add(a)
            End If
        Next
        aList.Sort(New Adjacent.WeightComparer)
        Return aList
    End Function
    Public Function EdgeExists(ByVal p1 As Point, ByVal p2 As Point) As Boolean
        Dim e As Edge = GetEdge(p1, p2)
        If e Is Nothing Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Coordinates are matched in either order, and the first such edge is returned.
    ''' </summary>
    Public Function GetEdge(p1 As Point, p2 As Point) As Edge
        For Each anEdge As Edge In Edges
            If anEdge.n1.SameCoords(p1) AndAlso anEdge.n2.SameCoords(p2) Then Return anEdge
            If anEdge.n1.SameCoords(p2) AndAlso anEdge.n2.SameCoords(p1) Then Return anEdge
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Edges become lines with a cycled pen colour. Each vertex becomes a black circle of radius
    ''' 0.05, with its label at the same height placed 0.2 away at 30 degrees, all scaled by k.
    ''' </summary>
    Public Sub Sketch(ByVal document As vdDocument)
        For Each anEdge As Edge In Edges
            Dim AcEd As New vdLine(document, New gPoint(anEdge.n1.x, anEdge.n1.y, anEdge.n1.z), New gPoint(anEdge.n2.x, anEdge.n2.y, anEdge.n2.z))
            AcEd.PenColor.SystemColor = Debug.CycledColor()
            document.Model.Entities.AddItem(AcEd)
        Next
        For Each n As Vertex In Nodes
            Dim g As New gPoint(n.x, n.y, n.z)
            Dim nr As Double = 0.05
            Dim k As Double = 1.0
            Dim c As Color = Color.Black
            Dim AcC As New vdCircle(document, g, nr * k) : AcC.PenColor.SystemColor = c : document.Model.Entities.AddItem(AcC)
            Dim AcT As New vdText(document, n.Label, g.Polar(Math.PI / 6, 0.2 * k), nr * k)
            AcT.VerJustify = CType(100, VdConstVerJust) : AcT.HorJustify = CType(6, VdConstHorJust)
            AcT.PenColor.SystemColor = c : document.Model.Entities.AddItem(AcT)
        Next
    End Sub


    Public Class Vertex
        Public x As Double, y As Double, z As Double
        Public Label As String
        Public Tag As Object

        Public Sub New(ByVal sLabel As String, ByVal nX As Double, ByVal nY As Double, ByVal nZ As Double)
            Label = sLabel : x = nX : y = nY : z = nZ
        End Sub

        ''' <summary>
        ''' This falls through to Object.Equals, since Equals is not overridden here, so it tests
        ''' reference identity; the left operand must not be Nothing.
        ''' </summary>
        Public Shared Operator =(e1 As Vertex, e2 As Vertex) As Boolean
            Return e1.Equals(e2)
        End Operator
        Public Shared Operator <>(e1 As Vertex, e2 As Vertex) As Boolean
            Return Not e1.Equals(e2)
        End Operator
        ''' <summary>
        ''' Each axis is compared separately within 0.0001, so the tolerance region is a box rather
        ''' than a sphere.
        ''' </summary>
        Public Function SameCoords(ByVal p As Point) As Boolean
            If Math.Abs(x - p.X) < 0.0001 AndAlso
                Math.Abs(y - p.Y) < 0.0001 AndAlso
                Math.Abs(z - p.Z) < 0.0001 Then Return True
            Return False
        End Function
        Public Overrides Function ToString() As String
            Return Label & "   (" & x.ToString("N3") & " ; " & y.ToString("N3") & " ; " & z.ToString("N3") & ")"
        End Function
    End Class
    Public Class Edge
        Public n1 As Vertex
        Public n2 As Vertex
        Public Weight As Double
        Public Label As String
        Public Tag As Object

        ''' <summary>
        ''' The weight is the distance between points built from x and y only, so the vertices' z
        ''' values do not enter it.
        ''' </summary>
        Public Sub New(ByVal nn1 As Vertex, ByVal nn2 As Vertex)
            n1 = nn1 : n2 = nn2 : Dim p1 = New Point(nn1.x, nn1.y) : Dim p2 = New Point(nn2.x, nn2.y) : Weight = p1.Distance3D(p2)
        End Sub

        ''' <summary>
        ''' Edges are equal when they join the same two vertex instances, in either order.
        ''' </summary>
        Public Shared Operator =(e1 As Edge, e2 As Edge) As Boolean
            If e1.n1 = e2.n1 AndAlso e1.n2 = e2.n2 Then Return True
            If e1.n1 = e2.n2 AndAlso e1.n2 = e2.n1 Then Return True
            Return False
        End Operator
        Public Shared Operator <>(e1 As Edge, e2 As Edge) As Boolean
            If e1.n1 = e2.n1 AndAlso e1.n2 = e2.n2 Then Return False
            If e1.n1 = e2.n2 AndAlso e1.n2 = e2.n1 Then Return False
            Return True
        End Operator

        Public Overrides Function ToString() As String
            Return n1.Label & " - " & n2.Label
        End Function
        ''' <summary>
        ''' On a match, OtherNode receives the far end; a self-loop hands back n itself.
        ''' </summary>
        Public Function Has(ByVal n As Vertex, ByRef OtherNode As Vertex) As Boolean
            If n1 = n Then OtherNode = n2 : Return True
            If n2 = n Then OtherNode = n1 : Return True
            Return False
        End Function
    End Class
    Public Class Adjacent
        Public Node As Vertex
        Public Weight As Double
        Public Sub New(ByVal n As Vertex, ByVal w As Double)
            Node = n : Weight = w
        End Sub

        ''' <summary>
        ''' Orders neighbours by ascending weight for GetAdjacent.
        ''' </summary>
        Public Class WeightComparer : Implements IComparer(Of Adjacent)
            Public Function Compare(x As Adjacent, y As Adjacent) As Integer Implements IComparer(Of Adjacent).Compare
                Return x.Weight.CompareTo(y.Weight)
            End Function
        End Class
    End Class

End Class
