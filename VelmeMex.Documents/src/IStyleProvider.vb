''' <summary>
''' Looks up a Style either by its StyleType or by name.
''' </summary>
Public Interface IStyleProvider
    Function GetStyle(styleType As Style.StyleType) As Style

    Function GetStyle(name As String) As Style

End Interface
