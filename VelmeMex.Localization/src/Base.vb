' Static lookup tables that turn month numbers into Greek or English month names, and convert
' among language names, numeric language codes, Languages enum values, short culture prefixes and
' flag image paths. Overloads that take a language string parse it into Languages with Enum.Parse
' and pass the enum's integer to the integer overloads. LanguagePrefix(String) goes through
' LanguageFromName instead, so the numbers in LanguageFromName and LanguageName have to agree with
' the Languages values. Nothing is cached: every call and every property read builds its tables
' afresh.
Imports VelmeMex.Localization.Attributes

Public Class Base

    ''' <summary>
    ''' Returns the Greek genitive month name, the form written after a day number, e.g. 5 gives
    ''' "Μαΐου"; the dictionary is rebuilt on every call.
    ''' </summary>
    Public Shared Function GetGreekMonthNameGeniki(month As Integer) As String
        Dim l As New Dictionary(Of Integer, String) From {
                                       {1, "Ιανουαρίου"},
                                       {2, "Φεβρουαρίου"},
                                       {3, "Μαρτίου"},
                                       {4, "Απριλίου"},
                                       {5, "Μαΐου"},
                                       {6, "Ιουνίου"},
                                       {7, "Ιουλίου"},
                                       {8, "Αυγούστου"},
                                       {9, "Σεπτεμβρίου"},
                                       {10, "Οκτωβρίου"},
                                       {11, "Νοεμβρίου"},
                                       {12, "Δεκεμβρίου"}
                                      }
        ' The indexer throws KeyNotFoundException for any month outside 1 to 12, whereas the
        ' integer GetMonthName returns an empty string.
        Return l(month)
    End Function

    ''' <summary>
    ''' Enum.Parse here is case-sensitive and throws ArgumentException for a name that is not a
    ''' Languages member, so "Greek" works but "greek" does not. The parsed value is cast to Integer
    ''' so the Integer overload runs, and there only 0 means Greek.
    ''' </summary>
    Public Shared Function GetMonthName(m As Integer, Optional language As String = "Greek") As String
        Dim l = System.Enum.Parse(GetType(Languages), language)
        Return GetMonthName(m, CInt(CType(l, Languages)))
    End Function

    ''' <summary>
    ''' Gives the 21st of a month as text, in Greek as "21 Μαρτίου" with the genitive after the
    ''' number, and in English as "March 21". A month outside 1 to 12 returns a marker string
    ''' instead of throwing, e.g. 13 gives "m=13 !!!!!!".
    ''' </summary>
    Public Shared Function GetMonthName21(m As Integer, language As String) As String
        If m < 1 Or m > 12 Then
            Return $"m={m} !!!!!!"
        End If
        ' This empty dictionary is always replaced by one of the two branches below.
        Dim l As New Dictionary(Of Integer, String)
        ' Only the full word "greek", in any case, selects Greek. "el" or any other value falls to
        ' English, and a null language throws NullReferenceException.
        If language.ToLowerInvariant = "greek" Then
            l = New Dictionary(Of Integer, String) From {
                                           {1, "21 Ιανουαρίου"},
                                           {2, "21 Φεβρουαρίου"},
                                           {3, "21 Μαρτίου"},
                                           {4, "21 Απριλίου"},
                                           {5, "21 Μαΐου"},
                                           {6, "21 Ιουνίου"},
                                           {7, "21 Ιουλίου"},
                                           {8, "21 Αυγούστου"},
                                           {9, "21 Σεπτεμβρίου"},
                                           {10, "21 Οκτωβρίου"},
                                           {11, "21 Νοεμβρίου"},
                                           {12, "21 Δεκεμβρίου"}
                                          }
        Else
            l = New Dictionary(Of Integer, String) From {
                                           {1, "January 21"},
                                           {2, "February 21"},
                                           {3, "March 21"},
                                           {4, "April 21"},
                                           {5, "May 21"},
                                           {6, "June 21"},
                                           {7, "July 21"},
                                           {8, "August 21"},
                                           {9, "September 21"},
                                           {10, "October 21"},
                                           {11, "November 21"},
                                           {12, "December 21"}
                                          }
        End If
        Return l(m)
    End Function

    ''' <summary>
    ''' Integer overload: 0 selects the Greek nominative names and every other value selects
    ''' English, so a code such as 2 still gets English. A month outside 1 to 12 matches no case and
    ''' returns the empty string l started with.
    ''' </summary>
    Public Shared Function GetMonthName(m As Integer, Optional language As Integer = 0) As String
        Dim l As String = ""
        Select Case language
            Case 0
                Select Case m
                    Case 1
                        l = "Ιανουάριος"
                    Case 2
                        l = "Φεβρουάριος"
                    Case 3
                        l = "Μάρτιος"
                    Case 4
                        l = "Απρίλιος"
                    Case 5
                        l = "Μάιος"
                    Case 6
                        l = "Ιούνιος"
                    Case 7
                        l = "Ιούλιος"
                    Case 8
                        l = "Αύγουστος"
                    Case 9
                        l = "Σεπτέμβριος"
                    Case 10
                        l = "Οκτώβριος"
                    Case 11
                        l = "Νοέμβριος"
                    Case 12
                        l = "Δεκέμβριος"
                End Select
            Case Else
                Select Case m
                    Case 1
                        l = "January"
                    Case 2
                        l = "February"
                    Case 3
                        l = "March"
                    Case 4
                        l = "April"
                    Case 5
                        l = "May"
                    Case 6
                        l = "June"
                    Case 7
                        l = "July"
                    Case 8
                        l = "August"
                    Case 9
                        l = "September"
                    Case 10
                        l = "October"
                    Case 11
                        l = "November"
                    Case 12
                        l = "December"
                End Select
        End Select
        Return l
    End Function

    ''' <summary>
    ''' Follows the same case-sensitive Enum.Parse path as GetMonthName(String), so an unknown name
    ''' throws ArgumentException before any lookup.
    ''' </summary>
    Public Shared Function GetShortMonthName(m As Integer, Optional language As String = "Greek") As String
        Dim l = System.Enum.Parse(GetType(Languages), language)
        Return GetShortMonthName(m, CInt(CType(l, Languages)))
    End Function

    ''' <summary>
    ''' Returns upper-case abbreviations, with four letters for Greek June and July (ΙΟΥΝ, ΙΟΥΛ) so
    ''' the two stay distinct. Only Languages.Greek and Languages.English have tables, and an
    ''' out-of-range month returns the empty string in both.
    ''' </summary>
    Public Shared Function GetShortMonthName(nMonth As Int32, _language As Integer) As String
        Select Case CType(_language, Languages)
            Case Languages.Greek
                Select Case nMonth
                    Case 1
                        Return "ΙΑΝ"
                    Case 2
                        Return "ΦΕΒ"
                    Case 3
                        Return "ΜΑΡ"
                    Case 4
                        Return "ΑΠΡ"
                    Case 5
                        Return "ΜΑΙ"
                    Case 6
                        Return "ΙΟΥΝ"
                    Case 7
                        Return "ΙΟΥΛ"
                    Case 8
                        Return "ΑΥΓ"
                    Case 9
                        Return "ΣΕΠ"
                    Case 10
                        Return "ΟΚΤ"
                    Case 11
                        Return "ΝΟΕ"
                    Case 12
                        Return "ΔΕΚ"
                    Case Else
                        Return ""
                End Select
            Case Languages.English
                Select Case nMonth
                    Case 1
                        Return "JAN"
                    Case 2
                        Return "FEB"
                    Case 3
                        Return "MAR"
                    Case 4
                        Return "APR"
                    Case 5
                        Return "MAY"
                    Case 6
                        Return "JUN"
                    Case 7
                        Return "JUL"
                    Case 8
                        Return "AUG"
                    Case 9
                        Return "SEP"
                    Case 10
                        Return "OCT"
                    Case 11
                        Return "NOV"
                    Case 12
                        Return "DEC"
                    Case Else
                        Return ""
                End Select
        End Select
        ' Reached for every Languages value other than Greek and English, and for integers that
        ' name no enum member.
        Return ""
    End Function

    ''' <summary>
    ''' Maps a language name, case-insensitively, to the numeric code used by LanguageName and by
    ''' the Languages cast in LanguagePrefix, e.g. "JAPANESE" gives 32. Unrecognised names fall back
    ''' to 1, the code given to English, instead of failing, and a null name throws
    ''' NullReferenceException. Hindi has no entry, so LanguageName(27) = "Hindi" does not map back
    ''' to 27.
    ''' </summary>
    Public Shared Function LanguageFromName(LanguageName As String) As Int32
        Select Case LanguageName.ToLowerInvariant
            Case "greek" : Return 0
            Case "english" : Return 1
            Case "german" : Return 2
            Case "french" : Return 3
            Case "italian" : Return 4
            Case "japanese" : Return 32
            Case "chinese" : Return 9
            Case "russian" : Return 7
            Case "spanish" : Return 10
            Case "turkish" : Return 11
            Case "persian" : Return 40
            Case "bulgarian" : Return 16
            Case "czech" : Return 5
            Case "danish" : Return 20
            Case "dutch" : Return 21
            Case "finnish" : Return 24
            Case "hungarian" : Return 28
            Case "icelandic" : Return 29
            Case "indonesian" : Return 30
            Case "norwegian" : Return 39
            Case "polish" : Return 41
            Case "portuguese" : Return 42
            Case "romanian" : Return 43
            Case "slovak" : Return 45
            Case "slovenian" : Return 6
            Case "swedish" : Return 47
            Case Else : Return 1
        End Select
    End Function

    ''' <summary>
    ''' Returns the culture-style prefix for an enum value. Chinese_Simplified alone carries a
    ''' region ("zh-CN"), and any value not listed returns the empty string.
    ''' </summary>
    Public Shared Function LanguagePrefix(l As Languages) As String
        Select Case l
            Case Languages.Greek
                Return "el"
            Case Languages.English
                Return "en"
            Case Languages.Spanish
                Return "es"
            Case Languages.French
                Return "fr"
            Case Languages.German
                Return "de"
            Case Languages.Italian
                Return "it"
            Case Languages.Japanese
                Return "ja"
            Case Languages.Turkish
                Return "tr"
            Case Languages.Chinese_Simplified
                Return "zh-CN"
            Case Languages.Russian
                Return "ru"
            Case Languages.Persian
                Return "fa"
            Case Languages.Bulgarian
                Return "bg"
            Case Languages.Czech
                Return "cs"
            Case Languages.Danish
                Return "da"
            Case Languages.Dutch
                Return "nl"
            Case Languages.Finnish
                Return "fi"
            Case Languages.Hungarian
                Return "hu"
            Case Languages.Icelandic
                Return "is"
            Case Languages.Indonesian
                Return "id"
            Case Languages.Norwegian
                Return "no"
            Case Languages.Polish
                Return "pl"
            Case Languages.Portuguese
                Return "pt"
            Case Languages.Romanian
                Return "ro"
            Case Languages.Slovak
                Return "sk"
            Case Languages.Slovenian
                Return "sl"
            Case Languages.Swedish
                Return "sv"
            Case Else
                Return ""
        End Select
    End Function


    ''' <summary>
    ''' Chains LanguageFromName and LanguagePrefix(Languages). An unknown name becomes code 1 and
    ''' receives whatever prefix that enum value has, so it does not come back empty the way
    ''' GetLanguageCode does.
    ''' </summary>
    Public Shared Function LanguagePrefix(Language As String) As String
        Return LanguagePrefix(CType(LanguageFromName(Language), Languages))
    End Function


    ''' <summary>
    ''' Builds a relative path with backslash separators from the prefix, e.g. a prefix of "el"
    ''' gives Flags\Countries\flag_el.png, and a name whose prefix is empty yields flag_.png.
    ''' </summary>
    Public Shared Function LanguageIcon(language As String) As String
        Return $"Flags\Countries\flag_{LanguagePrefix(language)}.png"
    End Function

    ''' <summary>
    ''' Maps codes back to names as the inverse of LanguageFromName, returning the capitalised
    ''' English name. It also knows 27 as "Hindi", and any other unlisted code gives the empty
    ''' string.
    ''' </summary>
    Public Shared Function LanguageName(Language As Integer) As String
        Select Case Language
            Case 0 : Return "Greek"
            Case 1 : Return "English"
            Case 9 : Return "Chinese"
            Case 3 : Return "French"
            Case 2 : Return "German"
            Case 27 : Return "Hindi"
            Case 4 : Return "Italian"
            Case 32 : Return "Japanese"
            Case 42 : Return "Portuguese"
            Case 7 : Return "Russian"
            Case 10 : Return "Spanish"
            Case 11 : Return "Turkish"
            Case 40 : Return "Persian"
            Case 16 : Return "Bulgarian"
            Case 5 : Return "Czech"
            Case 20 : Return "Danish"
            Case 21 : Return "Dutch"
            Case 24 : Return "Finnish"
            Case 28 : Return "Hungarian"
            Case 29 : Return "Icelandic"
            Case 30 : Return "Indonesian"
            Case 39 : Return "Norwegian"
            Case 41 : Return "Polish"
            Case 43 : Return "Romanian"
            Case 45 : Return "Slovak"
            Case 6 : Return "Slovenian"
            Case 47 : Return "Swedish"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Covers less than LanguagePrefix: only these six names, in any case, produce a code, and
    ''' every other name, including German or Chinese, gives the empty string.
    ''' </summary>
    Public Shared Function GetLanguageCode(LanguageName As String) As String
        Select Case LanguageName.ToLowerInvariant
            Case "greek" : Return "el"
            Case "english" : Return "en"
            Case "turkish" : Return "tr"
            Case "persian" : Return "fa"
            Case "russian" : Return "ru"
            Case "romanian" : Return "ro"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Maps each English language name to that language's own name for itself, built anew on each
    ''' read so callers may change the copy they receive. Dictionary.Add throws ArgumentException on
    ''' a repeated key, so every key added here must be distinct.
    ''' </summary>
    Public Shared ReadOnly Property LanguagesLocalized As Dictionary(Of String, String)
        Get
            Dim x As New Dictionary(Of String, String)
            x.Add("English", "English")
            x.Add("Chinese", "中国的")
            x.Add("German", "Deutsch")
            x.Add("French", "Français")
            x.Add("Italian", "Italiano")
            x.Add("Spanish", "Español")
            x.Add("Russian", "русский")
            x.Add("Japanese", "日本人")
            x.Add("Turkish", "Türkçe")
            x.Add("Greek", "Ελληνικά")
            x.Add("Persian", "فارسی")
            x.Add("Bulgarian", "български")
            x.Add("Czech", "český")
            x.Add("Danish", "Dansk")
            x.Add("Dutch", "Nederlands")
            x.Add("Finnish", "Suomi")
            x.Add("Hungarian", "Magyar")
            x.Add("Icelandic", "Íslenska")
            x.Add("Indonesian", "Bahasa Indonesia")
            x.Add("Norwegian", "Norsk")
            x.Add("Polish", "Polski")
            x.Add("Portuguese", "Português")
            x.Add("Romanian", "Român")
            x.Add("Slovak", "Slovenčina")
            x.Add("Slovenian", "Slovenščina")
            x.Add("Swedish", "Svenska")
            Return x
        End Get
    End Property

    ''' <summary>
    ''' Lists 26 language names, Greek and English first, as a fresh list on each read. Every entry
    ''' is a key of LanguagesLocalized and is recognised by LanguageFromName, so any of them can be
    ''' passed to LanguagePrefix or LanguageIcon.
    ''' </summary>
    Public Shared ReadOnly Property AvailableLanguages As List(Of String)
        Get
            Dim l As New List(Of String)
            l.Add("Greek")
            l.Add("English")
            l.Add("Turkish")
            l.Add("Russian")
            l.Add("Chinese")
            l.Add("German")
            l.Add("French")
            l.Add("Italian")
            l.Add("Spanish")
            l.Add("Japanese")
            l.Add("Persian")
            l.Add("Bulgarian")
            l.Add("Czech")
            l.Add("Danish")
            l.Add("Dutch")
            l.Add("Finnish")
            l.Add("Hungarian")
            l.Add("Icelandic")
            l.Add("Indonesian")
            l.Add("Norwegian")
            l.Add("Polish")
            l.Add("Portuguese")
            l.Add("Romanian")
            l.Add("Slovak")
            l.Add("Slovenian")
            l.Add("Swedish")

            Return l
        End Get
    End Property

End Class
