''' <summary>
''' Treats lines as equal when their endpoints match through Equals2D with tolerance 0.001, in the
''' same or reversed order; GetHashCode always returns 1, so hashed collections compare every pair
''' with Equals.
''' </summary>
Public Class LineComparer
  Implements IEqualityComparer(Of Line)

  Public Overloads Function Equals(x As Line, y As Line) As Boolean Implements IEqualityComparer(Of Line).Equals
    If x.FromPoint.Equals2D(y.FromPoint, 0.001) AndAlso x.ToPoint.Equals2D(y.ToPoint, 0.001) Then
      Return True
    ElseIf x.FromPoint.Equals2D(y.ToPoint, 0.001) AndAlso x.ToPoint.Equals2D(y.FromPoint, 0.001) Then
      Return True
    Else
      Return False
    End If
  End Function

  Public Overloads Function GetHashCode(obj As Line) As Integer Implements IEqualityComparer(Of Line).GetHashCode
    Return 1
  End Function
End Class
