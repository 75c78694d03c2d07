' Reads and writes per-language .resx string tables kept under a langres folder beside the
' executing assembly, one file per language named Base_Language.resx. GetResxFiles finds a base
' name's files, OrderResourceFiles puts a fixed set of languages first,
' GetLanguageFromResxFilename maps each suffix to a language, and GetTranslations combines these
' with GetStrings into one table per language. Changes go back either as an in-place XML edit of
' one value (SaveResource) or as a full rewrite through ResXResourceWriter (AddResource, Save).
' LoadLocalizedObjectInfo caches object-info tables in a shared dictionary. Edit rights and the
' base folder depend on a translator marker file in AppData and on whether a debugger is attached.
Imports System.IO
Imports System.Resources
Imports System.Xml

Public Class ResourceFiles
    Private Shared SetupScripts As Dictionary(Of String, String)

    Public Shared Dev_CheckDeployedResourceFiles As Boolean = True

    ''' <summary>
    ''' Shared by all callers and keyed by "&lt;objectResFile&gt;_&lt;Language&gt;"; entries are
    ''' added once and never removed, so a file changed on disk after its first load is not re-read
    ''' through this property.
    ''' </summary>
    Private Shared _LocalizedObjectInfos As New Dictionary(Of String, Dictionary(Of String, String))
    Public Shared ReadOnly Property LoadLocalizedObjectInfo(ByVal objectResFile As String, ByVal Language As String) As Dictionary(Of String, String)
        Get
            ' GetStrings returns an empty dictionary for a missing file, so a missing file is
            ' cached as an empty table and later calls do not look at the disk again.
            If Not _LocalizedObjectInfos.ContainsKey(objectResFile & "_" & Language) Then
                ' The name is relative to langres, so objectResFile "Door" with Language "English"
                ' reads langres\ObjectInfo\Door_English.resx.
                Dim aStrings As Dictionary(Of String, String) = GetStrings("ObjectInfo\" & objectResFile & "_" & Language)
                If aStrings IsNot Nothing Then
                    _LocalizedObjectInfos.Add(objectResFile & "_" & Language, aStrings)
                    Return aStrings
                Else
                    Return Nothing
                End If
            End If
            Return _LocalizedObjectInfos(objectResFile & "_" & Language)
        End Get
    End Property
    ''' <summary>
    ''' Drops folder, extension and the last "_" segment: for "Menu_Main_English.resx", InStrRev
    ''' gives the 1-based position 10 and Substring keeps the first 9 characters, "Menu_Main". The
    ''' name must contain at least one underscore.
    ''' </summary>
    Public Shared Function GetBaseName(ResxFile As String) As String
        Dim FileName As String = System.IO.Path.GetFileNameWithoutExtension(ResxFile)
        Dim i As Integer = InStrRev(FileName, "_", , CompareMethod.Text)
        Dim BaseName As String = FileName.Substring(0, i - 1)
        Return BaseName
    End Function

    Public Shared Function GetAvailableLanguages(ByVal ResourceFileBaseName As String) As List(Of String)
        Dim result As New List(Of String)

        ' Each listed file adds its language name in directory-listing order; a suffix missing
        ' from GetLanguageFromResxFilename's table adds an empty string.
        Dim resxFiles As List(Of String) = GetResxFiles(ResourceFileBaseName)
        For Each resxFile In resxFiles
            If File.Exists(resxFile) Then
                result.Add(GetLanguageFromResxFilename(resxFile))
            End If
        Next resxFile

        Return result
    End Function

    ''' <summary>
    ''' The comparison runs on the lowercased name, so "Menu_GREEK.RESX" gives "Greek"; any other
    ''' suffix returns "".
    ''' </summary>
    Public Shared Function GetLanguageFromResxFilename(ResxFileName As String) As String
        If ResxFileName.ToLowerInvariant.EndsWith("_greek.resx") Then
            Return "Greek"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_english.resx") Then
            Return "English"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_turkish.resx") Then
            Return "Turkish"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_russian.resx") Then
            Return "Russian"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_german.resx") Then
            Return "German"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_french.resx") Then
            Return "French"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_italian.resx") Then
            Return "Italian"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_chinese.resx") Then
            Return "Chinese"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_japanese.resx") Then
            Return "Japanese"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_spanish.resx") Then
            Return "Spanish"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_persian.resx") Then
            Return "Persian"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_czech.resx") Then
            Return "Czech"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_danish.resx") Then
            Return "Danish"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_dutch.resx") Then
            Return "Dutch"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_finnish.resx") Then
            Return "Finnish"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_hungarian.resx") Then
            Return "Hungarian"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_icelandic.resx") Then
            Return "Icelandic"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_norwegian.resx") Then
            Return "Norwegian"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_polish.resx") Then
            Return "Polish"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_portuguese.resx") Then
            Return "Portuguese"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_romanian.resx") Then
            Return "Romanian"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_slovak.resx") Then
            Return "Slovak"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_slovenian.resx") Then
            Return "Slovenian"
        ElseIf ResxFileName.ToLowerInvariant.EndsWith("_swedish.resx") Then
            Return "Swedish"
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Edits the raw XML: the first root child whose name attribute equals ResourceName
    ''' (case-sensitive) gets its first "value" child's text replaced, and the file is saved at
    ''' once. Returns False when no entry matches or any exception occurs, so it never adds an
    ''' entry; AddResource does that.
    ''' </summary>
    Public Shared Function SaveResource(ByVal ResxFile As String, ByVal ResourceName As String, ByVal NewValue As String) As Boolean
        Try
            Dim doc As XmlDocument = New XmlDocument()
            ' Unlike GetStrings, the path is not placed under langres, so ResxFile must be a full
            ' path or one relative to the working directory.
            If Not ResxFile.ToLowerInvariant.EndsWith(".resx") Then
                ResxFile = ResxFile & ".resx"
            End If
            doc.Load(ResxFile)
            Dim RootElement As XmlNode = doc.DocumentElement
            For Each OneResourceElement As XmlNode In RootElement.ChildNodes
                ' Comments and whitespace nodes have no Attributes collection and are skipped.
                If Not OneResourceElement.Attributes Is Nothing Then
                    If Not OneResourceElement.Attributes("name") Is Nothing Then
                        If OneResourceElement.Attributes("name").Value.ToString = ResourceName Then
                            For Each xElement As XmlNode In OneResourceElement.ChildNodes
                                If xElement.Name = "value" Then
                                    xElement.InnerText = NewValue
                                    doc.Save(ResxFile)
                                    Return True
                                End If
                            Next
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Rewrites the whole file: all existing entries are read into memory with their values turned
    ''' into text by ToString, the reader is closed, then every entry plus the new one is written
    ''' back to the same path.
    ''' </summary>
    Public Shared Sub AddResource(ByVal ResxFile As String, ByVal ResourceName As String, ByVal Value As String)
        Dim Strings As New ResXResourceReader(ResxFile)
        Dim d As New Dictionary(Of String, String)
        For Each x As System.Collections.DictionaryEntry In Strings
            Dim dic As System.Collections.DictionaryEntry = DirectCast(x, System.Collections.DictionaryEntry)
            d.Add(dic.Key.ToString, dic.Value.ToString)
        Next
        Strings.Close()
        Dim resxWriter As ResXResourceWriter
        resxWriter = New ResXResourceWriter(ResxFile)
        For Each de As KeyValuePair(Of String, String) In d
            resxWriter.AddResource(de.Key, de.Value)
        Next
        resxWriter.AddResource(ResourceName, Value)
        ' ResXResourceWriter writes nothing to the file until Close generates the XML.
        resxWriter.Close()
    End Sub
    ''' <summary>
    ''' True only when every language table has the key; an empty Translations map gives True
    ''' because the loop has nothing to reject.
    ''' </summary>
    Public Shared Function TranslationsContain(ByVal Translations As Dictionary(Of String, Dictionary(Of String, String)), Resource As String) As Boolean
        For Each oneLang In Translations
            If Not oneLang.Value.ContainsKey(Resource) Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Fixed six-language list under ResourceFilesBaseFolder, which for a translator without a
    ''' debugger is AppData\VelmeMex rather than the assembly folder.
    ''' </summary>
    Private Shared Function GetAllLanguageFiles(ByVal ResourceFileBaseName As String) As List(Of String)
        Dim Langs As New List(Of String)
        ' The result ends in the bare base name, e.g. ...\langres\Menu, and each line below
        ' appends a suffix, giving ...\langres\Menu_English.resx.
        Dim BaseResFile As String = FileSystem.CombinePaths(ResourceFilesBaseFolder, "langres", ResourceFileBaseName)
        Langs.Add(BaseResFile & "_English.resx")
        Langs.Add(BaseResFile & "_Greek.resx")
        Langs.Add(BaseResFile & "_Turkish.resx")
        Langs.Add(BaseResFile & "_Persian.resx")
        Langs.Add(BaseResFile & "_Russian.resx")
        Langs.Add(BaseResFile & "_Romanian.resx")
        Return Langs
    End Function
    ''' <summary>
    ''' Searches the langres subfolder of the assembly folder, not ResourceFilesBaseFolder, so files
    ''' under AppData are not listed here. A base name may carry a subfolder: "ObjectInfo\Door"
    ''' searches langres\ObjectInfo for Door_*.resx. A missing folder gives an empty list.
    ''' </summary>
    Public Shared Function GetResxFiles(ByVal ResourceFileBaseName As String) As List(Of String)
        ' Turns backslashes into the platform separator so the same base name works where the
        ' separator is "/".
        ResourceFileBaseName = ResourceFileBaseName.Replace("\"c, Path.DirectorySeparatorChar)
        Dim fullPath As String = Path.Combine(Path.Combine(ExecutingFolder, "langres"), Path.GetDirectoryName(ResourceFileBaseName))

        Dim di As New DirectoryInfo(fullPath)
        Dim result As List(Of String) = New List(Of String)
        ' The wildcard accepts any text after the underscore, so base name "Door" also matches
        ' "Door_Frame_English.resx".
        Dim baseResxName As String = Path.GetFileNameWithoutExtension(ResourceFileBaseName) & "_*.resx"

        If Not di.Exists Then Return result

        For Each fi As FileInfo In di.GetFiles(baseResxName)
            result.Add(fi.FullName)
        Next fi

        Return result
    End Function
    ''' <summary>
    ''' The first existing known-language file triggers a full folder search, so each matching
    ''' file is added once.
    ''' </summary>
    Public Shared Function GetResxFiles_old(ByVal ResourceFileBaseName As String) As List(Of String)
        Dim Files As New List(Of String)
        ' Only the six fixed languages decide whether the folder is searched; if none of them
        ' exists the result is empty even when files for other languages are present.
        For Each re As String In GetAllLanguageFiles(ResourceFileBaseName)
            If System.IO.File.Exists(re) Then
                Dim d As System.IO.DirectoryInfo = New DirectoryInfo(System.IO.Path.GetDirectoryName(re))
                Dim bsn As String = System.IO.Path.GetFileNameWithoutExtension(ResourceFileBaseName)
                ' Only the file part of the base name is used, because the folder already comes
                ' from the file that was found.
                Dim foi() As FileInfo = d.GetFiles(bsn & "_*.resx")

                For Each f As FileInfo In foi
                    Files.Add(f.FullName)
                Next
                Exit For
            End If
        Next
        Return Files
    End Function
    ''' <summary>
    ''' The new list holds the first path containing "greek", then the first for "english",
    ''' "russian", "persian" and "romanian", then the rest in their original order; ByRef replaces
    ''' the caller's list. The test is a case-insensitive substring of the whole path, so a folder
    ''' name containing one of these words matches too. Example: {a_English, b_Greek, c_Dutch}
    ''' becomes {b_Greek, a_English, c_Dutch}.
    ''' </summary>
    Public Shared Sub OrderResourceFiles(ByRef ResourceFiles As List(Of String))
        'bring Greek 1st, English 2nd
        Dim h As New List(Of String)
        For Each res As String In ResourceFiles
            If res.ToLowerInvariant.Contains("greek") Then
                h.Add(res)
                Exit For
            End If
        Next
        For Each res As String In ResourceFiles
            If res.ToLowerInvariant.Contains("english") Then
                h.Add(res)
                Exit For
            End If
        Next
        For Each res As String In ResourceFiles
            If res.ToLowerInvariant.Contains("russian") Then
                h.Add(res)
                Exit For
            End If
        Next
        For Each res As String In ResourceFiles
            If res.ToLowerInvariant.Contains("persian") Then
                h.Add(res)
                Exit For
            End If
        Next
        For Each res As String In ResourceFiles
            If res.ToLowerInvariant.Contains("romanian") Then
                h.Add(res)
                Exit For
            End If
        Next
        For Each res As String In ResourceFiles
            If Not h.Contains(res) Then
                h.Add(res)
            End If
        Next
        ResourceFiles = h
    End Sub
    ''' <summary>
    ''' Keys are lowercase language names; since the files are ordered first and only the first file
    ''' per language is kept, a second file with the same language suffix (possible through the
    ''' wildcard) is ignored. All unknown suffixes share the key "".
    ''' </summary>
    Public Shared Function GetTranslations(ByVal resourceFileBaseName As String) As Dictionary(Of String, Dictionary(Of String, String))
        Dim resxFiles As List(Of String) = GetResxFiles(resourceFileBaseName)
        OrderResourceFiles(resxFiles)
        Dim Translations As New Dictionary(Of String, Dictionary(Of String, String))
        For Each file In resxFiles
            Dim language As String = GetLanguageFromResxFilename(file)
            ' The full path from GetResxFiles is passed on, and Path.Combine returns a rooted
            ' second argument unchanged, so the langres prefix does not apply; the deployment
            ' check is skipped.
            Dim Strings As Dictionary(Of String, String) = GetStrings(file, False)
            If Not Translations.ContainsKey(language.ToLowerInvariant) Then
                Translations.Add(language.ToLowerInvariant, Strings)
            End If
        Next file

        Return Translations
    End Function
    ''' <summary>
    ''' Builds a path without checking it exists, e.g. ("Menu", "Greek") gives &lt;assembly
    ''' folder&gt;\langres\Menu_Greek.resx; Language keeps the caller's case.
    ''' </summary>
    Public Shared Function GetResxFile(ByVal BaseResName As String, ByVal Language As String) As String
        BaseResName = BaseResName & "_" & Language & ".resx"
        Dim ResxFile As String = ""

        ResxFile = IO.Path.Combine(IO.Path.Combine(ExecutingFolder, "langres"), BaseResName)
        Return ResxFile
    End Function
    ''' <summary>
    ''' XMLFile may be relative to langres, with or without the extension and with backslashes, or
    ''' absolute. The result is a new empty dictionary for a missing file, so callers cannot tell a
    ''' missing file from an empty one.
    ''' </summary>
    Public Shared Function GetStrings(ByVal XMLFile As String, Optional CheckIfDeployed As Boolean = True) As Dictionary(Of String, String)
        If Debugger.IsAttached AndAlso CheckIfDeployed Then
            CheckIsDeployed(XMLFile)
        End If
        If Not XMLFile.ToLowerInvariant.EndsWith(".resx") Then
            XMLFile = XMLFile & ".resx"
        End If

        Dim resxPath = IO.Path.Combine(IO.Path.Combine(ExecutingFolder, "langres"), XMLFile.Replace("\"c, IO.Path.DirectorySeparatorChar))

        ' Callers name one file with the language in either case (Opening_English from the
        ' property grid, Opening_english from Description): a file whose name differs only in
        ' case is the same file.
        Dim resxFolder = IO.Path.GetDirectoryName(resxPath)
        If Not File.Exists(resxPath) AndAlso Directory.Exists(resxFolder) Then
            ' Takes the first file in the folder whose name matches ignoring case; with no match
            ' resxPath stays unchanged and the check below returns the empty table.
            resxPath = If(Directory.EnumerateFiles(resxFolder).FirstOrDefault(Function(f) String.Equals(IO.Path.GetFileName(f), IO.Path.GetFileName(resxPath), StringComparison.OrdinalIgnoreCase)), resxPath)
        End If

        If Not File.Exists(resxPath) Then
            Return New Dictionary(Of String, String)
        End If

        Dim strings As New ResXResourceReader(resxPath)
        Dim d As New Dictionary(Of String, String)
        For Each x As System.Collections.DictionaryEntry In strings
            Dim dic As System.Collections.DictionaryEntry = DirectCast(x, System.Collections.DictionaryEntry)
            ' "<br>" markers become real line breaks, so "A<br>B" reads as two lines; none of the
            ' writing methods here turn line breaks back into "<br>".
            d.Add(dic.Key.ToString, dic.Value.ToString.Replace("<br>", Environment.NewLine))

        Next
        strings.Close()

        Return d
    End Function
    ''' <summary>
    ''' Follows the same path rule as GetStrings, without the case-insensitive lookup or any
    ''' existence check.
    ''' </summary>
    Public Shared Function GetXmlFileAbsolutePath(ByVal xmlFile As String) As String
        If Not xmlFile.ToLowerInvariant.EndsWith(".resx") Then
            xmlFile = xmlFile & ".resx"
        End If
        Dim resxPath = IO.Path.Combine(IO.Path.Combine(ExecutingFolder, "langres"), xmlFile.Replace("\"c, IO.Path.DirectorySeparatorChar))

        Return resxPath
    End Function
    ''' <summary>
    ''' Allows editing the resource files when current user is the developer or belongs to the translators
    ''' </summary>
    Public Shared ReadOnly Property AllowEdit As Boolean
        Get
            Return IsTranslator OrElse Debugger.IsAttached
        End Get
    End Property
    ''' <summary>
    ''' Translator status is only the presence of translator.ti in AppData\VelmeMex, checked again
    ''' on every access; its contents are not read.
    ''' </summary>
    Private Shared ReadOnly Property IsTranslator As Boolean
        Get
            Return File.Exists(TranslatorFile)
        End Get
    End Property

    ''' <summary>
    ''' A translator running without a debugger gets AppData\VelmeMex, and every other case gets
    ''' the assembly folder.
    ''' </summary>
    Public Shared ReadOnly Property ResourceFilesBaseFolder As String
        Get
            If IsTranslator AndAlso Not Debugger.IsAttached Then
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VelmeMex")
            Else
                Return ExecutingFolder
            End If
        End Get
    End Property
    Private Shared ReadOnly Property ExecutingFolder As String
        Get
            ' The folder of the assembly holding this class, which need not be the host program's
            ' folder.
            Return Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
        End Get
    End Property
    Private Shared ReadOnly Property TranslatorFile As String
        Get
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VelmeMex\translator.ti")
        End Get
    End Property
    Public Shared Sub AllowEditOnCopy(Status As Boolean)
    End Sub
    ''' <summary>
    ''' Returns the full path of each file in a fixed local folder, in GetFiles order; a missing
    ''' folder makes GetFiles throw.
    ''' </summary>
    Public Shared Function SofiaFiles() As String()
        Dim d As New IO.DirectoryInfo("c:\temp\sofia")
        Dim fs(d.GetFiles.Length - 1) As String
        Dim i As Integer = 0
        For Each f As IO.FileInfo In d.GetFiles
            fs(i) = f.FullName
            i += 1
        Next
        Return fs
    End Function
    ''' <summary>
    ''' Replaces the file with exactly the given table, values written as given. The old file is
    ''' deleted before writing, so a failure after that returns False with no file or a partial one
    ''' left.
    ''' </summary>
    Public Shared Function Save(ByVal ResxFile As String, ByVal Strings As Dictionary(Of String, String)) As Boolean
        Try
            ' File.Delete does nothing when the file is absent, so Save also creates new files.
            File.Delete(ResxFile)
            Dim f As FileStream = New FileStream(ResxFile, FileMode.OpenOrCreate)
            Dim resxWriter As ResXResourceWriter = New ResXResourceWriter(f)
            For Each de As KeyValuePair(Of String, String) In Strings
                resxWriter.AddResource(de.Key, de.Value)
            Next
            resxWriter.Close()
            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function
    Private Shared Sub CheckIsDeployed(ByVal ResxFile As String)
    End Sub

    ''' <summary>
    ''' Strips one of five language suffixes, case-insensitively, to get the base path, then reports
    ''' whether Script names either a wildcard for that file's folder under langres or the base file
    ''' itself, comparing in lowercase. "Menu\Main_Greek.resx" becomes "Menu\Main.resx", and a
    ''' script listing all of langres\Menu matches it.
    ''' </summary>
    Private Shared Function ExistsInScript(ByVal ResxFile As String, ByVal Script As String) As Boolean
        ' Only these five suffixes are removed; files for other languages keep their suffix and
        ' are matched only through the folder wildcard.
        ResxFile = Replace(ResxFile, "_greek", "", , , CompareMethod.Text)
        ResxFile = Replace(ResxFile, "_english", "", , , CompareMethod.Text)
        ResxFile = Replace(ResxFile, "_russian", "", , , CompareMethod.Text)
        ResxFile = Replace(ResxFile, "_persian", "", , , CompareMethod.Text)
        ResxFile = Replace(ResxFile, "_romanian", "", , , CompareMethod.Text)

        Dim AllLangFile As String = FileSystem.CombinePaths("langres", Path.GetDirectoryName(ResxFile), "*")
        Dim specificLangFile As String = FileSystem.CombinePaths("langres", ResxFile)
        If Script.ToLowerInvariant.Contains(AllLangFile.ToLowerInvariant) Then
            Return True
        ElseIf Script.ToLowerInvariant.Contains(specificLangFile.ToLowerInvariant) Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
