''' <summary>
''' Presents a dictionary as separate key and value ISerializableList objects plus their types;
''' Initialize takes one list for the keys and one for the values.
''' </summary>
Public Interface ISerializableDictionary

	ReadOnly Property KeyList As ISerializableList

	ReadOnly Property KeyType As Type

	ReadOnly Property ValueList As ISerializableList

	ReadOnly Property ValueType As Type

	Shadows Sub Initialize(ByVal Keys As ISerializableList, ByVal Values As ISerializableList)

	Shadows Sub ClearContents()

End Interface
