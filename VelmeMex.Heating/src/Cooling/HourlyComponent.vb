' Holds 24 hourly values for one cooling quantity in one month and turns them into report rows and
' text tables. HourlyComponent is built from a flat or room, a month, a Component.Key and exactly
' 24 values; those values may be the sum of several Hourly24Values scaled by a multiplier. The
' extension module filters components by whether they are all zero, merges components that share
' month and key through Merge, and renders them as tables. For table rows, keys listed in KeyUnits
' keep their own unit, and every other key is treated as a power in watts and converted to the
' requested unit. Hourly24Values does the element-wise sums and scaling on fixed 24-element
' arrays.
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.Object

Namespace Cooling
    ''' <summary>
    ''' ToSingleValueResultRow fills only Room, Month and SingleValue and leaves GroupName and Key
    ''' at their defaults.
    ''' </summary>
    Public Class HourlyComponentSingleValueTableRow
        Public Property Room As String
        Public Property Month As Integer
        Public Property GroupName As String
        Public Property Key As String
        Public Property SingleValue As Double
    End Class

    Public Module HourlyComponentExtensions
        <System.Runtime.CompilerServices.Extension>
        Public Function ToResultRows(items As IEnumerable(Of HourlyComponent), powerUnit As Units.Power) As IEnumerable(Of HourlyComponentTableRow)
            ' Every component is converted with the same power unit, and the query runs lazily
            ' when it is enumerated.
            Return items.Select(Function(i) i.ToResultRow(powerUnit))
        End Function

        Public Function ToSingleValueRows(items As IEnumerable(Of HourlyComponent)) As IEnumerable(Of HourlyComponentSingleValueTableRow)
            Return items.Select(Function(i) i.ToSingleValueResultRow())
        End Function

        Public Function OnlyZeroes(items As IEnumerable(Of HourlyComponent)) As IEnumerable(Of HourlyComponent)
            ' Zero means within the 1e-7 tolerance of AllValuesAreZero, so OnlyZeroes and
            ' OnlyNonZeroes split any input into two disjoint sets.
            Return items.Where(Function(i) i.AllValuesAreZero)
        End Function

        Public Function OnlyNonZeroes(items As IEnumerable(Of HourlyComponent)) As IEnumerable(Of HourlyComponent)
            Return items.Where(Function(i) Not i.AllValuesAreZero)
        End Function

        ''' <summary>
        ''' Components with equal GroupingKey (same month and key, any room) collapse into one
        ''' summed component through Merge. The result is lazy, so each enumeration builds new
        ''' merged objects with new guids.
        ''' </summary>
        Public Function SummedGroups(items As IEnumerable(Of HourlyComponent)) As IEnumerable(Of HourlyComponent)
            Dim groups As List(Of IGrouping(Of String, HourlyComponent)) = items.GroupBy(Function(i) i.GroupingKey).ToList()
            Return items.GroupBy(Function(i) i.GroupingKey).Select(Function(g) HourlyComponent.Merge(g))
        End Function

        Public Function Tabulated(items As IEnumerable(Of HourlyComponent)) As String
            ' Power rows are converted to watts here.
            Return Tabulated(items.Select(Function(i) i.ToResultRow(Units.Power.Watt)))
        End Function

        <System.Runtime.CompilerServices.Extension>
        Public Function Tabulated(items As IEnumerable(Of HourlyComponentTableRow)) As String
            ' Rows are sorted by GroupName, and columns follow
            ' HourlyComponentTableRow.GetOrderedPropertyNames.
            Dim stringTable As New TSystem.Text.Table(Of HourlyComponentTableRow)(items.OrderBy(Function(i) i.GroupName), HourlyComponentTableRow.GetOrderedPropertyNames())
            Return stringTable.Stringify(New TSystem.Text.StringTabulationOptions() With {.JustifyAllNumbersRight = True})
        End Function

        Public Function Tabulated(items As IEnumerable(Of HourlyComponentSingleValueTableRow)) As String
            Dim stringTable As New TSystem.Text.Table(Of HourlyComponentSingleValueTableRow)(items.OrderBy(Function(i) i.GroupName))
            Return stringTable.Stringify(New TSystem.Text.StringTabulationOptions() With {.JustifyAllNumbersRight = True})
        End Function
    End Module

    <DebuggerDisplay("Month: {Month}, Key: {Key}, {Name}, ({HourlyValuesDebugStringN1})")>
    Public Class HourlyComponent
        Implements VelmeMex.DataTypes.ISerializable
        ''' <summary>
        ''' Each instance, including every result of Merge, gets a new guid.
        ''' </summary>
        Public Property guid As Guid = Guid.NewGuid Implements VelmeMex.DataTypes.ISerializable.guid
        Protected _Month As New TInteger
        ''' <summary>
        ''' Room and Flat are stored as Object and cast back only in their typed properties below.
        ''' </summary>
        Protected _Room As Object ' Room
        Protected _Flat As Object    ' VelmeMex.Heating.Elements.Flat
        Protected _Key As New TInteger
        Protected _HourlyValues As New DataTypes.TList(Of Double)

#Region "Properties"
#Region "Persistent Properties"
#Region "Internal Properties"
        ''' <summary>
        ''' Only these six keys carry a fixed unit and one decimal in ToResultRow. Any other key is
        ''' reported as a power.
        ''' </summary>
        Private Shared KeyUnits As Dictionary(Of Component.Key, String) = New Dictionary(Of Component.Key, String) From
            {
{Component.Key.OA_DBulb, "°C"},
{Component.Key.ROOM_DBulb, "°C"},
{Component.Key.OA_W, "g/kg"},
{Component.Key.ROOM_W, "g/kg"},
{Component.Key.OA_RH, "%"},
{Component.Key.ROOM_RH, "%"}
            }

#End Region
#End Region

#Region "Non-Persistent Properties"
        Public Property Room As Room
            Get
                Return DirectCast(_Room, Room)
            End Get
            Set(value As Room)
                _Room = value
            End Set
        End Property

        Public Property Flat As Elements.Flat
            Get
                Return DirectCast(_Flat, Elements.Flat)
            End Get
            Set(value As Elements.Flat)
                _Flat = value
            End Set
        End Property

        Public ReadOnly Property Month As Integer
            Get
                Return _Month.Value
            End Get
        End Property

        Public ReadOnly Property Symbol As String
            Get
                Dim symbolText As String = String.Empty
                ' TryGetValue lets a key without a symbol pass without throwing.
                Component.Symbols.TryGetValue(Key, symbolText)
                Return symbolText
            End Get
        End Property

        Public ReadOnly Property Key As Component.Key
            Get
                Return _Key.Value
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return Component.Names.Item(Me.Key)
            End Get
        End Property

        Public ReadOnly Property GroupName As String
            Get
                ' VB "/" divides as floating point and CInt rounds half to even, so the group
                ' index is rounded, not truncated: key 149 gives 1, 151 gives 2, 250 gives 2 and
                ' 350 gives 4.
                Return Component.GroupNames(CInt(CInt(Me.Key) / 100))
            End Get
        End Property
#End Region
#End Region

#Region "Methods"
#Region "Constructors And Initializers"
        Public Sub New()
            ' Parameterless constructor required for loading
        End Sub

        Public Sub New(flat As Elements.Flat, room As Room, month As Integer, key As Component.Key, hourlyValues As IEnumerable(Of Hourly24Values), Optional multiplier As Double = 1)
            ' The inputs are summed element-wise first, and the sum is then scaled by the
            ' multiplier. An empty sequence yields 24 zeros.
            Me.New(flat, room, month, key, Hourly24Values.Sum(hourlyValues.ToArray()).MultiplyWith(multiplier))
        End Sub

        Public Sub New(flat As Elements.Flat, room As Room, month As Integer, key As Component.Key, hourlyValues As Hourly24Values)
            Me.New(flat, room, month, key, CType(hourlyValues.Array, IEnumerable(Of Double)))
        End Sub

        Public Sub New(flat As Elements.Flat, room As Room, month As Integer, key As Component.Key, hourlyValues As IEnumerable(Of Double))
            ' At least one of flat or room must be given, the month must be 1 to 12 and there must
            ' be exactly 24 values. Otherwise the constructor throws ArgumentException.
            If (flat Is Nothing) AndAlso (room Is Nothing) Then Throw New ArgumentException
            If (month < 1) OrElse (month > 12) Then Throw New ArgumentException
            If hourlyValues Is Nothing OrElse Not hourlyValues.Count = 24 Then Throw New ArgumentException

            Me.Flat = flat
            Me.Room = room
            Me._Month.Value = month
            Me._Key.Value = key
            Me._HourlyValues.AddRange(hourlyValues)
        End Sub
#End Region

        Public ReadOnly Property HourlyValuesDebugStringN1 As String
            Get
                Dim separator As String = ", "
                Return String.Join(separator, Me._HourlyValues.Select(Function(h) h.ToStringInv(1)))
            End Get
        End Property

#Region "Export"
        Public Function ToResultRow(powerUnit As Units.Power) As HourlyComponentTableRow
            Dim unit As String = String.Empty
            Dim values As Double() = CType(Me._HourlyValues.ToArray(), Double())

            ' Example: ROOM_RH keeps its values with "%" and 1 decimal. A key not in KeyUnits has
            ' its values converted from watts to powerUnit and is shown with 0 decimals and the
            ' unit's description.
            Dim notFound As Boolean = KeyUnits.TryGetValue(Me.Key, unit) = False
            Dim decimals As Integer = 1
            If (notFound) Then
                decimals = 0
                unit = Units.UnitConverter.GetUnitDescription(powerUnit, False)
                values = values.Select(Function(v) Units.UnitConverter.ConvertPower(v, Units.Power.Watt, powerUnit)).ToArray()
            End If
            ToResultRow = New HourlyComponentTableRow(Me.Month, Me.Key, Me.GroupName, Me.Name, Me.Symbol, unit, values, decimals)
        End Function

        Public Function ToSingleValueResultRow() As HourlyComponentSingleValueTableRow
            Dim distinctCount As Integer = Me._HourlyValues.Distinct().Count()
            ' Values are compared exactly, with no tolerance, so 24 values that differ by any
            ' amount make this throw.
            If Not Me._HourlyValues.Distinct().Count() = 1 Then Throw New Exception("Not all values are the same")

            ' Room.Name is read without a check, so a component created with only a Flat fails
            ' here with NullReferenceException.
            Return New HourlyComponentSingleValueTableRow() With {.Room = Me.Room.Name, .Month = Me.Month, .SingleValue = Me._HourlyValues(0)}
        End Function
#End Region

        Public ReadOnly Property AllValuesAreZero As Boolean
            Get
                ' Example: a value of 5e-8 counts as zero, while 2e-7 does not.
                Return Me._HourlyValues.All(Function(v) Math.Abs(v) < 0.0000001)
            End Get
        End Property

        Public ReadOnly Property HourlyValues As Hourly24Values
            Get
                ' Each read builds a new Hourly24Values, which also rechecks that there are 24
                ' values.
                Return New Hourly24Values(Me._HourlyValues) ' the array property of Hourly24 Values contains the underlying List<double>.ToArray
            End Get
        End Property

        ''' <summary>
        ''' The result is the 1-based hour of the first value that AreEqual accepts within 0.00001,
        ''' or -1 when none matches. With Sample's values, HourOfValue(3.1) returns 3.
        ''' </summary>
        Public Function HourOfValue(value As Double) As Integer
            For i As Integer = 0 To Me.HourlyValues.Array.Length - 1
                If TSystem.Double.AreEqual(Me.HourlyValues.Array(i), value, 0.00001) Then Return i + 1
            Next
            Return -1
        End Function

        Public Shared Function Concat(ParamArray lists As IEnumerable(Of HourlyComponent)()) As IEnumerable(Of HourlyComponent)
            ' The lists are flattened in argument order into a new List, and duplicates are kept.
            Return lists.SelectMany(Of HourlyComponent)(Function(l) l).ToList()
        End Function

        Public Shared Function Merge(items As IEnumerable(Of HourlyComponent)) As HourlyComponent
            Dim groupings As IEnumerable(Of String) = items.Select(Function(i) i.GroupingKey).Distinct()
            ' All items must share one month and key. An empty input passes this check but then
            ' fails at First().
            If groupings.Count > 1 Then Throw New Exception("Can't merge different typed components")

            ' The merged component takes the first item's Room, Month and Key and has no Flat, so
            ' a first item without a Room makes the constructor throw.
            Return New HourlyComponent(Nothing, items.First().Room, items.First().Month, items.First().Key, items.Select(Function(i) i.HourlyValues), 1)
        End Function

        Public ReadOnly Property GroupingKey As String
            Get
                ' Month and key joined by a space, for example "7 " followed by the key. Room does
                ' not take part, so rooms merge together.
                Return String.Format("{0} {1}", Me.Month, Me.Key)
            End Get
        End Property

        Public ReadOnly Property MaxValue As Double
            Get
                Return Me.HourlyValues.Array.Max()
            End Get
        End Property

#End Region
    End Class

    ''' <summary>
    ''' A fixed-length set of 24 doubles, one per hour. Every constructor and MultiplyWith(Double())
    ''' enforce or produce that length.
    ''' </summary>
    Public Class Hourly24Values
        Public Array() As Double
        Public Sub New()
            ' ReDim with upper bound 23 gives 24 zeros.
            ReDim Array(23)
        End Sub
        Public Sub New(repeatingValue As Double, Optional multipliers() As Double = Nothing)
            Array = Enumerable.Repeat(repeatingValue, 24).ToArray()
            If multipliers IsNot Nothing Then
                MultiplyWith(multipliers)
            End If
        End Sub

        Public Sub New(values As IEnumerable(Of Double), Optional multipliers() As Double = Nothing)
            ' Count enumerates the input, and any length other than 24 throws ArgumentException.
            If Not values.Count = 24 Then Throw New ArgumentException
            Array = values.ToArray
            If multipliers IsNot Nothing Then
                MultiplyWith(multipliers)
            End If
        End Sub

        Public Shared Function Sum(ParamArray hourlyValues() As Hourly24Values) As Hourly24Values
            ' With no arguments this returns 24 zeros. Otherwise it folds left pairwise, so Sum(a,
            ' b, c) is (a + b) + c.
            If Not hourlyValues.Any Then Return Empty
            Return hourlyValues.Aggregate(Function(a, b) a.GetSumWith(b))
        End Function

        Public Shared ReadOnly Property Empty As Hourly24Values
            Get
                Return New Hourly24Values(0)
            End Get
        End Property


        Public Function GetSumWith(other As Hourly24Values) As Hourly24Values
            ' Values are added index by index into a new instance. The other array must have at
            ' least 24 elements.
            Return New Hourly24Values(Array.Select(Function(value, index) value + other.Array(index)).ToArray)
        End Function

        Public Sub MultiplyWith(others() As Double)
            ' Each hour is scaled by its own factor, and the array is replaced in place.
            If Not others.Length = 24 Then Throw New Exception("Invalid array")
            Array = Array.Select(Function(value, index) value * others(index)).ToArray
        End Sub

        Public Function MultiplyWith(multiplier As Double) As Hourly24Values
            ' This scales in place and returns the same instance so calls can be chained, as in
            ' the HourlyComponent constructor.
            Array = Array.Select(Function(value) value * multiplier).ToArray
            Return Me
        End Function

        Public Shared Function Sample() As Hourly24Values
            ' Yields 1.1, 2.1, ... 24.1, so each value identifies its hour.
            Return New Hourly24Values(Enumerable.Range(1, 24).Select(Function(i) i + 0.1))
        End Function

        Public ReadOnly Property AreAllOfSameValues As Boolean
            Get
                ' Hours 2 to 24 are compared exactly with hour 1, with no tolerance.
                Dim firstValue As Double = Array(0)
                For i As Integer = 1 To 23
                    If Not Array(i) = firstValue Then Return False
                Next
                Return True
            End Get
        End Property

    End Class
End Namespace
