Imports System.IO
Imports System.Linq.Expressions
Imports System.Xml
Imports VelmeMex.DataTypes
Imports VelmeMex.Reflection

''' <summary> XMLDeserializer is also able to convert Xml text to object, see Deserialize(text,..) </summary>
''' <remarks>Deserialization maps missing types and fields in the following way:
''' - missing type: the type handler determines if an exception is thrown
''' - deprecated field: the element is skipped; fields listed in TypeMigrations.RenamedFields are mapped to their new name
''' - new field, not in the xml file: it keeps the value it got when the object was created
''' An object that cannot be created is added to the errors and skipped, loading proceeds with the rest of the input.</remarks>
Public Class XMLDeserializer

#Region "Private variables"

    Private reader As XmlReader
    Private typeHandler As TypeHandler

    ' This stack keeps track of the objects that are currently being filled with data
    Private objectStack As New Stack(Of Object)
    ''' <summary>
    ''' References are only collected during parsing and resolved after the whole input is read, so
    ''' a reference may come before the object it points to.
    ''' </summary>
    Private references As List(Of ReferenceInfo)

    ' This holds the object that will be returned at the end of the process.
    Private objectToReturn As Object
    ' If the first line is a serializedList type=modellist, doesn't have a parent but is created when the xml is parsed
    Private rootObject As Object = Nothing

    ' Fast references to objects stored in the objectsDictionary using their Guid in a string form
    Private objectsDictionary As New Dictionary(Of String, ISerializable)

    Private throwOnDuplicateGuid As Boolean = True   ' Set to false if deserialising a tlist, because you can add multiple instances of the same object in an tlist, but not in a document

    ' Used for regular SerializableLists (not for bindinglists)
    Private dictKeysBuffer, dictValuesBuffer As ISerializableList
    Private _errors As New List(Of String)
    Private _warnings As New List(Of String)

#End Region

    Public Class ReferenceInfo
        Property Ref As ObjectReference
        Property Guid As String
    End Class

#Region "Constructors"

    Public Sub New(Optional appSpecificNewTypeNames As Dictionary(Of String, String) = Nothing, Optional throwExceptionOnTypeNotFound As Boolean = True)
        typeHandler = New TypeHandler(appSpecificNewTypeNames) With {.ThrowExceptionOnNotFoundTypes = throwExceptionOnTypeNotFound}
        references = New List(Of ReferenceInfo)

        objectsDictionary = New Dictionary(Of String, ISerializable)
    End Sub

#End Region

#Region "Deserialize methods"

    Public Function DeserializeFromXml(fileName As String, ByRef target As ISerializable, Optional skipToElement As String = "") As Boolean
        ' Always returns True; failures surface as XMLDeserializeException. The target is filled
        ' in place when the root element's name equals its type name.
        Deserialize(CreateXmlReader(New StreamReader(fileName)), target, skipToElement:=skipToElement)

        Return True
    End Function

    Public Function DeserializeFromXml(fileName As String, Optional skipToElement As String = "") As ISerializable
        Dim result = CType(Deserialize(CreateXmlReader(New StreamReader(fileName)), skipToElement:=skipToElement), ISerializable)
        Return result
    End Function

    ''' <summary> Deserialize and return the object, not the writer's root if that is an ISerializableList </summary>
    Public Function Deserialize(text As String, Optional objectReferences As Dictionary(Of String, ISerializable) = Nothing) As ISerializable
        Dim result = CType(Deserialize(CreateXmlReader(New StringReader(text)), objectReferences:=objectReferences), ISerializable)
        Return result
    End Function

    ''' <summary> Deserialize and return the writer's root content that must be a ISerializableList 
    ''' objectReferences should use guids as keys and the referenced objects as values </summary>
    Public Function DeserializeAsList(Of T As ISerializable)(text As String, Optional objectReferences As Dictionary(Of String, ISerializable) = Nothing) As IList(Of T)
        throwOnDuplicateGuid = False
        Try
            ' The TList is the root object that the top-level SerializedList element is read into.
            Dim result = CType(Deserialize(CreateXmlReader(New StringReader(text)), New TList(Of T), objectReferences), IList(Of T))
            Return result
        Finally
            throwOnDuplicateGuid = True
        End Try
    End Function

    Private Shared Function CreateXmlReader(input As TextReader) As XmlTextReader
        ' A document that contains a DTD fails to load, and no external resources are resolved.
        Return New XmlTextReader(input) With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}
    End Function

    ''' <summary> Setting rootObject parameter will deserialize in the parameter, not root. </summary>
    Private Function Deserialize(reader As XmlTextReader, Optional rootObject As Object = Nothing,
                                 Optional objectReferences As Dictionary(Of String, ISerializable) = Nothing, Optional skipToElement As String = "") As Object
        Me.reader = reader
        ' Must run before AddObjectReferences, which would otherwise be cleared. It must also run
        ' before XmlLine is created, because the line keeps the stack instance it is given.
        Reset()
        If objectReferences IsNot Nothing Then AddObjectReferences(objectReferences)
        Me.rootObject = rootObject

        Dim parsers = InitializeParsers()
        Try
            ' The constructor already reads and classifies the first node.
            Dim line As New XmlLine(reader, objectStack, skipToElement:=skipToElement)

            While True
                If line.Type = XmlLineType.EndOfFile Then Exit While

                ' Every type that XmlLine can return needs an entry in the parser table, or the
                ' lookup throws.
                parsers(line.Type).Invoke(line)
                ' When reading a single element, stop at its end tag once every object has been
                ' popped, and ignore the rest of the input.
                If line.Contents = skipToElement AndAlso line.Type = XmlLineType.EndElement AndAlso Not objectStack.Any Then
                    Exit While
                End If

                If Not line.ReadNext Then Exit While
            End While

            ' References are resolved before Initialize, so initialization sees the linked
            ' objects.
            Dereference()
            Initialize()
        Catch ex As Exception
            ' Callers see only XMLDeserializeException, which carries the message of the original
            ' error.
            Throw New XMLDeserializeException(ex.Message)
        Finally
            reader.Close()
        End Try


        Return objectToReturn
    End Function
