Namespace XControls

    ''' <summary>
    ''' Base interface for all XControls that can be bounded to other controls.
    ''' </summary>
    Public Interface IBoundable

        ''' <summary>
        ''' Refreshes the control after the data it is bound to changes.
        ''' </summary>
        Sub Update()

    End Interface

End Namespace
