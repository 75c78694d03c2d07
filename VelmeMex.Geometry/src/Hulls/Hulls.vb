' Models 2D points and segments: a Line holds two Nodes and returns their Euclidean distance in
' the XY plane, which the shared getLength also computes for any two nodes without a Line.
Namespace Hulls
  Friend Class Line
    Public nodes As Node()

    Public Sub New(n1 As Node, n2 As Node)
      nodes = New Node(1) {}
      nodes(0) = n1
      nodes(1) = n2
    End Sub

    Public Function getLength() As Double
      Dim length As Double = System.Math.Sqrt(System.Math.Pow(nodes(0).y - nodes(1).y, 2) + System.Math.Pow(nodes(0).x - nodes(1).x, 2))
      Return length
    End Function

    Public Shared Function getLength(node1 As Node, node2 As Node) As Double
      Dim length As Double = System.Math.Sqrt(System.Math.Pow(node1.y - node2.y, 2) + System.Math.Pow(node1.x - node2.x, 2))
      Return length
    End Function
  End Class

  Public Class Node
    Public id As Integer
    Public x As Double
    Public y As Double
    ''' <summary>
    ''' Not set by the constructor, so it starts at 0.
    ''' </summary>
    Public cos As Double

    Public Sub New(x As Double, y As Double, id As Integer)
      Me.x = x
      Me.y = y
      Me.id = id
    End Sub
  End Class
End Namespace
