' Holds a set of serializable objects, plus a flag for whether they were cut rather than copied,
' under a guid of its own. The Objects setter and the constructor both add the given items into a
' TList, and GetObjects hands them back converted to a requested type.
Imports System.Collections.Generic
Imports VelmeMex.DataTypes
Imports Newtonsoft.Json

Public Class ClipboardData
  Implements ISerializable

  ''' <summary>
  ''' Unique identifier for this object.
  ''' </summary>
  Protected _guid As Guid = Guid.NewGuid()
  Public Property guid As Guid Implements ISerializable.guid
    Get
      Return _guid
    End Get
    Set(value As Guid)
      _guid = value
    End Set
  End Property

  Protected _Objects As New TList(Of ISerializable)
  Public Property Objects As IList(Of ISerializable)
    Get
      Return _Objects
    End Get
    Set(value As IList(Of ISerializable))
      ' The setter starts a new list, so earlier items are discarded, not merged.
      _Objects = New TList(Of ISerializable)
      _Objects.AddRange(value)
    End Set
  End Property

  Public Function GetObjects(Of T)() As List(Of T)

    Dim returnValue = New List(Of T)
    For Each item In Objects
      ' Any item that isn't a T makes this conversion throw, so pick a type every object shares.
      Dim addMe As T = item
      returnValue.Add(addMe)
    Next
    Return returnValue

  End Function

  Protected _IsCut As New TBoolean
  Public Property IsCut As Boolean
    Get
      Return _IsCut.Value
    End Get
    Set(value As Boolean)
      _IsCut.Value = value
    End Set
  End Property


  Sub New()
  End Sub
  Public Sub New(ByVal Objects As IEnumerable(Of ISerializable), ByVal IsCut As Boolean)
    ' Adds to the list the field initializer already created.
    _Objects.AddRange(Objects)
    _IsCut.Value = IsCut
  End Sub
End Class
