Namespace UI

    ''' <summary>
    ''' Those products purposed to appear in the MainPanel, should define this interface.
    ''' </summary>
    Public Interface IModelMainPanel
        Inherits Undo.IDataChanger
        ''' <summary>A models panel also takes the program's actions and key strokes (ProcessKeyStroke).</summary>
        Inherits WindowsForms.IReceivesActions

        ''' <summary>
        ''' Implements AfterModelSelectEvent.
        ''' </summary>
        ''' <param name="model">The model.</param>
        Delegate Sub AfterModelSelectedEventHandler(ByVal sender As Object, ByVal model As Products.Model)

        ''' <summary>
        ''' Raised when the user picks a model in the panel.
        ''' </summary>
        Event AfterModelSelected As AfterModelSelectedEventHandler

        ''' <summary>
        ''' The model picked in the panel; setting it selects that model.
        ''' </summary>
        Property ActiveModel As Products.Model

        ''' <summary>
        ''' The products panel (library or project) that holds this panel: its family, units,
        ''' language and clipboard.
        ''' </summary>
        Property pnlProducts As IProductsContainer

        ''' <summary>
        ''' The models selected in the panel, the active one included.
        ''' </summary>
        ReadOnly Property SelectedModels As List(Of Products.Model)

        ''' <summary>
        ''' Performes a requested action.
        ''' </summary>
        ''' <param name="cmd">The command to execute.</param>
        Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean

        ''' <summary>
        ''' Refreshes display.
        ''' </summary>
        Sub Update()

        ''' <summary>
        ''' Updates drawing.
        ''' </summary>
        Sub UpdateSketch(ByVal vd As VectorDraw.Professional.Control.VectorDrawBaseControl, ByRef HasDrawing As Boolean, ByVal RenderMode As VelmeMex.Drawings.ViewTypes3D, Optional ByVal AssemblyView As Boolean = False, Optional ByVal CurveResolution As Integer = 6)

        ''' <summary>
        ''' When the user clicks on a property (item is defined with a ..), this event occurs.
        ''' </summary>
        Sub xPropGrid_PropertyButtonClicked(ByVal sender As WindowsForms.XPropertyGrid, ByVal PropData As WindowsForms.PropertiesGrid.PropData)
        ''' <summary>
        ''' Raised after the property grid changes data. It passes the undo command, the changed
        ''' property and the object the grid is bound to, so the panel can react to that one edit.
        ''' </summary>
        Sub xPropGrid_ChangedData(ByVal sender As VelmeMex.WindowsForms.XControl, ByVal cmd As VelmeMex.Undo.Command, ByVal propertyItem As WindowsForms.PropertiesGrid.PropData, ByVal boundObject As Object)
    End Interface

End Namespace
