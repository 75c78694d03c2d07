''' <summary>
''' Base of the classes that bring an xml file (a project or a library) written with an older
''' schema up to the current one. Each subclass rewrites the file in place, step by step from the
''' file's SchemaVersion node, and stamps the current version on it.
''' </summary>
Public MustInherit Class XMLFileUpdater

    ''' <summary>
    ''' Upgrades xmlFile to CurrentVersion. Returns False when the upgrade failed; the reasons are
    ''' appended to errors, one per line.
    ''' </summary>
    Public MustOverride Function UpgradeXmlFile(ByVal CurrentVersion As Version, ByVal xmlFile As String, Optional ByRef errors As String = "") As Boolean

End Class
