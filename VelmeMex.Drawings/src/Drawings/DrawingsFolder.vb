' Models a folder tree of drawings in which each folder owns a list of child folders and a list of
' drawings. GetAllDrawings flattens the whole subtree into one list sorted by name.
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel

Namespace Drawings
Public Class DrawingsFolder
  Implements ISerializable

  Private _guid As System.Guid = System.Guid.NewGuid()
  Private _Name As New TString("", True, "", "", "", SchemaInfo.PropType.None, "")
  Private _Folders As New TList(Of DrawingsFolder)
  Private _Drawings As New TList(Of Drawing)

  Public Property guid As System.Guid Implements ISerializable.guid
    Get
      Return _guid
    End Get
    Set(value As System.Guid)
      _guid = value
    End Set
  End Property

  Public Sub New()
  End Sub
  Public Sub New(Name As String)
    Me.Name = Name
  End Sub

  Public Property Name As String
    Get
      Return _Name.Value
    End Get
    Set(value As String)
      _Name.Value = value
    End Set
  End Property

  ''' <summary>
  ''' Returns the backing list itself, so callers add or remove child folders directly.
  ''' </summary>
  Public ReadOnly Property Folders As ExtendedList(Of DrawingsFolder)
    Get
      Return _Folders
    End Get
  End Property

  Public ReadOnly Property Drawings As ExtendedList(Of Drawing)
    Get
      Return _Drawings
    End Get
  End Property

  ''' <summary>
  ''' Collects this folder's drawings, then each child folder's drawings recursively; each level
  ''' sorts its own result. The final sort by the Name property, ascending, orders the combined
  ''' list. An empty tree yields an empty list.
  ''' </summary>
  Public Function GetAllDrawings() As ExtendedList(Of Drawing)
    Dim ret As New ExtendedList(Of Drawing)
    ret.AddRange(Me.Drawings)
    For Each folder As DrawingsFolder In Folders
      ret.AddRange(folder.GetAllDrawings())
    Next
    ret = ret.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)
    Return ret
  End Function
End Class
End Namespace
