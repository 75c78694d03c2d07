''' <summary>
''' Declares a single parameterless Initialize method for implementers to define.
''' </summary>
Public Interface ILazyInitializable
    Sub Initialize()
End Interface
