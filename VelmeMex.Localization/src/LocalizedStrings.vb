' Looks up localized text by key from one of two stores: a dictionary, supplied directly or loaded
' from an XML file, or a ResourceManager over embedded resources. The indexer reads from whichever
' store is set and merges the optional parameters into the text with StringFunctions.Merge; the
' setter writes only to the dictionary.
Imports System.IO
Imports System.Reflection
Imports System.Resources

Public Class LocalizedStrings

    Private _Name As String
    Private _Strings As Dictionary(Of String, String)
    Private resourceManager As ResourceManager

    Public Sub New(Strings As Dictionary(Of String, String), Optional Name As String = "Localized resources")
        _Strings = Strings
        _Name = Name
    End Sub

    Public Sub New(XMLFile As String)
        ' If the resolved XML path exists, the strings come from the file. Otherwise XMLFile is
        ' read as "Base_Language" and looked up in the assembly that called this constructor.
        Dim l = ResourceFiles.GetXmlFileAbsolutePath(XMLFile)
        If File.Exists(l) Then
            _Strings = ResourceFiles.GetStrings(XMLFile, True)
            _Name = FileSystem.GetFileName(XMLFile, False)
        Else
            ' Look in the assembly
            Dim callingAssembly = Assembly.GetCallingAssembly
            Dim languageName As String
            ' "Main_Greek" splits into base "Main" and language "Greek". A name without an
            ' underscore throws IndexOutOfRangeException, and text after a second underscore is
            ' ignored.
            languageName = XMLFile.Split("_"c)(1)
            Dim resourceBaseName As String = XMLFile.Split("_"c)(0)
            ' GetCallingAssembly is taken inside the constructor, so it is the assembly that
            ' called New, not this library.
            resourceManager = EmbeddedResources.GetResourceManager(Assembly.GetCallingAssembly, resourceBaseName, languageName)
        End If
    End Sub

    Public Sub New(assembly As Assembly, resourceBaseName As String, language As String)
        resourceManager = EmbeddedResources.GetResourceManager(assembly, resourceBaseName, language)
    End Sub

    Default Public Property LocalizedString(key As String, ParamArray params As String()) As String
        Get
            ' This default survives only when neither store has the key. When a ResourceManager is
            ' set, its result replaces any dictionary value.
            Dim l As String = $"{key} not found"
            If _Strings IsNot Nothing AndAlso _Strings.ContainsKey(key) Then
                l = _Strings(key)
            End If
            If resourceManager IsNot Nothing Then
                Try
                    ' GetString returns Nothing for a missing key rather than throwing, so Merge
                    ' can receive Nothing here.
                    l = resourceManager.GetString(key)
                Catch ex As Exception
                    l = key & " not found"
                End Try
            End If
            Return StringFunctions.Merge(l, params)
        End Get
        Set(value As String)
            ' Works only on dictionary-backed instances; the resource-based constructors leave
            ' _Strings as Nothing.
            If _Strings.ContainsKey(key) Then
                _Strings(key) = value
            Else
                _Strings.Add(key, value)
            End If
        End Set
    End Property

    Public Function ContainsKey(key As String) As Boolean
        If _Strings IsNot Nothing AndAlso _Strings.ContainsKey(key) Then
            Return True
        ElseIf resourceManager IsNot Nothing Then
            ' A resource entry holding an empty string counts as absent.
            Return Not String.IsNullOrEmpty(resourceManager.GetString(key))
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the live dictionary rather than a copy, or Nothing for resource-backed instances.
    ''' </summary>
    Public ReadOnly Property StringsDictionary As Dictionary(Of String, String)
        Get
            Return _Strings
        End Get
    End Property

End Class
