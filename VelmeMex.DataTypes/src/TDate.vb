''' <summary>
''' Wraps a DateTime so it can be read and written as an untyped SerializedValue, alongside a
''' Serialize flag and schema information. The constructor's default date equals Date.MinValue,
''' which is replaced by the current time, so leaving out the date gives now. Value is assigned
''' before SchemaInfo because that call is passed the resulting date. Setting SerializedValue goes
''' through CDate, so input that cannot be converted raises an error.
''' </summary>
Public Class TDate

	Implements ISerializableType, IHasSchemaInfo

	' Class: ISerializableType
	Public Property Value As DateTime
	Public Property Serialize As Boolean Implements ISerializableType.Serialize
	Property SerializedValue As Object Implements DataTypes.ISerializableType.SerializedValue
		Get
			Return Value
		End Get
		Set(newValue As Object)
			Value = CDate(newValue)
		End Set
	End Property

	' Class: IHasSchemaInfo
	Public Property SchemaInfo As SchemaInfo Implements IHasSchemaInfo.SchemaInfo

	Sub New(Optional dvalue As DateTime = #12:00:00 AM#, Optional serialize As Boolean = True, Optional OldFieldName As String = "", Optional Comments As String = "", Optional Category As String = "", Optional PropertyType As SchemaInfo.PropType = SchemaInfo.PropType.DatePicker, Optional ResourceFile As String = "")
		If dvalue = Date.MinValue Then Value = DateTime.Now Else Value = dvalue
		Me.Serialize = serialize
		SchemaInfo = SchemaInfo.GetSchemaInfo(Value, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, OldFieldName, Comments, False, Category, PropertyType, True, ResourceFile)
	End Sub

End Class
