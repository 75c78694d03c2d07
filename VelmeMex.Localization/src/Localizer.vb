' Loads a ResourceManager for a base name and language from the assembly that constructs it,
' formats strings from it and copies them onto Windows Forms controls by control name. Templates
' containing "@" are filled positionally, one "@" per value; others go through String.Format, and
' a format failure returns the template with a marker suffix.
Imports System.Reflection
Imports System.Resources
Imports System.Windows.Forms

Public Class Localizer

    Private resourceManager As ResourceManager

    Public Sub New(language As String, resourceBaseName As String)
        ' Must stay in the constructor: GetCallingAssembly reports the caller of New, where the
        ' resources are expected.
        Dim callingAssembly = Assembly.GetCallingAssembly
        resourceManager = EmbeddedResources.GetResourceManager(callingAssembly, resourceBaseName, language)
    End Sub

    Public Function GetString(key As String, ParamArray values() As String) As String
        Return Format(resourceManager.GetString(key), values)
    End Function

    Private Function Format(template As String, ParamArray values() As String) As String
        If template Is Nothing Then Return Nothing
        If template.Contains("@") Then Return CustomFormat(template, values)
        Try
            Return String.Format(template, values)
        Catch ex As Exception
        End Try
        Return template & " -- wrong string format --"
    End Function

    Private Function CustomFormat(template As String, ParamArray values() As String) As String
        For Each s In values
            ' Each value replaces the leftmost remaining "@", e.g. "@ of @" with "3", "5" gives "3
            ' of 5". Surplus values are dropped, and surplus "@" stay in the text.
            template = ReplaceFirst(template, "@", s)
        Next
        Return template
    End Function

    Private Shared Function ReplaceFirst(text As String, search As String, replace As String) As String
        Dim pos As Integer = text.IndexOf(search)
        If pos < 0 Then
            Return text
        End If
        Return text.Substring(0, pos) & replace & text.Substring(pos + search.Length)
    End Function

    Public Sub Localize(ParamArray controls As Control())
        For Each c In controls
            ' A control whose name has no resource entry gets Nothing back and keeps its current
            ' text.
            Dim text = GetString(c.Name)
            If text IsNot Nothing Then c.Text = text
        Next
    End Sub

End Class
