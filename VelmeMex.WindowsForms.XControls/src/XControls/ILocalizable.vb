Namespace XControls

    ''' <summary>
    ''' Interface for all XControls and forms, that should be localizable.
    ''' </summary>
    Public Interface ILocalizable

        ''' <summary>
        ''' Switches the displayed text to the language named by Language.
        ''' </summary>
        Sub Localize(ByVal Language As String)

        Event RightClick(ByVal sender As Object, ByVal arg As Object)

    End Interface

End Namespace
