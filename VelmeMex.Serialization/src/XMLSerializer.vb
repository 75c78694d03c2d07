' Writes a graph of ISerializable objects as indented XML, to a file or to a string. Each object
' becomes an element with its full type name in a "type" attribute, a guid child and one child per
' serializable field. Write hands each field value to the primitive, list, dictionary, reference
' or nested-object writer. The writer and two guid collections are shared fields that each public
' entry point resets, so ReferencedObjects describes only the most recent call. An ObjectReference
' writes only its target's guid and records the target, while objects written in full are recorded
' separately so the two can be subtracted.
Imports System.Text
Imports System.Xml

Imports VelmeMex.DataTypes
Imports VelmeMex.Reflection

Public Class XMLSerializer

    Private Shared writer As XmlWriter
    Private Shared _referencedObjects As Dictionary(Of String, ISerializable)
    Private Shared _writtenObjects As HashSet(Of String)

    Public Shared Function SerializeToXml(ByVal fileName As String,
                                          ByVal rootObject As ISerializable) As Boolean
        ' Forwards to the other overload with the arguments swapped.
        Return SerializeToXml(rootObject, fileName)
    End Function

    Public Shared Function SerializeToXml(ByVal rootObject As ISerializable, ByVal fileName As String) As Boolean
        ' Both collections are replaced on every call, so ReferencedObjects afterwards reflects
        ' only this call.
        _referencedObjects = New Dictionary(Of String, ISerializable)
        _writtenObjects = New HashSet(Of String)

        writer = XmlWriter.Create(fileName, New XmlWriterSettings() With {.Indent = True})
        Try
            ' Passing True writes standalone="yes", which IsVelmeMexSerialized requires on the
            ' first line.
            writer.WriteStartDocument(True)
            WriteSerializableObject(rootObject)
            writer.WriteEndDocument()
        Finally
            ' Closing in Finally releases the file even when writing throws; the file may then
            ' hold a partial document.
            writer.Close()
        End Try
        ' Returns True whenever it returns at all; a failure shows up as an exception.
        Return True
    End Function

    Public Shared Function Serialize(ByVal rootObject As ISerializable) As String
        _referencedObjects = New Dictionary(Of String, ISerializable)
        _writtenObjects = New HashSet(Of String)

        Dim builder As StringBuilder = New StringBuilder()
        writer = XmlWriter.Create(builder, New XmlWriterSettings() With {.Indent = True})
        writer.WriteStartDocument(True)
        WriteSerializableObject(rootObject)
        writer.WriteEndDocument()
        writer.Close()
        Return builder.ToString()
    End Function


    Public Shared Function Serialize(ByVal list As IEnumerable(Of ISerializable)) As String
        _referencedObjects = New Dictionary(Of String, ISerializable)
        _writtenObjects = New HashSet(Of String)

        Dim builder As StringBuilder = New StringBuilder()
        writer = XmlWriter.Create(builder, New XmlWriterSettings() With {.Indent = True})
        Dim refList As New TList(Of ISerializable)
        For Each o As ISerializable In list
            refList.Add(o)
        Next
        writer.WriteStartDocument(True)
        ' The items go through WriteList, so the root is a "SerializedList" element with no "type"
        ' attribute and one "SerializedList_Item" child per entry. Saved to a file, this text
        ' makes IsVelmeMexSerialized return False.
        WriteList("SerializedList", refList)
        writer.WriteEndDocument()
        writer.Close()
        Return builder.ToString()
    End Function

    Private Shared Sub WriteSerializableObject(ByVal o As DataTypes.ISerializable, Optional ByVal name As String = Nothing)
        ' Without a name the element is named after the runtime class, as for the root; nested
        ' objects take the field name or the list item name.
        Dim elementName As String = If(String.IsNullOrEmpty(name), o.GetType.Name, name)

        writer.WriteStartElement(elementName)
        writer.WriteAttributeString("type", o.GetType.FullName)
        WriteGuid(o.guid.ToString())
        ' Stored in lowercase, the same form as the keys of _referencedObjects, which lets
        ' ReferencedObjects subtract written objects.
        _writtenObjects.Add(o.guid.ToString.ToLowerInvariant)

        Dim fields As Tuple(Of String, Object)() = GetSerializableFields(o)
        For Each field As Tuple(Of String, Object) In fields
            Write(field.Item1, field.Item2)
        Next

        writer.WriteEndElement()
    End Sub

    Private Shared Sub WriteGuid(ByVal guid As String)
        writer.WriteStartElement("guid")
        writer.WriteValue(guid)
        writer.WriteEndElement()
    End Sub

    Private Shared Function GetSerializableFields(o As ISerializable) As Tuple(Of String, Object)()
        ' Only fields whose names start with "_" and whose declared type passes IsSerializable are
        ' kept. They are sorted by name and returned without the underscore, so "_b" and "_a" are
        ' written as "a" and then "b". GetFields does not return private fields declared in base
        ' classes.
        Return (From f
                In o.GetType().GetFields(System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.NonPublic Or
                                         System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public Or
                                         System.Reflection.BindingFlags.Instance).OrderBy(Function(f) f.Name)
                Where IsSerializable(f)
                Where f.Name.StartsWith("_")).Select(Function(f) Tuple.Create(Of String, Object)(f.Name.Substring(1), f.GetValue(o))).ToArray()
    End Function

    Private Shared Function IsSerializable(ByVal fieldInfo As System.Reflection.FieldInfo) As Boolean
        ' Checks the field's declared type, not the runtime type of the value it holds.
        Return XMLUtil.serializableTypes.Any(Function(t) t.IsAssignableFrom(fieldInfo.FieldType))
    End Function

    Private Shared Sub Write(ByVal name As String, ByVal value As Object)
        ' The checks run in this order, so a value matching several interfaces takes the first
        ' matching branch; a Nothing value matches none and writes nothing.
        If TypeOf value Is ISerializableType Then
            WritePrimitive(name, CType(value, ISerializableType))
        ElseIf TypeOf value Is ISerializableList Then
            WriteList(name, DirectCast(value, ISerializableList))
        ElseIf TypeOf value Is ISerializableDictionary Then
            WriteDictionary(name, DirectCast(value, ISerializableDictionary))
        ElseIf TypeOf value Is ObjectReference Then
            WriteObjectReference(name, DirectCast(value, ObjectReference))
        ElseIf TypeOf value Is ISerializable Then
            WriteSerializableObject(DirectCast(value, ISerializable), name)
        End If
    End Sub

    Private Shared Sub WriteList(ByVal name As String, ByVal list As ISerializableList)
        writer.WriteStartElement(name)
        ' A field "_Points" gives a "Points" element with "Points_Item" children, and a list
        ' nested inside it gives "Points_Item_Item".
        Dim itemName As String = name & "_Item"
        For Each item As Object In list.InnerList
            ' The branch is chosen from the list's ContainedType, not from each item's runtime
            ' type.
            If list.ContainedType.IsA(GetType(ISerializable)) Then
                WriteSerializableObject(DirectCast(item, ISerializable), itemName)
            ElseIf list.ContainedType.IsA(GetType(ObjectReference)) Then
                WriteObjectReferenceListItem(DirectCast(item, ObjectReference), itemName)
            ElseIf list.ContainedType.IsA(GetType(ISerializableList)) Then
                WriteList(itemName, DirectCast(item, ISerializableList))
            Else
                WriteValueTypeListItem(item, itemName)
            End If
        Next

        writer.WriteEndElement()
    End Sub

    Private Shared Sub WriteObjectReferenceListItem(ByVal item As ObjectReference, ByVal name As String)
        ' A reference to Nothing writes no item, so the written list can be shorter than the list
        ' itself.
        If item.Obj Is Nothing Then Exit Sub

        writer.WriteStartElement(name)

        If _referencedObjects.ContainsKey(item.Obj.guid.ToString) = False Then
            _referencedObjects.Add(item.Obj.guid.ToString.ToLowerInvariant, item.Obj)
        End If

        writer.WriteValue(item.Obj.guid.ToString.ToLowerInvariant)

        writer.WriteEndElement()
    End Sub


    Private Shared Sub WriteValueTypeListItem(ByVal item As Object, ByVal name As String)
        writer.WriteStartElement(name)
        If TypeOf item Is Double Then
            ' XmlWriter.WriteValue writes a Double in XML's culture-independent form.
            writer.WriteValue(item)
        ElseIf TypeOf item Is Boolean Then
            ' Booleans become "true" or "false", XML's boolean form.
            writer.WriteValue(item.ToString.ToLowerInvariant)
        ElseIf TypeOf item Is [Enum] Then
            ' Enums are written as their integer value, not their name.
            writer.WriteValue(CInt(item))
        Else
            writer.WriteValue(item.ToString)
        End If
        writer.WriteEndElement()
    End Sub

    Private Shared Sub WriteDictionary(ByVal name As String, ByVal dictionary As ISerializableDictionary)
        writer.WriteStartElement(name)
        ' Keys and values become two sibling lists, so each entry is linked only by its position
        ' in KeyList and ValueList.
        WriteList(name & "_Keys", dictionary.KeyList)
        WriteList(name & "_Values", dictionary.ValueList)
        writer.WriteEndElement()
    End Sub

    Private Shared Sub WritePrimitive(ByVal name As String, ByVal primitive As ISerializableType)
        ' Names from GetSerializableFields have already lost one underscore, so a field "__Id" is
        ' written as "Id".
        If name.StartsWith("_") Then name = name.Substring(1)
        ' A primitive marked not to serialize, or holding Nothing or DBNull, writes no element at
        ' all.
        If primitive.Serialize = False Then Exit Sub
        If primitive.SerializedValue Is Nothing Then Exit Sub
        If primitive.SerializedValue Is DBNull.Value Then Exit Sub

        writer.WriteStartElement(name)
        If TypeOf primitive Is IHasUnit Then
            writer.WriteAttributeString("unit", DirectCast(primitive, IHasUnit).Unit.ToString())
        End If

        If TypeOf primitive Is TLString Then
            writer.WriteAttributeString("language", DirectCast(primitive, TLString).Language)
        End If
        writer.WriteValue(primitive.SerializedValue)
        writer.WriteEndElement()
    End Sub

    Private Shared Sub WriteObjectReference(ByVal name As String, ByVal objectReference As ObjectReference)
        If objectReference.Obj Is Nothing Then Exit Sub

        ' Keys are lowercase guid strings, matching the entries of _writtenObjects.
        If _referencedObjects.ContainsKey(objectReference.Obj.guid.ToString) = False Then
            _referencedObjects.Add(objectReference.Obj.guid.ToString.ToLowerInvariant, objectReference.Obj)
        End If

        writer.WriteStartElement(name)
        ' Only the guid is written; the target object appears in full only if it is also reached
        ' as a full object.
        writer.WriteValue(objectReference.Obj.guid.ToString.ToLowerInvariant)
        writer.WriteEndElement()
    End Sub


    Public Shared Function IsVelmeMexSerialized(filename As String) As Boolean
        ' Reads only the first two lines. The indented writer puts the declaration on the first
        ' line and the root element with its "type" attribute on the second.
        Dim values = IO.File.ReadLines(filename).Take(2).ToArray
        Select Case True
            Case values.Length < 2
                Return False
            ' Must match exactly the declaration that XmlWriter writes for a UTF-8 file when
            ' standalone is set.
            Case Not values(0).Contains("<?xml version=""1.0"" encoding=""utf-8"" standalone=""yes""?>")
                Return False
            Case Not values(1).Contains("type=")
                Return False
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' The objects the last serialization refers to by guid alone. An object it also writes in full
    ''' is left out, so that a reader of the text links to the object it reads back (a pasted group's
    ''' links point inside the pasted copy).
    ''' </summary>
    Public Shared ReadOnly Property ReferencedObjects As Dictionary(Of String, ISerializable)
        Get
            ' Nothing until the first serialization call.
            If _referencedObjects Is Nothing Then Return Nothing
            ' A new dictionary is built on each read. If the last call wrote A in full and
            ' referenced both A and B, only B's entry is returned.
            Return _referencedObjects.Where(Function(r) Not _writtenObjects.Contains(r.Key)).ToDictionary(Function(r) r.Key, Function(r) r.Value)
        End Get
    End Property

End Class
