Imports System.Xml
Imports System.Xml.Serialization

Public Class XMLUtil
    Friend Shared ReadOnly serializableTypes As Type() = {GetType(DataTypes.ISerializable),
                                                          GetType(DataTypes.ISerializableDictionary),
                                                          GetType(DataTypes.ISerializableList),
                                                          GetType(DataTypes.ISerializableType),
                                                          GetType(DataTypes.ObjectReference)}

    ''' <summary>
    ''' Reads an xml file and returns the value of the xmlPath.
    ''' <ret>Returns an empty string if xmlPath is not pointing to any element.</ret>
    ''' </summary>
    ''' <param name="xmlFile">The path to the xml file.</param>
    ''' <param name="xmlPath">The xml path of the node we want to return. We must use the '/' to separate elements inside the xmlPath string.</param>
    ''' <returns>Returns the value of the xmlPath element.</returns>
    Public Shared Function ReadXMLElementFromPath(xmlFile As String, xmlPath As String) As String
        Dim dict As Dictionary(Of String, String) = ReadXMLElementFromPaths(xmlFile, {xmlPath})

        ' A path that matched nothing gives an empty string rather than an exception.
        Return If(dict.ContainsKey(xmlPath), dict.Item(xmlPath), "")
    End Function


    ''' <summary>
    ''' Reads an xml file and returns a dictionary with keys for each xmlPath and values the respective values.
    ''' <ret>Values are returned following the ordering of the xmlPaths array. Thus it is not mandatory that the same order is followed in the xml file. 
    ''' In addition the xmlPath may include less elements that the xml file, for example xmlPath = "Root/Ele" will read only the first element with partial path 
    ''' "Root/Ele" skipping other node structures. Finally, the nodes can be read at any level, meaning that it is not mandatory that they start from the root node, 
    ''' for example xmlPath="Ele/Name" will read the first Name node in the first Ele found in the xml file.For clarity please see the Unit Tests project.</ret>
    ''' </summary>
    ''' <param name="xmlFile">The path to the xml file.</param>
    ''' <param name="xmlPaths">The xml paths of the nodes we want to return. We must use the '/' to separate elements inside an xmlPath string. Can by partial.</param>
    ''' <returns>Returns a dictionary xmlPaths - values. Values will be returned sorted according to the xmlPaths input.</returns>
    Public Shared Function ReadXMLElementFromPaths(xmlFile As String, xmlPaths As String()) As Dictionary(Of String, String)
        Dim xr As XmlTextReader = Nothing
        Dim matches As New Dictionary(Of String, String)

        Try
            Dim tempPaths As New List(Of String)
            Dim sizeOfTempPath As Integer
            Dim tempNodes As List(Of String)

            For Each p As String In xmlPaths
                ' Outer slashes are trimmed and case is folded, so "/Root/Ele/" and "root/ele"
                ' match the same elements. Matching uses LocalName, so namespace prefixes are
                ' ignored.
                tempPaths.Add((p.Trim("/"c)).ToLowerInvariant)
            Next
            sizeOfTempPath = tempPaths.Count()

            xr = New XmlTextReader(xmlFile)
            ' DTDs and external entities are not fetched while reading.
            xr.XmlResolver = Nothing

            'Read the root
            Do
                ' Skips the declaration, comments and whitespace up to the first non-empty
                ' element, which is the root.
                If Not xr.Read() Then Return matches
            Loop While Not xr.NodeType = XmlNodeType.Element OrElse xr.IsEmptyElement

            tempNodes = New List(Of String)
            Dim skipRead As Boolean = False
            ' Stops reading once every requested path has been found, so later duplicates of a
            ' found path are not reached.
            While (skipRead OrElse xr.Read()) And sizeOfTempPath > 0
                skipRead = False
                Select Case xr.NodeType
                    Case XmlNodeType.Element
                        ' Empty elements are not pushed because they raise no EndElement to pop
                        ' them, so an empty element can never be matched.
                        If Not xr.IsEmptyElement Then
                            tempNodes.Add(xr.LocalName)
                            Dim aaaa As String() = tempNodes.ToArray()
                            ' Paths are relative to the root, whose name is never pushed. For
                            ' <Project><Ele><Name>A</Name></Ele></Project>, "/Ele/Name/" becomes
                            ' "ele/name" and matches when the stack is [Ele, Name], giving "A";
                            ' "Project/Ele" never matches.
                            Dim tempPathString As String = String.Join("/", tempNodes.ToArray())
                            Dim idx As Integer = tempPaths.IndexOf(tempPathString.ToLowerInvariant())

                            If (idx > -1) Then
                                ' ReadInnerXml moves the reader past this element's end tag, so no
                                ' EndElement arrives for it. The name is popped here instead, or
                                ' every later path would carry a stale segment.
                                matches.Add(xmlPaths(idx), xr.ReadInnerXml)
                                tempPaths(idx) = Nothing
                                skipRead = True
                                sizeOfTempPath -= 1
                                If tempNodes.Count() > 0 Then tempNodes.RemoveAt(tempNodes.Count() - 1)
                            End If
                        End If
                    Case XmlNodeType.EndElement
                        If tempNodes.Count() > 0 Then tempNodes.RemoveAt(tempNodes.Count() - 1)
                End Select
            End While
        Catch ex As Exception
            Throw
        Finally
            If Not (xr Is Nothing) Then xr.Close()
        End Try

        Return matches
    End Function

    ''' <summary>
    ''' Reads an xml file and returns a dictionary with keys for each xmlPath and values a list of all elements located in the respective xmlPath.
    ''' <ret>Values are returned following the ordering of the xmlPaths array. Thus it is not mandatory that the same order is followed in the xml file. 
    ''' In addition the xmlPath may include less elements that the xml file, for example xmlPath = "Root/Ele" will read only the first element with partial path 
    ''' "Root/Ele" skipping other node structures. Finally, the nodes can be read at any level, meaning that it is not mandatory that they start from the root node, 
    ''' for example xmlPath="Ele/Name" will read the first Name node in the first Ele found in the xml file.</ret>
    ''' </summary>
    ''' <param name="xmlFile">The path to the xml file.</param>
    ''' <param name="xmlPaths">The xml paths of the nodes we want to return. We must use the '/' to separate elements inside an xmlPath string. Each xmlPath may include elements of array items therefore is possible to return more than one values for each xmlPath.</param>
    ''' <returns>Returns a dictionary xmlPaths - values. Values will be returned sorted according to the xmlPaths input.</returns>
    Public Shared Function ReadXMLElementsFromPaths(xmlFile As String, xmlPaths As String()) As Dictionary(Of String, List(Of String))
        Dim xr As XmlTextReader = Nothing
        Dim matches As New Dictionary(Of String, List(Of String))

        Try
            Dim tempPaths As New List(Of String)
            Dim tempNodes As List(Of String)

            For Each p As String In xmlPaths
                tempPaths.Add((p.Trim("/"c)).ToLowerInvariant)

                ' Each path gets a list up front, so an unmatched path returns an empty list. A
                ' path given twice makes Add throw ArgumentException.
                matches.Add(p, New List(Of String))
            Next

            xr = New XmlTextReader(xmlFile)
            xr.XmlResolver = Nothing

            'Read the root
            Do
                If Not xr.Read() Then Return matches
            Loop While Not xr.NodeType = XmlNodeType.Element OrElse xr.IsEmptyElement

            tempNodes = New List(Of String)
            Dim skipRead As Boolean = False
            ' The whole file is read, so every element on a path is collected in document order.
            While skipRead OrElse xr.Read()
                skipRead = False
                Select Case xr.NodeType
                    Case XmlNodeType.Element
                        If Not xr.IsEmptyElement Then
                            tempNodes.Add(xr.LocalName)
                            Dim aaaa As String() = tempNodes.ToArray()
                            Dim tempPathString As String = String.Join("/", tempNodes.ToArray())
                            Dim idx As Integer = tempPaths.IndexOf(tempPathString.ToLowerInvariant())

                            If (idx > -1) Then
                                ' Keys are the caller's original strings, not the trimmed,
                                ' lower-cased forms.
                                matches.Item(xmlPaths(idx)).Add(xr.ReadInnerXml)
                                skipRead = True
                                If tempNodes.Count() > 0 Then tempNodes.RemoveAt(tempNodes.Count() - 1)
                            End If
                        End If
                    Case XmlNodeType.EndElement
                        If tempNodes.Count() > 0 Then tempNodes.RemoveAt(tempNodes.Count() - 1)
                End Select
            End While
        Catch ex As Exception
            Throw
        Finally
            If Not (xr Is Nothing) Then xr.Close()
        End Try

        Return matches
    End Function

    Public Shared Sub TestXMLReading()
        Dim p As String = ReadXMLElementFromPath("C:\Users\User\Documents\Heating Projects\New project.heatingproj", "/")
    End Sub

    Public Shared Sub RenameNode(ByRef node As XmlNode, NewName As String)
        Dim parentNode As XmlNode
        parentNode = node.ParentNode
        If parentNode Is Nothing Then Throw New ArgumentException("Selected node: " + node.Name + " has no parent...", NameOf(node))

        ' The new element is created without a namespace URI.
        Dim newNode As XmlNode = node.OwnerDocument.CreateElement(NewName)

        'Transfer Attributes
        Dim oldNodeAttributes As New List(Of XmlAttribute)
        ' Attributes are copied to a list first, because Append moves each attribute out of
        ' node.Attributes and would change the collection while it is being enumerated.
        For Each a As XmlAttribute In node.Attributes
            oldNodeAttributes.Add(a)
        Next
        For Each a As XmlAttribute In oldNodeAttributes
            newNode.Attributes.Append(a)
        Next
        'Transfer InnerXML
        While node.HasChildNodes
            ' AppendChild moves the child, so each pass removes the first child and the loop ends
            ' once the old node is empty.
            newNode.AppendChild(node.FirstChild())
        End While
        ' Inserting before removing keeps the new element at the old node's position among its
        ' siblings.
        parentNode.InsertBefore(newNode, node)
        parentNode.RemoveChild(node)

        'Reset node
        node = newNode
    End Sub

    Public Shared Sub RenameRootNode(ByRef node As XmlNode, NewName As String)
        Dim newNode As XmlNode = node.OwnerDocument.CreateElement(NewName)

        'Transfer Attributes
        Dim oldNodeAttributes As New List(Of XmlAttribute)
        For Each a As XmlAttribute In node.Attributes
            oldNodeAttributes.Add(a)
        Next
        For Each a As XmlAttribute In oldNodeAttributes
            newNode.Attributes.Append(a)
        Next
        'Transfer InnerXML
        While node.HasChildNodes
            newNode.AppendChild(node.FirstChild())
        End While

        ' The old root must be removed first because a document allows only one document element.
        ' The new root is appended after any other top-level nodes.
        node.OwnerDocument.RemoveChild(node)
        ' The ByRef argument is redirected, so the caller holds the new root afterwards.
        node = node.OwnerDocument.AppendChild(newNode)
    End Sub

    Public Shared Sub SaveXMLDocumentWithDefaultSettings(file As String, doc As XmlDocument)
        Dim xws As New XmlWriterSettings
        ' False means no byte order mark is written.
        xws.Encoding = New Text.UTF8Encoding(False)
        xws.Indent = True
        Dim w0 As XmlWriter = XmlWriter.Create(file, xws)
        doc.Save(w0)
        w0.Close()
    End Sub

    ''' <summary>
    ''' Creates and returns a new Node.
    ''' </summary>
    Public Shared Function CreateNode(ByVal doc As XmlDocument, ByVal Name As String, Optional ByVal Value As String = "",
                               Optional ByVal AttributeName As String = "", Optional ByVal AttributeValue As String = "") As XmlNode
        Dim newnode As XmlElement = doc.CreateElement(Name)
        ' With no value the element has no text and is saved as an empty element.
        If Value <> "" Then newnode.InnerText = Value
        ' The attribute is added whenever a name is given, even if its value is empty.
        If AttributeName <> "" Then newnode.SetAttribute(AttributeName, AttributeValue)

        Return newnode
    End Function

    ''' <summary>
    ''' Creates a new sub-node to an already existing Node.
    ''' </summary>
    Public Shared Function AddSubNode(ByVal n As XmlNode, ByVal Name As String, Optional ByVal Value As String = "",
                               Optional ByVal AttributeName As String = "", Optional ByVal AttributeValue As String = "") As XmlNode
        ' n must belong to a document; an XmlDocument itself has no OwnerDocument.
        Dim newnode As XmlNode = CreateNode(n.OwnerDocument, Name, Value, AttributeName, AttributeValue)
        n.AppendChild(newnode)
        Return newnode
    End Function

End Class

Public Enum XmlLineType
    ReadPending = 0
    Ignore = 1
    SerializableObject = 2
    ListDeclaration = 3
    DictionaryDeclaration = 4
    DictionaryKeysDeclaration = 5
    DictionaryValuesDeclaration = 6
    Guid = 7
    PrimitiveType = 8
    ListItemBasicType = 9
    EndElement = 10
    EmptyElement = 11
    ObjectReferenceDeclaration = 12
    ObjectReferenceGuid = 13
    ObjectReferenceListItem = 14
    EndOfFile = 15
    Unknown = 16
    DeprecatedField = 17
End Enum
