' Works out which elements were added and which were deleted between two snapshots. The snapshots
' are ordered by TimeStamp, so the order of the arguments does not matter. Membership is tested
' with `Contains`, that is, default equality.
Imports VelmeMex.Architectural.Elements

Namespace Tests
Public Class SnapshotComparison
    Public ReadOnly AddedElements As IEnumerable(Of Element)
    Public ReadOnly DeletedElements As IEnumerable(Of Element)
    Public ReadOnly TimeStamp As DateTime

    ''' <summary>
    ''' Private, so instances come only from FromTwoSnapshots; TimeStamp is when the comparison is
    ''' made, not the time of either snapshot.
    ''' </summary>
    Private Sub New(ByVal addedList As IEnumerable(Of Element), ByVal deletedList As IEnumerable(Of Element))
        AddedElements = addedList
        DeletedElements = deletedList
        TimeStamp = DateTime.Now
    End Sub

    Public Shared Function FromTwoSnapshots(ByVal a As Snapshot, ByVal b As Snapshot) As SnapshotComparison
        Dim snapshots As New List(Of Snapshot) From {a, b}
        ' OrderBy is stable, so when both timestamps are equal, `a` is treated as the earlier
        ' snapshot.
        snapshots = snapshots.OrderBy(Function(s) s.TimeStamp).ToList()
        Dim first = snapshots.First()
        Dim last = snapshots.Last()
        ' Added means present in the later snapshot but absent from the earlier one; deleted is
        ' the reverse. An element in both appears in neither list.
        Dim added = last.Elements.Where(Function(e) Not first.Elements.Contains(e)).ToList()
        Dim deleted = first.Elements.Where(Function(e) Not last.Elements.Contains(e)).ToList()
        Return New SnapshotComparison(added, deleted)
    End Function

    Public ReadOnly Property AddedElementNames As String
        Get
            Return String.Join(", ", AddedElements.Select(Function(e) e.Name))
        End Get
    End Property

    Public ReadOnly Property DeletedElementNames As String
        Get
            Return String.Join(", ", DeletedElements.Select(Function(e) e.Name))
        End Get
    End Property
End Class
End Namespace
