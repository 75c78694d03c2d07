''' <summary>
''' Class used to implement primitive types with validation and ranges.
''' </summary>
Public Class TBoolean
    Implements ISerializableType, IHasSchemaInfo

    Public Property Value As Boolean = False

    Public Sub New(Optional value As Boolean = False,
                   Optional serialize As Boolean = True,
                   Optional OldFieldName As String = "",
                   Optional Comments As String = "",
                   Optional Category As String = "",
                   Optional PropertyType As SchemaInfo.PropType = SchemaInfo.PropType.BooleanCombo,
                   Optional Format As String = "YesNo",
                   Optional ResourceFile As String = "",
                   Optional AllowDBNull As Boolean = False,
                   Optional showInProperties As Boolean = False)
        Me.Value = value
        Me.Serialize = serialize
        Me.AllowDBNull = AllowDBNull
        Me.ShowInProperties = showInProperties

        ' The range is fixed at 0 to 1 with step 1, one step per state. The Boolean becomes
        ' the schema default, so True and False wrappers get separate cached schemas.
        Me.SchemaInfo = SchemaInfo.GetSchemaInfo(value, "", Format, 0, 1, 1, OldFieldName, Comments, , Category, PropertyType, True, ResourceFile)

    End Sub

    Public Property Serialize As Boolean Implements ISerializableType.Serialize

    ''' <summary>
    ''' True for a flag the user sets among the element's properties (the snap settings' flags).
    ''' </summary>
    Public ReadOnly Property ShowInProperties As Boolean

    Public Property SerializedValue As Object Implements ISerializableType.SerializedValue
        Get
            Return Value
        End Get
        Set(value As Object)
            ' CBool takes "True" or "False" text or a number, where any nonzero number is
            ' True. Nothing gives False.
            If AllowDBNull AndAlso TInteger.IsNullValue(value) Then Return
            Me.Value = CBool(value)
        End Set
    End Property

    ''' <summary>
    ''' A stored value that is empty (Nothing, DBNull or blank text) leaves Value as it is,
    ''' rather than failing to convert.
    ''' </summary>
    Public Property AllowDBNull As Boolean

    Public Property SchemaInfo As SchemaInfo Implements IHasSchemaInfo.SchemaInfo

End Class
