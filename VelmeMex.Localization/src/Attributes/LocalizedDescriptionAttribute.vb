Imports System.ComponentModel
Imports System.Reflection
Imports VelmeMex.TSystem.Collections

Namespace Attributes
''' <summary>
''' Localized description attribute.
'''  </summary>
<AttributeUsage(AttributeTargets.Class Or AttributeTargets.Property)>
Public Class LocalizedDescriptionAttribute
	Inherits TiDescriptionAttribute

	''' <summary>
	''' Without AllowMultiple only one of these fits on a class or property, so a single target gets
	''' one language this way; more languages go through LocalizedDescriptionsAttribute.
	''' </summary>
	Public Property Language As Languages

	''' <summary>
	''' Parameterless constructor.
	''' </summary>
	''' <remarks>Needed for serialization.</remarks>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Constructor with specific values for the Language and the Text properties.
	''' </summary>
	''' <param name="language">The language of the Description.</param>
	''' <param name="Text">The Description.</param>
	Public Sub New(language As Languages, Text As String)
		' The argument order is language first, then text, which is the reverse of
		' LocalizedNameAttribute's constructor.
		MyBase.New(Text)
		Me.Language = language
	End Sub

	''' <summary>
	''' Constructor with default (English) language.
	''' </summary>
	''' <param name="Text">The Description.</param>
	Public Sub New(Text As String)
		' A description given without a language counts as English.
		Me.New(Languages.English, Text)
	End Sub

	''' <summary>
	''' Finds all properties that are decorated with <see cref="LocalizedDescriptionAttribute"/> and
	''' for the specified <paramref name="language"/>. 
	''' </summary>
	''' <param name="language">The desired language string representation.</param>
	''' <param name="keyPrefix">
	''' If specified, will be used as a prefix of the keys in
	''' the returned <see cref="Dictionary(Of String, String)"/>.
	''' </param>
	''' <returns>
	''' The desired localized representations, with keys the names of the properties.
	''' </returns>
	Public Overloads Shared Function CollectAllFromThePropertiesOf(obj As Object, language As String, Optional keyPrefix As String = "") As Dictionary(Of String, String)
		Return CollectAllFromThePropertiesOf(obj, language:=ToEnum(Of Languages)(language), keyPrefix:=keyPrefix)
	End Function

	''' <summary>
	''' Finds all properties that are decorated with <see cref="LocalizedDescriptionAttribute"/> and
	''' for the specified <paramref name="language"/>. 
	''' </summary>
	''' <param name="language">The desired language.</param>
	''' <param name="keyPrefix">
	''' If specified, will be used as a prefix of the keys in
	''' the returned <see cref="Dictionary(Of String, String)"/>.
	''' </param>
	''' <returns>
	''' The desired localized representations, with keys the names of the properties.
	''' </returns>
	Public Overloads Shared Function CollectAllFromThePropertiesOf(obj As Object, language As Languages, Optional keyPrefix As String = "") As Dictionary(Of String, String)
		Dim res As New Dictionary(Of String, String)

		For Each pInfo As PropertyInfo In obj.GetType.GetProperties 
			Dim name As String = pInfo.Name
			Dim nameWithPrefix As String = keyPrefix & name

			' A property with a name attribute for this language, or with any
			' LocalizedNamesAttribute (whatever languages it holds), gets no description here.
			Dim nameAttr = pInfo.GetAttribute(Of LocalizedNameAttribute)(Function(a) a.Language = language)
			Dim namesAttr = pInfo.GetAttribute(Of LocalizedNamesAttribute)()

			If nameAttr IsNot Nothing OrElse namesAttr IsNot Nothing Then
				Continue For
			End If

			Dim description = pInfo.GetAttribute(Of LocalizedDescriptionAttribute)(
														Function(a) a.Language = language)
			Dim descriptions = pInfo.GetAttribute(Of LocalizedDescriptionsAttribute)()
			 
			If description Is Nothing AndAlso descriptions Is Nothing Then
				Continue For
			End If

			' When both kinds are present, the plural attribute wins. If it has no entry for the
			' language, a matching single LocalizedDescriptionAttribute is dropped too.
			If descriptions IsNot Nothing Then
				description = descriptions.Descriptions.FirstOrDefault(Function(d) d.Language = language)
			End If
			If description Is Nothing Then
				Continue For
			End If

			' Keys are keyPrefix plus the property name, e.g. "Desc_" and "Width" give
			' "Desc_Width".
			res.AddOrUpdate(nameWithPrefix, description.Value)
		Next

		Return res
	End Function
End Class
End Namespace