#End Region

    Private Function InitializeParsers() As Dictionary(Of XmlLineType, Action(Of XmlLine))
        Dim parsers As New Dictionary(Of XmlLineType, Action(Of XmlLine))
        parsers.Add(XmlLineType.EmptyElement, AddressOf ParseEmptyElement)

        parsers.Add(XmlLineType.DeprecatedField, AddressOf ParseDeprecatedField)

        parsers.Add(XmlLineType.SerializableObject, AddressOf ParseSerializableObject)
        parsers.Add(XmlLineType.Guid, AddressOf ParseGuid)

        parsers.Add(XmlLineType.ListDeclaration, AddressOf ParseListDeclaration)

        parsers.Add(XmlLineType.DictionaryDeclaration, AddressOf ParseDictionaryDeclaration)
        parsers.Add(XmlLineType.DictionaryKeysDeclaration, AddressOf ParseDictionaryKeysDeclaration)
        parsers.Add(XmlLineType.DictionaryValuesDeclaration, AddressOf ParseDictionaryValuesDeclaration)

        parsers.Add(XmlLineType.PrimitiveType, AddressOf ParsePrimitiveType)
        parsers.Add(XmlLineType.ListItemBasicType, AddressOf ParseListItemBasicType)

        parsers.Add(XmlLineType.ObjectReferenceDeclaration, AddressOf ParseObjectReferenceDeclaration)
        parsers.Add(XmlLineType.ObjectReferenceGuid, AddressOf ParseObjectReferenceGuid)
        parsers.Add(XmlLineType.ObjectReferenceListItem, AddressOf ParseObjectReferenceListItem)

        parsers.Add(XmlLineType.EndElement, AddressOf ParseEndElement)
        parsers.Add(XmlLineType.EndOfFile, AddressOf ParseEndOfFile)

        parsers.Add(XmlLineType.Ignore, AddressOf ParseIgnore)
        Return parsers
    End Function

    Private Sub ParseEndOfFile(line As XmlLine)
    End Sub

    Private Sub ParseIgnore(line As XmlLine)
    End Sub

    ''' <summary>
    ''' An empty element produces no EndElement node, so nothing may be pushed here. A field with an
    ''' empty element keeps the value it was created with.
    ''' </summary>
    Private Sub ParseEmptyElement(line As XmlLine)
        ' An empty keys or values list leaves the dictionary buffers unset, so the dictionary
        ' stays cleared.
        If line.Contents.EndsWith("_Keys") OrElse line.Contents.EndsWith("_Values") Then Return

        If objectStack.Count = 0 Then Return


        Dim tos = objectStack.Peek

        ' An empty element can only be either a null object or a list item with a null value
        ' Like this, a null list item can be imported only in a SO or EXC xml file.
        Dim liTest As ISerializableList
        Dim liItem As Object
        If TypeOf tos Is ISerializableList Then
            liTest = CType(tos, ISerializableList)     '  special case for empty list (e.g. ReferenceToParent in ContainingCollection) add the null empty item to its innerlist
            ' ContainedType needs a public parameterless constructor; a value type gets its
            ' default value.
            liItem = Activator.CreateInstance(liTest.ContainedType)
            liTest.InnerList.Add(liItem)
            Exit Sub
        End If

    End Sub

    Private Sub ParseDeprecatedField(line As XmlLine)
        reader.Skip()
    End Sub

    Private Sub ParseSerializableObject(line As XmlLine)
        Dim o As Object = Nothing

        ' The supplied object is used only once, for the first element named after its short type
        ' name.
        If rootObject IsNot Nothing AndAlso line.Contents = rootObject.GetType.Name Then
            ' The passed in object is filled instead of creating a new one
            o = rootObject
            rootObject = Nothing
        Else
            o = CreateObject(line)
        End If

        ' Creation failed and the subtree was skipped, so nothing is pushed and no pop is
        ' expected.
        If o Is Nothing Then Return

        objectStack.Push(o)
    End Sub

    Private Function CreateObject(line As XmlLine) As ISerializable
        Dim typeString = reader.GetAttribute("type")
        If typeString Is Nothing Then
            Throw New XMLDeserializeException("Element has no type attribute")
        End If

        Dim result As ISerializable = Nothing
        ' A lookup error thrown here is outside the Try and aborts the whole load. Only
        ' instance-creation errors are collected.
        Dim objToDeserializeType = Me.typeHandler.GetObjectType(typeString)
        Try
            result = CType(Activator.CreateInstance(objToDeserializeType), ISerializable)

        Catch ex As Exception
            ' Add the reflection error to the error list and skip to the next node, so this deserialization doesn't crash
            _errors.Add(ex.Message)
            reader.Skip()
        End Try
        Return result
    End Function

    Private Sub ParseGuid(line As XmlLine)
        ' Reads past the guid's end tag, so no EndElement is processed for it and nothing is
        ' popped.
        Dim guidText As String = reader.ReadElementContentAsString()
        Dim obj As ISerializable = CType(objectStack.Peek, ISerializable)
        obj.guid = New Guid(guidText)
        ' The key is the guid text as written. Objects supplied through objectReferences are
        ' already registered, so a matching guid element counts as a duplicate.
        If objectsDictionary.ContainsKey(guidText) Then
            ' In list mode the first object keeps the guid entry, and references resolve to it.
            If throwOnDuplicateGuid Then Throw New XMLDeserializeException(guidText + " already parsed")
        Else
            objectsDictionary.Add(guidText, obj)
        End If
    End Sub

