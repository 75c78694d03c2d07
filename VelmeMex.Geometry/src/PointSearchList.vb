''' <summary>
''' Typsichere Liste von <see cref="Point"/>-Geometrien für schnelle Suche nach Punkten <seealso cref="KDTree(Of T)"/>
''' </summary>
''' <typeparam name="T">Ein Typ, der von <see cref="Point"/> abgeleitet ist.</typeparam>
Public Class PointSearchList(Of T As Point)
    Implements IEnumerable(Of T)

    ''' <summary>
    ''' Every operation delegates to this tree, and the list keeps no storage of its own, so what
    ''' enumeration returns depends on the tree.
    ''' </summary>
    Private tree As KDTree(Of T)


    Public Sub New(Optional dimensions As Integer = 2)
        tree = New KDTree(Of T)(dimensions)
    End Sub

    ''' <summary>
    ''' Note the default of 3 dimensions here, unlike the 2 of the empty constructor; points and
    ''' sampleSize are passed straight to the tree's bulk construction.
    ''' </summary>
    Public Sub New(points As IList(Of T), Optional dimensions As Integer = 3, Optional sampleSize As Integer = 40000)
        tree = New KDTree(Of T)(points, dimensions, sampleSize)
    End Sub

    Public Sub New(pList As PointSearchList(Of T))
        tree = New KDTree(Of T)(pList.tree)
    End Sub


    Public Sub Add(point As T)
        tree.AddNode(point)
    End Sub

    Public Delegate Function ItemFilter(t1 As T) As Boolean

    ''' <summary>
    ''' Without a filter, the points go to the tree's bulk add; with one, each point that passes is
    ''' added individually.
    ''' </summary>
    Public Sub AddRange(points As IEnumerable(Of T), Optional filterFunc As ItemFilter = Nothing)
        If filterFunc Is Nothing Then
            tree.AddNodes(points)
            Exit Sub
        End If

        For Each p As T In points
            If filterFunc(p) Then
                tree.AddNode(p)
            End If
        Next
    End Sub


    Public Sub Clear()
        ' Empties the list by dropping the tree's root instead of removing points one by one.
        tree.Root = Nothing
    End Sub

    Public Sub Remove(point As T)
        tree.RemovePoint(point)
    End Sub

    ''' <summary>
    ''' offset is passed to the tree search unchanged, with -1 as its default.
    ''' </summary>
    Public Function FindClosest(point As T, Optional offset As Double = -1) As T
        Dim p = tree.NNSearch(point, offset)

        If p IsNot Nothing Then
            'item found
            Return p.Point
        Else
            'no item found within limit
            Return Nothing
        End If
    End Function

    Public Function FindWithinRange(point As T, radius As Double) As List(Of T)
        Dim l As New List(Of T)
        ' The range search yields tree nodes, so each node's Point is copied into a new list.
        For Each node As KDTree(Of T).Node In tree.SearchRange(point, radius)
            l.Add(node.Point)
        Next
        Return l
    End Function

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return tree.GetAllPoints().GetEnumerator()
    End Function


    Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return tree.GetAllPoints().GetEnumerator()
    End Function
End Class
