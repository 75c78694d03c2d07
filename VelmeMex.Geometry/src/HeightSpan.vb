''' <summary>
''' Represents a closed interval of elevations, built from two values, a middle and a height,
''' polyline or point Z values, or a list of numbers. Spans are combined by intersection, by hull
''' union and by chaining end to end. Ends within 0.001 count as equal, both in the equality
''' operators and in CanBeAttachedTo, which ConstructStacks uses to chain touching spans. Some
''' members shift or widen the span in place and return it, while others build a new instance, so
''' callers sharing one instance see the in-place changes.
''' </summary>
Public Class HeightSpan
    Public Bottom As Double : Public Top As Double
    ''' <summary>
    ''' With the default, reversed input is swapped, so New HeightSpan(5, 2) gives 2 &lt; 5; passing
    ''' False keeps Bottom above Top.
    ''' </summary>
    Public Sub New(ByVal bottom As Double, ByVal top As Double, Optional RevertIfNotLower As Boolean = True)
        Me.Bottom = bottom : Me.Top = top
        If RevertIfNotLower AndAlso bottom > top Then Me.Bottom = top : Me.Top = bottom
    End Sub
    ''' <summary>
    ''' For example, FromMiddle(10, 4) gives 8 &lt; 12.
    ''' </summary>
    Public Shared Function FromMiddle(ByVal middle As Double, ByVal height As Double) As HeightSpan
        Return New HeightSpan(middle - (height / 2), middle + (height / 2), True)
    End Function
    ''' <summary>
    ''' Uses the lowest and highest vertex Z; a polyline with no vertices gives 0 &lt; 0.
    ''' </summary>
    Public Sub New(ByVal g As VelmeMex.Geometry.Polyline)
        Bottom = 0 : Top = 0
        If g.Vertexes.Any Then
            Bottom = g.Vertexes.Min(Function(v) v.Z)
            Top = g.Vertexes.Max(Function(v) v.Z)
        End If
    End Sub
    Public Overrides Function ToString() As String
        Return Bottom.ToString("N3", System.Globalization.CultureInfo.InvariantCulture) & " < " & Top.ToString("N3", System.Globalization.CultureInfo.InvariantCulture)
    End Function
    ''' <summary>
    ''' The four containment and overlap cases are tested in order, and a later match overwrites an
    ''' earlier one: 2 &lt; 8 with 5 &lt; 12 ends on the last case and gives 5 &lt; 8. Spans that
    ''' only touch, such as 0 &lt; 5 and 5 &lt; 9, return Nothing before the flag is consulted. The
    ''' flag therefore only admits a zero-length result, such as a 5 &lt; 5 span lying inside 3 &lt;
    ''' 7.
    ''' </summary>
    Public Function Intersection(other As HeightSpan, Optional allowSinglePointIntersection As Boolean = False) As HeightSpan
        Dim retVal As HeightSpan = Nothing
        If Bottom >= other.Bottom AndAlso Top <= other.Top Then retVal = New HeightSpan(Bottom, Top, True)
        If Bottom <= other.Bottom AndAlso Top >= other.Top Then retVal = New HeightSpan(other.Bottom, other.Top, True)
        If Bottom >= other.Bottom AndAlso Top >= other.Top Then retVal = New HeightSpan(Bottom, other.Top, True)
        If Bottom <= other.Bottom AndAlso Top <= other.Top Then retVal = New HeightSpan(other.Bottom, Top, True)
        If Bottom >= other.Top Then Return Nothing
        If other.Bottom >= Top Then Return Nothing
        If Not retVal Is Nothing Then If retVal.Bottom = retVal.Top Then If Not allowSinglePointIntersection Then Return Nothing
        Return retVal
    End Function
    Public Function Intersects(other As HeightSpan) As Boolean
        Return Not Intersection(other) Is Nothing
    End Function
    Public Sub ExpandToInclude(n As Double)
        If n > Top Then Top = n
        If n < Bottom Then Bottom = n
    End Sub
    Public Sub ExpandToInclude(n As HeightSpan)
        If n.Top > Top Then Top = n.Top
        If n.Bottom < Bottom Then Bottom = n.Bottom
    End Sub
    ''' <summary>
    ''' Returns the hull even for disjoint spans, so 0 &lt; 1 and 5 &lt; 6 give 0 &lt; 6.
    ''' </summary>
    Public Shared Function Add(ByVal a As HeightSpan, ByVal b As HeightSpan) As HeightSpan
        Return New HeightSpan(Math.Min(a.Bottom, b.Bottom), Math.Max(a.Top, b.Top))
    End Function
    ''' <summary>
    ''' Aggregate throws on an empty sequence, and for a single span it returns that same instance.
    ''' </summary>
    Public Shared Function Merge(ByVal spans As IEnumerable(Of HeightSpan)) As HeightSpan
        Return spans.Aggregate(Function(a, b) Add(a, b))
    End Function
    Public Function Overlaps(ByVal other As HeightSpan) As Boolean
        Return Not Intersection(other) Is Nothing
    End Function

    ''' <summary>
    ''' Both ends must agree within 0.001, and two Nothing values count as equal.
    ''' </summary>
    Public Shared Operator =(h1 As HeightSpan, h2 As HeightSpan) As Boolean
        If Not h1 Is Nothing AndAlso h2 Is Nothing Then Return False
        If h1 Is Nothing AndAlso Not h2 Is Nothing Then Return False
        If h1 Is Nothing AndAlso h2 Is Nothing Then Return True
        Return Math.Abs(h1.Bottom - h2.Bottom) < 0.001 AndAlso
            Math.Abs(h1.Top - h2.Top) < 0.001
    End Operator
    Public Shared Operator <>(h1 As HeightSpan, h2 As HeightSpan) As Boolean
        Return Not (h1 = h2)
    End Operator
    Public Overrides Function Equals(obj As Object) As Boolean
        If Not TypeOf obj Is HeightSpan Then Return False
        Return DirectCast(obj, HeightSpan) = Me
    End Function

    Public ReadOnly Property Length As Double
        Get
            Return Math.Abs(Top - Bottom)
        End Get
    End Property
    ''' <summary>
    ''' Shifts this span in place and returns it, unlike WithAddedZ, which returns a new span.
    ''' </summary>
    Public Function DisplaceBy(ByVal offset As Double) As HeightSpan
        Top += offset : Bottom += offset : Return Me
    End Function
    Public Function Includes(elevation As Double) As Boolean
        Return elevation >= Bottom AndAlso elevation <= Top
    End Function
    Public Function Includes(other As HeightSpan) As Boolean
        Return other.Bottom >= Bottom AndAlso other.Top <= Top
    End Function
    Public Shared Function GetDefaultComparer() As IEqualityComparer(Of HeightSpan)
        Return New HeightSpanComparer
    End Function

    Public Class HeightSpanComparer : Implements IEqualityComparer(Of HeightSpan)
        Public Function Equals1(x As HeightSpan, y As HeightSpan) As Boolean Implements IEqualityComparer(Of HeightSpan).Equals
            Return x = y
        End Function
        Public Function GetHashCode1(obj As HeightSpan) As Integer Implements IEqualityComparer(Of HeightSpan).GetHashCode
            ' Ends that agree within 0.001 may lie on either side of any rounding step, so every
            ' span shares one hash and Equals1 decides.
            Dim l As Integer = 0
            Return l
        End Function
    End Class

    ''' <summary>
    ''' Spans are sorted by Bottom and walked from the highest down; each one joins the first stack
    ''' whose end meets it within 0.001, or else starts a new stack. The first span of a stack is
    ''' that same instance and is widened in place. For 0 &lt; 2, 2 &lt; 5 and 7 &lt; 8 the result
    ''' is 0 &lt; 5, 7 &lt; 8, while overlapping spans whose ends do not meet, such as 0 &lt; 4 and
    ''' 2 &lt; 6, stay separate.
    ''' </summary>
    Public Shared Function ConstructStacks(ParamArray spans As HeightSpan()) As IEnumerable(Of HeightSpan)
        Dim theSpans As List(Of HeightSpan) = spans.OrderBy(Function(span) span.Bottom).ToList()
        Dim Stacks As New List(Of HeightSpan)
        For i = theSpans.Count - 1 To 0 Step -1
            Dim stack As HeightSpan = Stacks.FirstOrDefault(Function(h) h.CanBeAttachedTo(theSpans(i)))
            If stack Is Nothing Then Stacks.Add(theSpans(i)) Else stack.ExpandToInclude(theSpans(i))
            theSpans.RemoveAt(i)
        Next
        Stacks.Reverse()
        Return Stacks
    End Function
    Public Function Contains(elevation As Double) As Boolean
        Return Top >= elevation AndAlso Bottom <= elevation
    End Function
    Public Function Contains(other As HeightSpan) As Boolean
        Dim RetVal As Boolean = Top >= other.Top AndAlso Bottom <= other.Bottom
        Return RetVal
    End Function
    ''' <summary>
    ''' Only end-to-end contact counts here; overlap alone does not.
    ''' </summary>
    Public Function CanBeAttachedTo(other As HeightSpan) As Boolean
        Return Math.Abs(Top - other.Bottom) < 0.001 OrElse
            Math.Abs(Bottom - other.Top) < 0.001
    End Function
    Public ReadOnly Property Middle As Double
        Get
            Dim d As Double = Top - Bottom
            Return Bottom + (d / 2)
        End Get
    End Property
    Public Function WithAddedZ(ByVal extraZ As Double) As HeightSpan
        Return New HeightSpan(Bottom + extraZ, Top + extraZ)
    End Function
    ''' <summary>
    ''' FromZs(3, -1, 7) gives -1 &lt; 7; an empty list throws from First, whereas From returns
    ''' Nothing.
    ''' </summary>
    Public Shared Function FromZs(ParamArray zs() As Double) As HeightSpan
        Dim orderedValues = zs.OrderBy(Function(z) z)
        Return New HeightSpan(orderedValues.First, orderedValues.Last)
    End Function

    Public Shared Function FromPoints(ParamArray points() As VelmeMex.Geometry.Point) As HeightSpan
        Dim zs As Double() = points.Select(Function(p) p.Z).ToArray
        Return FromZs(zs)
    End Function
    Public Function SameBottomWith(ByVal other As HeightSpan, Optional threshold As Double = 0.001) As Boolean
        Return Math.Abs(Bottom - other.Bottom) < threshold
    End Function
    Public Shared Function From(ByVal numbers As IEnumerable(Of Double)) As HeightSpan
        If Not numbers.Any Then Return Nothing
        Return New HeightSpan(numbers.Min, numbers.Max)
    End Function
    ''' <summary>
    ''' An empty input leaves the span unchanged; otherwise Bottom and Top take the hull of the
    ''' others.
    ''' </summary>
    Public Sub ResetFrom(ByVal others As IEnumerable(Of HeightSpan))
        If Not others.Any Then Exit Sub
        Dim merged As HeightSpan = Merge(others)
        Bottom = merged.Bottom : Top = merged.Top
    End Sub
    ''' <summary>
    ''' Raises Top in place without reordering, so a negative extra larger than Length leaves Bottom
    ''' above Top.
    ''' </summary>
    Public Function WithExtraTop(extra As Double) As HeightSpan
        Me.Top += extra : Return Me
    End Function
End Class
