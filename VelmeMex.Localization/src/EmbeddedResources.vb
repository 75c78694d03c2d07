' Finds a compiled .resources stream embedded in an assembly for a base name and language. It
' tries the bare name first, then the name prefixed with the assembly's file name and "langres",
' and wraps the match in a ResourceManager; if neither exists it throws.
Imports System.IO
Imports System.Reflection
Imports System.Resources

Public Class EmbeddedResources

    Public Shared Function GetResourceManager(assembly As Assembly, resourceBaseName As String, language As String) As ResourceManager
        language = CapitalizeFirstCharacter(language)
        Dim resourceName As String = $"{resourceBaseName}_{language}"
        ' E.g. App.dll, base "Main" and language "greek" give "App.langres.Main_Greek"; the
        ' manifest entry must also end in ".resources".
        Dim resourceNameFullPath As String = $"{Path.GetFileNameWithoutExtension(assembly.Location)}.langres.{resourceBaseName}_{language}"

        ' If the resource is embedded in the assemply
        Dim resourceNames = assembly.GetManifestResourceNames
        If resourceNames.Any(Function(r As String) r = $"{resourceName}.resources") Then
            Return New ResourceManager(resourceName, assembly)
        ElseIf resourceNames.Any(Function(r As String) r = $"{resourceNameFullPath}.resources") Then
            Return New ResourceManager(resourceNameFullPath, assembly)
        End If
        Throw New Exception($"Resource {resourceName} does not exist in {assembly.FullName}")
    End Function

    Private Shared Function CapitalizeFirstCharacter(language As String) As String
        ' Normalises case, e.g. "gREEK" becomes "Greek"; an empty string throws
        ' IndexOutOfRangeException at language(0).
        Return language(0).ToString.ToUpperInvariant + language.Substring(1).ToLowerInvariant
    End Function

End Class
