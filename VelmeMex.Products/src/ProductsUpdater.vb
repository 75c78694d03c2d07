Imports System.Xml
Imports VelmeMex.Serialization
Imports System.IO

''' <summary>
''' Upgrades a product library XML file to the current schema. Subclasses supply the per-table
''' changes.
''' </summary>
Public MustInherit Class ProductsUpdater
    Inherits XMLFileUpdater

    Public MustOverride Function UpdateModelTables(ByVal fileVersion As Version, ByVal tableNodes As XmlNodeList, ByRef errors As String) As Boolean

    Public Overloads Overrides Function UpgradeXmlFile(ByVal CurrentVersion As Version, ByVal xmlFile As String, Optional ByRef errors As String = "") As Boolean
        ' by default return true
        Dim retVal As Boolean = True
        Try
            ' Load the library xml file
            Dim doc As New XmlDocument
            doc.Load(xmlFile)
            ' gets the version of schema (or creates one if necessary)
            Dim schemaVersionNode As XmlNode = doc.SelectSingleNode(".//SchemaVersion")
            ' A file without a SchemaVersion node is treated as version 0.0.0.0. The node is
            ' appended to the root so it can take the new version below.
            Dim fileVersion As New Version(0, 0, 0, 0)
            If schemaVersionNode IsNot Nothing Then
                ' Unparseable version text throws, the file is left unsaved and False is
                ' returned.
                fileVersion = New Version(schemaVersionNode.InnerText)
            Else
                schemaVersionNode = doc.CreateNode(XmlNodeType.Element, "", "SchemaVersion", "")
                schemaVersionNode.InnerText = fileVersion.ToString
                doc.DocumentElement.AppendChild(schemaVersionNode)
            End If

            ' update the product Tables
            Dim tablesNodes As XmlNodeList = doc.SelectNodes("./Tables/Tables_Item")
            If tablesNodes IsNot Nothing AndAlso tablesNodes.Count > 0 Then
                If Not UpdateModelTables(fileVersion, tablesNodes, errors) Then
                    ' leave the file unsaved so the upgrade can run again
                    Return False
                End If
            End If

            ' update the version node
            schemaVersionNode.InnerText = CurrentVersion.ToString

            ' save the document in its same directory
            XMLUtil.SaveXMLDocumentWithDefaultSettings(xmlFile, doc)
        Catch ex As Exception
            ' An exception, or a False result from UpdateModelTables, makes the result False.
            ' Problems from UpdateModelTables are reported in errors.
            retVal = False
            If errors <> "" Then errors &= System.Environment.NewLine
            errors &= ex.Message
        End Try
        Return retVal
    End Function
End Class
