' Declares what an application plugs into the architectural editor: tool creation, 2D, 3D and
' animation sketches, property-grid hooks, help topics, paste and delete checks, and the project
' tree. Edits to elements, such as move, rotate, mirror, array, property and toolset changes, come
' back as lists of Undo.UndoableChange. Whole Undo.Command objects go out through the
' UndoableCommand event instead. The augmented-object members link a base Element to an
' application-specific object in both directions.
Namespace Tools
    ''' <summary>
    ''' Interactions with form
    ''' </summary>
    Public Interface IEditingTools
#Region " Events "
        ''' <summary>
        ''' Carries a whole Undo.Command, unlike the Get...Changes members, which hand back loose
        ''' change lists.
        ''' </summary>
        Event UndoableCommand(ByVal c As Undo.Command)
        Event UpdateVisualizedToolset(ByVal toolElement As Object, ByVal DeleteExisting As Boolean)
        ''' <summary>
        ''' Tool is ByRef, so a handler answers by assigning a tool; if no handler is attached, the
        ''' raiser's variable keeps its earlier value.
        ''' </summary>
        Event GetTool(Toolname As String, ByRef Tool As ITool)
        ''' <summary>
        ''' The activation arguments are typed Object, which matches the optional ToolActivationArgs
        ''' of ITool.Activate.
        ''' </summary>
        Event SetActiveTool(Toolname As String, ByVal toolActivationArgs As Object)
        Event Generic(ByVal arg As Object)
        ''' <summary>
        ''' Passes a whole batch of elements in one raise instead of one event per element.
        ''' </summary>
        Event ResketchElements(elements As List(Of Architectural.Elements.Element))
