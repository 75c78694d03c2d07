' Functions that fetch a type's localized name through LocalizedNamesAttribute.GetTypeName, fixing
' the noun form to plural or singular, with the English variant fixing the language code to "en".
Imports VelmeMex.Localization.Attributes

Public Module LocalizationExtensions

    Public Function GetTypeNameEnglishPlural(type As Type) As String
        Return LocalizedNamesAttribute.GetTypeName(type, "en", NounForm.Plural)
    End Function

    Public Function GetTypeNamePlural(type As Type, language As String) As String
        Return LocalizedNamesAttribute.GetTypeName(type, language, NounForm.Plural)
    End Function

    Public Function GetTypeNameSingular(type As Type, language As String) As String
        Return LocalizedNamesAttribute.GetTypeName(type, language, NounForm.Singular)
    End Function


End Module
