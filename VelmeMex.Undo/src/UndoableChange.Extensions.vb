''' <summary>
''' Decides whether undo changes, or ordered lists of them, describe the same change: a pair matches
''' only when both data objects are the same instance and the change type, property name, list and
''' old and new values all agree.
''' </summary>
Public Module UndoableChangeExtensions


    <Runtime.CompilerServices.Extension()>
    Public Function CompareTo(a As IEnumerable(Of UndoableChange), b As IEnumerable(Of UndoableChange)) As Boolean

        Dim la = a.ToList
        Dim lb = b.ToList

        ' Order matters, so lists of different length, or the same changes in another order, never
        ' match.
        If la.Count <> lb.Count Then Return False

        For i = 0 To la.Count - 1
            ' Elements go through the change comparison, so each pair must describe the same change.
            If Not CompareTo(la(i), lb(i)) Then Return False
        Next

        Return True
    End Function

    <Runtime.CompilerServices.Extension()>
    Public Function CompareTo(a As UndoableChange, b As UndoableChange) As Boolean

        If a.DataObject IsNot b.DataObject Then Return False

        If a.ChangeType <> b.ChangeType Then Return False

        ' VB string comparison treats Nothing and an empty property name as equal.
        If a.PropertyName <> b.PropertyName Then Return False


        If Not Compare(a.List, b.List) Then Return False
        If Not Compare(a.OldValue, b.OldValue) Then Return False
        If Not Compare(a.NewValue, b.NewValue) Then Return False


        Return True
    End Function


    Private Function Compare(a As Object, b As Object) As Boolean

        If a Is Nothing AndAlso b IsNot Nothing Then Return False
        If a IsNot Nothing AndAlso b Is Nothing Then Return False

        If a IsNot Nothing AndAlso b IsNot Nothing Then

            If TypeOf a Is String AndAlso TypeOf b Is String Then
                ' compare string values
                Return a.ToString = b.ToString
            End If

            ' Non-string values match only when they are the same instance, and two Nothing values
            ' match.
            If a IsNot b Then Return False

        End If


        Return True
    End Function


End Module
