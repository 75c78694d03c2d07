''' <summary>
''' Class used to implement primitive types with validation and ranges.
''' </summary>
Public Class TString
    Implements ISerializableType, IHasSchemaInfo

    Public Property Value As String = ""

    Public Sub New(Optional value As String = "",
                   Optional serialize As Boolean = True,
                   Optional OldFieldName As String = "",
                   Optional Comments As String = "",
                   Optional Category As String = "",
                   Optional PropertyType As SchemaInfo.PropType = SchemaInfo.PropType.Text,
                   Optional ResourceFile As String = "")

        Me.Value = value
        Me.Serialize = serialize

        ' The initial text is the schema default. TString("a") and TString("b") with the same
        ' other arguments hold two SchemaInfo instances, while equal starting texts share one.
        Me.SchemaInfo = SchemaInfo.GetSchemaInfo(value, , , , , , OldFieldName, Comments, , Category, PropertyType, True, ResourceFile)

    End Sub

    Public Property Serialize As Boolean Implements ISerializableType.Serialize

    Public Property SerializedValue As Object Implements ISerializableType.SerializedValue
        Get
            Return Value
        End Get
        Set(value As Object)
            Me.Value = value.ToString
        End Set
    End Property

    ''' <summary>
    ''' Returns the text itself, so a TString in a concatenation shows its value.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Value
    End Function

    Public Property SchemaInfo As SchemaInfo Implements IHasSchemaInfo.SchemaInfo

End Class
