' Locates, reads, caches and rewrites language-specific .resx string tables stored under a
' "langres" folder, where each file is named <base>_<Language>.resx. Under an attached debugger,
' files are looked up first in the application folder and then in a fixed developer folder, and
' each lookup is checked against the setup scripts through CheckIsDeployed. Folder lookups
' (GetResxFiles, GetResxFile) feed GetStrings, which loads one file into a key-to-text dictionary.
' GetTranslations combines these into one dictionary per lowercase language name. SaveResource,
' AddResource and Save write changes back to disk, and the shared _LocalizedObjectInfos cache
' keeps object-info tables for the process lifetime.
Imports System.IO
Imports System.Reflection

Public Class ResourceFile
    ''' <summary>
    ''' Process-wide cache keyed by "&lt;objectResFile&gt;_&lt;Language&gt;"; entries are never
    ''' removed, so file edits made later are not seen here.
    ''' </summary>
    Private Shared _LocalizedObjectInfos As New Dictionary(Of String, Dictionary(Of String, String))
    Public Shared ReadOnly Property LoadLocalizedObjectInfo(objectResFile As String, Language As String) As Dictionary(Of String, String)
        Get
            ' Only successful loads are cached, so a missing table is looked up again on every
            ' call.
            If Not _LocalizedObjectInfos.ContainsKey(objectResFile & "_" & Language) Then
                ' The relative "ObjectInfo\" prefix is resolved by GetStrings against its langres
                ' folder.
                Dim objectINfos = GetStrings("ObjectInfo\" & objectResFile & "_" & Language)
                If objectINfos IsNot Nothing Then
                    _LocalizedObjectInfos.Add(objectResFile & "_" & Language, objectINfos)
                    Return objectINfos
                Else
                    Return Nothing
                End If
            Else
                Return _LocalizedObjectInfos.Item(objectResFile & "_" & Language)
            End If
        End Get
    End Property

    Public Shared Function GetBaseName(ResxFile As String) As String
        Dim BaseName As String
        BaseName = Path.GetFileNameWithoutExtension(ResxFile)
        ' InStrRev returns a 1-based position of the last underscore, e.g. "Main_English" gives 5,
        ' so Substring(0, 4) yields "Main"; with no underscore it returns 0 and Substring(0, -1)
        ' throws ArgumentOutOfRangeException.
        Dim iOf_ As Integer = InStrRev(BaseName, "_", , CompareMethod.Text)
        Return BaseName.Substring(0, iOf_ - 1)

    End Function

    ''' <summary>
    ''' Language names come from the file-name suffix, so an unrecognised suffix adds an empty
    ''' string to the list.
    ''' </summary>
    Public Shared Function GetAvailableLanguages(ResourceFileBaseName As String) As List(Of String)
        Dim ret As New List(Of String)
        Dim resxFiles = GetResXFiles(ResourceFileBaseName)
        For Each resx In resxFiles
            If File.Exists(resx) Then
                ret.Add(GetLanguageFromResxFilename(resx))
            End If
        Next
        Return ret
    End Function
    Public Shared Function GetLanguageFromResxFilename(ResxFileName As String) As String

        ' Matching is a case-insensitive suffix test on the full name, so "Main_ENGLISH.RESX"
        ' gives "English"; any other suffix falls through to the empty string.
        If ResxFileName.toLowerInvariant.EndsWith("_greek.resx") Then
            Return "Greek"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_english.resx") Then
            Return "English"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_turkish.resx") Then
            Return "Turkish"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_russian.resx") Then
            Return "Russian"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_german.resx") Then
            Return "German"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_french.resx") Then
            Return "French"
        ElseIf ResxFileName.toLowerInvariant.EndsWith("_italian.resx") Then
            Return "Italian"
        ElseIf ResxFileName.toLowerInvariant.EndsWith("_chinese.resx") Then
            Return "Chinese"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_japanese.resx") Then
            Return "Japanese"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_spanish.resx") Then
            Return "Spanish"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_persian.resx") Then
            Return "Persian"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_czech.resx") Then
            Return "Czech"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_danish.resx") Then
            Return "Danish"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_dutch.resx") Then
            Return "Dutch"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_finnish.resx") Then
            Return "Finnish"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_hungarian.resx") Then
            Return "Hungarian"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_icelandic.resx") Then
            Return "Icelandic"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_norwegian.resx") Then
            Return "Norwegian"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_polish.resx") Then
            Return "Polish"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_portuguese.resx") Then
            Return "Portuguese"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_romanian.resx") Then
            Return "Romanian"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_slovak.resx") Then
            Return "Slovak"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_slovenian.resx") Then
            Return "Slovenian"

        ElseIf ResxFileName.toLowerInvariant.EndsWith("_swedish.resx") Then
            Return "Swedish"

        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Edits the raw XML instead of using ResXResourceWriter, so the rest of the file keeps its
    ''' layout; returns False if the file is missing or unreadable, or if no element with a matching
    ''' name attribute has a value child.
    ''' </summary>
    Public Shared Function SaveResource(ResxFile As String, ResourceName As String, NewValue As String) As Boolean
        Try
            Dim doc = New System.Xml.XmlDocument()
            ' Accepts a path with or without the extension, e.g. "Main_English" becomes
            ' "Main_English.resx".
            If Not ResxFile.toLowerInvariant.EndsWith(".resx") Then ResxFile &= ".resx"
            doc.Load(ResxFile)
            Dim ParentNode = doc.DocumentElement
            For Each childnode As System.Xml.XmlNode In ParentNode.ChildNodes
                If childnode.Attributes IsNot Nothing Then
                    If childnode.Attributes("name") IsNot Nothing Then
                        ' The name comparison is case-sensitive and only direct children of the
                        ' root element are checked.
                        If childnode.Attributes("name").Value.ToString = ResourceName Then
                            For Each cn As System.Xml.XmlNode In childnode.ChildNodes
                                If cn.Name = "value" Then
                                    cn.InnerText = NewValue
                                    ' Saves and returns on the first matching value node, so a
                                    ' second element with the same name is left unchanged.
                                    doc.Save(ResxFile)
                                    Return True
                                End If
                            Next
                        End If
                    End If
                End If
            Next
        Catch

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Rewrites the whole file: all existing entries are read into memory, then the file is
    ''' regenerated with the new entry appended.
    ''' </summary>
    Public Shared Sub AddResource(ResxFile As String, ResourceName As String, Value As String)
        Dim rr As New Resources.ResXResourceReader(ResxFile)

        Dim dict = New Dictionary(Of String, String)

        Dim di As System.Collections.IDictionaryEnumerator = rr.GetEnumerator
        Dim de As DictionaryEntry
        While di.MoveNext
            de = DirectCast(di.Current, DictionaryEntry)
            ' Values are stored through ToString, so non-string resources are written back as
            ' their text form.
            dict.Add(de.Key.ToString, de.Value.ToString)
        End While
        ' The reader must be closed before the writer opens the same path for writing.
        rr.Close()

        'following class generates a resx file
        Dim ResW As New Resources.ResXResourceWriter(ResxFile)
        For Each kvp In dict
            ResW.AddResource(kvp.Key, kvp.Value)
        Next
        ResW.AddResource(ResourceName, Value)
        ResW.Close()
    End Sub

    ''' <summary>
    ''' Returns True only if every language table has the key; an empty Translations dictionary also
    ''' returns True.
    ''' </summary>
    Public Shared Function TranslationsContain(Translations As Dictionary(Of String,Dictionary(Of String,String)),Resource As String) As Boolean
        For Each translation In Translations
            If translation.Value.ContainsKey(Resource) = False Then Return false
        Next
        Return True
    End Function

    Private shared function GetAllLanguageFiles(ResourceFileBaseName as String) As List(Of String)
        ' Uses ResourceFilesBaseFolder, so a translator without a debugger gets the
        ' application-data folder instead of the assembly folder.
        Dim Folder = System.IO.Path.Combine(ResourceFilesBaseFolder, "langres",  ResourceFileBaseName)

        Dim AllLanguageFiles = New List(Of String)
        AllLanguageFiles.Add(Folder & "_English.resx")
        AllLanguageFiles.Add(Folder & "_Greek.resx")
        AllLanguageFiles.Add(Folder & "_Turkish.resx")
        AllLanguageFiles.Add(Folder & "_Persian.resx")
        AllLanguageFiles.Add(Folder & "_Russian.resx")
        AllLanguageFiles.Add(Folder & "_Romanian.resx")
        Return AllLanguageFiles
    End Function

    ''' <summary>
    ''' ResourceFileBaseName may carry a relative folder, e.g. "Forms\Main" searches langres\Forms
    ''' for "Main_*.resx"; the result holds full paths in whatever order GetFiles returns.
    ''' </summary>
    Public Shared Function GetResxFiles(ResourceFileBaseName As String) As List(Of String)
        If System.Diagnostics.Debugger.IsAttached Then
            CheckIsDeployed(ResourceFileBaseName)
        End If
        Dim ApplicationDirectory = ExecutingAssemblyDirectory
        Dim ResourceFolder = ""
        If System.Diagnostics.Debugger.IsAttached Then
            ' Under a debugger the assembly's own langres folder wins and the developer folder is
            ' only a fallback when it does not exist.
            ResourceFolder = Path.Combine(Path.Combine(ApplicationDirectory, "Langres"), Path.GetDirectoryName(ResourceFileBaseName))
            If Not Directory.Exists(ResourceFolder) Then
                ResourceFolder = Path.Combine(DevelopersCommonFolder, "langres", Path.GetDirectoryName(ResourceFileBaseName))
            End If
        Else
            ResourceFolder = Path.Combine(Path.Combine(ApplicationDirectory, "langres"), Path.GetDirectoryName(ResourceFileBaseName))
        End If

        ' If the chosen folder does not exist, GetFiles throws DirectoryNotFoundException.
        Dim diResourceFolder = New DirectoryInfo(ResourceFolder)
        Dim ret As New List(Of String)
        Dim SearchPattern = Path.GetFileNameWithoutExtension(ResourceFileBaseName) & "_*.resx"
        For Each File In diResourceFolder.GetFiles(SearchPattern)
            ret.Add(File.FullName)
        Next
        Return ret
    End Function
    Public Shared Function GetResxFiles_old(ResourceFileBaseName as String) As List(Of String)
        Dim ret = new List(Of String)
        ' The six fixed language names only serve to find a folder that exists; the first existing
        ' file decides it, and that folder is then searched for every language.
        For Each ResourceFile In GetAllLanguageFiles(ResourceFileBaseName)
            If IO.File.Exists(ResourceFile) Then
                Dim diResourceFolder = New DirectoryInfo(Path.GetDirectoryName(ResourceFile))
                Dim SearchPattern = Path.GetFileNameWithoutExtension(ResourceFileBaseName) & "_*.resx"
                For Each File In diResourceFolder.GetFiles(SearchPattern)
                    ret.Add(File.FullName)
                Next
                ' Stops after one folder is scanned so the same files are not added again.
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Replaces the caller's list with Greek, English, Russian, Persian and Romanian first (first
    ''' match of each), then every other file in its original order, e.g. [Main_German,
    ''' Main_English, Main_Greek] becomes [Main_Greek, Main_English, Main_German].
    ''' </summary>
    Public Shared Sub OrderResourceFiles(ByRef ResourceFiles As List(Of String))
        Dim ret As New List(Of String)
        For Each resourcefile In ResourceFiles
            ' The test is a substring match on the whole lowercased path, so a folder name
            ' containing a language word also matches.
            If resourcefile.toLowerInvariant.Contains("greek") Then
                ret.Add(resourcefile)
                Exit For
            End If
        Next
        For Each resourcefile In ResourceFiles
            If resourcefile.toLowerInvariant.Contains("english") Then
                ret.Add(resourcefile)
                Exit For
            End If
        Next
        For Each resourcefile In ResourceFiles
            If resourcefile.toLowerInvariant.Contains("russian") Then
                ret.Add(resourcefile)
                Exit For
            End If
        Next
        For Each resourcefile In ResourceFiles
            If resourcefile.toLowerInvariant.Contains("persian") Then
                ret.Add(resourcefile)
                Exit For
            End If
        Next
        For Each resourcefile In ResourceFiles
            If resourcefile.toLowerInvariant.Contains("romanian") Then
                ret.Add(resourcefile)
                Exit For
            End If
        Next
        ' Contains on ret keeps files already placed from being added twice.
        For Each r In ResourceFiles
            If Not ret.Contains(r) Then ret.Add(r)
        Next
        ResourceFiles = ret
    End Sub

    ''' <summary>
    ''' Returns one table per language, keyed by the lowercase language name, e.g. "greek" or
    ''' "english".
    ''' </summary>
    Public Shared Function GetTranslations(ResourceFileBaseName As String) As Dictionary(Of String, Dictionary(Of String, String))
        Dim ResourceFiles = GetResxFiles(ResourceFileBaseName)
        OrderResourceFiles(ResourceFiles)
        ' Zero files is only reported in a message box; the method still returns an empty
        ' dictionary.
        If ResourceFiles.Count = 0 Then MsgBox("ResourceFileBaseName " & ResourceFileBaseName & " returned 0 resx files!")
        Dim ret As New Dictionary(Of String, Dictionary(Of String, String))
        For Each ResourceFile In ResourceFiles
            Dim Language = GetLanguageFromResxFilename(ResourceFile)
            ' The paths are already absolute, and Path.Combine returns an absolute second argument
            ' unchanged, so GetStrings reads them as given; False skips a second deployment check.
            Dim Dict = getStrings(ResourceFile, False)
            ' Files whose language is not recognised all map to the key "", and only the first of
            ' them is kept.
            If Not ret.ContainsKey(Language.ToLowerInvariant) Then ret.Add(Language.ToLowerInvariant, Dict)
        Next
        Return ret
    End Function

    ''' <summary>
    ''' The resolved path is returned through resxFile so the caller can later save to the same
    ''' file.
    ''' </summary>
    Public Shared Function GetTranslations(ResourceFileBaseName As String, language As String, ByRef resxFile As string) As Dictionary(Of String, String)
        resxFile = GetResxFile(ResourceFileBaseName, language)
        Return GetStrings(resxFile, false)
    End Function

    ''' <summary>
    ''' Builds the path without checking that the file exists, e.g. ("Forms\Main", "English") gives
    ''' &lt;folder&gt;\Main_English.resx.
    ''' </summary>
    Public Shared Function GetResxFile(ResourceFileBaseName As String, Language As String) As String
        If System.Diagnostics.Debugger.IsAttached then
            CheckIsDeployed(ResourceFileBaseName)
        End if
        Dim ResourceFolder = GetResourceFileFolder(ResourceFileBaseName, Language)
        Dim ResourceFileName = Path.GetFileName(ResourceFileBaseName)
        Return Path.Combine(ResourceFolder, string.format("{0}_{1}.resx", resourceFileName, Language))
    End Function

    Private Shared Function GetResourceFileFolder(ByVal ResourceFileBaseName As String, ByVal Language As String) As String
        Dim ResourceRelativeFolder = Path.GetDirectoryName(ResourceFileBaseName)
        ' Unlike GetResxFiles, the developer folder is preferred here whenever it exists under a
        ' debugger.
        If System.Diagnostics.Debugger.IsAttached Then
            Dim DevResourceFolder = Path.Combine(DevelopersCommonFolder, "langres", ResourceRelativeFolder)
            If Directory.Exists(DevResourceFolder) Then Return DevResourceFolder
        End If

        Return Path.Combine(Path.Combine(ExecutingAssemblyDirectory, "langres"), ResourceRelativeFolder)
    End Function

    ''' <summary>
    ''' XMLFile is a path relative to langres (or an absolute path) and the extension is optional;
    ''' throws if the resolved file does not exist.
    ''' </summary>
    Public Shared Function GetStrings(XMLFile As String,Optional CheckIfDeployed As Boolean = True) As Dictionary(Of String, String)
        If System.Diagnostics.Debugger.IsAttached AndAlso CheckIfDeployed Then
            CheckIsDeployed(XMLFile)
        End If
        If Not XMLFile.toLowerInvariant.EndsWith(".resx") Then XMLFile &= ".resx"
        ' GetDirectoryName of the assembly directory gives its parent folder, so this langres
        ' folder sits one level above the one used by GetResxFiles.
        Dim ApplicationDirectory = Path.GetDirectoryName(ExecutingAssemblyDirectory)
        Dim ResourceFolder = ""
        If System.Diagnostics.Debugger.IsAttached Then
            ResourceFolder = Path.Combine(Path.Combine(ApplicationDirectory, "Langres"), XMLFile)
            If Not File.Exists(ResourceFolder) Then
                ResourceFolder = Path.Combine(DevelopersCommonFolder, Path.Combine("langres", XMLFile))
            End If
        Else
            ResourceFolder = Path.Combine(Path.Combine(ApplicationDirectory, "langres"), XMLFile)

        End If
        If Not File.Exists(ResourceFolder) Then Throw New Exception("Resource file " & XMLFile & " not found!")
        Using rr As Resources.ResXResourceReader = New Resources.ResXResourceReader(ResourceFolder)
        Dim dict = New Dictionary(Of String, String)

        Dim di As System.Collections.IDictionaryEnumerator = rr.GetEnumerator
        Dim de As DictionaryEntry
        While di.MoveNext
            de = DirectCast(di.Current, DictionaryEntry)
            ' The "<br>" marker is turned into real line breaks; SaveResource, AddResource and
            ' Save write the text as given.
            dict.Add(de.Key.ToString, de.Value.ToString.Replace("<br>", System.Environment.NewLine))
        End While
        Return dict
        End Using
    End Function

    Private Shared ReadOnly Property DevelopersCommonFolder() As String
        Get
            Return "C:\Develop\Net\Deployment\Program Files\VelmeMex\Common"
        End Get
    End Property

    Public Shared ReadOnly Property AllowEdit As Boolean
        Get
            ' Editing is allowed either when the translator marker file exists or when a debugger
            ' is attached.
            Return IsTranslator OrElse Debugger.IsAttached
        End Get
    End Property

    Private Shared ReadOnly Property IsTranslator As Boolean
        Get
            Return File.Exists(TranslatorFile)
        End Get
    End Property

    Public Shared ReadOnly Property ResourceFilesBaseFolder As String
        Get
            ' Only a translator running without a debugger reads from the per-user
            ' application-data folder.
            If IsTranslator AndAlso System.Diagnostics.Debugger.IsAttached = False Then
                Return AppDataRootVelmeMexFolder
            Else
                Return ExecutingAssemblyDirectory
            End If
        End Get
    End Property

    Private Shared ReadOnly Property TranslatorFile() As String
        Get
            ' Translator mode depends only on whether this file exists, not on what it contains.
            Return Path.Combine(AppDataRootVelmeMexFolder, "translator.ti")
        End Get
    End Property

    Public shared function SofiaFiles() As String()
        Dim Folder = new DirectoryInfo("c:\temp\sofia")
        ' The array is sized from one GetFiles call and filled from a second one.
        Dim ret(Folder.GetFiles.length-1) As String
        Dim iCount = 0
        For Each File In Folder.GetFiles()
            ret(iCount) = file.FullName
            iCount += 1
        Next
        Return ret
    End Function
    ''' <summary>
    ''' Deletes the file and writes a new one from Strings alone, so keys missing from the
    ''' dictionary are dropped; returns False on any exception.
    ''' </summary>
    Public Shared Function Save(ResxFile As String, Strings As Dictionary(Of String, String)) As Boolean
        Try
            ' File.Delete does not throw when the file is absent, so a first save also works.
            System.IO.File.Delete(ResxFile)
            Dim fs = New System.IO.FileStream(ResxFile, FileMode.OpenOrCreate)
            Dim resxWriter As New Resources.ResXResourceWriter(fs)
            For Each kvp In Strings
                resxWriter.AddResource(kvp.Key, kvp.Value)
            Next

            resxWriter.Close()
            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Public switch that lets callers turn off the deployment check run under a debugger.
    ''' </summary>
    Public Shared Dev_CheckDeployedResourceFiles As Boolean = True
    Private Shared SetupScripts As Dictionary(Of String, String)
    ''' <summary>
    ''' For each setup script that does not list the file, collects the script's key and shows every
    ''' such key in one warning box.
    ''' </summary>
    Private Shared Sub CheckIsDeployed(ResxFile As String)
        If Dev_CheckDeployedResourceFiles Then
            ' Created on demand so the loop below always has a dictionary to iterate.
            If SetupScripts Is Nothing Then
                SetupScripts = New Dictionary(Of String, String)
            End If
            Dim NotFound = new List(Of String)
            For Each SetupScript In SetupScripts
                If Not ExistsInScript(ResxFile, SetupScript.Value) Then NotFound.Add(SetupScript.Key)
            Next
            If NotFound.Count > 0 Then
                MsgBox("Το αρχείο " & ResxFile & " δεν περιλαμβάνεται μέσα στο setup script: " & System.Environment.NewLine & String.Join(System.Environment.NewLine, NotFound) & "!", MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the language suffix, case-insensitively, then accepts either a wildcard entry for
    ''' the folder or an exact entry for the file, e.g. "Forms\Main_English.resx" matches
    ''' "langres\Forms\*" or "langres\Forms\Main.resx".
    ''' </summary>
    Private Shared Function ExistsInScript(ResxFile As String, Script As String) As Boolean
            ResxFile = Replace(ResxFile,"_greek","",,,CompareMethod.Text)
            ResxFile = Replace(ResxFile,"_english","",,,CompareMethod.Text)
            ResxFile = Replace(ResxFile,"_russian","",,,CompareMethod.Text)
            ResxFile = Replace(ResxFile,"_persian","",,,CompareMethod.Text)
            ResxFile = Replace(ResxFile,"_romanian","",,,CompareMethod.Text)
            Dim ResxFile1 = IO.Path.Combine("langres", IO.Path.GetDirectoryName(ResxFile), "*")
            Dim ResxFile2 = IO.Path.Combine("langres", ResxFile)
            ' Both tests are case-insensitive substring searches over the whole script text.
            If Script.ToLowerInvariant.Contains(ResxFile1.ToLowerInvariant) Then Return true
            If Script.ToLowerInvariant.Contains(ResxFile2.ToLowerInvariant) Then Return true
            Return false
    End Function

    Private Shared ReadOnly Property ExecutingAssemblyDirectory As String
        Get
            ' Location is the loaded assembly's file path, so its directory is the install folder
            ' in deployed builds.
            Dim CodeBase = Assembly.GetExecutingAssembly.Location
            Return Path.GetDirectoryName(CodeBase)
        End Get
    End Property

    Private Shared ReadOnly Property AppDataRootVelmeMexFolder() As String
        Get
            ' The per-user roaming application-data folder, used for the translator marker and
            ' translator resource files.
            Return IO.Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                "VelmeMex"
            )
        End Get
    End Property

End Class
