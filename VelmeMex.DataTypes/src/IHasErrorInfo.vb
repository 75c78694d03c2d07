' Extends IDataErrorInfo with setters for an object-wide error and for per-property errors.
Imports System.ComponentModel
Public Interface IHasErrorInfo
	Inherits IDataErrorInfo

	Sub SetError(ByVal err As String)
	Sub SetPropertyError(propertyPath As String, err As String)

End Interface
