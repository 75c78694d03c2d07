''' <summary>
''' Lets hashing collections and LINQ set operators treat undo changes as equal through the pairwise
''' change comparison; each change gets the comparer's own hash, so matching rests on Equals.
''' </summary>
Public Class UndoableChangeComparer
    Implements IEqualityComparer(Of UndoableChange)

    Public Overloads Function Equals(x As UndoableChange, y As UndoableChange) As Boolean _
                                                                                        Implements IEqualityComparer(Of UndoableChange).Equals
        Return x.CompareTo(y)
    End Function

    Public Overloads Function GetHashCode(obj As UndoableChange) As Integer Implements IEqualityComparer(Of UndoableChange).GetHashCode
        Return MyBase.GetHashCode()
    End Function
End Class
