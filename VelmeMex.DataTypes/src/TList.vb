' Makes an ExtendedList serializable through ISerializableList. ContainedType reports T, and
' InnerList hands out this same list, so callers such as TDictionary.Initialize read items in
' place rather than through a copy.
Imports VelmeMex.TSystem.ComponentModel

''' <summary>
''' Class used to implement serialization for generic lists.
''' </summary>
Public Class TList(Of T)
    Inherits ExtendedList(Of T)
    Implements ISerializableList


    Public Sub New(items As IEnumerable(Of T))
        MyBase.AddRange(items)
    End Sub

    Public Sub New()
        MyBase.New
    End Sub

    Public ReadOnly Property ContainedType As Type Implements ISerializableList.ContainedType
        Get
            Return GetType(T)
        End Get
    End Property

    Public ReadOnly Property InnerList As Collections.IList Implements ISerializableList.InnerList
        Get
            Return Me
        End Get
    End Property


    Public Function AsEnumerable() As IEnumerable(Of T)
        Return Me.ToList
    End Function
End Class
