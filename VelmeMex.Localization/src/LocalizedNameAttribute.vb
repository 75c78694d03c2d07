Imports System.Reflection
Imports VelmeMex.TSystem.Collections

''' <summary>
''' Any ordinary noun can be used also as a verb, an adjective, or an adverb. 
''' This <see cref="NounForm"/> specifies the usage of the associated ordinary noun.
''' </summary>
Public Enum NounForm
    ''' <summary>
    ''' The singular form.
    ''' </summary>
    Singular

    ''' <summary>
    ''' The plural form.
    ''' </summary>
    Plural

    ''' <summary>
    ''' We need the language to decide about the usage.
    ''' </summary>
    Undefined
End Enum

Namespace Attributes
''' <summary>
''' Provides localized values for human-readable names.
''' This attribute applies to classes and enumerations, if there is a need
''' to provide any alternative names.
''' </summary>
<AttributeUsage(AttributeTargets.Class Or AttributeTargets.Enum, AllowMultiple:=True)>
Public Class LocalizedNameAttribute
    Inherits TiDescriptionAttribute

    ''' <summary>
    ''' The <see cref="Languages"/> for which this style (definite/indefinite article, gender, and number)
    ''' applies.
    ''' </summary>
    ''' <returns>The <see cref="Languages"/> for which this style applies.</returns>
    Public Property Language As Languages

    ''' <summary>
    ''' The form (singular/plural) that is expressed by this name.
    ''' </summary>
    ''' <returns>The <see cref="NounForm"/> whose value is the form
    ''' (singular or plural) of the ordinary noun that is expressed by
    ''' the Name. The default value is <see cref="NounForm.Undefined"/> in which
    ''' case it is up to the language to decide about the usage.
    ''' </returns>
    Public Property Form As NounForm = NounForm.Undefined

    ''' <summary>
    ''' Parameterless constructor.
    ''' </summary>
    ''' <remarks>Needed for serialization.</remarks>
	Public Sub New()
		MyBase.New()
	End Sub

    ''' <summary>
    ''' Constructor with specific values for the 
    ''' <see cref="Value"/>,
    ''' and <see cref="Form"/> properties.
    ''' </summary>
    ''' <param name="Language">
    ''' The language for which this Name makes sense.
    ''' </param>
    ''' <param name="Value">
    ''' The name.
    ''' </param>
    ''' <param name="Form">
    ''' The desired form.
    ''' </param>
    Public Sub New(Value As String, Language As Languages, Optional Form As NounForm = NounForm.Undefined)
        ' Value comes before Language here, the reverse of LocalizedDescriptionAttribute's
        ' constructor. Form defaults to Undefined, which is not NounForm's zero value (Singular).
        MyBase.New(Value)
        Me.Language = Language
        Me.Form = Form
    End Sub

    ''' <summary>
    ''' Constructor for the default language (English).
    ''' </summary>
    ''' <param name="Value">
    ''' The desired name.
    ''' </param>
    Public Sub New(Value As String, Optional form As NounForm = NounForm.Undefined)
        ' A name given without a language counts as English.
        Me.New(Value, Languages.English, form)
    End Sub

    ''' <summary>
    ''' Finds all properties that are decorated with <see cref="LocalizedNameAttribute"/> and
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
        ' The language text is converted to Languages before the search.
        Return CollectAllFromThePropertiesOf(obj, language:=ToEnum(Of Languages)(language), keyPrefix:=keyPrefix)
    End Function

    ''' <summary>
    ''' Finds all properties that are decorated with <see cref="LocalizedNameAttribute"/> and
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
        Dim res = New Dictionary(Of String, String)

        For Each pInfo As PropertyInfo In obj.GetType.GetProperties 
            Dim name As String = pInfo.Name
            Dim nameWithPrefix As String = keyPrefix & name

            ' A single attribute matching the language takes precedence over
            ' LocalizedNamesAttribute. Form is ignored, so the first entry for the language is
            ' used whatever its form.
            Dim nameAttr = pInfo.GetAttribute(Of LocalizedNameAttribute)(Function(a) a.Language = language)
            Dim namesAttr = pInfo.GetAttribute(Of LocalizedNamesAttribute)()

            Dim t As LocalizedNameAttribute
            If nameAttr IsNot Nothing Then
                t = nameAttr

            ElseIf namesAttr IsNot Nothing Then
                t = namesAttr.Names.FirstOrDefault(Function(n) n.Language = language)

            Else
                Continue For

            End If

            ' A property whose LocalizedNamesAttribute lacks this language is left out.
            If t Is Nothing Then Continue For

            ' Keys are keyPrefix plus the property name, e.g. "Name_Width".
            res.AddOrUpdate(nameWithPrefix, t.Value)
        Next

        Return res
    End Function
End Class
End Namespace
