Imports System.Reflection
Imports System.Runtime.CompilerServices

''' <summary>
''' Helpers the localization attributes use: comparing a Languages value with a language text,
''' reading one attribute of a property, and filling result dictionaries.
''' </summary>
Public Module LanguagesExtensions

    ''' <summary>
    ''' True when the text names this language, by its name ("Greek", "english") or by its code
    ''' ("el", "en"), ignoring case.
    ''' </summary>
    <Extension>
    Public Function [Is](language As Languages, name As String) As Boolean
        If String.IsNullOrEmpty(name) Then Return False
        If String.Equals(language.ToString(), name, StringComparison.OrdinalIgnoreCase) Then Return True
        Dim code As String = Base.LanguagePrefix(language)
        Return code <> "" AndAlso String.Equals(code, name, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The first attribute of type T on the property that passes the filter (any, without one),
    ''' or Nothing.
    ''' </summary>
    <Extension>
    Friend Function GetAttribute(Of T As Attribute)(pInfo As PropertyInfo, Optional filter As Func(Of T, Boolean) = Nothing) As T
        Return pInfo.GetCustomAttributes(GetType(T), True).OfType(Of T)().FirstOrDefault(Function(a) filter Is Nothing OrElse filter(a))
    End Function

    ''' <summary>
    ''' Sets the key's value, adding the key when it is not there yet.
    ''' </summary>
    <Extension>
    Friend Sub AddOrUpdate(Of TKey, TValue)(d As Dictionary(Of TKey, TValue), key As TKey, value As TValue)
        d(key) = value
    End Sub

End Module
