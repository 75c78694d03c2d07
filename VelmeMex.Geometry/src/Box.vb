' Keeps an axis-aligned 2D extent as four side values: top, bottom, left and right, with Y growing
' upward. Many constructors and factories build that extent from points, polylines, rectangles,
' other boxes or a center, and the ExpandToInclude overloads then grow it. A new box starts
' inverted (top and right at the lowest double, bottom and left at the highest) so that the first
' value it takes in sets every side. The properties and helpers that follow read or change those
' same four fields: corners, edge lines, grids, overlap tests, grip editing and placement relative
' to another box.
Imports VelmeMex.TSystem
Imports VelmeMex.Units
Imports VectorDraw.Geometry

''' <summary>
''' Represents a box.
''' </summary>
Public Class Box

    ''' <summary>
    ''' The starting values mark an empty box: any real coordinate passed to ExpandToInclude beats
    ''' them, so the first point sets every side.
    ''' </summary>
    Private _Top As Double = Double.MinValue
    Private _Bottom As Double = Double.MaxValue
    Private _Left As Double = Double.MaxValue
    Private _Right As Double = Double.MinValue

    ''' <summary>
    ''' ZMin and ZMax are never set or read by any member of this class, and no constructor copies
    ''' them.
    ''' </summary>
    Public Property ZMin As Double = Double.MaxValue
    Public Property ZMax As Double = Double.MinValue

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Starting from the empty defaults, each polyline widens the box. An empty array leaves the
    ''' box inverted.
    ''' </summary>
    Public Sub New(ParamArray polylines As Polyline())
        For Each polyline As Polyline In polylines
            ExpandToInclude(polyline)
        Next
    End Sub

    Public Sub New(rect As Rectangle)
        ExpandToInclude(rect.ToPolyline())
    End Sub

    ''' <summary>
    ''' Only the four sides are copied; ZMin and ZMax keep their defaults.
    ''' </summary>
    Public Sub New(v As VectorDraw.Geometry.Box)
        _Top = v.Top
        _Bottom = v.Bottom
        _Left = v.Left
        _Right = v.Right
    End Sub

    ''' <summary>
    ''' A copy of the sides, so later changes to this box do not move v. GetExpandedBy relies on
    ''' this.
    ''' </summary>
    Public Sub New(v As Box)
        _Top = v.Top
        _Bottom = v.Bottom
        _Left = v.Left
        _Right = v.Right
    End Sub

    Public Sub New(boxes As IEnumerable(Of Box))
        ' Boxes are merged one at a time into the empty defaults. A null element would fail inside
        ' ExpandToInclude.
        boxes.ToList().ForEach(Sub(b) ExpandToInclude(b))
    End Sub

    Public Sub New(pBottomLeft As Point, width As Double, height As Double)
        BottomLeft = New Point(pBottomLeft)
        ' The top-right corner is the bottom-left corner shifted by width in X and by height in Y,
        ' for example (1,2) with 3 by 4 gives (4,6).
        TopRight = New Point(pBottomLeft.X + width, pBottomLeft.Y + height, 0, -1, -1)
    End Sub

    Public Sub New(pBottomLeft As Point, pTopRight As Point)
        BottomLeft = pBottomLeft
        TopRight = pTopRight
    End Sub

    ''' <summary>
    ''' Gives a square of side 2*radius around center. A radius of 0 gives a point-sized box, which
    ''' Empty uses.
    ''' </summary>
    Public Sub New(center As Point, radius As Double)
        _Bottom = center.Y - radius
        _Top = center.Y + radius
        _Left = center.X - radius
        _Right = center.X + radius
    End Sub

    ''' <summary>
    ''' Builds the box at the origin, then shifts its center (width/2, height/2) onto the given
    ''' center; for example, 4 by 2 about (10,10) gives left 8, right 12, bottom 9, top 11.
    ''' </summary>
    Public Sub New(width As Double, height As Double, center As Point)
        _Bottom = 0
        _Top = height
        _Left = 0
        _Right = width
        Displace(New Point(width / 2, height / 2, 0, -1, -1), center)
    End Sub

    ''' <summary>
    ''' Create a proper box from topLeft and width/height
    ''' </summary>
    ''' <param name="topLeft"></param>
    ''' <param name="width"></param>
    ''' <param name="height"></param>
    ''' <returns></returns>
    Public Shared Function FromTopLeftWidthHeight(topLeft As Point, width As Double, height As Double) As Box
        ' The given point is the top-left corner, so bottom is found by subtracting height: top 5
        ' and height 3 give bottom 2.
        Dim b As New Box
        b.Left = topLeft.X
        b.Top = topLeft.Y
        b.Right = b.Left + width
        b.Bottom = b.Top - height
        Return b
    End Function

    Public Shared Function FromCenter(center As Point, width As Double, height As Double) As Box
        ' Arguments follow the top, bottom, left, right order of the four-value constructor.
        Return New Box(center.Y + height / 2, center.Y - height / 2, center.X - width / 2, center.X + width / 2)
    End Function

    Public Sub New(ParamArray Points As Point())
        ' These starting values differ from those of the IEnumerable overload and of FromPoints.
        ' With no points, the box keeps them.
        _Left = 999999999.0
        _Bottom = 999999999.0
        _Right = -999999999.0
        _Top = -999999999.0
        For Each p As Point In Points
            If p.X < _Left Then _Left = p.X
            If p.Y < _Bottom Then _Bottom = p.Y
            If p.X > _Right Then _Right = p.X
            If p.Y > _Top Then _Top = p.Y
        Next
    End Sub

    ''' <summary>
    ''' With an empty sequence the box stays in the inverted default state.
    ''' </summary>
    Public Sub New(points As IEnumerable(Of Point))
        _Left = Double.MaxValue
        _Bottom = Double.MaxValue
        _Right = Double.MinValue
        _Top = Double.MinValue
        For Each p As Point In points
            If p.X < _Left Then _Left = p.X
            If p.Y < _Bottom Then _Bottom = p.Y
            If p.X > _Right Then _Right = p.X
            If p.Y > _Top Then _Top = p.Y
        Next
    End Sub

    ''' <summary>
    ''' Values are stored as given, with no check that top is at least bottom or right at least
    ''' left.
    ''' </summary>
    Public Sub New(top As Double, bottom As Double, left As Double, right As Double)
        _Top = top
        _Bottom = bottom
        _Left = left
        _Right = right
    End Sub

    Public Shared Function FromPoints(points As List(Of Point)) As Box
        ' The box is built from the running extremes. An empty list gives a box that still holds
        ' these starting values.
        Dim maxY As Double = -99999999.0
        Dim minY As Double = 99999999.0
        Dim minX As Double = 99999999.0
        Dim maxX As Double = -99999999.0
        For Each p As Point In points
            If p.X > maxX Then maxX = p.X
            If p.Y > maxY Then maxY = p.Y
            If p.X < minX Then minX = p.X
            If p.Y < minY Then minY = p.Y
        Next
        Return New Box(maxY, minY, minX, maxX)
    End Function

    Public Shared Function FromPoints(ParamArray points As Point()) As Box
        Dim maxY As Double = -99999999.0
        Dim minY As Double = 99999999.0
        Dim minX As Double = 99999999.0
        Dim maxX As Double = -99999999.0
        For Each p As Point In points
            If p.X > maxX Then maxX = p.X
            If p.Y > maxY Then maxY = p.Y
            If p.X < minX Then minX = p.X
            If p.Y < minY Then minY = p.Y
        Next
        Return New Box(maxY, minY, minX, maxX)
    End Function

    ''' <summary>
    ''' Null entries are dropped first. If nothing is left, the result is Nothing and not an empty
    ''' box.
    ''' </summary>
    Public Shared Function FromBoxes(ParamArray boxes As Box()) As Box
        Dim result As Box
        Dim validBoxes As List(Of Box) = boxes.Where(Function(b) b IsNot Nothing).ToList()
        If Not validBoxes.Any() Then
            result = Nothing
        Else
            ' The merge starts from an inverted box, so the first valid box sets every side.
            Dim combined As New Box()
            For Each b As Box In validBoxes
                If b.Top > combined.Top Then combined.Top = b.Top
                If b.Bottom < combined.Bottom Then combined.Bottom = b.Bottom
                If b.Right > combined.Right Then combined.Right = b.Right
                If b.Left < combined.Left Then combined.Left = b.Left
            Next
            result = combined
        End If
        Return result
    End Function

    Public Sub ExpandToInclude(polyline As Polyline)
        ' A polyline with bulges is swapped for its PolyLineWithBulgeVertices form before
        ' scanning, so the bounds come from that vertex list.
        If polyline.HasBulges Then polyline = polyline.PolyLineWithBulgeVertices
        For Each v As Vertex In polyline.Vertexes
            If v.X > _Right Then _Right = v.X
            If v.Y > _Top Then _Top = v.Y
            If v.X < _Left Then _Left = v.X
            If v.Y < _Bottom Then _Bottom = v.Y
        Next
    End Sub

    Public Sub ExpandToInclude(points As List(Of Point))
        For Each p As Point In points
            If p.X > _Right Then _Right = p.X
            If p.Y > _Top Then _Top = p.Y
            If p.X < _Left Then _Left = p.X
            If p.Y < _Bottom Then _Bottom = p.Y
        Next
    End Sub

    Public Sub ExpandToInclude(ParamArray points As Point())
        For Each p As Point In points
            If p.X > _Right Then _Right = p.X
            If p.Y > _Top Then _Top = p.Y
            If p.X < _Left Then _Left = p.X
            If p.Y < _Bottom Then _Bottom = p.Y
        Next
    End Sub

    ''' <summary>
    ''' True as soon as one box in the list overlaps, using the default margin. An empty list gives
    ''' False.
    ''' </summary>
    Public Function Overlaps(others As List(Of Box)) As Boolean
        For Each other As Box In others
            If Overlaps(other, 0.001F) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Separating-axis test. The boxes miss each other only if one lies fully beyond a side of the
    ''' other by more than the margin. For example, this bottom 10 and other top 9.9995 with margin
    ''' 0.001: 10.0005 is not below 10, so touching or nearly touching boxes count as overlapping.
    ''' </summary>
    Public Function Overlaps(other As Box, Optional ExtraMargin As Single = 0.001F) As Boolean
        If other.Top + ExtraMargin < _Bottom Then
            Return False
        ElseIf other.Right + ExtraMargin < _Left Then
            Return False
        ElseIf other.Bottom - ExtraMargin > _Top Then
            Return False
        ElseIf other.Left - ExtraMargin > _Right Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Sub ExpandToInclude(Other As Box)
        If Other.Top > _Top Then _Top = Other.Top
        If Other.Bottom < _Bottom Then _Bottom = Other.Bottom
        If Other.Right > _Right Then _Right = Other.Right
        If Other.Left < _Left Then _Left = Other.Left
    End Sub

    Public Sub ExpandToInclude(boxes As IEnumerable(Of Box))
        boxes.ToList().ForEach(Sub(b) ExpandToInclude(b))
    End Sub

    ''' <summary>
    ''' Strict comparisons: a box sharing any edge with other is not inside it, and neither is a box
    ''' equal to other.
    ''' </summary>
    Public Function IsInside(other As Box) As Boolean
        Return _Top < other.Top AndAlso _Bottom > other.Bottom AndAlso _Left > other.Left AndAlso _Right < other.Right
    End Function

    Public Function IsPointInside(p As Point, Optional extraMargin As Double = 0) As Boolean
        Return Includes(p, extraMargin)
    End Function

    Public Function Includes(p As Point, Optional extraMargin As Double = 0) As Boolean
        ' Inclusive on every edge. A positive extraMargin widens the test area on all sides and a
        ' negative one narrows it.
        Return p.X <= _Right + extraMargin AndAlso p.X >= _Left - extraMargin AndAlso p.Y >= _Bottom - extraMargin AndAlso p.Y <= _Top + extraMargin
    End Function

    Public Function Contains(other As Box) As Boolean
        ' Contains inherits the strict test of IsInside, so a box does not contain an equal box.
        Return other.IsInside(Me)
    End Function

    Public Function Includes(other As Point) As Boolean
        Return IsPointInside(other, 0)
    End Function

    Public ReadOnly Property Width As Double
        Get
            ' Abs makes width non-negative even when left and right are swapped.
            Return System.Math.Abs(Right - Left)
        End Get
    End Property

    Public ReadOnly Property Height As Double
        Get
            Return System.Math.Abs(Top - Bottom)
        End Get
    End Property

    Public ReadOnly Property Center As Point
        Get
            Dim x As Double = (Left + Right) / 2
            Dim y As Double = (Top + Bottom) / 2
            Return New Point(x, y, 0, -1, -1)
        End Get
    End Property

    Public ReadOnly Property BoxTopLeft As Point
        Get
            Return New Point(Left, Top, 0, -1, -1)
        End Get
    End Property

    Public Property Bottom As Double
        Get
            Return _Bottom
        End Get
        Set(value As Double)
            _Bottom = value
        End Set
    End Property

    Public Property Top As Double
        Get
            Return _Top
        End Get
        Set(value As Double)
            _Top = value
        End Set
    End Property

    Public Property Left As Double
        Get
            Return _Left
        End Get
        Set(value As Double)
            _Left = value
        End Set
    End Property

    Public Property Right As Double
        Get
            Return _Right
        End Get
        Set(value As Double)
            _Right = value
        End Set
    End Property

    Public Property TopRight As Point
        Get
            Return New Point(Right, Top, 0, -1, -1)
        End Get
        Set(value As Point)
            _Top = value.Y
            _Right = value.X
        End Set
    End Property

    Public ReadOnly Property TopMiddle As Point
        Get
            Dim x As Double = (Left + Right) / 2
            Return New Point(x, Top, 0, -1, -1)
        End Get
    End Property

    Public Property TopLeft As Point
        Get
            Return New Point(Left, Top, 0, -1, -1)
        End Get
        Set(value As Point)
            _Top = value.Y
            _Left = value.X
        End Set
    End Property

    Public Property BottomRight As Point
        Get
            Return New Point(Right, Bottom, 0, -1, -1)
        End Get
        Set(value As Point)
            _Bottom = value.Y
            _Right = value.X
        End Set
    End Property

    Public Property BottomLeft As Point
        Get
            Return New Point(Left, Bottom, 0, -1, -1)
        End Get
        Set(value As Point)
            _Bottom = value.Y
            _Left = value.X
        End Set
    End Property

    Public ReadOnly Property BottomCenter As Point
        Get
            ' Half the width to the right of the bottom-left corner, by way of PolarRight.
            Return BottomLeft.PolarRight(Width / 2)
        End Get
    End Property

    Public ReadOnly Property MaxDimension As Double
        Get
            Dim m As Double = Width
            If Height > m Then m = Height
            Return m
        End Get
    End Property

    Public ReadOnly Property MinDimension As Double
        Get
            Dim m As Double = Width
            If Height < m Then m = Height
            Return m
        End Get
    End Property

    Public ReadOnly Property Area As Double
        Get
            Return Width * Height
        End Get
    End Property

    ''' <summary>
    ''' The corners go bottom-left, top-left, top-right, bottom-right, and the polyline is closed,
    ''' so it yields four edges. Points, MidPoints and GetLineSegmentsMidPoints all take this order.
    ''' </summary>
    Public Function ToPolyline() As Polyline
        Dim pl As New Polyline()
        pl.Vertexes.Add(New Vertex(BottomLeft, 0))
        pl.Vertexes.Add(New Vertex(TopLeft, 0))
        pl.Vertexes.Add(New Vertex(TopRight, 0))
        pl.Vertexes.Add(New Vertex(BottomRight, 0))
        pl.IsClosed = True
        Return pl
    End Function

    ''' <summary>
    ''' Moves every side outward by n. A negative n moves them inward, and moving inward by more
    ''' than half the width or height leaves the sides crossed.
    ''' </summary>
    Public Sub Expand(n As Double)
        _Top += n
        _Bottom -= n
        _Left -= n
        _Right += n
    End Sub

    ''' <summary>
    ''' Changes this box in place and returns it so calls can be chained. Use GetExpandedBy to keep
    ''' the original.
    ''' </summary>
    Public Function ExpandBy(n As Double) As Box
        Expand(n)
        Return Me
    End Function

    Public Function ShrinkBy(n As Double) As Box
        Return ContractBy(n)
    End Function

    Public Function ContractBy(n As Double) As Box
        Expand(-n)
        Return Me
    End Function

    Public Function GetExpandedBy(n As Double) As Box
        ' Works on a copy, so this box is left unchanged.
        Dim b As New Box(Me)
        b.ExpandBy(n)
        Return b
    End Function

    Public ReadOnly Property AspectRatio As Double
        Get
            ' Returns -1 for zero height and does not divide. FitInto compares these values
            ' directly.
            If Height = 0 Then
                Return -1
            Else
                Return Width / Height
            End If
        End Get
    End Property

    ''' <summary>
    ''' Puts the box back in the inverted empty state that the default constructor gives, ready to
    ''' be filled again with ExpandToInclude.
    ''' </summary>
    Public Sub Reset()
        _Top = Double.MinValue
        _Bottom = Double.MaxValue
        _Left = Double.MaxValue
        _Right = Double.MinValue
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format("W x H = {0:N2} x {1:N2}   bottom:{2:N3}   top:{3:N3}   left:{4:N3}   right:{5:N3}", Width, Height, _Bottom, _Top, _Left, _Right)
    End Function

    Public ReadOnly Property DebugString As String
        Get
            Return String.Format("bottom:{0}, top:{1}, left:{2}, right:{3}", _Bottom.ToStringInv(3), _Top.ToStringInv(3), _Left.ToStringInv(3), _Right.ToStringInv(3))
        End Get
    End Property

    ''' <summary>
    ''' Scales the box to fill BigBox on one axis while keeping its aspect ratio, centered on the
    ''' other axis. The ratio is captured first because setting the sides changes Width and Height.
    ''' For example, a 4 by 2 box (ratio 2) into a 10 by 10 box (ratio 1) takes the full width 10
    ''' and gets height 10/2 = 5, centered on BigBox's middle.
    ''' </summary>
    Public Sub FitInto(BigBox As Box)
        Dim ratio As Double = AspectRatio
        If AspectRatio > BigBox.AspectRatio Then
            _Left = BigBox.Left
            _Right = BigBox.Right
            Dim centerY As Double = BigBox.Top - (BigBox.Top - BigBox.Bottom) / 2
            Dim newHeight As Double = Width / ratio
            _Top = centerY + newHeight / 2
            _Bottom = centerY - newHeight / 2
        ElseIf AspectRatio < BigBox.AspectRatio Then
            _Top = BigBox.Top
            _Bottom = BigBox.Bottom
            Dim centerX As Double = BigBox.Left + (BigBox.Right - BigBox.Left) / 2
            ' Height here is already BigBox's height, since top and bottom were just set.
            Dim newWidth As Double = Height * ratio
            _Left = centerX - newWidth / 2
            _Right = centerX + newWidth / 2
        Else
            _Top = BigBox.Top
            _Bottom = BigBox.Bottom
            _Left = BigBox.Left
            _Right = BigBox.Right
        End If
    End Sub

    Public Sub EnsureMinimumDimensions(min As Double)
        EnsureMinimumWidth(min)
        EnsureMinimumHeight(min)
    End Sub

    Public Sub EnsureMinimumWidth(min As Double)
        ' Grows the box evenly on both sides around its current center: width 4 with min 10 gives
        ' diff 6, so left moves out by 3 and right by 3.
        If Width >= min Then Return
        Dim diff As Double = min - Width
        _Left -= diff / 2
        _Right += diff / 2
    End Sub

    Public Sub EnsureMinimumHeight(min As Double)
        If Height >= min Then Return
        Dim diff As Double = min - Height
        _Bottom -= diff / 2
        _Top += diff / 2
    End Sub

    Public Sub DebugDraw(Optional color As System.Drawing.Color = Nothing)
        ' An omitted color arrives as Nothing, which the comparison catches, so it falls back to
        ' magenta.
        If color = Nothing Then color = System.Drawing.Color.Magenta
        ToPolyline().DebugDraw(color, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0)
    End Sub

    Public Shared ReadOnly Property Empty As Box
        Get
            ' Unlike New Box(), this is a zero-size box at the origin and not the inverted state,
            ' so it has width and height 0.
            Return New Box(Point.Zero(), 0)
        End Get
    End Property

    ''' <summary>
    ''' Only the TopRight placement has an action in the table. It puts this box's top-right corner
    ''' on other's top-right corner, minus any padding, by moving its bottom-left corner.
    ''' </summary>
    Public Sub PlacedInside(other As Box, placement As Placement, Optional padding As Padding = Nothing)
        Dim actions As Dictionary(Of Placement, Action)
        actions = New Dictionary(Of Placement, Action) From {
            {Box.Placement.TopRight, Sub()
                                         ' Moving the bottom-left corner here puts this box's
                                         ' top-right on other's top-right corner.
                                         Dim p As New Point(other.Right - Width, other.Top - Height, 0, -1, -1)
                                         If padding IsNot Nothing Then
                                             p = p.PolarLeft(padding.Right)
                                             p = p.PolarDown(padding.Top)
                                         End If
                                         Displace(BottomLeft, p)
                                     End Sub}
        }
        actions(placement).Invoke()
    End Sub

    Public Sub PlaceBelow(other As Box, Optional margin As Margin = Nothing, Optional horizontalJustify As HorizontalJustify = HorizontalJustify.Left)
        ' The target bottom-left comes from other's bottom-left moved down by this box's height
        ' via PolarDown. Margin.Top moves it further, and justify then resets only X.
        Dim p As Point = other.BottomLeft.PolarDown(Height)
        If margin IsNot Nothing Then p = p.PolarDown(margin.Top)
        If horizontalJustify = HorizontalJustify.Right Then p.X = other.Right - Width
        If horizontalJustify = HorizontalJustify.Center Then p.X = other.Center.X - Width / 2
        ' Moves the whole box so its current bottom-left corner lands on p, keeping its size.
        Displace(BottomLeft, p)
    End Sub

    Public Function WithMinHeight(minHeight As Double) As Box
        ' Raises only the top and leaves the bottom fixed. It changes this box in place and
        ' returns it.
        If Height < minHeight Then
            _Top += minHeight - Height
        End If
        Return Me
    End Function

    Public ReadOnly Property Vertexes As IEnumerable(Of Point)
        Get
            Return New Point() {BottomLeft, TopLeft, TopRight, BottomRight}
        End Get
    End Property

    Public Shared Sub Tile(boxes As IEnumerable(Of Box))
        Tile(boxes, 0)
    End Sub

    ''' <summary>
    ''' Each box after the first is shifted in X by the widths of all earlier boxes plus one gap
    ''' each, so boxes that start at the same left end up side by side. For widths 2, 3, 4 with gap
    ''' 1, the second moves by 3 and the third by 3+3+1=7. Fewer than two boxes is a no-op.
    ''' </summary>
    Public Shared Sub Tile(boxes As IEnumerable(Of Box), dx_bet As Double)
        If Not boxes.Any() OrElse boxes.Count() < 2 Then Return
        Dim offset As Double = boxes.First().Width + dx_bet
        boxes.Skip(1).ToList().ForEach(Sub(b)
                                           b.MoveLeft(offset)
                                           offset += b.Width + dx_bet
                                       End Sub)
    End Sub

    Public Sub MoveLeft(distance As Double)
        ' Adds distance to both sides, so a positive distance moves the box toward larger X.
        Left += distance
        Right += distance
    End Sub

    Public Function Points() As IEnumerable(Of Point)
        Return ToPolyline().Points
    End Function

    Public Function GetPointsGrid(horizontalClearance As Double, verticalClearance As Double) As IEnumerable(Of Point)
        Dim x As Double = Left
        Dim y As Double = Bottom
        ' Ceiling gives enough rows and columns to cover the box, starting at the bottom-left.
        ' Height 10 with clearance 3 gives 4 rows at offsets 0, 3, 6 and 9, so the last row may
        ' fall short of the top or pass it.
        Dim rows As Integer = CInt(System.Math.Ceiling(Height / verticalClearance))
        Dim columns As Integer = CInt(System.Math.Ceiling(Width / horizontalClearance))
        Dim result As New List(Of Point)
        For row As Integer = 1 To rows
            x = Left
            For column As Integer = 1 To columns
                result.Add(New Point(x, y, 0, -1, -1))
                x += horizontalClearance
            Next
            y += verticalClearance
        Next
        Return result
    End Function

    Public Function GetPointsGrid(rows As Integer, columns As Integer) As IEnumerable(Of Point)
        Dim x As Double = Left
        Dim y As Double = Bottom
        ' Spacing divides the size by the count, so points start at left and bottom and never
        ' reach right or top. Width 10 with 5 columns gives X offsets 0, 2, 4, 6 and 8.
        Dim dx As Double = Width / columns
        Dim dy As Double = Height / rows
        Dim result As New List(Of Point)
        For row As Integer = 1 To rows
            x = Left
            For column As Integer = 1 To columns
                result.Add(New Point(x, y, 0, -1, -1))
                x += dx
            Next
            y += dy
        Next
        Return result
    End Function

    Public Function GetLineSegmentsMidPoints() As IEnumerable(Of Point)
        Dim segments As List(Of Line) = ToPolyline().LineSegments
        Return segments.Select(Function(l) l.MidPoint)
    End Function

    Public ReadOnly Property MidPoints As IEnumerable(Of Point)
        Get
            Dim segments As List(Of Line) = ToPolyline().LineSegments
            Return segments.Select(Function(l) l.MidPoint)
        End Get
    End Property

    Public ReadOnly Property Diagonal As Line
        Get
            Return New Line(TopLeft, BottomRight, "")
        End Get
    End Property

    Public ReadOnly Property IsSane As Boolean
        Get
            Dim values As Double() = New Double() {Top, Left, Right, Bottom}
            ' Each side must be below 1e7 in magnitude. An inverted empty box therefore fails.
            Return values.All(Function(c) System.Math.Abs(c) < 10000000.0)
        End Get
    End Property

    Public ReadOnly Property LeftLine As Line
        Get
            Return New Line(BottomLeft, TopLeft, "")
        End Get
    End Property

    Public ReadOnly Property RightLine As Line
        Get
            Return New Line(BottomRight, TopRight, "")
        End Get
    End Property

    Public ReadOnly Property TopLine As Line
        Get
            Return New Line(TopLeft, TopRight, "")
        End Get
    End Property

    Public ReadOnly Property BottomLine As Line
        Get
            Return New Line(BottomLeft, BottomRight, "")
        End Get
    End Property

    Public Function Elongated(top As Double, bottom As Double) As Box
        ' Returns a new box with the top raised by top and the bottom lowered by bottom. This box
        ' is not changed.
        Return New Box(Me.Top + top, Me.Bottom - bottom, Left, Right)
    End Function

    ''' <summary>
    ''' Moves the dragged side or corner to NewPoint. Min and Max against the opposite side keep the
    ''' box from turning inside out: dragging the bottom grip above a top of 10 to Y 12 gives bottom
    ''' 10 and top 12. Each pair of lines reads the opposite side before it is overwritten, so their
    ''' order matters.
    ''' </summary>
    Public Sub Modify(GripPointType As Grips, NewPoint As Point)
        Select Case GripPointType
            Case Grips.BottomMiddle
                _Bottom = System.Math.Min(NewPoint.Y, _Top)
                _Top = System.Math.Max(NewPoint.Y, _Top)
            Case Grips.TopMiddle
                _Top = System.Math.Max(NewPoint.Y, _Bottom)
                _Bottom = System.Math.Min(NewPoint.Y, _Bottom)
            Case Grips.RightMiddle
                _Right = System.Math.Max(NewPoint.X, _Left)
                _Left = System.Math.Min(NewPoint.X, _Left)
            Case Grips.LeftMiddle
                _Left = System.Math.Min(NewPoint.X, _Right)
                _Right = System.Math.Max(NewPoint.X, _Right)
            Case Grips.BottomLeft
                _Bottom = System.Math.Min(NewPoint.Y, _Top)
                _Top = System.Math.Max(NewPoint.Y, _Top)
                _Left = System.Math.Min(NewPoint.X, _Right)
                _Right = System.Math.Max(NewPoint.X, _Right)
            Case Grips.BottomRight
                _Bottom = System.Math.Min(NewPoint.Y, _Top)
                _Top = System.Math.Max(NewPoint.Y, _Top)
                _Right = System.Math.Max(NewPoint.X, _Left)
                _Left = System.Math.Min(NewPoint.X, _Left)
            Case Grips.TopLeft
                _Top = System.Math.Max(NewPoint.Y, _Bottom)
                _Bottom = System.Math.Min(NewPoint.Y, _Bottom)
                _Left = System.Math.Min(NewPoint.X, _Right)
                _Right = System.Math.Max(NewPoint.X, _Right)
            Case Grips.TopRight
                _Top = System.Math.Max(NewPoint.Y, _Bottom)
                _Bottom = System.Math.Min(NewPoint.Y, _Bottom)
                _Right = System.Math.Max(NewPoint.X, _Left)
                _Left = System.Math.Min(NewPoint.X, _Left)
            Case Grips.Center
                ' The size is kept before the sides move, so a center drag moves the box without
                ' resizing it.
                Dim w As Double = Width
                Dim h As Double = Height
                _Left = NewPoint.X - w / 2
                _Right = NewPoint.X + w / 2
                _Top = NewPoint.Y + h / 2
                _Bottom = NewPoint.Y - h / 2
        End Select
    End Sub

    Public Sub Displace(FromPoint As Point, ToPoint As Point)
        ' A pure translation by the vector from FromPoint to ToPoint. Width and height stay the
        ' same.
        _Left += ToPoint.X - FromPoint.X
        _Right += ToPoint.X - FromPoint.X
        _Top += ToPoint.Y - FromPoint.Y
        _Bottom += ToPoint.Y - FromPoint.Y
    End Sub

    Public Sub AlignVertically(x As Double)
        ' Centers the box horizontally on x and keeps its width.
        Dim w As Double = Width
        Left = x - w / 2
        Right = x + w / 2
    End Sub

    Public Enum Grips As Integer
        BottomLeft = 2200
        BottomRight = 2201
        TopRight = 2202
        TopLeft = 2203
        BottomMiddle = 2204
        RightMiddle = 2205
        TopMiddle = 2206
        LeftMiddle = 2207
        Center = 2208
    End Enum

    Public Enum Placement As Integer
        Center = 0
        TopLeft = 1
        MiddleLeft = 2
        BottomLeft = 3
        BottomCenter = 4
        BottomRight = 5
        MiddleRight = 6
        TopRight = 7
        TopCenter = 8
    End Enum
End Class
