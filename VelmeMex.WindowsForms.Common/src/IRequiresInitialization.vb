''' <summary>
''' Declares one parameterless Initialize method, the same shape as ILazyInitializable's.
''' </summary>
Public Interface IRequiresInitialization
    Sub Initialize()
End Interface
