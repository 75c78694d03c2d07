Imports System.Reflection
Imports VelmeMex.TSystem.Collections

Namespace Attributes
''' <summary>
''' The English and Greek descriptions of a property in one attribute, written
''' &lt;LocalizedDescriptions("The number of faces.", "Το πλήθος των πλευρών.")&gt;. An empty text
''' means there is no description in that language.
''' </summary>
<AttributeUsage(AttributeTargets.Class Or AttributeTargets.Property)>
Public Class LocalizedDescriptionsAttribute
	Inherits Attribute

	''' <summary>
	''' One entry per language that has a text.
	''' </summary>
	Public ReadOnly Property Descriptions As List(Of LocalizedDescriptionAttribute)

	Public Sub New(English As String, Greek As String)
		Descriptions = New List(Of LocalizedDescriptionAttribute)
		If Not String.IsNullOrEmpty(English) Then Descriptions.Add(New LocalizedDescriptionAttribute(Languages.English, English))
		If Not String.IsNullOrEmpty(Greek) Then Descriptions.Add(New LocalizedDescriptionAttribute(Languages.Greek, Greek))
	End Sub

	''' <summary>
	''' Finds all properties that are decorated with <see cref="LocalizedDescriptionsAttribute"/>
	''' and have a description for the specified <paramref name="language"/>. As with
	''' <see cref="LocalizedDescriptionAttribute"/>, a property that has a localized name gets no
	''' description here.
	''' </summary>
	Public Shared Function CollectAllFromThePropertiesOf(obj As Object, language As String, Optional keyPrefix As String = "") As Dictionary(Of String, String)
		Dim res As New Dictionary(Of String, String)
		For Each pInfo As PropertyInfo In obj.GetType.GetProperties
			If pInfo.GetAttribute(Of LocalizedNameAttribute)() IsNot Nothing OrElse
			   pInfo.GetAttribute(Of LocalizedNamesAttribute)() IsNot Nothing Then Continue For
			Dim descriptions = pInfo.GetAttribute(Of LocalizedDescriptionsAttribute)()
			If descriptions Is Nothing Then Continue For
			Dim d As LocalizedDescriptionAttribute = descriptions.Descriptions.FirstOrDefault(Function(x) x.Language.Is(language))
			If d Is Nothing Then Continue For
			res.AddOrUpdate(keyPrefix & pInfo.Name, d.Value)
		Next
		Return res
	End Function
End Class
End Namespace