#Region "Collection parsing"

    Private Sub ClearCollection(collection As Object)
        If TypeOf collection Is ISerializableList Then
            CType(collection, ISerializableList).InnerList.Clear()
        ElseIf TypeOf collection Is ISerializableDictionary Then
            CType(collection, ISerializableDictionary).ClearContents()
        End If
    End Sub

    ''' <summary> Clear the collection creates default empty collection content </summary>
    Private Sub ParseListDeclaration(line As XmlLine)
        ' A top-level SerializedList fills the supplied list instead of a field value.
        If line.Contents = "SerializedList" AndAlso rootObject IsNot Nothing Then
            objectStack.Push(rootObject)
            rootObject = Nothing
        Else
            ' Cleared so the contents a constructor puts in the collection are replaced by the
            ' file's contents, not merged with them.
            ClearCollection(line.TargetObject)
            objectStack.Push(line.TargetObject)
        End If
    End Sub

#End Region

#Region "Dictionary parsing"

    Private Sub ParseDictionaryDeclaration(line As XmlLine)
        ClearCollection(line.TargetObject)
        objectStack.Push(line.TargetObject)
    End Sub

    Private Sub ParseDictionaryKeysDeclaration(line As XmlLine)
        Dim gk = CType(objectStack.Peek, ISerializableDictionary).KeyList
        objectStack.Push(gk)
    End Sub

    Private Sub ParseDictionaryValuesDeclaration(line As XmlLine)
        Dim gv = CType(objectStack.Peek, ISerializableDictionary).ValueList
        objectStack.Push(gv)
    End Sub

#End Region

    Private Sub ParsePrimitiveType(line As XmlLine)
        If TypeOf line.TargetObject Is TDouble Then
            ' The invariant culture makes "1.5" always read as one and a half.
            CType(line.TargetObject, ISerializableType).SerializedValue = Double.Parse(reader.ReadElementContentAsString, System.Globalization.CultureInfo.InvariantCulture)

        ElseIf TypeOf line.TargetObject Is IHasUnit Then
            Dim unit As Integer = CInt(reader.GetAttribute("unit"))
            ' A unit of 0 falls back to the object's ViewUnit.
            If unit = 0 Then
                unit = CType(line.TargetObject, IHasUnit).ViewUnit
            End If

            CType(line.TargetObject, ISerializableType).SerializedValue = Double.Parse(reader.ReadElementContentAsString, System.Globalization.CultureInfo.InvariantCulture)
            CType(line.TargetObject, IHasUnit).Unit = unit

        ElseIf TypeOf line.TargetObject Is TByteArray Then
            Dim s As String = reader.ReadElementContentAsString
            Dim ByteArray = Convert.FromBase64String(s)
            CType(line.TargetObject, ISerializableType).SerializedValue = ByteArray
        Else
            CType(line.TargetObject, ISerializableType).SerializedValue = reader.ReadElementContentAsString
        End If
    End Sub

    Private Sub ParseListItemBasicType(line As XmlLine)
        Dim collection = CType(objectStack.Peek, ISerializableList)
        Dim itemContent = reader.ReadElementContentAsObject
        If collection.ContainedType.IsEnum Then
            ' Enum items must be written as numbers. They are stored as Integer, not as the enum
            ' type.
            collection.InnerList.Add(CInt(itemContent))
        Else
            collection.InnerList.Add(Convert.ChangeType(itemContent, collection.ContainedType, System.Globalization.CultureInfo.InvariantCulture))
        End If
    End Sub

#Region "References"

    Private Sub ParseObjectReferenceDeclaration(line As XmlLine)
        ' Pushed so that the following text node can store the guid. The end tag moves it into
        ' references.
        objectStack.Push(New ReferenceInfo With {.Ref = CType(line.TargetObject, ObjectReference)})
    End Sub

    Private Sub ParseObjectReferenceGuid(line As XmlLine)
        CType(objectStack.Peek, ReferenceInfo).Guid = reader.Value   ' Contains the Guid of the referenced object
    End Sub

    Private Sub ParseObjectReferenceListItem(line As XmlLine)
        ' The list on the stack must be a TList(Of ObjectReference), not just any list that
        ' contains ObjectReference.
        Dim list = CType(objectStack.Peek, TList(Of ObjectReference))
        Dim o As New ObjectReference
        list.Add(o)  ' Add it to the list
        Dim resolveInf As New ReferenceInfo With {.Ref = o}  ' The Guid will be stored when we hit it in the next lines
        objectStack.Push(resolveInf)
    End Sub

#End Region

    ''' <summary> Store top object in the stack in proper place, depending on type and later on description, as a child in object's childlist, or param in object's field, or in ModelList directly if top level. </summary>
    Private Sub ParseEndElement(line As XmlLine)
        Dim parsedObject = objectStack.Pop

        ' Check if we have finished parsing a ObjectRef 
        If TypeOf parsedObject Is ReferenceInfo Then
            ' Add it to the references to dereference it later
            references.Add(CType(parsedObject, ReferenceInfo))
            Exit Sub
        End If

        ' Check if we need to initialize an ISerializableDictionary
        If TypeOf parsedObject Is ISerializableList AndAlso objectStack.Any AndAlso TypeOf objectStack.Peek Is ISerializableDictionary Then
            ' Keys must come before values: the first list ended under a dictionary is taken as
            ' the keys.
            If dictKeysBuffer Is Nothing Then
                dictKeysBuffer = CType(parsedObject, ISerializableList)
            Else
                dictValuesBuffer = CType(parsedObject, ISerializableList)
            End If


        Else   ' This may be an object or a basic type wrapped in TX
            If TypeOf parsedObject Is ISerializableDictionary Then
                If dictKeysBuffer IsNot Nothing AndAlso dictValuesBuffer IsNot Nothing Then
                    ' The dictionary is rebuilt only when both lists were read. Otherwise it stays
                    ' cleared.
                    CType(parsedObject, ISerializableDictionary).Initialize(dictKeysBuffer, dictValuesBuffer)
                End If
                dictKeysBuffer = Nothing
                dictValuesBuffer = Nothing
            End If

            If objectStack.Count > 0 Then
                ' reader.Name is the name of the closing element. For objects filled in place this
                ' writes back the same instance.
                Dim f = objectStack.Peek.GetType.GetField("_" + reader.Name, System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.FlattenHierarchy)

                If f IsNot Nothing Then
                    f.SetValue(objectStack.Peek, parsedObject)  ' Set the field of the parent
                End If

                ' If it is a list item, we may still be missing something to add to the list
                If reader.Name.EndsWith("_Item") Then
                    CType(objectStack.Peek, ISerializableList).InnerList.Add(parsedObject)
                End If

            Else   ' We are directly within the root ModelList, so this is the object to return
                ' With an empty stack this is the root element. In list mode that is the supplied
                ' TList.
                objectToReturn = parsedObject
            End If
        End If
    End Sub

    Private Sub Dereference()
        For Each reference In references
            ' A missing target only adds a warning and leaves Ref.Obj unset; loading continues.
            If Not objectsDictionary.ContainsKey(reference.Guid) Then
                _warnings.Add("Reference to missing object with guid " + reference.Guid)
            Else
                reference.Ref.Obj = objectsDictionary(reference.Guid)
            End If
        Next
    End Sub

    Private Sub Initialize()
        ' Only objects registered by guid are initialized, including those supplied through
        ' objectReferences.
        Dim objectsAllInit As List(Of INeedsInitialization) = objectsDictionary.Values.OfType(Of INeedsInitialization)().ToList
        ' Objects whose type is named exactly "Building" are initialized before all others.
        Dim planetComponents = objectsAllInit.Where(Function(o) o.GetType().Name = "Building").ToList
        For Each component In planetComponents
            component.Initialize()
        Next

        Dim objectsAllRest = objectsAllInit.Except(planetComponents).ToList
        ' The rest run in reverse of the dictionary's enumeration order, so supplied references
        ' come last.
        objectsAllRest.Reverse()   ' removed recursive initialization, need to create child objects such as Component in the parent's initialize procedure (see MH1300 gun intitialize for ex.)
        For Each o In objectsAllRest
            o.Initialize()
        Next
    End Sub

