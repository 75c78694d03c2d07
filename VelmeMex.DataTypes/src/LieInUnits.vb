''' <summary>
''' What a value's unit index says when the value carries no physical unit of its own: it lies in
''' the plain units of the drawing it is shown in (see IHasUnit.Unit).
''' </summary>
Public Enum LieInUnits
	''' <summary>
	''' Plain drawing units: no unit index (-1), so Unit and ViewUnit are equal and nothing is
	''' converted.
	''' </summary>
	Units = -1
End Enum
