''' <summary>
''' Implementers ask the host to switch panels by key rather than switching themselves.
''' </summary>
Public Interface IRibbonBasedNavigation

    ''' <summary>
    ''' Raises an application event to inform master App to activate the requested panel and make it visible.
    ''' </summary>
    ''' <param name="PanelKey">The unique name of the panel.</param>
    Sub SetPanel(ByVal PanelKey As String)

End Interface
