' Holds one month's hourly components for a single room or flat. On construction it checks for
' unique keys, a single month, and a single flat/room pair. Merge combines tables that have
' identical key order and month by merging the matching components key by key through
' HourlyComponent.Merge, and MergePerMonth groups tables by month before merging.
' ApplyMultipliers, AddTotals and FilterComponents change the table in place and return it for
' chaining.
Imports VelmeMex.TSystem

Namespace Cooling
<DebuggerDisplay("Results table for month: {Month} ({_components.Count()} components)")>
Public Class MonthResultsTable
    Private _components As List(Of HourlyComponent)
    Public ReadOnly Month As Integer

    Public Sub New(components As IEnumerable(Of HourlyComponent))
        _components = components.ToList
        ' An empty table skips validation and leaves Month at 0.
        If Not components.Any Then
            Return
        End If
        ' Month comes from the first component, and Validate then checks that every other
        ' component agrees.
        Month = components.First.Month
        Validate()
    End Sub

    Public Shared Function Empty() As MonthResultsTable
        Return New MonthResultsTable(New List(Of HourlyComponent))
    End Function

    Private Sub Validate()
        If Not AllKeysAppearOnlyOnce Then Throw New Exception("Duplicate keys found in hourly component table")
        If Not AllComponentsReferToTheSameMonth Then Throw New Exception("Not all component refer to the same month")
        If Not AllComponentsReferToTheSameFlatOrRoom Then Throw New Exception("Not all component refer to the same flat/room")
    End Sub

    Public ReadOnly Property Components As IEnumerable(Of HourlyComponent)
        Get
            Return _components
        End Get
    End Property

#Region "Validations"
    Private Function AllKeysAppearOnlyOnce() As Boolean
        Dim keys = Components.Select(Function(c) c.Key).ToList()
        Dim keysDistinct = keys.Distinct
        Return keys.Count = keysDistinct.Count
    End Function

    Private Function AllComponentsReferToTheSameMonth() As Boolean
        Dim monthsDistinct = Components.Select(Function(c) c.Month).Distinct
        Return monthsDistinct.Count = 1
    End Function

    Private Function AllComponentsReferToTheSameFlatOrRoom() As Boolean
        ' Components group together only when both their Flat and their Room compare equal.
        Dim roomsAndFlats = Components.GroupBy(Function(c) Tuple.Create(c.Flat, c.Room))
        Return roomsAndFlats.Count = 1
    End Function
#End Region

    Public Function HasSameKeysWith(other As MonthResultsTable) As Boolean
        Dim keys1 = Components.Select(Function(c) c.Key)
        Dim keys2 = other.Components.Select(Function(c) c.Key)

        ' SequenceEqual also requires the same order, so the same keys in a different order fail.
        Return keys1.SequenceEqual(keys2)
    End Function

    Public Shared Function MergePerMonth(monthResultsTables As IEnumerable(Of MonthResultsTable)) As IEnumerable(Of MonthResultsTable)
        Dim groupedTables = monthResultsTables.GroupBy(Function(t) t.Month)

        Return groupedTables.Select(Function(g) Merge(g.ToArray))
    End Function

    Public Shared Function Merge(ParamArray monthResultsTables As MonthResultsTable()) As MonthResultsTable
        ' Each table is checked against the first one only. With no tables at all, the call to
        ' First further down throws.
        If Not monthResultsTables.Skip(1).All(Function(t) t.HasSameKeysWith(monthResultsTables.First)) Then
            Throw New Exception("Can't add incompatible HourlyComponentTables")
        End If
        If Not monthResultsTables.Skip(1).All(Function(t) t.Month = monthResultsTables.First.Month) Then
            Throw New Exception("Can't add hourly component tables with different months")
        End If

        Dim keys = monthResultsTables.First.Components.Select(Function(c) c.Key).ToList()
        Dim mergedComponents = keys.Select(
            Function(key)
                Dim ts = monthResultsTables.Select(
                    Function(t)
                        Dim tKey = key
                        ' Single cannot miss here, because the key check above and the validation
                        ' of each table guarantee exactly one match.
                        Return t.Components.Single(Function(c) c.Key = tKey)
                    End Function)
                Dim mergedComponent = HourlyComponent.Merge(ts)
                Return mergedComponent
            End Function)
        ' The constructor validates the merged components again and materialises them into a list.
        Return New MonthResultsTable(mergedComponents)
    End Function

    ''' <summary>
    ''' Values are scaled in place on the shared HourlyValues. Keys without a multiplier are left
    ''' unchanged.
    ''' </summary>
    Public Function ApplyMultipliers(multipliers As Dictionary(Of Component.Key, Double)) As MonthResultsTable
        For Each c As HourlyComponent In Components
            Dim multiplier As Double
            If Not multipliers.TryGetValue(c.Key, multiplier) Then
                Continue For
            End If

            c.HourlyValues.MultiplyWith(multiplier)
        Next c

        Return Me
    End Function

    Public Function Tabulate() As String
        Return Components.Select(Function(c) c.ToResultRow(Units.Power.Watt)).Tabulated()
    End Function

    Public Function AddTotals() As MonthResultsTable
        ' This guard is needed because ComponentSummation.AddTotals reads the first component and
        ' would throw on an empty list.
        If Not _components.Any Then
            Return Me
        End If
        ComponentSummation.AddTotals(_components)
        Return Me
    End Function

    Public Function FilterComponents(keys As Component.Key()) As MonthResultsTable
        ' Keeps only the listed keys and orders them as in keys. For example, keys {A, B} applied
        ' to components B, C, A yields A, B.
        _components = _components.Where(Function(c) keys.Contains(c.Key)).OrderBy(Function(c) keys.ToList.IndexOf(c.Key)).ToList
        Return Me
    End Function
End Class
End Namespace
