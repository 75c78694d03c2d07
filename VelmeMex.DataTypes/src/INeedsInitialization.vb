''' <summary>
''' Marks a type whose instances offer a parameterless Initialize step.
''' </summary>
Public Interface INeedsInitialization
	Sub Initialize()
End Interface
