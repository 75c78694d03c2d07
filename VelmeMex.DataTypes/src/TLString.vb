''' <summary>
''' Class used to implement a string value tagged with its language.
''' </summary>
<DebuggerDisplay("{Language}: {Value}")>
Public Class TLString
    Implements ISerializableType

    Public Property Language As String = ""

    Public Property Value As String = ""

    Public Property Serialize As Boolean = True Implements ISerializableType.Serialize

    Public Sub New()
    End Sub

    Public Sub New(language As String, value As String)
        Me.Language = language
        Me.Value = value
    End Sub

    ''' <summary>
    ''' Shorthand for a TLString whose Language is "Greek".
    ''' </summary>
    Public Shared Function NewGreek(value As String) As TLString
        Return New TLString("Greek", value)
    End Function

    ''' <summary>
    ''' Only Value goes through SerializedValue, so setting it keeps the current Language, which
    ''' stays "" after the parameterless constructor.
    ''' </summary>
    Public Property SerializedValue As Object Implements ISerializableType.SerializedValue
        Get
            Return Value
        End Get
        Set(value As Object)
            Me.Value = value.ToString
        End Set
    End Property

End Class
