' Gets a resource manager for this assembly's embedded resources under the given base name,
' localized to the running application's current language.
Imports VelmeMex.Applications

Public Class Resources
    Public Shared Function GetResourceManager(ByVal resourceBaseName As [String]) As System.Resources.ResourceManager
        Return Localization.EmbeddedResources.GetResourceManager(System.Reflection.Assembly.GetExecutingAssembly(), resourceBaseName, VelmeMex.Applications.Application.Current.Language)
    End Function
End Class
