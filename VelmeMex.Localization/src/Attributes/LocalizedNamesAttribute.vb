Imports System.Reflection
Imports VelmeMex.TSystem.Collections

Namespace Attributes
''' <summary>
''' The English and Greek names of a class, enumeration or property in one attribute, written
''' &lt;LocalizedNames("Height", "Ύψος")&gt;. Each name is kept as a
''' <see cref="LocalizedNameAttribute"/> in <see cref="Names"/>.
''' </summary>
<AttributeUsage(AttributeTargets.Class Or AttributeTargets.Enum Or AttributeTargets.Property Or AttributeTargets.Field)>
Public Class LocalizedNamesAttribute
	Inherits Attribute

	''' <summary>
	''' One entry per language; their Form is <see cref="NounForm.Undefined"/>.
	''' </summary>
	Public ReadOnly Property Names As List(Of LocalizedNameAttribute)

	Public Sub New(English As String, Greek As String)
		Names = New List(Of LocalizedNameAttribute) From {
			New LocalizedNameAttribute(English, Languages.English),
			New LocalizedNameAttribute(Greek, Languages.Greek)
		}
	End Sub

	''' <summary>
	''' The name of the type in the language (a name like "Greek" or a code like "en") and form, as
	''' <see cref="Util.GetName"/> finds it; where none has that form, the name given without a form
	''' (Undefined). String.Empty when the type has no name for the language.
	''' </summary>
	Public Shared Function GetTypeName(type As Type, language As String, Optional form As NounForm = NounForm.Undefined) As String
		Dim name As String = Util.GetName(type, language, form)
		If name = String.Empty AndAlso form <> NounForm.Undefined Then
			name = Util.GetName(type, language, NounForm.Undefined)
		End If
		Return name
	End Function

	''' <summary>
	''' Finds all properties that are decorated with <see cref="LocalizedNamesAttribute"/> and
	''' have a name for the specified <paramref name="language"/>; the keys are keyPrefix plus the
	''' property name.
	''' </summary>
	Public Shared Function CollectAllFromThePropertiesOf(obj As Object, language As String, Optional keyPrefix As String = "") As Dictionary(Of String, String)
		Dim res As New Dictionary(Of String, String)
		For Each pInfo As PropertyInfo In obj.GetType.GetProperties
			Dim namesAttr = pInfo.GetAttribute(Of LocalizedNamesAttribute)()
			If namesAttr Is Nothing Then Continue For
			Dim t As LocalizedNameAttribute = namesAttr.Names.FirstOrDefault(Function(n) n.Language.Is(language))
			If t Is Nothing Then Continue For
			res.AddOrUpdate(keyPrefix & pInfo.Name, t.Value)
		Next
		Return res
	End Function
End Class
End Namespace
