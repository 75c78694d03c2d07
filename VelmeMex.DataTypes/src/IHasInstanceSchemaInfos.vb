Public Interface IHasInstanceSchemaInfos
	''' <summary>
	''' Objects that implement this interface can provide instance-specific schemainfo for a given property.
	''' If you need instance-specific properties (SchmaInfo changes with state of the object), you must implement this interface and dynamically update the required values.
	''' </summary>
	Function GetInstanceSchemaInfo(propertyName As String) As SchemaInfo
End Interface
