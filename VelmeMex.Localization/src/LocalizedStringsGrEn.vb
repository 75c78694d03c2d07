''' <summary>
''' Holds key, English and Greek triples and picks Greek when the language given at construction is
''' "el" or "greek" in any case, otherwise English. Add ignores a repeated key and keeps the first
''' text, but the three-argument AddGet appends without checking, so Get, which takes the first
''' match, still returns the earlier entry. Get formats through String.Format, so literal braces
''' must be doubled; an unknown key gives "&lt;key&gt; not found".
''' </summary>
Public Class LocalizedStringsGrEn

    Private currentLanguage As String
    Private strings As New List(Of StringResourceGrEn)

    Public Sub New(language As String)
        Me.currentLanguage = language
    End Sub

    Public Sub Add(keyAndEnglishString As String, greek As String)
        Add(keyAndEnglishString, keyAndEnglishString, greek)
    End Sub

    Public Sub Add(key As String, english As String, greek As String)
        If strings.Any(Function(s) s.Key = key) Then Exit Sub
        strings.Add(New StringResourceGrEn With {.Key = key, .Greek = greek, .English = english})
    End Sub

    Public Function AddGet(keyAndEnglishString As String, greek As String) As String
        Add(keyAndEnglishString, keyAndEnglishString, greek)
        Return [Get](keyAndEnglishString)
    End Function

    Public Function AddGet(key As String, english As String, greek As String) As String
        strings.Add(New StringResourceGrEn With {.Key = key, .Greek = greek, .English = english})
        Return [Get](key)
    End Function

    Public Function [Get](key As String, ParamArray values() As Object) As String
        Dim l = strings.FirstOrDefault(Function(r) r.Key = key)
        If key Is Nothing Then Return "No localized string found with key " & key
        If l Is Nothing Then Return key & " not found"
        Dim m = l.English
        If currentLanguage.ToLowerInvariant = "el" OrElse currentLanguage.ToLowerInvariant = "greek" Then
            m = l.Greek
        End If
        Return String.Format(m, values)
    End Function

End Class
