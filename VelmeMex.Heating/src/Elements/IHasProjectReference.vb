Namespace Elements

    ''' <summary>
    ''' An element that keeps a reference to the heating project it belongs to. The project sets
    ''' it again on every element after it is opened.
    ''' </summary>
    Public Interface IHasProjectReference
        Property Project As HeatingProject
    End Interface

End Namespace
