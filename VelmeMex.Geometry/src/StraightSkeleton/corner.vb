Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports System.Collections
Imports vdg = VectorDraw.Geometry
Namespace StraightSkeleton
''' <summary>
''' represents a corner in the straight skeleton problem. <b>All nodes in
''' a Skeleton must implement Corner.</b> In addition to the properties
''' of Point3D, this class contains corner chain and edge neighbors.
''' It must be noded that this class is not able to be used without overriding
''' certain vdg.gPoint functionality (i.e. a create method). When this is
''' not incredibly frustrating, it allows us to have distinct corners
''' which occupy the same location. Additionally, these Corners occupy a
''' Point3D space as required by the comparators used.
''' </summary>
Public Class Corner
    Inherits Point3D
    Implements IEnumerable(Of Corner)

    ''' <summary>
    ''' the next Edge this Corner traces from
    ''' </summary>
    Public nextL As Edge

    ''' <summary>
    ''' the previous Edge this Corner traces from
    ''' </summary>
    Public prevL As Edge

    ''' <summary>
    ''' the next neighbor of this Corner on a Chain
    ''' </summary>
    Public nextC As Corner

    ''' <summary>
    ''' the previous neighbor of this Corner on a Chain
    ''' </summary>
    Public prevC As Corner

    ''' <summary>
    ''' creates a new Corner at the given coordinates</summary>
    ''' <param name="x">x Coordinate</param>
    ''' <param name="y">y Coordinate</param>
    ''' <param name="z">z Coordinate</param>
    Public Sub New(x As Double, y As Double, z As Double)
        MyBase.New(x, y, z)
    End Sub
    ''' <summary>
    ''' creates a new Corner at the given coordinates at height 0
    ''' </summary>
    ''' <param name="x">x Coordinate</param>
    ''' <param name="y">y Coordinate</param>
    Public Sub New(x As Double, y As Double)
        MyBase.New(x, y, 0)
    End Sub

    ''' <summary>
    ''' creates a new Corner which has the same x, y, and z value as the given
    ''' Tuple3D.
    ''' </summary>
    ''' <param name="t">existing Tuple3D</param>
    Public Sub New(t As Tuple3D)
        MyBase.New(t)
    End Sub

    ''' <summary>
    ''' Projection of the corner onto height 0; z is dropped.
    ''' </summary>
    Public Function getLoc3() As Point3D
        Return New Point3D(Me.x, Me.y, 0)
    End Function

#Disable Warning IDE1006 ' Naming Styles
    Public Overrides Function ToString() As String
#Enable Warning IDE1006 ' Naming Styles

#Disable Warning IDE1006 ' Naming Styles
        Return "(" & x & ", " & y & ", " & z & ")"
#Enable Warning IDE1006 ' Naming Styles
    End Function

    ''' <summary>
    ''' Equality is by reference, so two corners at the same location stay distinct in liveCorners
    ''' and in any other list or hashed set.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Return Object.ReferenceEquals(Me, obj)
    End Function

    ''' <summary>
    ''' Identity hash, matching the reference Equals above and ignoring any hash Point3D would give.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(Me)
    End Function

    ''' <summary>
    ''' gets the enumerator for this Corner</summary>
    ''' <returns>a new CornerEnumerator</returns>
    Public Function GetEnumerator() As IEnumerator(Of Corner) Implements IEnumerable(Of Corner).GetEnumerator

        ' Enumeration follows nextC links, starting with this corner.
        Return New CornerEnumarator(Me)

    End Function

    Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Me.GetEnumerator
    End Function

    ''' <summary>
    ''' replaces the old corner in the linked list with the given corner
    ''' </summary>
    ''' <param name="old">old corner</param>
    ''' <param name="neu">new corner</param>
    Public Shared Sub replace(old As Corner, neu As Corner, skel As Skeleton)
        ' remove the old corner
        old.prevL.currentCorners.Remove(old)
        ' old must have prevL, nextL, prevC and nextC set; if any of them is Nothing, a
        ' NullReferenceException is thrown here or below.
        old.nextL.currentCorners.Remove(old)

        ' add the new corner and edges
        old.nextC.prevC = neu
        ' neu takes over old's neighbours and both of its edges, while old's own links are left
        ' unchanged.
        old.prevC.nextC = neu
        neu.prevC = old.prevC
        neu.nextC = old.nextC
        neu.nextL = old.nextL
        neu.prevL = old.prevL
        neu.prevL.currentCorners.Add(neu)
        neu.nextL.currentCorners.Add(neu)
        skel.liveCorners.Remove(old)
        skel.liveCorners.Add(neu)

    End Sub

    ''' <summary>
    ''' iterates over all corners connected to this one
    ''' </summary>
    Private Class CornerEnumarator
        Implements IEnumerator(Of Corner)

        ''' <summary>
        ''' when to stop enumerating
        ''' </summary>
        Private s As Corner


        Private n As Corner
        Private start As Corner
        Private out As Corner = Nothing

        ''' <summary>
        ''' create an enumerator of the neighbors of the start
        ''' </summary>
        ''' <param name="start">starting point for enumeration</param>
        Public Sub New(start As Corner)
            Me.start = start
            ' s marks where enumeration stops; Reset restores it from start.
            s = start
            n = Nothing
        End Sub
        Public ReadOnly Property Current As Corner Implements IEnumerator(Of Corner).Current
            Get
                Return out
            End Get
        End Property


        Public ReadOnly Property CurrentAsObject As Object Implements IEnumerator.Current
            Get
                Return out
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            If s Is Nothing Then
                Return False
            End If
            ' On the first call out is Nothing, so the walk begins at the start corner.
            ' Enumeration ends after a corner with no nextC, or on returning to the start, compared
            ' by reference.
            If out Is Nothing Then
                n = s
            ElseIf n Is Nothing OrElse s Is n Then
                Return False
            End If
            out = n
            n = n.nextC

            Return True


        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            s = start
            n = Nothing
            out = Nothing
        End Sub


#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Nothing here needs releasing; Dispose only records that it ran.
            If Not Me.disposedValue Then
                If disposing Then
                End If
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    Public Class CornerDistanceComparator
        Implements IComparer(Of Point3D)
        Private start As Point3D

        Public Sub New(corner As Point3D)
            start = corner
        End Sub

        ''' <summary>
        ''' Orders points by squared distance from the given point, which gives the same order as
        ''' plain distance. Seen from the origin, (1, 0, 0) and (0, 1, 0) compare as 0.
        ''' </summary>
        Public Function Compare(x As Point3D, y As Point3D) As Integer Implements IComparer(Of Point3D).Compare
            Dim cx As Double = start.distanceSquared(x)
            Dim cy As Double = start.distanceSquared(y)

            If cx > cy Then
                Return 1
            ElseIf cx < cy Then
                Return -1
            Else
                Return 0
            End If
        End Function
    End Class
End Class
End Namespace
