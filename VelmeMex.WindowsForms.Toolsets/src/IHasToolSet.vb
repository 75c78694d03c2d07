''' <summary>
''' Exposes a Toolset. GetTool handlers hand a Tool back through the ByRef argument, other events
''' drive ribbon display, and UpdateMyToolset receives tool state changes.
''' </summary>
Public Interface IHasToolSet

    ReadOnly Property ToolSet As Toolset


    Event GetTool(toolKey As String, ByRef tool As Tool)
    Event UpdateVisualisedToolset(ToolElement As Object, DeleteExisting As Boolean)

    Event DeleteRibbonGroupTools(key As String)
    Event FocusRibbonTab(key As String)

    Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs)
End Interface
