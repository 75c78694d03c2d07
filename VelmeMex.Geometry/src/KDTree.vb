''' <summary>
''' A K-D tree (short for k-dimensional tree) is a space-partitioning data structure for organizing points in a k-dimensional space. 
''' K-d trees are a useful data structure for several applications, such as searches involving a multidimensional search key (e.g. 
''' range searches and nearest neighbor searches). K-d trees are a special case of binary space partitioning trees.[1]
''' </summary>
''' <typeparam name="T" >point.</typeparam>
Public Class KDTree(Of T As Point)
    ''' <summary>
    ''' Root is Nothing until a point is added or a list is passed in. For an empty tree, queries
    ''' return an empty list or Nothing.
    ''' </summary>
    Public Root As Node
    ''' <summary>
    ''' Must be 1 to 3. Axes cycle through 0..dims-1, and AxisComparer throws for any axis above 2.
    ''' </summary>
    Dim dims As Integer = 3
    Dim sampleSize As Integer = 40000
    ''' <summary>
    ''' Shared by all trees. It is used only to draw median samples.
    ''' </summary>
    Private Shared rand As New System.Random()

    Public Sub New(Optional dimensions As Integer = 3)
        dims = dimensions
    End Sub

    Public Sub New(ByVal points As IList(Of T), Optional dimensions As Integer = 3, Optional sampleSize As Integer = 40000)
        dims = dimensions
        Me.sampleSize = sampleSize
        ' Depth 0 splits on X.
        Root = CreateNodes(points, 0)
    End Sub

    Public Sub New(ByVal tree As KDTree(Of T))
        dims = tree.dims
        sampleSize = tree.sampleSize
        If tree.Root IsNot Nothing Then
            ' No tree is passed, so every copied node takes Tree from its source node. The
            ' Left/Right setters relink Parent inside the copy.
            Root = New Node(tree.Root, Nothing)
        End If
    End Sub

    Public Function CreateNodes_OLD(ByVal points As IList(Of T), axis As Integer) As Node
        If points.Count = 0 Then
            Return Nothing
        End If
        axis = axis Mod dims

        'taken from Wikipedia:
        'The algorithm constructs a balanced k-d tree containing the input point
        'Since there is no point on the randomly generated plane, the tree is balanced.
        'However, if we were to choose the first point as a root, we would have most
        'of the other points to one side of the tree, creating an unbalanced tree. That
        'said, it is important to pick a random point as the root.

        ' instead of choosing a random plane, we first sort the list of points in order to find retrieve an even number of elements.
        Dim sortedList As New List(Of T)(points)
        sortedList.Sort(New AxisComparer(axis))
        ' pick the median point as a root and recursively create leftsubtree from points to the left of median, and
        ' rightsubtree from points to the right of median
        Dim median As Integer = sortedList.Count \ 2
        Dim current As New Node(sortedList(median), axis, Me)
        Dim leftList As List(Of T) = sortedList.GetRange(0, median)
        Dim rightList As List(Of T) = sortedList.GetRange(median + 1, sortedList.Count - (median + 1))

        current.Left = CreateNodes(leftList, axis + 1)
        current.Right = CreateNodes(rightList, axis + 1)
        Return current
    End Function
    ''' <summary>
    ''' Builds a subtree that splits on axis here and on axis+1 below. Points comparing equal to the
    ''' median go left, the same as in AddNode.
    ''' </summary>
    Public Function CreateNodes(ByVal points As IList(Of T), axis As Integer) As Node
        If points.Count = 0 Then
            Return Nothing
        End If
        ' Wraps depth to an axis. With dims 3, depth 4 splits on Y.
        axis = axis Mod dims

        ' pick the median point as a root and recursively create leftsubtree from points to the left of median, and
        ' rightsubtree from points to the right of median
        Dim median = GetMedian(points, axis) 'compute the median

        Dim current As New Node(median, axis, Me)

        Dim comp As New AxisComparer(axis)
        Dim leftList As List(Of T) = New List(Of T)(CInt(points.Count / 2) + 1)
        Dim rightList As List(Of T) = New List(Of T)(CInt(points.Count / 2) + 1)
        For Each p In points
            ' This is a reference check, so only the instance chosen as median is skipped. Other
            ' points with the same coordinates go left.
            If p Is median Then Continue For
            ' A negative result means p sorts after the median, so p goes right.
            Dim cmp = comp.Compare(median, p)
            If cmp < 0 Then
                rightList.Add(p)
            Else
                leftList.Add(p)
            End If
        Next
        current.Left = CreateNodes(leftList, axis + 1)
        current.Right = CreateNodes(rightList, axis + 1)
        Return current
    End Function

    ''' <summary>
    ''' Below sampleSize points this is the exact median. From sampleSize up, it is the median of
    ''' sampleSize random picks with replacement, so the split can be uneven. Example: 100000 points
    ''' with sampleSize 40000 gives 40000 draws, and element 20000 of the sorted sample is returned.
    ''' </summary>
    Private Function GetMedian(ByVal points As IList(Of T), axis As Integer) As T
        Dim sampleList As List(Of T) = Nothing

        If points.Count < Me.sampleSize Then
            sampleList = New List(Of T)(points)
        Else
            sampleList = New List(Of T)(sampleSize)
            For i = 0 To sampleSize - 1
                Dim rn = rand.Next(0, points.Count)
                sampleList.Add(points(rn))
            Next
        End If

        sampleList.Sort(New AxisComparer(axis))
        Dim median As Integer = sampleList.Count \ 2     '\ is an integer division operator

        Return sampleList(median)
    End Function
    ''' <summary>
    ''' The first point becomes the root on X. Later points descend without rebalancing, so
    ''' insertion order decides the depth.
    ''' </summary>
    Public Function AddNode(point As T) As Node
        If Root Is Nothing Then
            Root = New Node(point, 0, Me)
            Return Root
        End If

        Return Root.AddNode(point)
    End Function

    Public Sub AddNodes(ByVal points As IEnumerable(Of T))
        For Each point As T In points
            AddNode(point)
        Next
    End Sub

    ''' <summary>
    ''' Removes only when the nearest node equals the point. With duplicates, whichever one the
    ''' search reaches is removed.
    ''' </summary>
    Public Function RemovePoint(point As T) As Boolean
        Dim found As Node = NNSearch(point)
        If found IsNot Nothing AndAlso found.Point.Equals(point) Then
            found.RemoveNode()
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' find closest node in relation to the point passed in
    ''' </summary>
    ''' <param name="point">search node for this point</param>
    ''' <param name="offset">max allowable distance to node</param>
    ''' <returns>closest node found</returns>
    Public Function NNSearch(point As T, Optional offset As Double = -1) As Node
        ' Nodes compare squared distances, so the limit is squared here: offset 3 becomes 9.
        If offset > 0 Then
            offset = offset ^ 2
        End If

        ' The -1 marks the first call, so Node.NNSearch sets its starting limit from offset.
        Return If(Root Is Nothing, Nothing, Root.NNSearch(point, offset, -1))
    End Function

    ''' <summary>
    ''' return all nodes in tree that fall in range of a given point
    ''' </summary>
    ''' <param name="point">center of search region</param>
    ''' <param name="radius">radius of search region</param>
    ''' <returns>set of nodes within range</returns>
    Public Function SearchRange(point As T, radius As Double) As List(Of Node)
        ' Never returns Nothing. An empty tree gives an empty list.
        Dim nodeList As List(Of Node) = New List(Of Node)()
        If Root Is Nothing Then
            Return nodeList
        End If

        nodeList.AddRange(Root.RangeSearch(point, radius))
        Return nodeList
    End Function

    Public Function GetAllNodes() As IList(Of Node)
        Dim list As List(Of Node) = New List(Of Node)()
        If Root IsNot Nothing Then
            ' Root is added first because Node.GetAllNodes lists only descendants.
            list.Add(Root)
            list.AddRange(Root.GetAllNodes())
        End If

        Return list
    End Function

    Public Function GetAllPoints() As IList(Of T)
        Dim list As List(Of T) = New List(Of T)()
        If Root IsNot Nothing Then
            list.Add(Root.Point)
            list.AddRange(Root.GetAllPoints())
        End If

        Return list
    End Function

    Public Overrides Function ToString() As String
        Return If(Root Is Nothing, "", Root.ToString())
    End Function

    ''' <summary>
    ''' One split point. Axis is the coordinate compared at this level; Left holds points that
    ''' compare equal or smaller, Right holds larger ones.
    ''' </summary>
    Public Class Node
        Public Tree As KDTree(Of T)
        Public Parent As Node
        Private _Left As Node
        Public Property Left As Node
            Get
                Return _Left
            End Get
            Set(value As Node)
                _Left = value
                If _Left IsNot Nothing Then _Left.Parent = Me
            End Set
        End Property
        Private _Right As Node
        Public Property Right As Node
            Get
                Return _Right
            End Get
            Set(value As Node)
                _Right = value
                If _Right IsNot Nothing Then _Right.Parent = Me
            End Set
        End Property
        Private _Axis As Integer
        Public ReadOnly Property Axis As Integer
            Get
                Return _Axis
            End Get
        End Property
        Public Point As T

        Public Sub New(point As T, axis As Integer, tree As KDTree(Of T))
            Me.Point = point
            _Axis = axis
            Me.Tree = tree
        End Sub

        ''' <summary>
        ''' Copies this node and its whole subtree. When tree is given, Parent is not copied from
        ''' the source.
        ''' </summary>
        Public Sub New(ByVal node As Node, Optional ByVal tree As KDTree(Of T) = Nothing)
            Me.Point = node.Point
            _Axis = node.Axis
            If tree IsNot Nothing Then
                Me.Tree = tree
            Else
                Me.Tree = node.Tree
                Me.Parent = node.Parent
            End If


            If node.Left IsNot Nothing Then
                Left = New Node(node.Left, tree)
            End If

            If node.Right IsNot Nothing Then
                Right = New Node(node.Right, tree)
            End If
        End Sub

        Public Function AxisValue() As Double
            Return getAxisValue(Axis, Point)
        End Function

        Public Function AxisName() As String
            Select Case Axis
                Case 0
                    Return "[X]"
                Case 1
                    Return "[Y]"
                Case 2
                    Return "[Z]"
                Case Else
                    Return "[X]"
            End Select
        End Function

        Public Function Nodes() As Node()
            Return New Node() {Left, Right}
        End Function

        ''' <summary>
        ''' add a node to tree
        ''' </summary>
        ''' <param name="point">location of node</param>
        ''' <returns>new node</returns>
        Public Function AddNode(point As T) As Node
            Dim comp As AxisComparer = New AxisComparer(Axis)
            Dim cmp As Integer = comp.Compare(Me.Point, point)
            ' A comparison of 0 goes left, matching CreateNodes.
            Dim current As Node = If(cmp < 0, Right, Left)

            If current IsNot Nothing Then
                Return current.AddNode(point)
            End If

            ' The child splits on the next axis, wrapping after the last one.
            Dim dimension As Integer = (Axis + 1) Mod Tree.dims
            Dim newNode As Node = New Node(point, dimension, Me.Tree)
            If cmp < 0 Then
                Right = newNode
            Else
                Left = newNode
            End If

            Return newNode
        End Function

        ''' <summary>
        ''' removes this node from the tree
        ''' </summary>
        Public Sub RemoveNode()
            ' Descendants only, so this node's point is left out of the rebuilt subtree. The cost
            ' grows with subtree size.
            Dim nodes As IList(Of T) = GetAllPoints()
            ' Rebuilt starting at this node's axis so it keeps the axis order its parent expects.
            Dim newNode As Node = Tree.CreateNodes(nodes, Axis)
            If Parent Is Nothing Then
                Tree.Root = newNode
                Return
            End If

            If Parent.Left Is Me Then
                Parent.Left = newNode
            End If

            If Parent.Right Is Me Then
                Parent.Right = newNode
            End If
        End Sub

        ''' <summary>
        ''' find the closest node to a specified point
        ''' </summary>
        ''' <param name="point">point search for</param>
        ''' <param name="offset">max offset squared from node</param>
        ''' <param name="minD">min distance passed in for recursive calls</param>
        ''' <returns>null if not found; otherwise best node found</returns>
        Public Function NNSearch(point As T, Optional ByVal offset As Double = -1, Optional ByRef minD As Double = -1) As Node
            ' minD is ByRef and shared through the recursion, so each branch prunes with the best
            ' squared distance found so far. It is -1 only on the first call.
            If minD = -1 Then
                ' Only -1 means no limit. Any other offset is used as a squared limit, so 0
                ' matches only exact positions.
                minD = If(offset = -1, Double.MaxValue, offset)
            End If

            Dim best As Node = Nothing
            Dim curD As Double = Me.Point.DistanceSquared(point)
            ' >= lets a later node at equal distance replace the earlier one.
            If minD >= curD Then
                best = Me
                minD = curD
            End If

            Dim comp As AxisComparer = New AxisComparer(Axis)
            Dim cmp As Integer = comp.Compare(Me.Point, point)
            ' The side the point falls on is searched first, so minD usually shrinks before the
            ' far side is tested.
            Dim current As Node = If(cmp < 0, Right, Left)
            If current IsNot Nothing Then
                Dim found As Node = current.NNSearch(point, offset, minD)
                If found IsNot Nothing Then
                    best = found
                End If
            End If

            ' The far side can hold a closer node only if the squared distance to the splitting
            ' plane is within minD. Example: point X 5, node X 8, minD 4 gives 9 > 4, so the far
            ' side is skipped.
            Dim tmpD As Double = Math.Abs(getAxisValue(Axis, point) - AxisValue())
            If minD >= tmpD * tmpD Then
                current = If(cmp >= 0, Right, Left)
                If current IsNot Nothing Then
                    Dim found As Node = current.NNSearch(point, offset, minD)
                    If found IsNot Nothing Then
                        best = found
                    End If
                End If
            End If

            Return best
        End Function

        ''' <summary>
        ''' return all nodes within given distance of point (and recursivly for children)
        ''' </summary>
        ''' <param name="point">center of search circle</param>
        ''' <param name="radius">distance from point to search</param>
        ''' <returns>list of nodes within distance</returns>
        Public Function RangeSearch(point As T, radius As Double) As IList(Of Node)
            Dim list As List(Of Node) = New List(Of Node)()
            ' Uses Distance2D, so Z is ignored when deciding inclusion.
            Dim curD As Double = Me.Point.Distance2D(point)
            If curD <= radius Then
                list.Add(Me)
            End If

            Dim comp As AxisComparer = New AxisComparer(Axis)
            Dim cmp As Integer = comp.Compare(Me.Point, point)
            Dim current As Node = If(cmp < 0, Right, Left)
            If current IsNot Nothing Then
                Dim nodes As IList(Of Node) = current.RangeSearch(point, radius)
                list.AddRange(nodes)
            End If

            Dim tmpD As Double = Math.Abs(getAxisValue(Axis, point) - AxisValue())
            If Axis = 2 OrElse radius >= tmpD Then
                current = If(cmp >= 0, Right, Left)
                If current IsNot Nothing Then
                    Dim nodes As IList(Of Node) = current.RangeSearch(point, radius)
                    list.AddRange(nodes)
                End If
            End If

            Return list
        End Function

        ''' <summary>
        ''' Pre-order, with this node itself excluded.
        ''' </summary>
        Public Function GetAllNodes() As IList(Of Node)
            Dim list As List(Of Node) = New List(Of Node)()
            If Left IsNot Nothing Then
                list.Add(Left)
                list.AddRange(Left.GetAllNodes())
            End If

            If Right IsNot Nothing Then
                list.Add(Right)
                list.AddRange(Right.GetAllNodes())
            End If

            Return list
        End Function

        Public Function GetAllPoints() As IList(Of T)
            Dim list As List(Of T) = New List(Of T)()
            For Each child As Node In GetAllNodes()
                list.Add(child.Point)
            Next

            Return list
        End Function

        Public Overrides Function ToString() As String
            Return AxisName() & " " & Point.ToString()
        End Function

        ''' <summary>
        ''' Shows only the direct children.
        ''' </summary>
        Public Function ToStringPath() As String
            Dim s As String = Point.ToString() + ":" + Environment.NewLine
            Dim leftText As String = "  LEFT: " + If(Me.Left Is Nothing, "NULL", Me.Left.ToString())
            Dim rightText As String = "  RIGHT: " + If(Me.Right Is Nothing, "NULL", Me.Right.ToString())
            s = s + leftText + Environment.NewLine + rightText
            Return s
        End Function

        Private Shared Function getAxisValue(axis As Integer, point As T) As Double
            If axis < 0 OrElse axis > 2 Then
                Throw New ArgumentOutOfRangeException("axis", CType(axis, Object), "Axis must be between [0,2] for points")
            End If

            Select Case axis
                Case 0
                    Return point.X
                Case 1
                    Return point.Y
                Case 2
                    Return point.Z
                Case Else
                    Return point.X
            End Select
        End Function
    End Class

    Public Class AxisComparer
        Implements IComparer(Of T)

        Private axis As Integer

        Public Sub New(axis As Integer)
            If axis < 0 OrElse axis > 2 Then
                Throw New ArgumentOutOfRangeException("axis", CType(axis, Object), "Axis must be between [0,2] for points")
            End If

            Me.axis = axis
        End Sub

        ''' <summary>
        ''' Ties on the given axis fall through to later axes, up to Z only. Example: on axis 1,
        ''' (1,2,3) vs (9,2,5) has equal Y, then Z 3 &lt; 5 gives -1, and X is never consulted. On
        ''' axis 2, equal Z returns 0.
        ''' </summary>
        Public Function Compare(p1 As T, p2 As T) As Integer Implements IComparer(Of T).Compare
            Dim currentAxis As Integer = axis
            Dim rslt As Integer = compareAxis(currentAxis, p1, p2)

            While rslt = 0 AndAlso currentAxis < 2
                currentAxis += 1
                rslt = compareAxis(currentAxis, p1, p2)
            End While

            Return rslt
        End Function

        Private Function compareAxis(axis As Integer, p1 As T, p2 As T) As Integer
            Select Case axis
                Case 0
                    Return p1.X.CompareTo(p2.X)
                Case 1
                    Return p1.Y.CompareTo(p2.Y)
                Case 2
                    Return p1.Z.CompareTo(p2.Z)
                Case Else
                    Return p1.X.CompareTo(p2.X)
            End Select
        End Function
    End Class
End Class
