Namespace UI
    ''' <summary>
    ''' Each Can function takes no arguments, so its answer depends only on the control's current
    ''' state.
    ''' </summary>
    Public Interface IDistributionControl
        Sub UpdateControls()
        Sub Calculate()
        Function CanCut() As Boolean
        Function CanCopy() As Boolean
        Function CanPaste() As Boolean
        Function CanPrint() As Boolean
        Function CanProducePDF() As Boolean
        Function CanProduceDWG() As Boolean
    End Interface
End Namespace
