' Resolves the type names stored in serialized XML to runtime types, and renames types that have
' since moved or been renamed. GetObjectType first passes a name through GetNewTypeName. That step
' adds the "VelmeMex." prefix, applies an exact migration or prefix replacements, and turns
' single-parameter generic names into assembly-qualified ones. The result is looked up in a
' process-wide dictionary of loaded VelmeMex serializable types, keyed by full name. On a miss,
' the VelmeMex assemblies beside the executing assembly are loaded once and the dictionary is
' rebuilt, and generic types are resolved with Type.GetType and cached there.
Imports System.Xml
Imports VelmeMex.DataTypes
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem.Collections

Friend Class TypeHandler

    ''' <summary>
    ''' Shared by every instance and set after the folder scan finishes, so a successful scan is not
    ''' repeated in the process.
    ''' </summary>
    Private Shared allTypesLoaded As Boolean = False
    Private Shared _typesDictionary As Dictionary(Of String, Type)
    ''' <summary>
    ''' When False, GetObjectType returns Nothing for a name it cannot resolve instead of throwing.
    ''' </summary>
    Public Property ThrowExceptionOnNotFoundTypes As Boolean = True
    ''' <summary>
    ''' Maps an old full type name to a new one; GetNewTypeName checks it before any prefix
    ''' replacement.
    ''' </summary>
    Friend ReadOnly NewTypeNames As Dictionary(Of String, String)

    Friend Sub New(appSpecificNewTypeNames As Dictionary(Of String, String))
        NewTypeNames = GetNewTypeNames(appSpecificNewTypeNames)
    End Sub

    ''' <summary>
    ''' With no app-specific map the built-in migration table is used as is; otherwise
    ''' Utils.MergeDictionaries combines the two.
    ''' </summary>
    Friend Function GetNewTypeNames(appSpecificNewTypeNames As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim allMigrations As Dictionary(Of String, String) = TypeMigrations.AllMigrations
        If appSpecificNewTypeNames IsNot Nothing Then
            allMigrations = Utils.MergeDictionaries(allMigrations, appSpecificNewTypeNames)
        End If
        Return allMigrations
    End Function

    Friend Function GetObjectTypeName(xr As XmlReader) As String
        ' The reader must sit on the element. No attributes yields an empty string and a missing
        ' "type" attribute yields Nothing; GetObjectType returns Nothing for either.
        If xr.HasAttributes = False Then Return String.Empty
        Return xr.GetAttribute("type")
    End Function

    Friend Function GetObjectType(typeName As String) As Type
        If String.IsNullOrEmpty(typeName) Then Return Nothing
        Dim newTypeName As String = GetNewTypeName(typeName)
        Dim objectType As Type = Nothing

        ' The first lookup uses only what is already loaded, and it always uses the migrated name,
        ' not the stored one.
        typesDictionary.TryGetValue(newTypeName, objectType)
        If objectType Is Nothing Then
            If allTypesLoaded = False Then
                ' Loads the VelmeMex assemblies in this assembly's folder and rebuilds the
                ' dictionary, so types from assemblies not yet loaded can still be found on the
                ' second lookup.
                LoadAllVelmeMexAssembliesFromFolder(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location))
                typesDictionary.TryGetValue(newTypeName, objectType)
            End If
            ' For a generic name the migrated name is assembly-qualified, so Type.GetType can load
            ' it. The result is cached under that name, so the next call finds it in the
            ' dictionary.
            If TypeHandler.IsGenericType(typeName) Then
                objectType = Type.GetType(newTypeName)
                If objectType IsNot Nothing Then
                    If typesDictionary.ContainsKey(newTypeName) = False Then typesDictionary.Add(newTypeName, objectType)
                End If
            End If
            If objectType Is Nothing Then
                If ThrowExceptionOnNotFoundTypes Then
                    Throw New Exception($"Type not found {newTypeName} ({typeName})")
                End If
            End If
        End If
        Return objectType
    End Function

    ''' <summary>
    ''' Only the "`1" arity marker is recognised, so a name with "`2" does not count as generic.
    ''' </summary>
    Friend Shared Function IsGenericType(typeName As String) As Boolean
        Return typeName.Contains("`1")
    End Function

    Friend Shared Function GetGenericOuterTypeName(typeName As String) As String
        ' "VelmeMex.A.TList`1[[VelmeMex.B.Item, ...]], ..." gives "VelmeMex.A.TList".
        Return typeName.Split({"`1[["}, StringSplitOptions.RemoveEmptyEntries)(0)
    End Function

    Friend Function GetGenericInnerTypeName(typeName As String) As String
        ' Needs at least one "[[" in the name. For "VelmeMex.A.TList`1[[VelmeMex.B.Item,
        ' VelmeMex.B]], VelmeMex.A" the second part is cut at "]]" and at the first comma, leaving
        ' "VelmeMex.B.Item", which is then migrated.
        Dim parts As String() = typeName.Split({"[["}, StringSplitOptions.RemoveEmptyEntries)
        Dim innerPart As String = parts(1).Split({"]]"}, StringSplitOptions.RemoveEmptyEntries)(0)
        Dim innerTypeName As String = innerPart.Split(","c)(0)
        Dim NewInnerTypeName As String = GetNewTypeName(innerTypeName)
        Return NewInnerTypeName
    End Function

    Friend Function GetNewTypeName(oldTypeName As String) As String
        ' Stored names may lack the "VelmeMex." prefix, so migration keys must include it.
        If oldTypeName.StartsWith("VelmeMex") = False Then
            oldTypeName = $"VelmeMex.{oldTypeName}"
        End If
        ' An exact migration is returned directly, with no prefix replacement and no generic
        ' qualification.
        If NewTypeNames.ContainsKey(oldTypeName) Then Return NewTypeNames(oldTypeName)
        For Each kvp As KeyValuePair(Of String, String) In TypeMigrations.TypeNameReplacements
            ' Replacements apply in table order, and each one sees the result of those before it;
            ' String.Replace substitutes every occurrence of the key, not only the leading one.
            If oldTypeName.StartsWith(kvp.Key) Then oldTypeName = oldTypeName.Replace(kvp.Key, kvp.Value)
        Next
        If TypeHandler.IsGenericType(oldTypeName) Then
            Return GetGenericTypeFullyQualifiedName(oldTypeName)
        Else
            Return oldTypeName
        End If
    End Function

    ''' <summary>
    ''' Builds "Outer`1[[Inner, InnerAssemblyFullName]], OuterAssemblyFullName". If either assembly
    ''' is not among the loaded ones, the name is returned unchanged.
    ''' </summary>
    Private Function GetGenericTypeFullyQualifiedName(typeName As String) As String
        Dim outerTypeName As String = GetGenericOuterTypeName(typeName)
        Dim outerAssembly As System.Reflection.Assembly = GetAssembly(outerTypeName)
        If outerAssembly Is Nothing Then Return typeName
        Dim outerAssemblyFullName As String = outerAssembly.FullName
        Dim innerTypeName As String = GetGenericInnerTypeName(typeName)
        Dim innerAssembly As System.Reflection.Assembly = GetAssembly(innerTypeName)
        If innerAssembly Is Nothing Then Return typeName
        Dim innerAssemblyFullName As String = innerAssembly.FullName
        Dim generichFullName As String = $"{outerTypeName}`1[[{innerTypeName}, {innerAssemblyFullName}]], {outerAssemblyFullName}"
        Return generichFullName
    End Function

    Private Function GetAssembly(typeName As String) As System.Reflection.Assembly
        Dim assembly As System.Reflection.Assembly = Nothing
        ' One trailing segment is dropped per pass. "VelmeMex.A.B.Item" tries "VelmeMex.A.B",
        ' then "VelmeMex.A", until a loaded assembly has that name.
        Do While assembly Is Nothing
            ' No loaded assembly is named after any prefix; the type is then not found.
            If typeName.Contains(".") = False Then Return Nothing
            typeName = GetAssemblyName(typeName)
            ' Only assemblies already loaded into the AppDomain are considered, and they are
            ' matched by simple name.
            assembly = AppDomain.CurrentDomain.GetAssemblies.FirstOrDefault(Function(a) a.GetName().Name = typeName)
        Loop
        Return assembly
    End Function

    Private Function GetAssemblyName(typeName As String) As String
        Dim parts As List(Of String) = (typeName.Split("."c)).ToList
        ' Drops the last dot-separated segment, so "VelmeMex.A.B" gives "VelmeMex.A".
        Return String.Join(".", parts.Take(parts.Count - 1).ToList)
    End Function

    Private Shared Sub LoadAllVelmeMexAssembliesFromFolder(folder As String)
        Dim dirInfo = New IO.DirectoryInfo(folder)
        ' Files whose name contains "Serialization" are not loaded.
        Dim fileInfos As List(Of IO.FileInfo) = (dirInfo.GetFiles("VelmeMex.*.dll")).Where(Function(f) f.Name.Contains("Serialization") = False).ToList
        fileInfos.ForEach(Sub(f) System.Reflection.Assembly.LoadFile(f.FullName))
        ' Replaces the whole dictionary, including generic types that GetObjectType cached; those
        ' are cached again on their next lookup.
        typesDictionary = GetLoadedVelmeMexTypes()
        allTypesLoaded = True
    End Sub

    Friend Shared Property typesDictionary As Dictionary(Of String, Type)
        Get
            ' Built on first access from the assemblies loaded at that moment.
            If _typesDictionary Is Nothing Then _typesDictionary = GetLoadedVelmeMexTypes()
            Return _typesDictionary
        End Get
        Set(ByVal value As Dictionary(Of String, Type))
            _typesDictionary = value
        End Set
    End Property

    Private Shared Function GetLoadedVelmeMexTypes() As Dictionary(Of String, Type)
        Dim assemblies As List(Of System.Reflection.Assembly) = AppDomain.CurrentDomain.GetAssemblies().ToList()
        ' Only types that implement ISerializable, from assemblies and namespaces starting
        ' with "VelmeMex.", are taken.
        Dim types As List(Of Type) = (From a In assemblies
                                      Where a.GetName().Name.StartsWith("VelmeMex.")
                                      From t In a.GetTypes
                                      Where t.FullName.StartsWith("VelmeMex.")
                                      Where GetType(DataTypes.ISerializable).IsAssignableFrom(t) Select t).Distinct.ToList

        'This is for TList<TType>
        Dim outerTypes As List(Of Type) = types.SelectMany(Function(t) t.GetNestedTypes.ToList).Distinct.ToList
        ' Nested types are added whether or not they implement ISerializable, and their full names
        ' use "+", as in "VelmeMex.A.Outer+Inner".
        types.AddRange(outerTypes)

        Dim typeDictionary As New Dictionary(Of String, Type)

        For Each _type As Type In types
            Dim key As String = _type.FullName
            ' Adding nested types can repeat a type, so only the first entry for each full name is
            ' kept.
            If typeDictionary.ContainsKey(key) = False Then typeDictionary.Add(key, _type)
        Next

        Return typeDictionary
    End Function

End Class
