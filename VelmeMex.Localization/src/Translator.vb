' Translates text through the Google Translate v2 REST endpoint. Translate splits long text into
' period-ended pieces and sends each through tTranslate. tTranslate maps language names to codes
' via LangCodes, makes one GET request, and takes translatedText out of the raw JSON. It then
' rewrites escaped markup. ObjectPropertiesTranslate fills an object's language-suffixed
' properties from its English one, and the two events bracket each request.
Imports System.IO
Imports System.Net
Imports VelmeMex.StringFunctions
Imports VelmeMex.TSystem
Imports System.Reflection
Imports System.Text.RegularExpressions

Public Class Translator
	Private Const Google_Key As String = "YOUR_GOOGLE_TRANSLATE_API_KEY"
	''' <summary>
	''' Raised before each request with the escaped text and the language names as passed.
	''' TranslationFinished is raised only after a successful read and carries the converted codes
	''' instead.
	''' </summary>
	Public Event Translating(phrase As String, FromLanguage As String, ToLanguage As String)
	Public Event TranslationFinished(phrase As String, FromLanguage As String, ToLanguage As String)

	''' <summary>
	''' Sends one piece of text in a single GET request. A WebException yields an empty string and
	''' skips TranslationFinished; any other exception reaches the caller.
	''' </summary>
	Private Shadows Function tTranslate(StringToTranslate As String, fromLanguageCode As String, toLanguageCode As String) As String
		Dim res As String = ""
		' The text is percent-encoded for the query string, so no "&" is left to start a
		' new parameter.
		StringToTranslate = Uri.EscapeDataString(StringToTranslate)
		StringToTranslate = Replace(StringToTranslate, "&", "")

		RaiseEvent Translating(StringToTranslate, fromLanguageCode, toLanguageCode)

		' Names are matched case-insensitively against LangCodes, so "english" becomes "en". A
		' name that is not listed becomes an empty code in the URL.
		fromLanguageCode = FixLangCode(fromLanguageCode)
		toLanguageCode = FixLangCode(toLanguageCode)

		Dim url As String = "https://www.googleapis.com/language/translate/v2?key=" & Google_Key & "&source=" & fromLanguageCode & "&target=" & toLanguageCode & "&q=" & StringToTranslate

		Try
			Dim request As HttpWebRequest = CType(WebRequest.Create(New Uri(url)), HttpWebRequest)
			Dim result As String = ""
			Using response As WebResponse = request.GetResponse()
				Using reader As New StreamReader(response.GetResponseStream())
					result = reader.ReadToEnd()

					reader.Close()
				End Using
			End Using

			' The raw JSON is searched as text. Only the first translatedText value is taken, and
			' its escape sequences other than \" are still in place.
			res = GetJsonStringValue(result, """translatedText"": """)
			ReplaceTranslationCharacters(res)

			RaiseEvent TranslationFinished(StringToTranslate, fromLanguageCode, toLanguageCode)

			Return res
		Catch ex As WebException
			Return ""
		End Try
	End Function
	''' <summary>
	''' Returns an empty string for Nothing, and returns text starting with &lt;img unchanged.
	''' </summary>
	Public Function Translate(StringToTranslate As String, fromLanguageCode As String, toLanguageCode As String) As String
		If StringToTranslate Is Nothing Then Return ""
		Dim res As String = ""

		'images are not translated
		If StringToTranslate.ToLowerInvariant.StartsWith("<img") Then Return StringToTranslate


		' Above 300 characters the text goes out one period-ended piece at a time. The translated
		' pieces are joined with no separator, and a failed piece contributes an empty string.
		If StringToTranslate.Length > 300 Then
			'split text
			Dim SentencesToTranslate As List(Of String) = GetSentences(StringToTranslate)
			Dim TranslatedSentences As New List(Of String)

			'combine translated text
			For Each s As String In SentencesToTranslate
				Dim tr As String = tTranslate(s, fromLanguageCode, toLanguageCode)
				TranslatedSentences.Add(tr)
			Next
			res = String.Join("", TranslatedSentences)
		Else
			res = tTranslate(StringToTranslate, fromLanguageCode, toLanguageCode)
		End If

		res = Replace(res, "\u003c", "<", 1, , CompareMethod.Text)
		res = Regex.Replace(res, "(?<!<)br>", ">", RegexOptions.IgnoreCase)

		Return res
	End Function
	''' <summary>
	''' Needs a property named prefix plus English. Every other property whose name starts with the
	''' prefix and whose suffix is a LangCodes key, except English and Greek, is overwritten with
	''' the translated English value. Each change is returned as (name, old value, new value).
	''' </summary>
	Public Function ObjectPropertiesTranslate(myObject As Object, Optional PropertyPrefix As String = "Name") As List(Of Triple(Of String, String, String))  'returns a list of (ParameterName, Existing value, Translated value)
		Dim res As New List(Of Triple(Of String, String, String))


		Dim EngProp As PropertyInfo = Nothing
		If Not PropertyExists(myObject, PropertyPrefix & "English", EngProp) Then Return res

		For Each PropInfo As PropertyInfo In myObject.GetType.GetProperties
			If Not PropInfo.Name.StartsWith(PropertyPrefix) Then
				Continue For
			End If

			Dim LangCode As String = PropInfo.Name.Replace(PropertyPrefix, "")
			If LangCode <> "English" AndAlso LangCode <> "Greek" AndAlso LangCodes.ContainsKey(LangCode) Then
				Dim s As String = EngProp.GetValue(myObject, Nothing).ToString
				Dim ExistingTranslation As String = PropInfo.GetValue(myObject, Nothing).ToString
				Dim s2 As String = Translate(s, "English", LangCode)
				' An empty result from non-empty English text means the request failed, so the
				' existing value is kept and nothing is recorded.
				If s2 = "" AndAlso s <> "" Then Continue For
				PropInfo.SetValue(myObject, s2, Nothing)

				res.Add(New Triple(Of String, String, String)(PropInfo.Name, ExistingTranslation, s2))
			End If
		Next

		Return res
	End Function

	Private Function PropertyExists(obj As Object, PropName As String, Optional ByRef pInfo As PropertyInfo = Nothing) As Boolean
		If obj Is Nothing Then Return False

		Dim type As Type = obj.GetType
		pInfo = type.GetProperty(PropName)
		Return (pInfo IsNot Nothing)
	End Function
	''' <summary>
	''' Splits on every period, drops empty pieces and appends a period to each one. "A. B" gives
	''' "A." and " B."; text without a period comes back as a single element.
	''' </summary>
	Public Shared Function GetSentences(paragraph As String) As List(Of String)
		Dim res As New List(Of String)
		If Not paragraph.Contains(".") Then
			res.Add(paragraph)
			Return res
		End If

		Dim words = paragraph.Split("."c)
		For Each word In words
			If word <> "" Then
				res.Add(word & ".")
			End If
		Next

		Return res
	End Function
	Private Function FixLangCode(s As String) As String
		For Each lc As KeyValuePair(Of String, String) In LangCodes
			If s.ToLowerInvariant = lc.Key.ToLowerInvariant Then Return lc.Value
		Next

		Return ""
	End Function

	Private Sub ReplaceTranslationCharacters(ByRef s As String)
		Dim d As New Dictionary(Of String, String)
		d.Add("\u003cbr", "<")
		d.Add("\u003e", "br>")
		d.Add("&#39;", "'")
		d.Add("\u200b", "")
		For Each rep As KeyValuePair(Of String, String) In d
			s = Replace(s, rep.Key.ToCharArray, rep.Value.ToString, 1, , CompareMethod.Text)
		Next
	End Sub
	''' <summary>
	''' InStr positions are 1-based, hence the -1. For "abXYcdZZ" with XY and ZZ, startPos is 3+2=5,
	''' endPos is 7, and Substring(4, 2) returns "cd".
	''' </summary>
	Public Function GetSubString(s As String, FromText As String, UntilText As String) As String
		'Returns the substring that is located between the 1st occurence of FromText and the 1st occurence of UntilText
		Dim startPos As Integer = InStr(s, FromText, CompareMethod.Text)
		startPos += FromText.Length
		Dim endPos As Integer = InStr(startPos, s, UntilText, CompareMethod.Text)
		Dim Length As Integer = endPos - startPos
		Dim res As String = s.Substring(startPos - 1, Length)
		Return res
	End Function

	Private Function GetJsonStringValue(s As String, FromText As String) As String
		Dim startPos As Integer = s.IndexOf(FromText, StringComparison.OrdinalIgnoreCase)
		If startPos < 0 Then Return ""
		Dim sb As New System.Text.StringBuilder()
		Dim i As Integer = startPos + FromText.Length
		While i < s.Length AndAlso s(i) <> """"c
			If s(i) = "\"c AndAlso i + 1 < s.Length Then
				If s(i + 1) <> """"c Then sb.Append(s(i))
				i += 1
			End If
			sb.Append(s(i))
			i += 1
		End While
		Return sb.ToString()
	End Function

	Private Function GetGoogleLanguageCode(Language As String) As String
		Select Case Language.ToLowerInvariant
			Case "greek" : Return "el"
			Case "english" : Return "en"
			Case "spanish" : Return "es"
			Case "french" : Return "fr"
			Case "german" : Return "de"
			Case "italian" : Return "it"
			Case "japanese" : Return "ja"
			Case "turkish" : Return "tr"
			Case "chinese" : Return "zh-CN"
			Case "russian" : Return "ru"
			Case "persian" : Return "fa"

			Case Else : Return ""
		End Select
	End Function
	''' <summary>
	''' A new dictionary is built on each read. Its keys are language names; ContainsKey on it is
	''' case-sensitive, while FixLangCode compares case-insensitively.
	''' </summary>
	Private ReadOnly Property LangCodes As Dictionary(Of String, String)
		Get
			Dim res As New Dictionary(Of String, String)
			res.Add("Chinese", "zh-CN")
			res.Add("Czech", "cs")
			res.Add("Danish", "da")
			res.Add("Dutch", "nl")
			res.Add("English", "en")
			res.Add("Finnish", "fi")
			res.Add("French", "fr")
			res.Add("German", "de")
			res.Add("Greek", "el")
			res.Add("Hungarian", "hu")
			res.Add("Icelandic", "is")
			res.Add("Italian", "it")
			res.Add("Japanese", "ja")
			res.Add("Norwegian", "no")
			res.Add("Polish", "pl")
			res.Add("Persian", "fa")
			res.Add("Portuguese", "pt-PT")
			res.Add("Romanian", "ro")
			res.Add("Russian", "ru")
			res.Add("Slovak", "sk")
			res.Add("Slovenian", "sl")
			res.Add("Spanish", "es")
			res.Add("Swedish", "sv")
			res.Add("Turkish", "tr")

			Return res
		End Get
	End Property
End Class
