''' <summary>
''' Small helpers the geometry classes call on their lists and numbers.
''' </summary>
Public Module EnumerableExtensions

    ''' <summary>
    ''' Every pairing of an item of the first sequence with an item of the second, as a pair
    ''' {a, b} (First is from the first sequence, Last from the second); 2 and 3 items give 6
    ''' pairs.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function CrossProductWith(Of T)(items As IEnumerable(Of T), others As IEnumerable(Of T)) As IEnumerable(Of T())
        Return items.SelectMany(Function(a) others.Select(Function(b) New T() {a, b}))
    End Function

    ''' <summary>
    ''' True when any point of the list coincides with the given one (the points' = operator).
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function Intersects(points As IEnumerable(Of Point), point As Point) As Boolean
        Return points.Any(Function(p) p = point)
    End Function

    ''' <summary>
    ''' The value rounded to the given number of decimals (midpoints to even, as Math.Round).
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function Round(value As Double, decimals As Integer) As Double
        Return System.Math.Round(value, decimals)
    End Function

End Module
