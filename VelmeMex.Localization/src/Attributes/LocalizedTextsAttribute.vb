Namespace Attributes
''' <summary>
''' One text in one language, as <see cref="LocalizedTextsAttribute"/> holds it.
''' </summary>
Public Class LocalizedText
	Public Property Language As Languages
	Public Property Value As String

	Public Sub New(language As Languages, value As String)
		Me.Language = language
		Me.Value = value
	End Sub
End Class

''' <summary>
''' The English and Greek texts of an enumeration member (or any other member), written
''' &lt;LocalizedTexts("Appearance", "Εμφάνιση")&gt;.
''' </summary>
<AttributeUsage(AttributeTargets.All)>
Public Class LocalizedTextsAttribute
	Inherits Attribute

	Public ReadOnly Property Texts As List(Of LocalizedText)

	Public Sub New(English As String, Greek As String)
		Texts = New List(Of LocalizedText) From {
			New LocalizedText(Languages.English, English),
			New LocalizedText(Languages.Greek, Greek)
		}
	End Sub

	''' <summary>
	''' The text of the enumeration value in the language (a name like "Greek" or a code like
	''' "el"); English where the language has none, and the member's name where the member has no
	''' LocalizedTexts.
	''' </summary>
	Public Shared Function GetEnumText(Of T As Structure)(value As T, language As String) As String
		Dim e As [Enum] = CType(CObj(value), [Enum])
		Dim attr As LocalizedTextsAttribute = Nothing
		If [Enum].IsDefined(GetType(T), value) Then
			attr = TSystem.Attribute.GetAttribute(Of LocalizedTextsAttribute)(e)
		End If
		If attr Is Nothing Then Return value.ToString()
		Dim text As LocalizedText = If(attr.Texts.FirstOrDefault(Function(x) x.Language.Is(language)),
									   attr.Texts.FirstOrDefault(Function(x) x.Language = Languages.English))
		Return If(text Is Nothing, value.ToString(), text.Value)
	End Function
End Class
End Namespace
