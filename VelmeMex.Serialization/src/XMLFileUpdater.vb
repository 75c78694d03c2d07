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

#Region " Helpers for the upgrade steps "
    ''' <summary>
    ''' The child element of parent called name. When there is none it is appended, with a "type"
    ''' attribute when typeName is given and with value as its text.
    ''' </summary>
    Protected Shared Function GetChildNode(parent As System.Xml.XmlNode, name As String, typeName As String, value As String) As System.Xml.XmlNode
        Dim child As System.Xml.XmlNode = parent.SelectSingleNode("./" & name)
        If child Is Nothing Then child = CreateNode(parent, name, typeName, value)
        Return child
    End Function

    ''' <summary>
    ''' Appends a new child element called name to parent, with a "type" attribute when typeName
    ''' is given and with value as its text, and returns it.
    ''' </summary>
    Protected Shared Function CreateNode(parent As System.Xml.XmlNode, name As String, typeName As String, value As String) As System.Xml.XmlNode
        Return XMLUtil.AddSubNode(parent, name, value, If(typeName <> "", "type", ""), typeName)
    End Function

    ''' <summary>
    ''' Appends a new child element to n: see XMLUtil.AddSubNode.
    ''' </summary>
    Protected Shared Function AddSubNode(n As System.Xml.XmlNode, name As String, value As String, attributeName As String, attributeValue As String) As System.Xml.XmlNode
        Return XMLUtil.AddSubNode(n, name, value, attributeName, attributeValue)
    End Function

    ''' <summary>
    ''' The text of the node that xpath selects under node, or defaultValue when there is none.
    ''' </summary>
    Protected Shared Function GetPropertyValue(node As System.Xml.XmlNode, xpath As String, defaultValue As String) As String
        Dim found As System.Xml.XmlNode = If(node Is Nothing, Nothing, node.SelectSingleNode(xpath))
        If found Is Nothing Then Return defaultValue
        Return found.InnerText
    End Function

    ''' <summary>
    ''' Renames the node that xpath selects under node to newName, keeping its attributes and
    ''' contents. Nothing happens when there is no such node.
    ''' </summary>
    Protected Shared Sub RenameNode(node As System.Xml.XmlNode, xpath As String, newName As String)
        Dim found As System.Xml.XmlNode = node.SelectSingleNode(xpath)
        If found IsNot Nothing Then XMLUtil.RenameNode(found, newName)
    End Sub

    ''' <summary>
    ''' Takes node out of its parent. Nothing happens for a node that has none.
    ''' </summary>
    Protected Shared Sub RemoveNode(node As System.Xml.XmlNode)
        If node IsNot Nothing AndAlso node.ParentNode IsNot Nothing Then node.ParentNode.RemoveChild(node)
    End Sub

    ''' <summary>
    ''' Sets the text of the node that xpath selects under node to value. Nothing happens when
    ''' there is no such node.
    ''' </summary>
    Protected Shared Sub SetPropertyValue(node As System.Xml.XmlNode, xpath As String, value As String)
        Dim found As System.Xml.XmlNode = If(node Is Nothing, Nothing, node.SelectSingleNode(xpath))
        If found IsNot Nothing Then found.InnerText = value
    End Sub
#End Region

End Class
