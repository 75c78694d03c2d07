Imports VelmeMex.Localization.Attributes
Imports VelmeMex.TSystem.Collections

Public Class Util
	''' <summary>
	''' A direct LocalizedNameAttribute for the language and form wins over an entry inside
	''' LocalizedNamesAttribute. Form must match exactly, so Undefined does not match Singular.
	''' Returns String.Empty when nothing matches.
	''' </summary>
	Public Shared Function GetName(type As Type, language As String, form As NounForm) As String
		Dim nameAttr As LocalizedNameAttribute =
			Attribute.GetCustomAttributes(type).OfType(Of LocalizedNameAttribute)().FirstOrDefault(
				Function(b) b.Language.Is(language) And b.Form = form)
		If nameAttr IsNot Nothing Then Return nameAttr.Value

		Dim namesAttr As LocalizedNamesAttribute =
			Attribute.GetCustomAttributes(type).OfType(Of LocalizedNamesAttribute)().FirstOrDefault()
		If namesAttr IsNot Nothing Then
			Dim e As LocalizedNameAttribute = (From n As LocalizedNameAttribute In namesAttr.Names Where n.Language.Is(language) AndAlso n.Form = form).FirstOrDefault
			If e IsNot Nothing Then Return e.Value
		End If

		Return String.Empty
	End Function

    ''' <summary>
    ''' Collects any <see cref="LocalizedNameAttribute"/>, <see cref="LocalizedNamesAttribute"/>, 
    ''' <see cref="LocalizedDescriptionAttribute"/>, and <see cref="LocalizedDescriptionsAttribute"/>
    ''' attributes from the properties of the given object for the supplied language
    ''' and prefixes the keys of the result dictionary.
    ''' This dictionary is then merged to a supplied, optional dictionary and returned.
    ''' </summary>
    ''' <param name="language">The language that we want the resources for.</param>
    ''' <param name="obj">The object whose properties are examined.</param>
    ''' <param name="extraResources">A dictionary that needs to be merged in the returned one.
    ''' If <code>Nothing</code> or not supplied this parameter is ignored.</param>
    ''' <returns>A <code>Dictionary(Of String, String)</code> where the keys are the names of the
    ''' properties and the values are the names, or descriptions found on the attributes for the
    ''' specified language.</returns>
    Public Shared Function GetResourcesWithPrefixedKeysForPropertyGrid(
		obj As Object,
		language As String,
		Optional extraResources As Dictionary(Of String, String) = Nothing) As Dictionary(Of String, String)

		' The "Name_" and "Desc_" prefixes keep names and descriptions of the same property under
		' different keys. A property with any localized name for this language gets no description
		' entry, because the description collector skips it.
		Dim res_name As Dictionary(Of String, String) = LocalizedNameAttribute.CollectAllFromThePropertiesOf(obj, language, "Name_")
		Dim res_names As Dictionary(Of String, String) = LocalizedNamesAttribute.CollectAllFromThePropertiesOf(obj, language, "Name_")
		Dim res_desc As Dictionary(Of String, String) = LocalizedDescriptionAttribute.CollectAllFromThePropertiesOf(obj, language, "Desc_")
		Dim res_descs As Dictionary(Of String, String) = LocalizedDescriptionsAttribute.CollectAllFromThePropertiesOf(obj, language, "Desc_")

		Return Utils.MergeDictionaries(Of String, String)(
			{res_name, res_names, res_desc, res_descs, extraResources}
		)
	End Function
End Class
