Imports System.Reflection
Imports System.Runtime.CompilerServices

''' <summary>
''' Copies objects through their fields. GetCopy makes a deep copy that owns its own lists, arrays
''' and nested objects, so editing the copy never changes the original. Every ISerializable in the
''' copy gets a new guid, because the copy is a new object (a pasted element, a library item taken
''' into a project) and must not clash with the original's guid. An ObjectReference is a link, not
''' a part (the serializer writes only the guid of its object): its copy points at the copy of the
''' object when that is copied too, else at the object itself.
''' </summary>
Public Module CopyUtil

    Private Const FieldFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly

    ''' <summary>
    ''' A deep copy of obj. Nothing gives Nothing. Objects shared inside obj stay shared inside the
    ''' copy (each is copied once). Event handlers go over only where their listener is copied too, to
    ''' that copy. Images, fonts, types, controls and other framework objects are shared, not copied.
    ''' </summary>
    <Extension>
    Public Function GetCopy(Of T)(obj As T) As T
        If obj Is Nothing Then Return Nothing
        Dim copies As New Dictionary(Of Object, Object)(ReferenceEqualityComparer.Instance)
        Dim result = DirectCast(CopyValue(obj, copies), T)
        LinkReferences(copies)
        Return result
    End Function

    ''' <summary>
    ''' A new list holding a copy of each item; items shared between entries stay shared in the copy.
    ''' </summary>
    <Extension>
    Public Function GetCopy(Of T)(list As IList(Of T)) As IList(Of T)
        If list Is Nothing Then Return Nothing
        Dim copies As New Dictionary(Of Object, Object)(ReferenceEqualityComparer.Instance)
        Dim result As New List(Of T)
        For Each item In list
            result.Add(DirectCast(CopyValue(item, copies), T))
        Next
        LinkReferences(copies)
        Return result
    End Function

    ''' <summary>
    ''' Copies the field values of source into target (both of type T), so target takes source's
    ''' state but keeps its identity. Lists and nested objects are shared with source afterwards.
    ''' </summary>
    Public Sub Copy(Of T)(source As T, target As T)
        If source Is Nothing OrElse target Is Nothing Then Exit Sub
        Dim type As Type = source.GetType
        If Not type.IsInstanceOfType(target) Then type = GetType(T)
        While type IsNot Nothing AndAlso type IsNot GetType(Object)
            For Each f In type.GetFields(FieldFlags)
                f.SetValue(target, f.GetValue(source))
            Next
            type = type.BaseType
        End While
    End Sub

    Private Function IsShared(type As Type) As Boolean
        ' Immutable values and framework objects are shared rather than copied.
        If type.IsPrimitive OrElse type.IsEnum OrElse type Is GetType(String) OrElse type Is GetType(Decimal) OrElse
           type Is GetType(DateTime) OrElse type Is GetType(TimeSpan) OrElse type Is GetType(Guid) Then Return True
        If GetType(Type).IsAssignableFrom(type) OrElse GetType(MemberInfo).IsAssignableFrom(type) Then Return True
        If GetType([Delegate]).IsAssignableFrom(type) Then Return True
        If GetType(IntPtr) Is type OrElse GetType(Threading.Thread).IsAssignableFrom(type) Then Return True
        Dim ns = If(type.Namespace, "")
        If ns = "System.Drawing" OrElse ns.StartsWith("System.Windows") OrElse ns.StartsWith("System.ComponentModel") OrElse
           ns.StartsWith("System.IO") OrElse ns.StartsWith("System.Reflection") OrElse ns.StartsWith("System.Threading") Then Return True
        If GetType(MarshalByRefObject).IsAssignableFrom(type) Then Return True
        Return False
    End Function

    Private Function CopyValue(value As Object, copies As Dictionary(Of Object, Object)) As Object
        If value Is Nothing Then Return Nothing
        Dim type As Type = value.GetType
        If IsShared(type) Then Return value
        If Not type.IsValueType Then
            Dim existing As Object = Nothing
            If copies.TryGetValue(value, existing) Then Return existing
        End If

        If TypeOf value Is DataTypes.ObjectReference Then
            ' Linked by LinkReferences once the whole graph is copied.
            Dim link As New DataTypes.ObjectReference
            copies(value) = link
            Return link
        End If

        If type.IsArray Then
            Dim source = DirectCast(value, Array)
            Dim lengths = Enumerable.Range(0, source.Rank).Select(Function(r) source.GetLength(r)).ToArray
            Dim target = Array.CreateInstance(type.GetElementType, lengths)
            copies(value) = target
            If source.Rank = 1 Then
                For i = 0 To source.Length - 1
                    target.SetValue(CopyValue(source.GetValue(i), copies), i)
                Next
            Else
                Dim index(source.Rank - 1) As Integer
                For Each item In source
                    target.SetValue(CopyValue(item, copies), index)
                    ' Advance the last dimension first, as For Each walks the array.
                    For d = source.Rank - 1 To 0 Step -1
                        index(d) += 1
                        If index(d) < lengths(d) Then Exit For
                        index(d) = 0
                    Next
                Next
            End If
            Return target
        End If

        If type.IsGenericType AndAlso type.GetGenericTypeDefinition Is GetType(Dictionary(Of ,)) Then
            ' Rebuilt entry by entry: copied keys hash differently from the originals.
            Dim source = DirectCast(value, IDictionary)
            Dim comparer = type.GetProperty("Comparer").GetValue(value, Nothing)
            Dim target = DirectCast(Activator.CreateInstance(type, comparer), IDictionary)
            copies(value) = target
            For Each entry As DictionaryEntry In source
                target.Add(CopyValue(entry.Key, copies), CopyValue(entry.Value, copies))
            Next
            Return target
        End If

        ' A new instance without running constructors, then every field copied.
        Dim copy As Object = System.Runtime.Serialization.FormatterServices.GetUninitializedObject(type)
        If Not type.IsValueType Then copies(value) = copy
        Dim t As Type = type
        While t IsNot Nothing AndAlso t IsNot GetType(Object)
            For Each f In t.GetFields(FieldFlags)
                Dim v = f.GetValue(value)
                If v IsNot Nothing AndAlso GetType([Delegate]).IsAssignableFrom(f.FieldType) Then
                    ' Event handlers belong to the original's listeners; LinkReferences gives the copy those whose listener is copied too.
                    copies(Tuple.Create(copy, f)) = v
                    v = Nothing
                Else
                    v = CopyValue(v, copies)
                End If
                f.SetValue(copy, v)
            Next
            t = t.BaseType
        End While

        If TypeOf copy Is DataTypes.ISerializable Then DirectCast(copy, DataTypes.ISerializable).guid = Guid.NewGuid
        Return copy
    End Function

    ''' <summary>
    ''' Points each copied ObjectReference at the copy of its object, or at the object itself when
    ''' that was not copied, and gives each copied event the handlers of its listeners that were copied
    ''' (a list's own handler, a table's on its models list), bound to their copies.
    ''' </summary>
    Private Sub LinkReferences(copies As Dictionary(Of Object, Object))
        For Each entry In copies.Where(Function(c) TypeOf c.Key Is DataTypes.ObjectReference).ToList
            Dim target = DirectCast(entry.Key, DataTypes.ObjectReference).Obj
            Dim copied As Object = Nothing
            If target IsNot Nothing AndAlso copies.TryGetValue(target, copied) Then target = DirectCast(copied, DataTypes.ISerializable)
            DirectCast(entry.Value, DataTypes.ObjectReference).Obj = target
        Next
        For Each entry In copies.Where(Function(c) TypeOf c.Key Is Tuple(Of Object, FieldInfo)).ToList
            Dim handlers = DirectCast(entry.Value, [Delegate]).GetInvocationList.Where(Function(d) d.Target IsNot Nothing AndAlso copies.ContainsKey(d.Target))
            Dim field = DirectCast(entry.Key, Tuple(Of Object, FieldInfo))
            field.Item2.SetValue(field.Item1, [Delegate].Combine(handlers.Select(Function(d) [Delegate].CreateDelegate(d.GetType, copies(d.Target), d.Method)).ToArray))
        Next
    End Sub

    ''' <summary>
    ''' Compares keys by reference, so objects with their own Equals are still told apart.
    ''' </summary>
    Private Class ReferenceEqualityComparer
        Implements IEqualityComparer(Of Object)
        Public Shared ReadOnly Instance As New ReferenceEqualityComparer
        Public Shadows Function Equals(x As Object, y As Object) As Boolean Implements IEqualityComparer(Of Object).Equals
            Return x Is y
        End Function
        Public Shadows Function GetHashCode(obj As Object) As Integer Implements IEqualityComparer(Of Object).GetHashCode
            Return Runtime.CompilerServices.RuntimeHelpers.GetHashCode(obj)
        End Function
    End Class
End Module
