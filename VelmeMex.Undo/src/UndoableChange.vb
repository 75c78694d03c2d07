Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Reflection
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem.ComponentModel

''' <summary>
''' Event that can be undone and redone.
''' </summary>
<DebuggerDisplay("{DebugDescription}")> Public Class UndoableChange
    Private _Description As String

    ''' <summary>
    ''' Types of change events.
    ''' </summary>
    Public Enum ChangeTypes
        AddObject
        DeleteObject
        ChangePropertyValue
        ''' <summary>An object moved: its position data changed.</summary>
        DataMove
        ''' <summary>
        ''' The zero value a change type holds before it is set, which is AddObject: the copier looks
        ''' for a queued add of a type under this name.
        ''' </summary>
        NotSet = AddObject
        ''' <summary>Other names the callers use: an object added to a list.</summary>
        Addition = AddObject
        AddToList = AddObject
        AddChange = AddObject
        ''' <summary>An object removed from a list.</summary>
        Deletion = DeleteObject
        Remove = DeleteObject
        ''' <summary>A property value changed.</summary>
        Modify = ChangePropertyValue
        [Property] = ChangePropertyValue
        PropertyChange = ChangePropertyValue
    End Enum

    Private _ChangeType As ChangeTypes

    ''' <summary>
    ''' Element that was modified. It could be a property path, e.g. "Header.Address.PostalCode". Optional.
    ''' </summary>
    Public Property ElementModified() As Object = Nothing

    ''' <summary>
    ''' Name of the group of changes that one action makes in several commands (e.g. "Array"): the undo
    ''' list keeps such commands as one step. Empty when the change belongs to no group.
    ''' </summary>
    Public ReadOnly Property ChangeGroup As String = ""

    ''' <summary>
    ''' Event type (Add, Delete, Modify value).
    ''' </summary>
    Public ReadOnly Property ChangeType As ChangeTypes
        Get
            Return _ChangeType
        End Get
    End Property

    Private _XControl As IControl

    ''' <summary>
    ''' Control to be updated.
    ''' </summary>
    Public ReadOnly Property XControl As IControl
        Get
            Return _XControl
        End Get
    End Property

    ''' <summary>
    ''' False when built; Do_ and Redo set it True and Undo sets it False.
    ''' </summary>
    Private _Done As Boolean

    ''' <summary>
    ''' Event has been done (undone or redone).
    ''' </summary>
    Public Property Done As Boolean
        Get
            Return _Done
        End Get
        Set(value As Boolean)
            _Done = value
        End Set
    End Property

    Private _DataObject As Object

    ''' <summary>
    ''' Object on which event occured.
    ''' </summary>
    Public ReadOnly Property DataObject As Object
        Get
            Return _DataObject
        End Get
    End Property

    Private _List As IList

    ''' <summary>
    ''' Object list on which event occured (for Add and Remove).
    ''' </summary>
    Public ReadOnly Property List As IList
        Get
            Return _List
        End Get
    End Property

    ''' <summary>
    ''' Used only by the list factories, which leave OldValue, NewValue and PropertyName as Nothing.
    ''' </summary>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Initializes a new instance of the UndoableChange class.
    ''' </summary>
    ''' <param name="dataObject">Object on which event occured.</param>
    ''' <param name="propertyName">Property path to edited property. You can pass simple property name (e.g. "PostalCode") or a complex path which lead to object property (e.g. "Address.PostalCode").</param>
    ''' <param name="newValue">New value.</param>
    ''' <param name="oldValue">Old value.</param>
    ''' <param name="XControl">Control to be updated.</param>
    ''' <param name="description">Optional event description.</param>
    Public Sub New(dataObject As Object, propertyName As String, newValue As Object, oldValue As Object, Optional XControl As IControl = Nothing, Optional description As String = "")
        MyBase.New()
        _ChangeType = ChangeTypes.ChangePropertyValue
        _XControl = XControl
        _DataObject = dataObject
        _Description = description
        ' The old value is stored as given; nothing checks that it matches the object's current
        ' value.
        Me.OldValue = oldValue
        Me.NewValue = newValue
        Me.PropertyName = propertyName
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the UndoableChange class.
    ''' </summary>
    ''' <param name="dataObject">Object on which event occured.</param>
    ''' <param name="sPropertyName">Property name.</param>
    ''' <param name="oNewValue">New value.</param>
    ''' <param name="XControl">Control to be updated.</param>
    ''' <param name="Description">Optional event description.</param>
    ''' <remarks>Old value is taken from current value.</remarks>
    Public Sub New(dataObject As Object, sPropertyName As String, oNewValue As Object, Optional XControl As IControl = Nothing, Optional Description As String = "")
        MyBase.New()
        _ChangeType = ChangeTypes.ChangePropertyValue
        _XControl = XControl
        _DataObject = dataObject
        _Description = Description
        ' The old value is read now, before any execution. Only a direct property of dataObject is
        ' found here, case-insensitive and including non-public ones; a dotted path finds none and
        ' GetValue then throws NullReferenceException.
        Me.OldValue = dataObject.GetType().GetProperty(sPropertyName, _
                BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.IgnoreCase Or BindingFlags.FlattenHierarchy).GetValue(dataObject)
        Me.NewValue = oNewValue
        Me.PropertyName = sPropertyName
    End Sub

    ''' <summary>
    ''' Returns a new UndoableChange representing adding the object to the list.
    ''' </summary>
    ''' <param name="dataObject">Object to be added to the list.</param>
    ''' <param name="List">List to which object will be added.</param>
    ''' <param name="XControl">Control to be updated.</param>
    ''' <param name="description">Optional change description.</param>
    ''' <param name="index">Position in target list where object will be added (opcjonalnie indeks). -1 oznacza dodanie na końcu listy.</param>
    ''' <returns>New UndoableChange object.</returns>
    Public Shared Function AddToList(dataObject As Object, List As IList, Optional XControl As IControl = Nothing, Optional description As String = "", Optional index As Integer = -1) As UndoableChange
        Dim MyC = New UndoableChange
        MyC._ChangeType = ChangeTypes.AddObject
        MyC._XControl = XControl
        MyC._List = List
        MyC._DataObject = dataObject
        MyC._Description = description
        ' With index -1 the object's present position is recorded; this is -1 when the object is
        ' not yet in the list, which keeps appending. IIf evaluates both branches, so List.IndexOf
        ' always runs and List must not be Nothing.
        MyC._index = IIf(index = -1, List.IndexOf(DataObject), index)
        Return MyC
    End Function

    ''' <summary>
    ''' Adding the object to the list as one change of the group ChangeGroup (see UndoController).
    ''' Control is the IControl to update, or Nothing; it is typed Object so that calls by position
    ''' keep the form above, where the fourth argument is a description.
    ''' </summary>
    Public Shared Function AddToList(ElementObject As Object, List As IList, Control As Object, ChangeGroup As String) As UndoableChange
        Dim MyC = AddToList(ElementObject, List, DirectCast(Control, IControl))
        MyC._ChangeGroup = ChangeGroup
        Return MyC
    End Function

    ''' <summary>
    ''' AddToList for a list typed by its items (IList(Of T)), so that such a list is taken without a
    ''' narrowing conversion. The list object must also be an IList (List(Of T) and TList are).
    ''' </summary>
    Public Shared Function AddToList(Of T)(dataObject As T, List As IList(Of T), Optional XControl As IControl = Nothing, Optional description As String = "", Optional index As Integer = -1) As UndoableChange
        Return AddToList(CObj(dataObject), DirectCast(List, IList), XControl, description, index)
    End Function

    ''' <summary>
    ''' Returns a collection of UndoableChange values representing adding the object to the list.
    ''' </summary>
    ''' <param name="list">List to which object will be added.</param>
    ''' <param name="itemsToAdd">Objects to be added to list.</param>
    ''' <returns>Collection of UndoableChange values.</returns>
    Public Shared Function AddToList(list As IList, itemsToAdd As IEnumerable(Of Object)) As IEnumerable(Of UndoableChange)
        ' ToList builds every change now, so each IndexOf runs against the list as it is before
        ' any of them executes.
        Return itemsToAdd.Select(Function(o) AddToList(o, list)).ToList()
    End Function

    ''' <summary>
    ''' Returns a new UndoableChange object representing removing the object from the list.
    ''' </summary>
    ''' <param name="dataObject">Object that will be removed from the list.</param>
    ''' <param name="List">List from which object will be removed.</param>
    ''' <param name="XControl">Control to be updated.</param>
    ''' <param name="description">Optional change description.</param>
    ''' <param name="index">Position in target list where object will be removed (optional). -1 marks that the object will be added at the end of a list.</param>
    ''' <returns>New UndoableChange object.</returns>
    Public Shared Function RemoveFromList(dataObject As Object, List As IList, Optional XControl As IControl = Nothing, Optional description As String = "", Optional index As Integer = -1) As UndoableChange
        Dim MyC = New UndoableChange
        MyC._ChangeType = ChangeTypes.DeleteObject
        MyC._XControl = XControl
        MyC._List = List
        MyC._DataObject = dataObject
        MyC._Description = description
        ' Stored as given; with the default -1, undoing this removal appends the object at the end
        ' rather than at its former position.
        MyC._index = index
        Return MyC
    End Function

    ''' <summary>
    ''' RemoveFromList for a list typed by its items (IList(Of T)); the list object must also be an
    ''' IList (List(Of T) and TList are).
    ''' </summary>
    Public Shared Function RemoveFromList(Of T)(dataObject As T, List As IList(Of T), Optional XControl As IControl = Nothing, Optional description As String = "", Optional index As Integer = -1) As UndoableChange
        Return RemoveFromList(CObj(dataObject), DirectCast(List, IList), XControl, description, index)
    End Function

    Public Shared Function RemoveFromList(list As IList, items As IEnumerable(Of Object)) As IEnumerable(Of UndoableChange)
        Return items.Select(Function(o) RemoveFromList(o, list)).ToList()
    End Function


    ''' <summary>
    ''' Creates a collection of changes to delete all objects from a list.
    ''' </summary>
    ''' <param name="list">List to be cleared.</param>
    ''' <returns>Collection of UndoableChange objects.</returns>
    Public Shared Function ClearList(list As IList) As IEnumerable(Of UndoableChange)
        Dim l As New List(Of UndoableChange)
        ' This only builds changes, so enumerating the list meanwhile is allowed. Changes follow
        ' list order, e.g. [a, b, c] gives removals of a, b, c.
        For Each Obj In list
            l.Add(RemoveFromList(Obj, list))
        Next
        Return l
    End Function

    ''' <summary>
    ''' Executes the change.
    ''' </summary>
    Public Sub Do_()
        Select Case _ChangeType
            Case ChangeTypes.AddObject
                AddObject()
            Case ChangeTypes.DeleteObject
                DeleteObject()
            Case ChangeTypes.ChangePropertyValue
                ChangePropertyValue(True)
        End Select
        ' Reached only when the operation above returns; an exception leaves Done unchanged.
        _Done = True
    End Sub

    ''' <summary>
    ''' Undoes the change.
    ''' </summary>
    Public Sub Undo()
        Select Case _ChangeType
            Case ChangeTypes.AddObject
                DeleteObject()
            Case ChangeTypes.DeleteObject
                AddObject()
            Case ChangeTypes.ChangePropertyValue
                ChangePropertyValue(False)
                ' Only property changes notify the control on undo; Redo notifies for every change
                ' type.
                If _XControl IsNot Nothing Then
                    _XControl.UpdateAfterUndoOrRedo()
                End If
        End Select
        _Done = False
    End Sub

    ''' <summary>
    ''' Redoes the change.
    ''' </summary>
    Public Sub Redo()
        ' Redo is Do_ plus a control notification, so it applies the same conversions and checks.
        Do_()
        If _XControl IsNot Nothing Then
            If _XControl IsNot Nothing Then
                _XControl.UpdateAfterUndoOrRedo()
            End If
        End If
    End Sub

    ''' <summary>
    ''' -1 means append; any other value is an insert position, and a position past the end also
    ''' appends.
    ''' </summary>
    Private _index As Integer = -1

    Private Sub AddObject()
        ' An object already in the list is never added again, so a duplicate add is a silent
        ' no-op.
        If Not _List.Contains(_DataObject) Then
            ' Example: list [x, y] with _index 5 gives 5 > 1, so the object is appended; _index 1
            ' inserts it between x and y.
            If _index = -1 Or _index > _List.Count - 1 Then
                _List.Add(_DataObject)
            Else
                _List.Insert(_index, _DataObject)
            End If
        End If
    End Sub

    Private Sub DeleteObject()
        ' Absent objects are skipped; IList.Remove takes only the first equal item.
        If _List.Contains(_DataObject) Then
            _List.Remove(_DataObject)
        End If
    End Sub

    Private Sub ChangePropertyValue(ToNew As Boolean)
        Dim Obj As Object = Nothing
        ' PropertyName may be a dotted path; Obj must receive the object that owns the final
        ' property, since it is the SetValue target below.
        Dim PropInf As PropertyInfo = PropertiesUtil.GetPropertyInfoFromPath(_DataObject, PropertyName, Obj)
        If PropInf IsNot Nothing AndAlso PropInf.CanWrite Then
            Dim NV As Object = Nothing
            If ToNew Then
                NV = NewValue
            Else
                NV = OldValue
            End If
            ' Nothing bypasses conversion and is passed to SetValue as it is.
            If NV IsNot Nothing Then
                If PropInf.PropertyType.IsEnum Then
                    ' Enum values may be stored as member names in any case or as numbers;
                    ' ToString plus case-insensitive Parse accepts either.
                    NV = [Enum].Parse(PropInf.PropertyType, NV.ToString(), True)
                ElseIf Not PropInf.PropertyType.IsAssignableFrom(NV.GetType()) Then
                    ' Other mismatches go through Convert.ChangeType, e.g. a Long 170 into an
                    ' Integer property; values that cannot convert throw here.
                    NV = Convert.ChangeType(NV, PropInf.PropertyType)
                End If
            End If
            PropInf.SetValue(Obj, NV, Nothing)
            ' The read-back catches only a setter that leaves Nothing after a non-Nothing value; a
            ' different non-Nothing result is not detected.
            Dim v As Object = PropInf.GetValue(Obj)
            If v Is Nothing AndAlso NV IsNot Nothing Then
                Throw New Exception("Property value assignment failed")
            End If
        Else
            ' A missing or read-only property is ignored silently unless a debugger is attached.
            If Debugger.IsAttached Then
                Throw New Exception(String.Format("Property not found {0}, {1}, {2}", PropertyName, _DataObject, Obj))
            End If
        End If
    End Sub

    ''' <summary>
    ''' User friendly event description.
    ''' </summary>
    Public ReadOnly Property Description As String
        Get
            Return _Description
        End Get
    End Property

    ''' <summary>
    ''' Shown by the DebuggerDisplay attribute on this class.
    ''' </summary>
    Public ReadOnly Property DebugDescription As String
        Get
            Select Case _ChangeType
                Case ChangeTypes.AddObject
                    Return String.Format("Add {0}", DataObject)
                Case ChangeTypes.DeleteObject
                    Return String.Format("Delete {0}", DataObject)
                Case ChangeTypes.ChangePropertyValue
                    Return String.Format("{0} change {1} from {2} to {3}", DataObject, PropertyName, OldValue, NewValue)
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    Public Overrides Function ToString() As String
        Select Case _ChangeType
            Case ChangeTypes.AddObject
                Return String.Format("Add {0} to {1}", DataObject, List)
            Case ChangeTypes.DeleteObject
                Return String.Format("Delete {0} from {1}", DataObject, List)
            Case ChangeTypes.ChangePropertyValue
                Return String.Format("Change {0}.{1} from {2} to {3}", DataObject, PropertyName, OldValue, NewValue)
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Create a collection of changes to delete all objects from a list.
    ''' </summary>
    ''' <param name="List">List to be cleared.</param>
    ''' <param name="Description">Optional change description.</param>
    ''' <returns>Collection of UndoableChange objects.</returns>
    Public Shared Function ClearListChanges(List As IList, Optional Description As String = "") As List(Of UndoableChange)
        Dim MyCC As New List(Of UndoableChange)
        Dim i As Integer

        ' Walks from the last item down, e.g. [a, b, c] gives removals of c, b, a. Each removal
        ' keeps index -1, so its undo appends.
        For i = List.Count - 1 To 0 Step -1
            Dim o As Object = List(i)
            MyCC.Add(RemoveFromList(o, List, Description:=Description))
        Next

        Return MyCC
    End Function

    ''' <summary>
    ''' Returns a collection of UndoableChange values representing adding the object to the list.
    ''' </summary>
    ''' <param name="List">List to which object will be added.</param>
    ''' <param name="ObjectsToAdd">Objects to be added to list.</param>
    ''' <param name="Description">Optional change description.</param>
    ''' <returns>Collection of UndoableChange values.</returns>
    Public Shared Function AddRangeChanges(List As IList, ObjectsToAdd As IList, Optional Description As String = "") As List(Of UndoableChange)
        Dim MyCC As New List(Of UndoableChange)

        ' Each change records IndexOf(Obj) in List at build time; this is -1 for items not yet
        ' there, which are appended.
        For Each Obj As Object In ObjectsToAdd
            MyCC.Add(AddToList(Obj, List, Description:=Description))
        Next

        Return MyCC
    End Function

    ''' <summary>
    ''' Returns a collection of UndoableChange values representing reversing a list order. Items order in the end will be opposite to the initial order.
    ''' </summary>
    ''' <param name="List">Lista na której odwracamy kolejność obiektów.</param>
    ''' <returns>Collection of UndoableChange values.</returns>
    Public Shared Function ReverseListChanges(List As IList, Optional Description As String = "") As List(Of UndoableChange)
        Dim MyCC As New List(Of UndoableChange)
        Dim MyExt As New ExtendedList(Of Object)

        ' Removals are built first, last item first, so that undo, which runs in reverse, appends
        ' them back in their first order. The list is not changed while it is enumerated.
        For Each Obj As Object In List
            MyExt.Add(Obj)
            MyCC.Insert(0, RemoveFromList(Obj, List))
        Next

        MyExt.Reverse()

        For Each Obj As Object In MyExt
            ' Each add gets a position past the end of the list, so AddObject appends it and the
            ' items come back in reversed order.
            MyCC.Add(AddToList(Obj, List, index:=List.Count))
        Next

        Return MyCC
    End Function

    ''' <summary>
    ''' Returns a collection of UndoableChange values representing moveing a list item.
    ''' </summary>
    ''' <param name="list">List on which objects will be moved.</param>
    ''' <param name="Obj">Object to be moved.</param>
    ''' <param name="Offset">Offset by which object will be moved. Negative values move objects up, positive down. Absolute value defines how many positions objects will be moved.</param>
    ''' <param name="Description">Optional change description.</param>
    ''' <returns>Collection of UndoableChange values.</returns>
    ''' <remarks>
    ''' Wartość ujemna przesuwa element w górę. Wartość dodatnia - w dół. Wartość bezwzględna oznacza o ile miejsc ma być element przesunięty.
    ''' </remarks>
    Public Shared Function MoveListObject(list As IList, Obj As Object, Offset As Integer, Optional Description As String = "") As List(Of UndoableChange)
        Dim MyCC As New List(Of UndoableChange)
        Dim CurrentIndex = list.IndexOf(Obj)
        Dim NI = CurrentIndex + Offset
        ' NI is the final position after the removal, and out-of-range targets return no changes.
        ' Example: [a, b, c, d], Obj b, Offset 2 gives NI 3; after removal the list is [a, c, d],
        ' 3 is past the end, so b is appended, giving [a, c, d, b].
        If NI >= 0 AndAlso NI < list.Count Then
            MyCC.Add(RemoveFromList(Obj, list, Description:=Description, index:=CurrentIndex))
            ' The removal must come first, because AddObject skips objects already in the list.
            MyCC.Add(AddToList(Obj, list, Description:=Description, index:=NI))
        End If
        Return MyCC
    End Function

    ''' <summary>
    ''' Checks if event is equal to other event.
    ''' </summary>
    ''' <param name="other">Other UndoableChange.</param>
    ''' <returns>True if events are the same.</returns>
    Public Function SameAs(other As UndoableChange) As Boolean
        ' Compares change type, the data object by reference, and the property name; list, values
        ' and index are ignored, so two adds of one object to different lists count as the same.
        If Me.ChangeType <> other.ChangeType Then
            Return False
        ElseIf Me.DataObject IsNot other.DataObject Then
            Return False
        ElseIf Me.PropertyName <> other.PropertyName Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Used only by property changes; Nothing for list changes.
    ''' </summary>
    Public OldValue As Object
    Public NewValue As Object
    Public PropertyName As String
End Class
