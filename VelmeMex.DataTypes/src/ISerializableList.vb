''' <summary>
''' Pairs an untyped IList with a Type describing what it contains.
''' </summary>
Public Interface ISerializableList
	ReadOnly Property ContainedType As Type
	ReadOnly Property InnerList As IList
End Interface
