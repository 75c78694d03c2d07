Public Class SnapSettings
    Public MinimumDistanceThreshold As Double = 0.0001
    Public IgnoreZ As Boolean = True
    ''' <summary>
    ''' Each read returns a new instance, so a caller changing it does not affect other callers.
    ''' </summary>
    Public ReadOnly Shared Property [Default] As SnapSettings
        Get
            Return New SnapSettings
        End Get
    End Property

    Public ReadOnly Shared Property NoMinimumDistance As SnapSettings
        Get
            ' A threshold of 0 leaves no minimum distance.
            Return New SnapSettings With {
                .MinimumDistanceThreshold = 0.0}
        End Get
    End Property
End Class

Public Class Point2dComparer
    Implements IEqualityComparer(Of Point)

    Private threshold As Double
    Public Sub New(Optional threshold As Double = 0.001)
        Me.threshold = threshold
    End Sub
    Public Overloads Function Equals(x As Point, y As Point) As Boolean Implements IEqualityComparer(Of Point).Equals
        ' Equals compares X and Y only, with the given threshold.
        Return x.Equals2D(y, threshold)
    End Function

    Public Overloads Function GetHashCode(obj As Point) As Integer Implements IEqualityComparer(Of Point).GetHashCode
        ' The hash is the same for every point, because points within the threshold
        ' can lie on either side of any rounding boundary.
        Return 0
    End Function
End Class
