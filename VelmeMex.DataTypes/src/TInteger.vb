''' <summary>
''' Class used to implement primitive types with validation and ranges.
''' </summary>
Public Class TInteger
    Implements ISerializableType, IHasSchemaInfo

    ''' <summary>
    ''' There is no range check here, so Value may lie outside the schema's Min..Max.
    ''' </summary>
    Public Property Value As Integer = 0

    ''' <summary>
    ''' DisplayZeroValues is always True for integers, because no parameter sets it.
    ''' </summary>
    Public Sub New(Optional value As Integer = 0,
                   Optional symbol As String = "",
                   Optional Format As String = "",
                   Optional Min As Object = Decimal.MinValue,
                   Optional Max As Object = Decimal.MaxValue,
                   Optional Increment As Object = 1,
                   Optional OldFieldName As String = "",
                   Optional Comments As String = "",
                   Optional serialize As Boolean = True,
                   Optional Category As String = "",
                   Optional PropertyType As SchemaInfo.PropType = SchemaInfo.PropType.NumericUpDown,
                   Optional ResourceFile As String = "",
                   Optional IsReadOnly As Boolean = False,
                   Optional CanBeNull As Boolean = False,
                   Optional eAccess As eAccess = eAccess.Public)


        Me.Value = value
        Me.Serialize = serialize
        Me.CanBeNull = CanBeNull
        ' An internal value is the program's own: its schema is of the Internal kind.
        If eAccess = DataTypes.eAccess.Internal Then PropertyType = SchemaInfo.PropType.Internal


        ' Create the schema Info portion
        Me.SchemaInfo = SchemaInfo.GetSchemaInfo(value, symbol, Format, Min, Max, Increment, OldFieldName, Comments, , Category, PropertyType, True, ResourceFile, IsReadOnly)

    End Sub

    ''' <summary>
    ''' A whole number shown in format and edited in editFormat. With autoRange the range is the
    ''' Integer's own; without it, minValue to maxValue, where a maxValue of Nothing sets no upper
    ''' limit.
    ''' </summary>
    Public Sub New(defaultValue As Integer,
                   autoRange As Boolean,
                   Optional format As String = "",
                   Optional editFormat As String = "",
                   Optional minValue As Object = Decimal.MinValue,
                   Optional maxValue As Object = Nothing,
                   Optional [step] As Object = 1)

        Me.Value = defaultValue
        Me.Serialize = True
        If autoRange Then
            minValue = Integer.MinValue
            maxValue = Integer.MaxValue
        End If
        If maxValue Is Nothing Then maxValue = Decimal.MaxValue

        Me.SchemaInfo = SchemaInfo.GetSchemaInfo(defaultValue, "", format, minValue, maxValue, [step], , , , , SchemaInfo.PropType.NumericUpDown, True, , , editFormat)

    End Sub

    Public Property Serialize As Boolean Implements ISerializableType.Serialize

    Public Property SerializedValue As Object Implements ISerializableType.SerializedValue
        Get
            Return Value
        End Get
        Set(value As Object)
            ' CInt rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4. It throws
            ' OverflowException outside the Integer range.
            If CanBeNull AndAlso IsNullValue(value) Then Return
            Me.Value = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' A stored value that is empty (Nothing, DBNull or blank text) leaves Value as it is,
    ''' rather than failing to convert.
    ''' </summary>
    Public Property CanBeNull As Boolean

    Friend Shared Function IsNullValue(value As Object) As Boolean
        Return value Is Nothing OrElse value Is DBNull.Value OrElse (TypeOf value Is String AndAlso String.IsNullOrWhiteSpace(CStr(value)))
    End Function

    Public Property SchemaInfo As SchemaInfo Implements IHasSchemaInfo.SchemaInfo

End Class
