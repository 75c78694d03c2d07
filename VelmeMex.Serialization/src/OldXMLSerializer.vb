' Converts objects that implement ISerializable to and from indented XML by reflecting over their
' instance fields, and it can only be constructed while unit tests are running. Writing goes from
' ObjectToXML through writeField, writeList and writeDictionary: each object becomes an element
' with a "type" attribute and a guid child, and each field becomes a child element named after the
' field with any leading underscore removed. Reading is the mirror path through XMLToObject,
' GetFieldValue, setFieldValue, parseList and parseDictionary over a forward-only XmlReader. While
' reading, the code records each parsed object by guid and each ObjectReference with the guid text
' it held. After the reader is closed, the public read methods resolve those references and then
' call Initialize on objects that need it. The shared dictionaries are instance state that the
' public methods clear at their start, so one instance cannot serve overlapping calls.
Imports System.Reflection
Imports System.Xml
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem
Imports VelmeMex.Reflection
Imports System.IO
Imports System.Text
Imports System.Globalization

<Obsolete("Use XmlSerializer instead")>
Public Class OldXMLSerializer

    ''' <summary>
    ''' Rename table used only while reading. Each entry pairs a full type name with two field
    ''' names. When RenamedField.Matches accepts an element name for that type, GetFieldNewName
    ''' returns the entry's NewName, and that name replaces the element name in the field lookup.
    ''' </summary>
    Private Shared renamedFields As New List(Of RenamedField) From {
        New RenamedField("VelmeMex.Architectural.Elements.Surface", "OrientationAngle", "Angle"),
        New RenamedField("VelmeMex.Architectural.Elements.Skylight", "Polyline", "ExteriorPolyline")
    }

#Region "Declarations"

    ''' <summary>
    ''' Holds the targets of ObjectReference values met while writing, keyed by guid and added once
    ''' per guid. ListToXMLString and ObjectToXMLString clear it, but the file-based ObjectToXML
    ''' does not. XMLStringToList, and XMLStringToObject when no dictionary is passed, fall back to
    ''' it when resolving references.
    ''' </summary>
    Private _referencedObjects As New Dictionary(Of Guid, ISerializable)
    ''' <summary>
    ''' Holds each object built while reading, keyed by guid. Adding a second object with an
    ''' already-seen guid raises XMLDeserializeException in setFieldValue, parseList and the
    ''' file-based XMLToObject.
    ''' </summary>
    Private _parsedObjects As New Dictionary(Of Guid, ISerializable)
    ''' <summary>
    ''' Maps each ObjectReference created while reading to the guid text it held. Resolution waits
    ''' until parsing ends because the target may appear later in the document than the reference.
    ''' </summary>
    Private _objectReferences As New Dictionary(Of ObjectReference, Guid)
    ''' <summary>
    ''' Collects messages for element types that could not be resolved or instantiated. Those
    ''' elements are skipped rather than aborting the read.
    ''' </summary>
    Private _failed As New List(Of String)

    Private typeHandler As TypeHandler

#End Region

    ''' <summary>
    ''' Throws unless UnitTestsUtil.InUnitTests is true. The optional name map is passed as is to
    ''' TypeHandler, which resolves the "type" attributes read from XML.
    ''' </summary>
    Public Sub New(Optional appSpecificNewTypeNames As Dictionary(Of String, String) = Nothing)
        If Not UnitTestsUtil.InUnitTests Then
            Throw New Exception("Do not use the old xml serializer except for unit tests")
        End If

        typeHandler = New TypeHandler(appSpecificNewTypeNames)
    End Sub

#Region "TypeHandling"

    ''' <summary>
    ''' Forwards to the type handler, so the setting applies to each GetObjectType call in
    ''' GetRootElement, GetFieldValue and parseList.
    ''' </summary>
    Public Property ThrowExceptionOnNotFoundTypes As Boolean
        Get
            Return typeHandler.ThrowExceptionOnNotFoundTypes
        End Get
        Set(value As Boolean)
            typeHandler.ThrowExceptionOnNotFoundTypes = value
        End Set
    End Property

#End Region

