' Attribute that records a category key, either as a plain string with an optional label or as the
' name of a PropertyCategory value.
Namespace Attributes

    Public Class PropertyCategoryAttribute
        Inherits Attribute

        Public ReadOnly Key As String
        Public ReadOnly Label As String

        Public Sub New(categoryKey As String, Optional label As String = "")
            Key = categoryKey
            Me.Label = label
        End Sub

        ''' <summary>
        ''' Label is left Nothing here, while the string constructor defaults it to an empty string.
        ''' </summary>
        Public Sub New(tc As PropertyCategory)
            Key = tc.ToString
        End Sub

    End Class

End Namespace
