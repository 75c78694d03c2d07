' Wraps an XmlReader and sorts each node into an XmlLineType, which the XMLDeserializer loop uses
' to pick a handler. Sorting runs in three stages, and the first to give a known type wins: the
' node type (whitespace, end element, text), then the node's name and attributes, then the type of
' the value in the parent's matching field. Both later stages peek at the shared object stack,
' which the deserializer pushes and pops between ReadNext calls. So the handler for each line must
' leave the stack in place before the next line is sorted. TargetObject carries the field value,
' or a new nested list, for that handler.
Imports System.Xml
Imports VelmeMex.DataTypes
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem

''' <summary>Takes as input XmlReader, skips to the given element if specified</summary>
Public Class XmlLine

    Private reader As XmlReader
    Private objectStack As Stack(Of Object)

    Public Sub New(reader As XmlReader, objectStack As Stack(Of Object), Optional skipToElement As String = Nothing)
        Me.reader = reader
        Me.objectStack = objectStack

        ' Read first line from reader
        reader.Read()

        ' If skipToElement never appears, the loop stops when Read fails. NodeType is then None,
        ' which sorts as EndOfFile, so the deserializer loop exits at once.
        If Not String.IsNullOrWhiteSpace(skipToElement) Then
            While Not reader.Name = skipToElement
                If Not reader.Read() Then Exit While
            End While
        End If

        _contents = reader.Name

        ' The node-type stage comes first so that end elements and text never reach the stages
        ' that peek at the stack. If no stage matches, Type stays ReadPending.
        If InitializeLineTypeFromNodeType() OrElse InitializeFromNodeContents() OrElse InitializeFromTargetObject() Then
            Return
        End If

        Exit Sub
    End Sub

    Public Function ReadNext() As Boolean
        _type = XmlLineType.ReadPending

        ' ReadNext also returns False when no stage matches the node, and the deserializer treats
        ' that the same as end of input.
        If Not reader.Read Then Return False

        _contents = String.Empty
        _contents = reader.Name
        ' Cleared so that the previous line's field value or new list instance cannot be handed to
        ' the next line's handler.
        _targetObject = Nothing

        Return InitializeLineTypeFromNodeType() OrElse InitializeFromNodeContents() OrElse InitializeFromTargetObject()
    End Function

    Private Function InitializeLineTypeFromNodeType() As Boolean
        Dim result = Me.GetLineTypeFromNodeType
        If result = XmlLineType.Unknown Then
            Return False
        End If
        _type = result
        Return True
    End Function

    Private Function GetLineTypeFromNodeType() As XmlLineType
        If reader.NodeType = XmlNodeType.Whitespace OrElse reader.NodeType = XmlNodeType.XmlDeclaration Then
            Return XmlLineType.Ignore
        End If
        If reader.NodeType = XmlNodeType.None Then Return XmlLineType.EndOfFile
        If reader.NodeType = XmlNodeType.EndElement Then Return XmlLineType.EndElement

        ' Every text node is taken as the guid inside an object reference. Primitive and guid
        ' handlers read their own text with ReadElementContentAsString, which moves the reader
        ' past it before ReadNext runs.
        If reader.NodeType = XmlNodeType.Text Then
            ' obj ref
            Return XmlLineType.ObjectReferenceGuid
        End If
        Return XmlLineType.Unknown
    End Function


#Region "Line type from line contents"

    Private Function InitializeFromNodeContents() As Boolean
        Dim result = Me.GetLineTypeFromNodeContents
        If result = XmlLineType.Unknown Then
            Return False
        End If
        _type = result
        Return True
    End Function

    Private Function GetLineTypeFromNodeContents() As XmlLineType
        ' Checked first, so an empty element with a type attribute is still EmptyElement.
        If reader.IsEmptyElement Then Return XmlLineType.EmptyElement

        If reader.Name = "guid" Then Return XmlLineType.Guid

        ' A type attribute marks a new object, unless the parent has no matching field. In that
        ' case the deserializer skips the whole subtree.
        If reader.HasAttributes Then
            If Not String.IsNullOrWhiteSpace(reader.GetAttribute("type")) Then
                If IsDeprecatedField(reader.Name) Then
                    Return XmlLineType.DeprecatedField
                End If
                Return XmlLineType.SerializableObject
            End If
        End If

        ' The Peek calls here throw on an empty stack, so these names are only valid inside an
        ' enclosing object.
        If reader.Name.EndsWith("_Keys") AndAlso TypeOf objectStack.Peek Is ISerializableDictionary Then
            Return XmlLineType.DictionaryKeysDeclaration
        End If
        If reader.Name.EndsWith("_Values") AndAlso TypeOf objectStack.Peek Is ISerializableDictionary Then
            Return XmlLineType.DictionaryValuesDeclaration
        End If
        If reader.Name = "SerializedList" Then
            Return XmlLineType.ListDeclaration
        End If
        If Not reader.Name.EndsWith("_Item") Then Return XmlLineType.Unknown

        If Not TypeOf objectStack.Peek Is ISerializableList Then
            Throw New XMLDeserializeException("Expected to find a list on the stack")
        End If

        Dim u = CType(objectStack.Peek, ISerializableList)

        ' For a list item, an ObjectReference list gets reference items. A nested list type gets a
        ' new instance, which ParseListDeclaration clears and pushes. Any other type is a basic
        ' value that ParseListItemBasicType converts.
        If u.ContainedType Is GetType(ObjectReference) Then
            Return XmlLineType.ObjectReferenceListItem

        ElseIf u.ContainedType.IsA(GetType(ISerializableList)) Then
            _targetObject = Activator.CreateInstance(u.ContainedType)
            Return XmlLineType.ListDeclaration

        Else
            Return XmlLineType.ListItemBasicType
        End If

    End Function

    ''' <summary>
    ''' List items and elements at the top level, with nothing on the stack, are never treated as
    ''' deprecated.
    ''' </summary>
    Private Function IsDeprecatedField(name As String) As Boolean
        If name.EndsWith("_Item") Then
            Return False
        End If
        If Not objectStack.Any Then
            Return False
        End If
        Return GetTargetField() Is Nothing
    End Function

#End Region

#Region "Line type from line's target object"

    ''' <summary>
    ''' The parent must have created the field's value already, because a null value sorts as
    ''' DeprecatedField and its content is skipped.
    ''' </summary>
    Private Function InitializeFromTargetObject() As Boolean
        _targetObject = GetTargetObject()
        Dim result = GetLineTypeFromTargetObject(_targetObject)
        If result = XmlLineType.Unknown Then
            Return False
        End If
        _type = result
        Return True
    End Function

    Private Function GetLineTypeFromTargetObject(targetObject As Object) As XmlLineType
        targetObject = GetTargetObject()
        If targetObject Is Nothing Then
            Return XmlLineType.DeprecatedField
        End If
        ' The checks run in order and the first match wins. A value of any other type gives
        ' Unknown, which makes ReadNext return False.
        If targetObject.GetType.IsA(GetType(ISerializableList)) Then
            Return XmlLineType.ListDeclaration
        End If
        If targetObject.GetType.IsA(GetType(ISerializableDictionary)) Then
            Return XmlLineType.DictionaryDeclaration
        End If
        If targetObject.GetType.IsA(GetType(ObjectReference)) Then
            Return XmlLineType.ObjectReferenceDeclaration
        End If
        If targetObject.GetType.IsA(GetType(ISerializableType)) Then
            Return XmlLineType.PrimitiveType
        End If
        Return XmlLineType.Unknown
    End Function

    Private Function GetTargetObject() As Object
        Dim parent = objectStack.Peek
        Dim targetField = GetTargetField()
        If targetField Is Nothing Then
            Return Nothing
        End If
        Return targetField.GetValue(parent)
    End Function

    ''' <summary>
    ''' Looks up "_" plus the element name, ignoring case and visibility, so element "Name" finds
    ''' field "_name". If that fails, it looks for a TypeMigrations.RenamedFields entry matching the
    ''' parent's full type name and the old element name, then tries "_" plus NewName.
    ''' </summary>
    Private Function GetTargetField() As System.Reflection.FieldInfo
        If reader.Name.EndsWith("_Item") Then
            Return Nothing
        End If
        Dim parent = objectStack.Peek
        Dim targetFieldName = "_" + reader.Name
        Dim result = parent.GetType.GetField(targetFieldName, System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.FlattenHierarchy)
        If result IsNot Nothing Then
            Return result
        End If
        ' Check if field name is deprecated, and if so try the new name
        Dim parentTypeName = parent.GetType.FullName
        Dim forReplaceField = TypeMigrations.RenamedFields.FirstOrDefault(Function(r) r.ContainingObjectTypeName = parentTypeName AndAlso r.OldName = reader.Name)
        If forReplaceField Is Nothing Then Return Nothing
        Dim renamedFieldName = "_" + forReplaceField.NewName
        result = parent.GetType.GetField(renamedFieldName, System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.FlattenHierarchy)
        Return result
    End Function

#End Region

#Region "Properties"

    ''' <summary>
    ''' Holds "Pending..." only until the constructor reads the first node.
    ''' </summary>
    Private _contents As String = "Pending..."
    Public ReadOnly Property Contents As String
        Get
            Return _contents
        End Get
    End Property

    Private _type As XmlLineType = XmlLineType.ReadPending
    ''' <summary> Preferred over 'contents', and always available. </summary>
    Public ReadOnly Property Type As XmlLineType
        Get
            Return _type
        End Get
    End Property

    Private _targetObject As Object
    Public ReadOnly Property TargetObject As Object
        Get
            Return _targetObject
        End Get
    End Property


    Public Overrides Function ToString() As String
        ' When there is no target object the last part is Nothing, which VB concatenates as an
        ' empty string.
        Return _contents + " " + _type.ToString + " " + _targetObject?.ToString()
    End Function

#End Region

End Class