#Region "Serialize"

    ''' <summary>
    ''' Copies the sequence into a TList(Of T) so writeList can treat it as an ISerializableList.
    ''' The root element is SerializedList and each entry is written as SerializedList_Item, which
    ''' is the shape XMLStringToList expects.
    ''' </summary>
    Public Function ListToXMLString(Of T As ISerializable)(lst As IEnumerable(Of T)) As String
        _referencedObjects.Clear()
        Dim objectList As New TList(Of T)
        objectList.AddRange(lst)

        Dim d As String = ""

        Dim xwset As New XmlWriterSettings
        xwset.Indent = True
        Dim sb As New StringBuilder
        Dim xw As XmlWriter = XmlWriter.Create(sb, xwset)

        Try
            ' Passing True writes standalone="yes" into the XML declaration.
            xw.WriteStartDocument(True)
            writeList(objectList, "SerializedList", xw)
            xw.WriteEndDocument()
            ' Closing the writer flushes its buffered output into the StringBuilder; reading sb
            ' before this could return an incomplete document.
            xw.Close()
        Catch ex As Exception
            ' On failure the writer is still closed before the exception is rethrown to the
            ' caller.
            If xw IsNot Nothing Then
                xw.Close()
            End If
            Throw ex
        End Try

        Return sb.ToString
    End Function

    ''' <summary>
    ''' The root element takes the object's short type name. XMLStringToObject passes that same name
    ''' to XMLToObject, which uses it to recognise the root's closing tag.
    ''' </summary>
    Public Function ObjectToXMLString(obj As ISerializable) As String
        _referencedObjects.Clear()

        Dim xwset As New XmlWriterSettings
        xwset.Indent = True
        Dim sb As New StringBuilder
        Dim xw As XmlWriter = XmlWriter.Create(sb, xwset)

        Try
            xw.WriteStartDocument(True)
            ObjectToXML(obj, obj.GetType.Name, xw)
            xw.WriteEndDocument()
            xw.Close()
        Catch ex As Exception
            If xw IsNot Nothing Then
                xw.Close()
            End If
            Throw ex
        End Try

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Returns the targets collected during the last write. Only their guids appear in the XML, not
    ''' their contents.
    ''' </summary>
    Public Function GetReferencedObjects() As List(Of ISerializable)
        Return _referencedObjects.Values.ToList()
    End Function

    ''' <summary>
    ''' Writes to a file path. This overload does not clear _referencedObjects, so targets
    ''' accumulate across calls. It returns True on success; failures surface as the rethrown
    ''' exception, never as False.
    ''' </summary>
    Public Function ObjectToXML(file As String, obj As ISerializable) As Boolean
        Dim xwset As New XmlWriterSettings
        xwset.Indent = True
        Dim xw As XmlWriter = Nothing
        Try
            xw = XmlWriter.Create(file, xwset)
            xw.WriteStartDocument(True)
            ObjectToXML(obj, obj.GetType.Name, xw)
            xw.WriteEndDocument()
            xw.Close()
        Catch ex As Exception
            If xw IsNot Nothing Then
                xw.Close()
            End If
            Throw ex
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Writes one object as an element called name: a "type" attribute with the full type name, a
    ''' guid child, then one child element per qualifying field. A failure in the header is rethrown
    ''' with the element name added.
    ''' </summary>
    Private Sub ObjectToXML(dobj As ISerializable, name As String, xw As XmlWriter)
        Try
            xw.WriteStartElement(name)
            Dim typeName As String = dobj.GetType.FullName
            xw.WriteAttributeString("type", typeName)
            xw.WriteStartElement("guid")
            xw.WriteValue(dobj.guid.ToString)
            xw.WriteEndElement()
        Catch e As Exception
            Throw New Exception("Error writing Object: " & name & " header information (Name,Type and Guid)" & Environment.NewLine & e.Message)
        End Try

        ' Public and non-public instance fields are both considered. Sorting by name gives a fixed
        ' element order, since reflection does not promise any order for GetFields.
        Dim fields() As FieldInfo = dobj.GetType.GetFields(BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.FlattenHierarchy)
        Dim availableMembers() As FieldInfo = fields.OrderBy(Function(f) f.Name).ToArray

        For Each fInfo As FieldInfo In availableMembers

            ' The underscore is stripped, so a field _Width is written as <Width>.
            ' GetFieldPossibleNames adds the underscore back when reading.
            Dim fieldName As String = fInfo.Name.TrimStart("_"c)
            Dim fieldValue As Object = fInfo.GetValue(dobj)

            ' Null fields are left out of the XML. On reading, the missing element leaves whatever
            ' value the constructor set.
            If fieldValue Is Nothing Then Continue For

            ' The first branch whose test passes on the declared field type is taken. Fields of
            ' any other declared type, such as plain strings or numbers, are not written at all.
            Select Case True
                ' writeField then dispatches on the value's runtime type, which may be a subtype
                ' of the declared field type.
                Case GetType(ISerializableType).IsAssignableFrom(fInfo.FieldType),
                    GetType(ISerializable).IsAssignableFrom(fInfo.FieldType),
                    GetType(ObjectReference).IsAssignableFrom(fInfo.FieldType)
                    Try
                        writeField(fieldName, fieldValue, xw)
                    Catch e As Exception
                        Throw New Exception("Error writing Object: " & name & " field: " & fieldName & Environment.NewLine & e.Message)
                    End Try
                Case GetType(ISerializableDictionary).IsAssignableFrom(fInfo.FieldType)
                    Try
                        Dim dic As ISerializableDictionary = DirectCast(fInfo.GetValue(dobj), ISerializableDictionary)
                        writeDictionary(dic, fieldName, xw)
                    Catch e As Exception
                        Throw New Exception("Error writing Object: " & name & " dictionary: " & fieldName & Environment.NewLine & e.Message)
                    End Try
                Case GetType(ISerializableList).IsAssignableFrom(fInfo.FieldType)
                    Try
                        Dim lst As ISerializableList = DirectCast(fInfo.GetValue(dobj), ISerializableList)
                        writeList(lst, fieldName, xw)
                    Catch e As Exception
                        Throw New Exception("Error writing Object: " & name & " list: " & fieldName & Environment.NewLine & e.Message)
                    End Try
            End Select
        Next

        xw.WriteEndElement()

    End Sub

    ''' <summary>
    ''' A value type is written as one element with text content, but only if Serialize is true and
    ''' SerializedValue is neither Nothing nor DBNull. Units go into a "unit" attribute and TLString
    ''' values add a "language" attribute. Embedded objects are written in full; references are
    ''' written as a guid only.
    ''' </summary>
    Private Sub writeField(fieldName As String, fieldValue As Object, xw As XmlWriter)
        If fieldName.StartsWith("_") Then
            fieldName = fieldName.Substring(1)
        End If
        Select Case True
            Case TypeOf fieldValue Is ISerializableType
                Dim sType As ISerializableType = DirectCast(fieldValue, ISerializableType)
                Dim serializedValue As Object = sType.SerializedValue
                If sType.Serialize AndAlso
                    serializedValue IsNot Nothing AndAlso
                    serializedValue IsNot DBNull.Value Then
                    ' Enums are written as their integer, so a member whose value is 2 becomes the
                    ' text 2. ParseValue reads it back with Enum.Parse, which accepts numeric
                    ' strings.
                    If serializedValue.GetType.IsEnum Then
                        serializedValue = CInt(serializedValue)
                    End If
                    xw.WriteStartElement(fieldName)
                    If TypeOf fieldValue Is IHasUnit Then
                        Dim uType As IHasUnit = DirectCast(fieldValue, IHasUnit)
                        xw.WriteAttributeString("unit", uType.Unit.ToString)
                    End If
                    If TypeOf fieldValue Is TLString Then
                        Dim strValue As TLString = DirectCast(fieldValue, TLString)
                        xw.WriteAttributeString("language", strValue.Language)
                    End If
                    xw.WriteValue(serializedValue)
                    xw.WriteEndElement()
                End If
            Case TypeOf fieldValue Is ISerializable
                Dim obj As ISerializable = DirectCast(fieldValue, ISerializable)
                ObjectToXML(obj, fieldName, xw)
            ' Only the target's guid is written, and the target is remembered in
            ' _referencedObjects once per guid. A reference with no target writes no element at
            ' all.
            Case TypeOf fieldValue Is ObjectReference
                Dim obj As ISerializable = DirectCast(fieldValue, ObjectReference).Obj
                If obj Is Nothing Then Exit Sub


                xw.WriteStartElement(fieldName)
                xw.WriteValue(obj.guid.ToString)
                xw.WriteEndElement()

                If Not _referencedObjects.ContainsKey(obj.guid) Then
                    _referencedObjects.Add(obj.guid, obj)
                End If
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Writes the keys and values as two sibling lists inside an element named after the field. For
    ''' example, a field _Rooms becomes &lt;Rooms&gt; containing Rooms_Keys and Rooms_Values, each
    ''' with _Item children. parseDictionary matches exactly these names.
    ''' </summary>
    Private Sub writeDictionary(dic As ISerializableDictionary, fieldName As String, xw As XmlWriter)
        fieldName = fieldName.TrimStart("_"c)
        xw.WriteStartElement(fieldName)
        writeList(dic.KeyList, fieldName & "_Keys", xw)
        writeList(dic.ValueList, fieldName & "_Values", xw)
        xw.WriteEndElement()
    End Sub

    ''' <summary>
    ''' The branch is picked from the list's ContainedType, not from each item, so every item is
    ''' cast to that kind. Items are named after the list plus "_Item", and a nested list under
    ''' Values therefore holds items named Values_Item_Item.
    ''' </summary>
    Private Sub writeList(list As ISerializableList, fieldName As String, xw As XmlWriter)
        fieldName = fieldName.TrimStart("_"c)
        xw.WriteStartElement(fieldName)

        Select Case True
            ' Enum items are stored as their integer text; parseList turns them back with
            ' Enum.Parse.
            Case list.ContainedType.IsEnum
                For Each item As Object In list.InnerList
                    xw.WriteStartElement(fieldName & "_Item")
                    xw.WriteValue(CInt(item).ToString)
                    xw.WriteEndElement()
                Next
            ' Each object item is written in full with its own "type" attribute, so parseList can
            ' create a different subtype for each item.
            Case GetType(ISerializable).IsAssignableFrom(list.ContainedType)
                For Each item As ISerializable In list.InnerList
                    ObjectToXML(item, fieldName & "_Item", xw)
                Next
            Case GetType(ISerializableType).IsAssignableFrom(list.ContainedType)
                For Each item As ISerializableType In list.InnerList
                    Dim serializedValue As Object = item.SerializedValue
                    ' This is the same filter as in writeField. Items with Serialize false or
                    ' empty values are dropped, so the list read back can be shorter than the list
                    ' written.
                    If item.Serialize AndAlso
                        serializedValue IsNot Nothing AndAlso
                        serializedValue IsNot DBNull.Value Then
                        If serializedValue.GetType.IsEnum Then
                            serializedValue = CInt(serializedValue)
                        End If
                        xw.WriteStartElement(fieldName & "_Item")
                        If TypeOf item Is IHasUnit Then
                            Dim uType As IHasUnit = DirectCast(item, IHasUnit)
                            xw.WriteAttributeString("unit", uType.Unit.ToString)
                        End If
                        If TypeOf item Is TLString Then
                            Dim strValue As TLString = DirectCast(item, TLString)
                            xw.WriteAttributeString("language", strValue.Language)
                        End If
                        xw.WriteValue(serializedValue)
                        xw.WriteEndElement()
                    End If
                Next
            Case GetType(ISerializableList).IsAssignableFrom(list.ContainedType)
                For Each item As ISerializableList In list.InnerList
                    writeList(item, fieldName & "_Item", xw)
                Next
            ' References without a target are skipped, so the positions of the remaining
            ' references shift when the list is read back.
            Case GetType(ObjectReference).IsAssignableFrom(list.ContainedType)
                For Each item As ObjectReference In list.InnerList
                    Dim obj As ISerializable = item.Obj
                    If obj Is Nothing Then Continue For

                    xw.WriteStartElement(fieldName & "_Item")
                    xw.WriteValue(obj.guid.ToString)
                    xw.WriteEndElement()

                    If Not _referencedObjects.ContainsKey(obj.guid) Then
                        _referencedObjects.Add(obj.guid, obj)
                    End If
                Next
            ' Values of system types are handed straight to WriteValue; parseList turns them back
            ' with ParseValue.
            Case PropertiesUtil.IsSystemType(list.ContainedType)
                For Each item As Object In list.InnerList
                    xw.WriteStartElement(fieldName & "_Item")
                    xw.WriteValue(item)
                    xw.WriteEndElement()
                Next
        End Select

        xw.WriteEndElement()
    End Sub

#End Region

#Region "Deserialize"

    ''' <summary>
    ''' Exposes the live list, which is cleared at the start of each read.
    ''' </summary>
    Public ReadOnly Property FailedInstances As List(Of String)
        Get
            Return _failed
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the list written by ListToXMLString, then resolves references against the parsed
    ''' objects first and the last write's targets second. Initialize runs only after every
    ''' reference has been set.
    ''' </summary>
    Public Overloads Function XMLStringToList(Of T As ISerializable)(xmlString As String) As IList(Of T)
        _objectReferences.Clear()
        _parsedObjects.Clear()
        _failed.Clear()
        Dim objectList As New TList(Of T)

        Dim xr As XmlReader = Nothing
        Try
            ' With XmlResolver set to Nothing, the reader does not fetch external DTDs or
            ' entities.
            Dim textReader As New XmlTextReader(New StringReader(xmlString))
            textReader.XmlResolver = Nothing
            xr = textReader
            ' Here GetRootElement only positions the reader on the root. The list root carries no
            ' "type" attribute, so nothing is created, and the root's own name is used to match
            ' its _Item children and its closing tag.
            GetRootElement(xr)
            parseList(objectList, xr.Name, xr)
        Catch ex As Exception
            If xr IsNot Nothing Then
                xr.Close()
            End If
            Throw ex
        End Try

        xr.Close()

        ' References whose guid matches neither dictionary are left untouched.
        For Each objRef In _objectReferences
            If _parsedObjects.ContainsKey(objRef.Value) Then
                objRef.Key.Obj = _parsedObjects(objRef.Value)
            ElseIf _referencedObjects.ContainsKey(objRef.Value) Then
                objRef.Key.Obj = _referencedObjects(objRef.Value)
            End If
        Next

        _objectReferences.Clear()

        ' Top-level list items are in _parsedObjects because parseList adds them, so they are
        ' initialized here along with their nested objects.
        For Each par As KeyValuePair(Of Guid, ISerializable) In _parsedObjects
            If TypeOf par.Value Is INeedsInitialization Then
                DirectCast(par.Value, INeedsInitialization).Initialize()
            End If
        Next

        Return objectList
    End Function

    ''' <summary>
    ''' The root object is created from its "type" attribute. If the root has no such attribute,
    ''' dobj stays Nothing and the call to dobj.GetType throws, which is rethrown from the catch. A
    ''' caller-supplied dictionary replaces _referencedObjects as the fallback for reference
    ''' targets.
    ''' </summary>
    Public Function XMLStringToObject(xmlString As String, Optional referencedObjects As Dictionary(Of Guid, ISerializable) = Nothing) As ISerializable
        _objectReferences.Clear()
        _parsedObjects.Clear()
        _failed.Clear()
        Dim dobj As ISerializable = Nothing
        Dim xr As XmlReader = Nothing
        Try
            Dim textReader As New XmlTextReader(New StringReader(xmlString))
            textReader.XmlResolver = Nothing
            xr = textReader
            dobj = GetRootElement(xr)
            XMLToObject(dobj, dobj.GetType.Name, xr)
        Catch ex As Exception
            If xr IsNot Nothing Then
                xr.Close()
            End If
            Throw ex
        End Try

        xr.Close()

        If referencedObjects Is Nothing Then referencedObjects = _referencedObjects

        For Each objRef In _objectReferences
            If _parsedObjects.ContainsKey(objRef.Value) Then
                objRef.Key.Obj = _parsedObjects(objRef.Value)
            ElseIf referencedObjects.ContainsKey(objRef.Value) Then
                objRef.Key.Obj = referencedObjects(objRef.Value)
            End If
        Next

        _objectReferences.Clear()
        ' The root joins _parsedObjects only after the reference pass. It is therefore initialized
        ' below, but the loop above cannot use it as a reference target.
        _parsedObjects.Add(dobj.guid, dobj)

        For Each par As KeyValuePair(Of Guid, ISerializable) In _parsedObjects
            If TypeOf par.Value Is INeedsInitialization Then
                DirectCast(par.Value, INeedsInitialization).Initialize()
            End If
        Next

        Return dobj
    End Function

    ''' <summary>
    ''' Reads forward to the first element that is not self-closing. It then creates an instance of
    ''' the type named in that element's "type" attribute using its parameterless constructor, and
    ''' returns Nothing when there is no such attribute. DirectCast throws if the created type does
    ''' not implement ISerializable.
    ''' </summary>
    Private Function GetRootElement(xr As XmlReader) As ISerializable
        Dim dobj As Object = Nothing

        Try
            Do
                If Not xr.Read() Then Exit Do
            Loop Until xr.NodeType = XmlNodeType.Element AndAlso Not xr.IsEmptyElement
            If xr.HasAttributes Then
                Dim t As String = xr.GetAttribute("type")
                If t IsNot Nothing Then
                    Dim dtype As Type = typeHandler.GetObjectType(t)
                    dobj = Activator.CreateInstance(dtype)
                End If
            End If
        Catch e As System.Exception
            Throw e
        End Try

        Return DirectCast(dobj, ISerializable)
    End Function

    ''' <summary>
    ''' Records the outcome in LoadSettingsResult.results instead of throwing when parsing fails. A
    ''' file that cannot be read is copied to filename_backup_of_failed, replacing any older copy,
    ''' and then deleted, so a later call reports NotFound. Exceptions from the copy or delete
    ''' themselves still propagate.
    ''' </summary>
    Public Sub LoadSettingsFile(filename As String, obj As ISerializable, contentsDescription As String)
        If Not System.IO.File.Exists(filename) Then
            LoadSettingsResult.results.Add(LoadSettingsResult.NotFound(filename))
        Else
            Try
                XMLToObject(filename, obj)
                LoadSettingsResult.results.Add(LoadSettingsResult.Ok(filename))
            Catch ex As Exception
                Dim backupname = filename & "_backup_of_failed"
                If System.IO.File.Exists(backupname) Then
                    System.IO.File.Delete(backupname)
                End If
                System.IO.File.Copy(filename, backupname)

                System.IO.File.Delete(filename)

                LoadSettingsResult.results.Add(LoadSettingsResult.FailedDeleted(filename, backupname, contentsDescription))
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills an existing object rather than creating one. Without skipToElement, the document root
    ''' must be named after the object's short type name or ReadStartElement throws. With
    ''' skipToElement, reading starts at the first descendant of that name, and that element's
    ''' closing tag ends the object. Each failure in this stage is rethrown as an
    ''' XMLDeserializeException carrying only the message.
    ''' </summary>
    Public Function XMLToObject(file As String, obj As ISerializable, Optional skipToElement As String = "") As Boolean
        _parsedObjects.Clear()
        _objectReferences.Clear()
        _failed.Clear()

        Dim xr As XmlReader = Nothing

        Try
            Dim textReader As New XmlTextReader(file)
            textReader.XmlResolver = Nothing
            xr = textReader
            If skipToElement.Length > 0 Then
                xr.MoveToContent()
                xr.ReadToDescendant(skipToElement)
            Else
                Dim objName = obj.GetType.Name
                xr.ReadStartElement(objName)
            End If
            XMLToObject(obj, If(skipToElement.Length > 0, skipToElement, obj.GetType.Name), xr)
        Catch e As Exception
            If xr IsNot Nothing Then xr.Close()
            Throw New XMLDeserializeException(e.Message)
        End Try

        ' The target object itself is checked last, so an object nested in the XML that carries
        ' the same guid causes this exception.
        If _parsedObjects.ContainsKey(obj.guid) Then
            Dim msg = "Guid: " & obj.guid.ToString & " already parsed for object: " & obj.GetType.Name
            xr.Close()
            Throw New XMLDeserializeException(msg)
        Else
            _parsedObjects.Add(obj.guid, obj)

        End If


        xr.Close()

        ' Only objects parsed from this file can be targets here; _referencedObjects is not
        ' consulted, so other references keep their current value.
        For Each objRef As KeyValuePair(Of ObjectReference, Guid) In _objectReferences
            If _parsedObjects.ContainsKey(objRef.Value) Then
                objRef.Key.Obj = _parsedObjects(objRef.Value)
            End If
        Next

        ' Objects whose runtime type has the short name "Building" are initialized first. All
        ' other objects needing initialization follow in the second loop.
        Dim listsToInit = _parsedObjects.Values.OfType(Of INeedsInitialization).Where(Function(o) o.GetType.Name = "Building").ToList()

        For Each item As INeedsInitialization In listsToInit
            item.Initialize()
        Next

        Dim otherListsToInit = _parsedObjects.Values.OfType(Of INeedsInitialization).ToList()

        For Each item As INeedsInitialization In otherListsToInit.Except(listsToInit)
            item.Initialize()
        Next

        ' The parse state is dropped after use, but _failed is kept so FailedInstances can still
        ' report problems.
        _parsedObjects.Clear()
        _objectReferences.Clear()

        Return True
    End Function

    ''' <summary>
    ''' Consumes child elements until it reaches the end tag whose name matches typeName, ignoring
    ''' case. Elements that match no field, or whose type cannot be resolved, are skipped whole.
    ''' Example: a guid child matches a field named _guid or guid in any case; with no type
    ''' attribute, GetFieldValue returns the current boxed Guid and setFieldValue parses the element
    ''' text.
    ''' </summary>
    Private Sub XMLToObject(dobj As ISerializable, typeName As String, xr As XmlReader)
        While xr.Read()

            Select Case xr.NodeType
                Case XmlNodeType.Element
                    Dim name As String = xr.Name

                    ' A self-closing element carries no value to assign, so it is passed over.
                    If xr.IsEmptyElement Then
                        xr.Skip()
                        Continue While
                    End If

                    Dim oldFieldName As String = Nothing
                    Dim finfo As FieldInfo = GetFieldInfo(dobj, xr, oldFieldName)


                    If finfo Is Nothing Then
                        xr.Skip()
                        Continue While
                    End If

                    ' Returns either the field's current value, or a new instance built from the
                    ' element's "type" attribute that has already been stored in the field.
                    ' Nothing means the type could not be resolved.
                    Dim fieldValue As Object = GetFieldValue(xr, finfo, dobj, typeName)

                    If fieldValue Is Nothing Then
                        xr.Skip()
                        Continue While
                    End If

                    ' The branch is chosen by the declared field type. Lists and dictionaries
                    ' receive the element name so they can recognise their children and their own
                    ' closing tag.
                    Select Case True
                        Case GetType(Guid).IsAssignableFrom(finfo.FieldType),
                            GetType(ISerializableType).IsAssignableFrom(finfo.FieldType),
                            GetType(ISerializable).IsAssignableFrom(finfo.FieldType),
                            GetType(ObjectReference).IsAssignableFrom(finfo.FieldType)
                            setFieldValue(dobj, finfo, fieldValue, xr)

                        Case GetType(ISerializableList).IsAssignableFrom(finfo.FieldType)
                            Dim lst As ISerializableList = DirectCast(fieldValue, ISerializableList)
                            parseList(lst, xr.Name, xr)

                        Case GetType(ISerializableDictionary).IsAssignableFrom(finfo.FieldType)
                            Dim dic As ISerializableDictionary = DirectCast(fieldValue, ISerializableDictionary)
                            parseDictionary(dic, xr.Name, xr)
                    End Select

                Case XmlNodeType.EndElement
                    ' An end tag with the object's own element name ends this object and returns
                    ' control to the caller.
                    If xr.Name.ToLowerInvariant = typeName.ToLowerInvariant Then Exit Sub
            End Select
        End While
    End Sub

    ''' <summary>
    ''' Tries each candidate name with IgnoreCase, so an element width matches a field _Width.
    ''' oldFieldName is set whenever the field found is not literally "_" plus the element name, for
    ''' example after a rename or a difference in case.
    ''' </summary>
    Private Function GetFieldInfo(dobj As ISerializable, xr As XmlReader, ByRef oldFieldName As String) As FieldInfo
        Dim options As List(Of String) = GetFieldPossibleNames(dobj, xr)
        For Each current In options

            Dim finfo = dobj.GetType.GetField(current, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase Or BindingFlags.FlattenHierarchy)
            If finfo IsNot Nothing Then
                If finfo.Name <> "_" & xr.Name Then oldFieldName = xr.Name
                Return finfo
            End If

        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Check for and perform emergency field renamings (emergency, because
    ''' we have persisted objects in the serialized form and deserialization
    ''' fails otherwise)
    ''' </summary>
    Private Function GetFieldPossibleNames(dobj As ISerializable, xr As XmlReader) As List(Of String)
        ' Emergency renaming measures. In the big floe we have code statically referenced, for fields that were renamed
        ' but at the same point in time we don't want to jump to a new version, but want to be able to deserialize objects from the old server data
        Dim newName = GetFieldNewName(dobj.GetType.FullName, xr.Name)
        ' The element name is swapped for the renamed field name before the underscore variant is
        ' built.
        If newName IsNot Nothing Then
            ' renamed field from old file format
            Return New List(Of String) From {String.Format("_{0}", newName), newName}
        Else
            ' The underscore form is tried first, so element Angle looks for _Angle before Angle,
            ' and a field with the underscore wins over one without it.
            Return New List(Of String) From {String.Format("_{0}", xr.Name), xr.Name}
        End If
    End Function

    ''' <summary>
    ''' The first matching entry wins; Nothing is returned when no entry matches.
    ''' </summary>
    Private Shared Function GetFieldNewName(containingObjectTypeName As String, fieldName As String) As String
        Dim renamedField = renamedFields.FirstOrDefault(Function(r) r.Matches(containingObjectTypeName, fieldName))
        Return If(renamedField Is Nothing, Nothing, renamedField.NewName)
    End Function

    ''' <summary>
    ''' Without a "type" attribute, the value already in the field is reused and filled in place;
    ''' this is how constructor-initialized values and lists are read. With the attribute, a new
    ''' instance is created by its parameterless constructor and stored in the field before its
    ''' content is parsed, replacing the constructor's value.
    ''' </summary>
    Private Function GetFieldValue(xr As XmlReader, fieldInfo As FieldInfo, dobj As ISerializable, name As String) As Object
        Dim fieldTypeName As String = typeHandler.GetObjectTypeName(xr)

        If String.IsNullOrEmpty(fieldTypeName) Then
            Return fieldInfo.GetValue(dobj)
        End If

        Dim fieldType As Type = typeHandler.GetObjectType(fieldTypeName)

        ' An unresolved type is logged in _failed, and returning Nothing makes the caller skip the
        ' element.
        If fieldType Is Nothing Then
            _failed.Add(String.Format("No type could be found for '{0} ' for element: '{1}'", fieldTypeName, name))
            Return Nothing
        End If

        Dim newValue As Object

        Try
            newValue = Activator.CreateInstance(fieldType)
        Catch e As Exception
            Throw New XMLDeserializeException(String.Format("Cannot create new instance of {0} in element: {1}", fieldTypeName, name))
        End Try

        If newValue IsNot Nothing Then
            Try
                ' SetValue fails when the created type cannot be assigned to the field. The
                ' message includes both assembly locations so that two loaded copies of the same
                ' type can be told apart.
                fieldInfo.SetValue(dobj, newValue)
            Catch e As Exception
                Dim s1 As String = String.Format("{0} {1}", newValue.GetType.Assembly.Location, newValue.GetType.Name)
                Dim s2 As String = String.Format("{0} {1}", fieldInfo.FieldType.Assembly.Location, fieldInfo.FieldType.Name)
                Throw New Exception(String.Format("Cannot convert {0} to {1}", s1, s2))
            End Try

        End If
        Return newValue
    End Function

    ''' <summary>
    ''' ReadElementContentAsString moves the reader past the element's end tag, so the caller's loop
    ''' continues with the next sibling.
    ''' </summary>
    Private Sub setFieldValue(dobj As ISerializable, fInfo As FieldInfo, fieldValue As Object, xr As XmlReader)
        Select Case True
            Case TypeOf fieldValue Is Guid

                Dim v As String = xr.ReadElementContentAsString
                fInfo.SetValue(dobj, New Guid(v))

            Case TypeOf fieldValue Is ISerializableType

                Dim ftype As Type = fieldValue.GetType
                If TypeOf fieldValue Is IHasUnit Then
                    If xr.HasAttributes Then
                        Dim att As String = xr.GetAttribute("unit")
                        ' "-1" is treated as no unit and leaves the existing Unit unchanged. Any
                        ' other text is converted with CInt, so it must be numeric.
                        If att IsNot Nothing AndAlso att <> "-1" Then
                            DirectCast(fieldValue, IHasUnit).Unit = CInt(att)
                        End If
                    End If
                End If
                If TypeOf fieldValue Is TLString Then
                    DirectCast(fieldValue, TLString).Language = xr.GetAttribute("language")
                End If
                Dim initialValue As Object = DirectCast(fieldValue, ISerializableType).SerializedValue
                ' The target type is taken from the current SerializedValue, so that value must be
                ' non-null beforehand. For example, an initial Double 0 makes the text 2.5 parse
                ' as the Double 2.5.
                Dim value As Object = ParseValue(xr.ReadElementContentAsString, initialValue.GetType)

                If value IsNot Nothing Then
                    DirectCast(fieldValue, ISerializableType).SerializedValue = value
                    Exit Sub
                Else
                    Throw New XMLDeserializeException("Cannot parse value of element: " & xr.Name & " to field: " & fInfo.Name)
                End If

            Case TypeOf fieldValue Is ISerializable

                Dim obj As ISerializable = DirectCast(fieldValue, ISerializable)
                ' The nested object is read in place, and its own element name marks where it
                ' ends.
                XMLToObject(obj, xr.Name, xr)

                If _parsedObjects.ContainsKey(obj.guid) Then
                    Dim msg = "Guid: " & obj.guid.ToString & " already parsed. Object: " & obj.GetType().Name & " Field: " & fInfo.Name
                    Throw New XMLDeserializeException(msg)
                End If

                _parsedObjects.Add(obj.guid, obj)

            Case TypeOf fieldValue Is ObjectReference
                Dim objRef As ObjectReference = DirectCast(fieldValue, ObjectReference)
                Dim guid As String = xr.ReadElementContentAsString
                ' Blank or malformed guid text leaves the reference unregistered, so it is never
                ' resolved and no error is raised.
                If guid.Trim <> "" Then
                    Try
                        Dim propGuid As New Guid(guid)
                        _objectReferences.Add(objRef, propGuid)
                    Catch ex As Exception
                    End Try
                End If
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Clears the list, then reads until the closing tag of name. Each element named name_Item, in
    ''' any case, becomes one item of the type from its "type" attribute, or of ContainedType when
    ''' that is missing or unresolved. Elements with other names are not skipped as a whole, and the
    ''' loop continues into their children.
    ''' </summary>
    Private Sub parseList(list As ISerializableList, name As String, xr As XmlReader)
        Dim listItem As String = name & "_Item"
        Dim objList As System.Collections.IList = list.InnerList
        objList.Clear()
        While xr.Read()
            Select Case xr.NodeType
                Case XmlNodeType.Element
                    Dim typeName As String
                    Dim itemType As Type

                    typeName = typeHandler.GetObjectTypeName(xr)
                    itemType = typeHandler.GetObjectType(typeName)

                    If itemType Is Nothing Then
                        itemType = list.ContainedType
                    End If

                    If xr.Name.ToLowerInvariant = listItem.ToLowerInvariant Then

                        Dim item As Object = Nothing

                        Try
                            ' System types are not instantiated, because their values come from
                            ' ParseValue further down.
                            If Not PropertiesUtil.IsSystemType(itemType) Then
                                item = Activator.CreateInstance(itemType)
                            End If
                        Catch e As Exception
                            ' An item that cannot be created is logged and skipped. Exit Select
                            ' leaves the outer Select, so the loop moves on to the next node.
                            _failed.Add(String.Format("Instance of: '{0}' for element: '{1}'", typeName, name))
                            xr.Skip()
                            Exit Select
                        End Try

                        Select Case True
                            Case itemType.IsEnum
                                Try
                                    ' This reads back the integer text written by writeList for
                                    ' enum items.
                                    list.InnerList.Add([Enum].Parse(itemType, xr.ReadElementContentAsString))
                                Catch e As Exception
                                    Throw New XMLDeserializeException("Cannot parse value of element: " & xr.Name & " to List: " & name)
                                End Try

                            Case GetType(ISerializable).IsAssignableFrom(itemType)
                                Dim obj As ISerializable = DirectCast(item, ISerializable)
                                ' Parsing stops at the item's own closing tag, named listItem.
                                XMLToObject(obj, listItem, xr)

                                If _parsedObjects.ContainsKey(obj.guid) Then
                                    Dim msg = "Guid: " & obj.guid.ToString & " already parsed. Object: " & obj.GetType().Name & " Field: " & name
                                    Throw New XMLDeserializeException(msg)
                                End If

                                _parsedObjects.Add(obj.guid, obj)
                                list.InnerList.Add(obj)

                            Case GetType(ISerializableType).IsAssignableFrom(itemType)
                                Dim isType As ISerializableType = DirectCast(item, ISerializableType)
                                If TypeOf isType Is IHasUnit Then
                                    If xr.HasAttributes Then
                                        Dim att As String = xr.GetAttribute("unit")
                                        If att IsNot Nothing AndAlso att <> "-1" Then
                                            DirectCast(isType, IHasUnit).Unit = CInt(att)
                                        End If
                                    End If
                                End If

                                If TypeOf isType Is TLString Then
                                    DirectCast(isType, TLString).Language = xr.GetAttribute("language")
                                End If

                                ' As in setFieldValue, the parse target type comes from the fresh
                                ' item's default SerializedValue.
                                Dim value As Object = ParseValue(xr.ReadElementContentAsString, isType.SerializedValue.GetType)

                                If value IsNot Nothing Then
                                    isType.SerializedValue = value
                                    list.InnerList.Add(isType)
                                Else
                                    Throw New XMLDeserializeException("Cannot parse value of element: " & xr.Name & " to List: " & name)
                                End If

                            Case GetType(ISerializableList).IsAssignableFrom(itemType)
                                Dim lst As ISerializableList = DirectCast(item, ISerializableList)
                                ' A self-closing nested list stays empty. Otherwise its items are
                                ' expected under name_Item_Item, and parsing ends at its name_Item
                                ' closing tag.
                                If Not xr.IsEmptyElement Then
                                    parseList(lst, name & "_Item", xr)
                                End If
                                list.InnerList.Add(lst)

                            Case GetType(ObjectReference).IsAssignableFrom(itemType)
                                Dim objRef As ObjectReference = DirectCast(item, ObjectReference)
                                Dim guid As String = xr.ReadElementContentAsString
                                Try
                                    ' A malformed guid leaves the reference unregistered, but it
                                    ' is still added to the list with its Obj unset.
                                    Dim propGuid As New Guid(guid)
                                    _objectReferences.Add(objRef, propGuid)
                                Catch ex As Exception
                                End Try
                                list.InnerList.Add(objRef)

                            Case PropertiesUtil.IsSystemType(itemType)

                                ' System-type values are parsed with the invariant culture, which
                                ' matches what WriteValue produces.
                                Dim value As Object = ParseValue(xr.ReadElementContentAsString, itemType)
                                If value IsNot Nothing Then
                                    list.InnerList.Add(value)
                                Else
                                    Throw New XMLDeserializeException("Cannot parse value of element: " & xr.Name & " to List: " & name)
                                End If

                        End Select

                    End If
                Case XmlNodeType.EndElement
                    If xr.Name.ToLowerInvariant = name.ToLowerInvariant Then Exit Sub
            End Select
        End While
    End Sub

    ''' <summary>
    ''' Fills KeyList and ValueList from the Name_Keys and Name_Values children, which may come in
    ''' either order. Both lists are handed to dic.Initialize when the dictionary's closing tag is
    ''' reached; if the input ends first, Initialize is never called.
    ''' </summary>
    Private Sub parseDictionary(dic As ISerializableDictionary, Name As String, xr As XmlReader)
        Dim kList As ISerializableList = dic.KeyList
        kList.InnerList.Clear()
        Dim vList As ISerializableList = dic.ValueList
        vList.InnerList.Clear()
        While xr.Read()
            Select Case xr.NodeType
                Case XmlNodeType.Element
                    If xr.IsEmptyElement Then
                        xr.Skip()
                        Continue While
                    End If
                    Dim elName As String = xr.Name.ToLowerInvariant
                    If elName = Name.ToLowerInvariant & "_keys" Then
                        parseList(kList, Name & "_Keys", xr)
                    ElseIf elName = Name.ToLowerInvariant & "_values" Then
                        parseList(vList, Name & "_Values", xr)
                    End If

                Case XmlNodeType.EndElement
                    If xr.Name.ToLowerInvariant = Name.ToLowerInvariant Then
                        dic.Initialize(kList, vList)
                        Exit Sub
                    End If
            End Select
        End While
    End Sub

    ''' <summary>
    ''' Byte arrays are decoded from Base64 and enums are parsed by name or number. Anything else
    ''' goes through Convert.ChangeType with the invariant culture. Any failure, for example the
    ''' text abc parsed as Double, returns Nothing, and each caller turns that into an
    ''' XMLDeserializeException.
    ''' </summary>
    Private Function ParseValue(Value As Object, Type As Type) As Object
        Try
            If Type Is GetType(Byte()) Then
                Return Convert.FromBase64String(Value.ToString())
            End If

            If Type.IsEnum Then
                Return [Enum].Parse(Type, Value.ToString())
            End If

            Dim o As Object = Convert.ChangeType(Value, Type, CultureInfo.InvariantCulture)
            Return o
        Catch e As Exception
            Return Nothing
        End Try
    End Function

#End Region

End Class
