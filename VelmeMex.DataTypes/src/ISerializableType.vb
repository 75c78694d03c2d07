''' <summary>
''' Any class implementing this interface MUST implement a value property referred to by Me.SerializedValue
''' </summary>
Public Interface ISerializableType
	Property Serialize As Boolean
	''' <summary>
	''' Object view of the typed value; TDate converts incoming values with CDate.
	''' </summary>
	Property SerializedValue As Object
End Interface
