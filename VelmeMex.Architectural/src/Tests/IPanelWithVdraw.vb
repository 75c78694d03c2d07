Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Undo
Imports Point = VelmeMex.Geometry.Point

Namespace Tests
''' <summary>
''' What the test bed reaches in a panel that edits the building through the 2D editor and shows
''' it in 3D (pnlBuildingModel): simulated clicks and property grid changes, the sketches and
''' figures drawn for the elements, and snapshots to look at while debugging a test.
''' </summary>
Public Interface IPanelWithVdraw
    ReadOnly Property Editor2d As Editor2D
    ReadOnly Property ExtraTools As IEditingTools
    ReadOnly Property ActiveTool As ITool
    ReadOnly Property ActiveFloorSketch As FloorSketch
    ReadOnly Property ContextMenuItems As IEnumerable(Of ToolStripItem)
    ReadOnly Property Doc3d As vdDocument

    ''' <summary>
    ''' Fails when the property grid shows a property without a value.
    ''' </summary>
    Sub PropertyGridEnsureNonEmptyProperties()
    ''' <summary>
    ''' Clicks the one context menu item of the active tool whose caption contains one of the
    ''' given texts (one per language).
    ''' </summary>
    Sub ClickContextMenuItem(ParamArray captionLike As String())
    Sub Editor2dSimulatePropertyGridValueChange(propertyName As String, oldValue As Object, newValue As Object)
    Sub Editor2dSimulatePropertyGridButtonClick(nodeKey As String)
    ''' <summary>
    ''' Moves the cursor to (x, y) and returns what the active tool draws there.
    ''' </summary>
    Function TestActionDraw(x As Double, y As Double) As ActionDrawResult
    Function GetFloorSketch(floor As Floor) As FloorSketch
    Function Get2dSketchOf(element As Element) As Sketch
    Function Get3dSketchOf(element As Element) As Sketch
    Function Get2dSketchesOf(element As Element) As List(Of Sketch)
    Function Get3dSketchesOf(element As Element) As List(Of Sketch)
    Function Get2dAnd3dSketchesOf(element As Element) As List(Of Sketch)
    Function GetActiveFloor2dFigures() As IEnumerable(Of vdFigure)
    Function Get3dFigures() As IEnumerable(Of vdFigure)
    Function Get3dSnapshot() As Image
    Sub ShowActiveFloorImageSnapshot()
    Sub ShowActiveFloorDrawingSnapshot()
    Sub ShowActiveFloorWithActionDrawFigures(point As Point)
    Sub ShowBuildingImageSnapshot()
    Sub ShowBuildingDrawingSnapshot(Optional withElementNames As Boolean = False)
    ''' <summary>
    ''' Resets the floor sketches and clears the tools and the 3D selection.
    ''' </summary>
    Sub Reset()
    Sub ProcessCommand(command As Command)
End Interface
End Namespace
