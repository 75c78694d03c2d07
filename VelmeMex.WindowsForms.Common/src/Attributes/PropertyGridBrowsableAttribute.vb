' Defines an attribute that carries a display name and a description in both Greek and English,
' each held in a read-only field that only the constructor assigns.
Namespace Attributes
Public Class PropertyGridBrowsableAttribute

    Inherits Attribute

    Public ReadOnly NameGreek, DescriptionGreek, NameEnglish, DescriptionEnglish As String

    Sub New(nameGreek As String, descriptionGreek As String, nameEnglish As String, descriptionEnglish As String)

        Me.NameGreek = nameGreek
        Me.DescriptionGreek = descriptionGreek
        Me.NameEnglish = nameEnglish
        Me.DescriptionEnglish = descriptionEnglish

    End Sub

    Public Shared Function GetAllFrom(obj As Object, language As String) As Dictionary(Of String, String)

        Return Nothing
    End Function


End Class
End Namespace
