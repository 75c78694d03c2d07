''' <summary>
''' Separate from the framework ISerializable, it requires only a read-write Guid property.
''' </summary>
Public Interface ISerializable
	Property guid As Guid
End Interface
