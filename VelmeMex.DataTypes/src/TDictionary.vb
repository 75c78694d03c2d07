''' <summary>
''' Class used to implement serialization for generic dictionaries of serializable objects.
''' </summary>
Public Class TDictionary(Of K, V)
    Inherits Dictionary(Of K, V)
    Implements ISerializableDictionary

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Builds a new TList of the keys on each read, in the dictionary's enumeration order; changing
    ''' that list does not change the dictionary.
    ''' </summary>
    Public ReadOnly Property KeyList As ISerializableList Implements ISerializableDictionary.KeyList
        Get
            Dim lList As New TList(Of K)
            lList.AddRange(Me.Keys)
            Return lList
        End Get
    End Property

    Public ReadOnly Property KeyType As Type Implements ISerializableDictionary.KeyType
        Get
            Return GetType(K)
        End Get
    End Property


    Public ReadOnly Property ValueList As ISerializableList Implements ISerializableDictionary.ValueList
        Get
            ' Values follow Keys order, so value i pairs with key i of KeyList, as Initialize
            ' expects.
            Dim lList As New TList(Of V)
            For Each key As K In Me.Keys
                lList.Add(Me.Item(key))
            Next
            Return lList
        End Get
    End Property

    Public ReadOnly Property ValueType As Type Implements ISerializableDictionary.ValueType
        Get
            Return GetType(V)
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds from parallel lists. Unequal counts throw before anything is cleared, and a
    ''' repeated key makes Add throw partway, leaving the pairs added so far.
    ''' </summary>
    Public Sub Initialize(keys As ISerializableList, values As ISerializableList) Implements ISerializableDictionary.Initialize
        If keys.InnerList.Count <> values.InnerList.Count Then Throw New Exception("Error initializing TDictionary, keys and values count differs.")
        Me.Clear()
        For i = 0 To keys.InnerList.Count - 1
            Me.Add(keys.InnerList.Item(i), values.InnerList.Item(i))
        Next

    End Sub

    Public Sub AddKey(key As K)

    End Sub


    Public Sub AddValue(value As V)

    End Sub

    Public Sub ClearContents() Implements ISerializableDictionary.ClearContents
        Me.Clear()
    End Sub
End Class