#Region "LoadSettings"

    Public ReadOnly Property Errors As System.Collections.Generic.List(Of String)
        Get
            Return _errors
        End Get
    End Property

    ''' <summary> Loads the contents of the file to an already created target object, if file  exists. </summary>
    ''' <remarks> This method is tested, for the App#.config files, not others. </remarks>
    Public Shared Function LoadSettingsFile(Of T)(filename As String, contentsDescription As String) As T
        If Not File.Exists(filename) Then
            LoadSettingsResult.results.Add(LoadSettingsResult.NotFound(filename))
            Return Activator.CreateInstance(Of T)()   ' no file exists, create default object, and return it.
        Else
            Try
                Dim deserializer = New XMLDeserializer(Nothing, True)
                Dim bs = deserializer.DeserializeFromXml(filename)
                ' A file holding another type fails the cast and is handled as a failed load.
                ' If nothing was deserialized, a default object is created and returned.
                Dim loaded As T = If(bs IsNot Nothing, CType(bs, T), Activator.CreateInstance(Of T)())
                ' Recorded only after a successful load, so a failed load leaves only a
                ' FailedDeleted entry.
                LoadSettingsResult.results.Add(LoadSettingsResult.Ok(filename))
                Return loaded
            Catch ex As Exception
                ' "App.config" is backed up as "App.config_backup_of_failed". Only the latest
                ' failed file is kept.
                Dim backupFilename = filename + "_backup_of_failed"
                If File.Exists(backupFilename) Then File.Delete(backupFilename)
                File.Copy(filename, backupFilename)
                ' With the file removed, the next load reports NotFound and uses defaults.
                File.Delete(filename)
                LoadSettingsResult.results.Add(LoadSettingsResult.FailedDeleted(filename, backupFilename, contentsDescription))
                Return Activator.CreateInstance(Of T)()   ' loading failed, create default object, and return it.
            End Try
        End If
    End Function

#End Region
    ''' <summary>A method to reset the variables that change between deserialization calls in the same object</summary>
    Private Sub Reset()
        objectStack = New Stack(Of Object)
        references = New List(Of ReferenceInfo)
        objectToReturn = Nothing
        objectsDictionary = New Dictionary(Of String, ISerializable)
        dictKeysBuffer = Nothing
        dictValuesBuffer = Nothing
        _errors = New List(Of String)
    End Sub

    ''' <summary>A method to add objects to this deserializer and link their Guid's with the objects themselves when needed</summary>
    ''' <param name="objects">The objects will be stored in a dictionary with their Guid as the key</param>
    Private Sub AddObjectReferences(objects As Dictionary(Of String, ISerializable))
        For Each kvp In objects
            If Not objectsDictionary.ContainsKey(kvp.Key) Then
                objectsDictionary.Add(kvp.Key, CType(kvp.Value, ISerializable))
            End If
        Next
    End Sub

End Class