#End Region
        ReadOnly Property ExtraEditor2DTools As Global.System.Collections.Generic.List(Of Global.VelmeMex.WindowsForms.Toolsets.RibbonGroup)
        ''' <summary>
        ''' Returns an ITool for a name directly, while the GetTool event asks handlers through a
        ''' ByRef argument.
        ''' </summary>
        Function CreateTool(toolname As String) As ITool
        Sub UpdateExtraTools(ByVal toolKey As String, ByVal toolset As WindowsForms.Toolsets.Toolset, ByVal selectedElement As Boolean)
        ReadOnly Property ToolProperties As Architectural.Tools.ToolProperties
        Property Building As Architectural.Elements.Building
        Property VDControl As vdControls.vdFramedControl
        Property VDControl3D As VectorDraw.Professional.Control.VectorDrawBaseControl
        Property StatusLabel As System.Windows.Forms.Label
        Property ToolTip As Architectural.UI.Tooltip
        ''' <summary>
        ''' sketchType is optional and defaults to SketchType.Normal; the floor is passed separately
        ''' from the element.
        ''' </summary>
        Function GetSketch(d As VectorDraw.Professional.vdObjects.vdDocument, l As Architectural.Elements.Element, selected As Boolean, forFloor As Elements.Floor, Optional ByVal sketchType As Sketches.Sketcher2D.SketchType = Sketches.Sketcher2D.SketchType.Normal) As Architectural.Sketches.Sketch
        ''' <summary>
        ''' linesLength is a Double, the same type GetLinesLength returns for a single element.
        ''' </summary>
        Function GetAnimationSketch(d As VectorDraw.Professional.vdObjects.vdDocument, l As Architectural.Elements.Element, ByVal linesLength As Double, ByVal constructionPercent As Double, ByVal transparency As Double, ByVal zOffset As Double) As Architectural.Sketches.Sketch
        Function GetLinesLength(ByVal l As Architectural.Elements.Element) As Double
        Function GetSketch3D(d As VectorDraw.Professional.vdObjects.vdDocument, l As Architectural.Elements.Element, Selected As Boolean) As Architectural.Sketches.Sketch
        ''' <summary>
        ''' The move is given as two points rather than a vector, and the result is a change list,
        ''' not a moved element.
        ''' </summary>
        Function GetMoveChanges(l As Architectural.Elements.Element, fromPoint As VelmeMex.Architectural.Elements.aPoint, toPoint As VelmeMex.Architectural.Elements.aPoint) As System.Collections.Generic.List(Of Global.VelmeMex.Undo.UndoableChange)
        Function GetPreview(vd As vdControls.vdFramedControl, mouseDownPoint As VelmeMex.Architectural.Elements.aPoint, currentPoint As VelmeMex.Architectural.Elements.aPoint, e As Elements.Element) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Function GetChanges(toolset As Global.VelmeMex.WindowsForms.Toolsets.Toolset, toolKey As String, e As Global.VelmeMex.WindowsForms.Toolsets.ToolStateChangedEventArgs, l As Elements.Element) As System.Collections.Generic.List(Of Global.VelmeMex.Undo.UndoableChange)
        Function GetPropertyChanges(propGrid As VelmeMex.WindowsForms.XPropertyGrid, obj As Elements.Element, propertyName As String, NewValue As Object) As System.Collections.Generic.List(Of Global.VelmeMex.Undo.UndoableChange)
        ''' <summary>
        ''' Element is optional, so when it is omitted the implementer receives Nothing for it.
        ''' </summary>
        Function Toolset(Optional ByVal Element As Elements.Element = Nothing) As Global.VelmeMex.WindowsForms.Toolsets.Toolset
        ReadOnly Property CommandSet() As System.Collections.Generic.List(Of String)
        Function Action(ByVal cmd As String, ByVal arg As Object) As Object
        Sub UpdateMyToolset(ByVal toolkey As String, ByVal e As Global.VelmeMex.WindowsForms.Toolsets.ToolStateChangedEventArgs)
        Function GetTooltip(ByVal element As Architectural.Elements.Element) As String
        Function GenericCommand(cmd As String, arg As Object) As Object
        Function FormAttributeValues() As Global.System.Collections.Generic.Dictionary(Of Global.System.String, Global.System.String)
        Sub InitiatePropertyGrid(pg As WindowsForms.XPropertyGrid, selection As System.Collections.Generic.List(Of Object))
        ''' <summary>
        ''' This member and IsAugmentationOfObject both take Object, so any selection item can be
        ''' tested, not just Elements.
        ''' </summary>
        Function IsAugmentedObject(l As Object) As Boolean
        Function IsAugmentationOfObject(obj As Object) As Boolean
        Function GetAppSpecificFloor(f As Elements.Floor) As Architectural.Elements.Floor
        ''' <summary>
        ''' undoChanges is Optional and ByRef: a caller that passes a variable sees any list the
        ''' implementer assigns to it, while a caller that omits it passes Nothing.
        ''' </summary>
        Function GetAugmentedObject(l As Elements.Element, Optional ByRef undoChanges As List(Of Undo.UndoableChange) = Nothing) As Object
        Function AddAugmentedObject(obj As Object) As List(Of Undo.UndoableChange)
        ''' <summary>
        ''' Goes from Object to Element, the reverse of GetAugmentedObject, which goes from Element
        ''' to Object.
        ''' </summary>
        Function GetBaseObjectFromAugmentedObject(b As Object) As Elements.Element
        Function PropertyGridButtonClicked(pg As VelmeMex.WindowsForms.XPropertyGrid, propertyPath As String, propertyFullPath As String, selection As System.Collections.Generic.IEnumerable(Of Object)) As List(Of Undo.UndoableChange)
        Sub PropertyGridChangedData(sender As WindowsForms.XControl, cmd As VelmeMex.Undo.Command, propertyItem As WindowsForms.PropertiesGrid.PropData, BoundObject As Object)
        Sub PropertyGridListIndexChanged(sender As WindowsForms.XPropertyGrid, listprodata As WindowsForms.PropertiesGrid.PropData, ActiveObject As Object, ActiveIndex As Integer)
        ''' <summary>
        ''' One of three overloads; a String argument binds here rather than to the Object overload,
        ''' because String is the more specific match.
        ''' </summary>
        Overloads Function GetHelpTopic(ByVal cmd As String) As String
        Overloads Function GetHelpTopic(ByVal element As Object) As String
        Overloads Function GetHelpTopic(ByVal element As Object, ByVal category As String) As String
        Function GetRotationChanges(l As Architectural.Elements.Element, Center As VelmeMex.Geometry.Point, Angle As Double) As System.Collections.Generic.List(Of Global.VelmeMex.Undo.UndoableChange)
        ''' <summary>
        ''' The mirror axis is one coordinate plus a vertical-or-horizontal flag, so only
        ''' axis-parallel mirror lines can be expressed.
        ''' </summary>
        Function GetMirrorChanges(l As Architectural.Elements.Element, AxisCoordinate As Double, OnVerticalAxis As Boolean) As System.Collections.Generic.List(Of Global.VelmeMex.Undo.UndoableChange)
        Function GetArrayTabularChanges(ByVal l As Architectural.Elements.Element, ByVal parameters As ArrayTabularParameters) As List(Of Undo.UndoableChange)
        Function GetArrayPolarChanges(ByVal l As Architectural.Elements.Element, ByVal parameters As ArrayPolarParameters) As List(Of Undo.UndoableChange)
        Function IsExtraTool(ByVal e As Architectural.Elements.Element) As Boolean
        Sub ResetElement(e As Architectural.Elements.Element)
        ''' <summary>
        ''' Copies come back as ISerializable items, the same list type that PrePasteActions
        ''' receives.
        ''' </summary>
        Function GetCopy(e As Architectural.Elements.Element) As Global.System.Collections.Generic.IList(Of Global.VelmeMex.DataTypes.ISerializable)
        Function ExtraDrawingGroups() As List(Of WindowsForms.Toolsets.RibbonGroup)
        ''' <summary>
        ''' arg is optional and defaults to Nothing; the Boolean result is the only value returned.
        ''' </summary>
        Function DrawingCommand(cmd As String, Optional ByVal arg As Object = Nothing) As Boolean
        ReadOnly Property ExtraViewer3DTools As Global.System.Collections.Generic.List(Of Global.VelmeMex.WindowsForms.Toolsets.RibbonGroup)
        Property ProjectTree As Windows.Forms.TreeView
        Sub UpdateProjectTree()
        Sub PrefilterCommand(c As Global.VelmeMex.Undo.Command)
        ''' <summary>
        ''' Receives the items to paste and returns a change list, while PostPasteActions takes no
        ''' arguments.
        ''' </summary>
        Function PrePasteActions(ByVal itemsToPaste As Global.System.Collections.Generic.IList(Of Global.VelmeMex.DataTypes.ISerializable)) As System.Collections.Generic.List(Of Global.VelmeMex.Undo.UndoableChange)
        Sub PostPasteActions()
        Function GetRoomLegendTexts(ByVal Room As Architectural.Elements.Room) As Global.System.Collections.Generic.List(Of Global.System.String)
        ''' <summary>
        ''' reasons is ByRef, so the implementer can pass explanatory text back along with a False
        ''' result; CanDeleteFloor works the same way with reason.
        ''' </summary>
        Function CanDeleteElement(ByVal element As VelmeMex.Architectural.Elements.Element, ByRef reasons As String) As Boolean
        Function CanDeleteFloor(floor As Architectural.Elements.Floor, ByRef reason As String) As Boolean
        ReadOnly Property Project As Global.VelmeMex.Projects.Project
        Function ElementsWithUpdateGeometryPriority() As Global.System.Collections.Generic.List(Of Architectural.Elements.Element)
        ''' <summary>
        ''' Works on a list of elements at once, unlike GetPreview, which handles a single element.
        ''' </summary>
        Function GetMoveConstrainedActionDrawFigures(l As Global.System.Collections.Generic.List(Of Architectural.Elements.Element), MouseDownPoint As Elements.aPoint, CurrentPoint As Elements.aPoint) As Global.System.Collections.Generic.List(Of Global.VectorDraw.Professional.vdPrimaries.vdFigure)
        Sub PostExecutePresketch(cmd As UndoCommands.ArchElementCommand)
        ''' <summary>
        ''' Receives every element in the list, so the default parameters can reflect the whole set.
        ''' </summary>
        Function GetArrayCommandDefaultParameters(elements As List(Of Elements.Element)) As ArrayCommandDefaultParameters
        Function GetFlatManager() As UI.FlatManager
        ReadOnly Property ApplicationCaresAboutFlats As Boolean
        Function GetElementGroupings() As IEnumerable(Of Elements.ElementGrouping)
        Function GetSettingsTabPages() As IEnumerable(Of UI.SettingsTabPage)
        ''' <summary>
        ''' Takes changes already built for a deletion and returns further changes as an
        ''' IEnumerable, not as a List like the other change methods.
        ''' </summary>
        Function GetDeleteExtraChanges(deletionChanges As Global.System.Collections.Generic.IEnumerable(Of Global.VelmeMex.Undo.UndoableChange)) As Global.System.Collections.Generic.IEnumerable(Of Global.VelmeMex.Undo.UndoableChange)
    End Interface
End Namespace
