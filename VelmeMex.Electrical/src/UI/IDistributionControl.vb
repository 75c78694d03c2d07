Namespace UI
    ''' <summary>
    ''' A panel of the distribution tab. Its members (UpdateControls, Calculate, the Can functions
    ''' and the areas) come from IDesignControl; each Can function takes no arguments, so its answer
    ''' depends only on the control's current state.
    ''' </summary>
    Public Interface IDistributionControl
        Inherits IDesignControl
    End Interface
End Namespace
