''' <summary>
''' Class used to implement primitive types with validation and ranges.
''' </summary>
Public Class TDouble
    Implements ISerializableType, IHasSchemaInfo

    Private _Value As Double

    ''' <summary>
    ''' Infinities clamp to the schema bounds. NaN becomes 0 pulled into Min..Max: with Min 5
    ''' and Max 10 it gives 5, and with Min -10 and Max -2 it gives -2.
    ''' </summary>
    Public Property Value As Double
        Get
            Return _Value
        End Get
        Set(value As Double)
            Select Case True
                Case Double.IsNegativeInfinity(value)
                    ' Decimal bounds widen to Double, so the default Decimal.MinValue lands
                    ' near -7.9E28 rather than at Double's limits.
                    _Value = SchemaInfo.Min
                Case Double.IsPositiveInfinity(value)
                    _Value = SchemaInfo.Max
                Case Double.IsNaN(value)
                    _Value = Math.Min(Math.Max(0, SchemaInfo.Min), SchemaInfo.Max)
                Case Else
                    _Value = value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Min, Max and Increment are Object but are converted to Decimal when passed on, so a
    ''' Double outside Decimal's range throws OverflowException.
    ''' </summary>
    Public Sub New(Optional value As Double = 0,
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
                   Optional DisplayZeroValues As Boolean = False,
                   Optional ResourceFile As String = "",
                   Optional CanBeNull As Boolean = False,
                   Optional IsLibraryFieldLater As Boolean = False)

        Me.Serialize = serialize
        Me.CanBeNull = CanBeNull
        Me.IsLibraryFieldLater = IsLibraryFieldLater

        ' Create the schema Info portion
        Me.SchemaInfo = SchemaInfo.GetSchemaInfo(value, symbol, Format, Min, Max, Increment, OldFieldName, Comments, , Category, PropertyType, DisplayZeroValues, ResourceFile)
        Me.Value = value

    End Sub

    Public Property Serialize As Boolean Implements ISerializableType.Serialize

    ''' <summary>
    ''' True for a value that is kept with the element now and is to come from a library later.
    ''' </summary>
    Public ReadOnly Property IsLibraryFieldLater As Boolean

    Public Property SerializedValue As Object Implements ISerializableType.SerializedValue
        Get
            Return Value
        End Get
        Set(value As Object)
            ' CDbl accepts numbers and numeric strings, and Nothing gives 0. The result then
            ' passes through the setter's clamping.
            If CanBeNull AndAlso TInteger.IsNullValue(value) Then Return
            Me.Value = CDbl(value)
        End Set
    End Property

    ''' <summary>
    ''' A stored value that is empty (Nothing, DBNull or blank text) leaves Value as it is,
    ''' rather than reading as 0.
    ''' </summary>
    Public Property CanBeNull As Boolean

    Public Property SchemaInfo As SchemaInfo Implements IHasSchemaInfo.SchemaInfo

End Class
