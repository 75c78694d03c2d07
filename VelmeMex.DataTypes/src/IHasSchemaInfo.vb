''' <summary>
''' Gives an object a readable and writable SchemaInfo property.
''' </summary>
Public Interface IHasSchemaInfo
	Property SchemaInfo As SchemaInfo
End Interface
