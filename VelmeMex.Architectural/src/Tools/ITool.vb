' Defines the contract for an interactive editing tool, plus two optional extras for tools whose
' ribbon gallery follows added, removed and modified construction or opening types. The host
' drives a tool through Activate, DeactivateTool, the mouse, key and ActionDraw callbacks. The
' tool reports back through its Deactivate, UndoableCommand and UpdateVisualisedToolset events.
Namespace Tools
    Public Interface ITool
        ''' <summary>
        ''' ToolActivationArgs is optional and defaults to Nothing, so every tool must cope with
        ''' being activated without arguments.
        ''' </summary>
        Sub Activate(Optional ByVal ToolActivationArgs As Object = Nothing)
        Sub DeactivateTool()
        Sub Reset()
        Sub Action(ByVal cmd As String, ByVal arg As Object)
        ''' <summary>
        ''' cancel is ByRef, so the tool can signal cancellation back to the caller; the result is
        ''' an ActionDrawResult, not a Boolean.
        ''' </summary>
        Function ActionDraw(
                ByVal sender As Object,
                ByVal action As Object,
                ByVal isHideMode As Boolean,
                ByRef cancel As Boolean) As ActionDrawResult
        ''' <summary>
        ''' As with ActionDraw, cancel is ByRef, so the tool can report cancellation of the click
        ''' back to the caller.
        ''' </summary>
        Sub MouseDown(ByVal e As MouseEventArgs, ByRef cancel As Boolean)
        Sub MouseUp(ByVal e As MouseEventArgs, ByRef cancel As Boolean)
        Sub MouseLeave(e As System.EventArgs, ByRef cancel As Boolean)
        Sub UpdateMyToolset(ByVal toolKey As String, ByVal e As Global.VelmeMex.WindowsForms.Toolsets.ToolStateChangedEventArgs)
        ''' <summary>
        ''' The modifier keys arrive as three separate flags next to the key code.
        ''' </summary>
        Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal keyCode As Keys)
        Sub ClearActionDrawFigures()
        Sub InitializePropertyGrid(ByVal proGrid As WindowsForms.XPropertyGrid, ByVal selection As List(Of Architectural.Elements.Element))
        Sub PrefilterCommand(ByVal cmd As Global.VelmeMex.Undo.Command)
        Sub SetDocument(document As Global.VectorDraw.Professional.vdObjects.vdDocument)
        Event Deactivate(selectedElements As List(Of Architectural.Elements.Element))
        Event UndoableCommand(ByVal c As Undo.Command)
        Event UpdateVisualisedToolset(ByVal t As Object, ByVal DeleteExisting As Boolean)
        ReadOnly Property Name As String
        ReadOnly Property Toolset As Global.VelmeMex.WindowsForms.Toolsets.Toolset
        ReadOnly Property ContextMenu As ContextMenuStrip
        ReadOnly Property CommandSet As List(Of String)
        ''' <summary>
        ''' The element type the tool creates (Nothing for tools that create none).
        ''' </summary>
        ReadOnly Property TypeOfElementsCreated As Type
    End Interface
    Public Interface IToolWithConstructionTypesGallery
        Sub CTypeAdded(ByVal c As Architectural.Elements.ConstructionType)
        Sub CTypeRemoved(ByVal c As Architectural.Elements.ConstructionType)
        Sub CTypeModified(ByVal c As Architectural.Elements.ConstructionType)
        ''' <summary>
        ''' The tool's ribbon gallery of the construction types it can give its elements.
        ''' </summary>
        ReadOnly Property ConstructionTypesGallery As WindowsForms.Toolsets.PopupGallery
    End Interface
    ''' <summary>
    ''' Same shape as IToolWithConstructionTypesGallery, but for opening types and with a property
    ''' named Gallery.
    ''' </summary>
    Public Interface IToolWithOpeningTypesGallery
        Sub OTypeAdded(ByVal c As Architectural.Elements.OpeningType)
        Sub OTypeRemoved(ByVal c As Architectural.Elements.OpeningType)
        Sub OTypeModified(ByVal c As Architectural.Elements.OpeningType)
        ReadOnly Property Gallery As WindowsForms.Toolsets.PopupGallery
    End Interface
End Namespace
