''' <summary>
''' A node of an undirected, weighted graph: a position (x, y, z), a label, a tag and the links
''' to its neighbours. connectBoth links two nodes both ways, so each link appears once in the
''' links of each node, with that node as Parent.
''' </summary>
Public Class Node
    Public x As Double
    Public y As Double
    Public z As Double
    Public Label As String = ""
    Public Tag As Object
    Public links As New List(Of Connector)

    Public Sub New()
    End Sub

    Public Sub New(nX As Double, nY As Double, Optional sLabel As String = "", Optional oTag As Object = Nothing)
        x = nX
        y = nY
        Label = sLabel
        Tag = oTag
    End Sub

    ''' <summary>
    ''' Links the two nodes both ways. With weightByDistance the link weighs the distance between
    ''' them, otherwise 1. An existing link between them is kept as it is.
    ''' </summary>
    Public Sub connectBoth(other As Node, Optional weightByDistance As Boolean = True)
        connectBoth(other, If(weightByDistance, Distance(other), 1.0), "", Nothing)
    End Sub

    ''' <summary>
    ''' Links the two nodes both ways with the given weight, label and tag.
    ''' </summary>
    Public Sub connectBoth(other As Node, weight As Double, sLabel As String, oTag As Object)
        If other Is Nothing OrElse other Is Me Then Return
        If Not links.Any(Function(l) l.Node Is other) Then links.Add(New Connector(Me, other, weight, sLabel, oTag))
        If Not other.links.Any(Function(l) l.Node Is Me) Then other.links.Add(New Connector(other, Me, weight, sLabel, oTag))
    End Sub

    ''' <summary>
    ''' True when the nodes are linked in either direction.
    ''' </summary>
    Public Function connectedTogether(other As Node) As Boolean
        If other Is Nothing Then Return False
        Return links.Any(Function(l) l.Node Is other) OrElse other.links.Any(Function(l) l.Node Is Me)
    End Function

    ''' <summary>
    ''' Removes the links between the two nodes, both ways.
    ''' </summary>
    Public Sub Disconnect(other As Node)
        If other Is Nothing Then Return
        links.RemoveAll(Function(l) l.Node Is other)
        other.links.RemoveAll(Function(l) l.Node Is Me)
    End Sub

    ''' <summary>
    ''' Distance in the XY plane; (0, 0) to (3, 4) gives 5.
    ''' </summary>
    Public Function Distance(other As Node) As Double
        Return System.Math.Sqrt((other.x - x) ^ 2 + (other.y - y) ^ 2)
    End Function

    ''' <summary>
    ''' Direction from this node to the other in the XY plane, in radians from 0 up to 2π.
    ''' </summary>
    Public Function GetAngle(other As Node) As Double
        Dim a = System.Math.Atan2(other.y - y, other.x - x)
        If a < 0 Then a += 2 * System.Math.PI
        ' A direction a hair below the +X axis is the +X axis: it gives 0, not almost 2π.
        If a > 2 * System.Math.PI - 0.000000001 Then a = 0
        Return a
    End Function

    ''' <summary>
    ''' The first node of the list at (nX, nY) within 0.0001 on each axis, or Nothing.
    ''' </summary>
    Public Shared Function GetNode(nodes As IEnumerable(Of Node), nX As Double, nY As Double) As Node
        Return nodes.FirstOrDefault(Function(n) System.Math.Abs(n.x - nX) < 0.0001 AndAlso System.Math.Abs(n.y - nY) < 0.0001)
    End Function

    ''' <summary>
    ''' Every link between the nodes once, whichever direction it was found in first.
    ''' </summary>
    Public Shared Function GetConnectionsBilateral(nodes As IEnumerable(Of Node)) As List(Of Connector)
        Dim ret As New List(Of Connector)
        For Each n In nodes
            For Each l In n.links
                If ret.Any(Function(c) (c.Parent Is l.Parent AndAlso c.Node Is l.Node) OrElse (c.Parent Is l.Node AndAlso c.Node Is l.Parent)) Then Continue For
                ret.Add(l)
            Next
        Next
        Return ret
    End Function

    Public Overrides Function ToString() As String
        Return Label & " (" & x.ToString("N3") & ";" & y.ToString("N3") & ")"
    End Function
End Class

''' <summary>
''' A link from Parent to Node, with its weight, label and tag.
''' </summary>
Public Class Connector
    Public Parent As Node
    Public Node As Node
    Public Weight As Double
    Public Label As String = ""
    Public Tag As Object

    Public Sub New(pParent As Node, pNode As Node, nWeight As Double, Optional sLabel As String = "", Optional oTag As Object = Nothing)
        Parent = pParent
        Node = pNode
        Weight = nWeight
        Label = sLabel
        Tag = oTag
    End Sub

    Public Overrides Function ToString() As String
        Return Parent.Label & " - " & Node.Label
    End Function
End Class
