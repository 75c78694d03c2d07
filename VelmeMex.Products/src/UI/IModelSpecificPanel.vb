Namespace UI
    ''' <summary>
    ''' A panel for one kind of model. Its current model table and model can be set with a locked
    ''' flag.
    ''' </summary>
    Public Interface IModelSpecificPanel
        ReadOnly Property Title() As String
        ReadOnly Property Icon() As String
        ReadOnly Property HasNavigator() As Boolean

        ''' <summary>
        ''' Gets or sets current selected modeltable, so that when setting the ModelTable, the dialog makes a
        ''' change of the current modeltable.
        ''' </summary>
        Property CurrentModelTable(Optional ByVal locked As Boolean = False) As Products.ModelTable

        ''' <summary>
        ''' Gets or sets current selected model.
        ''' </summary>
        Property CurrentModel(Optional ByVal locked As Boolean = False) As Products.Model
        ''' <summary>
        ''' Refreshes the panel. UpdateUnits changes only how values are shown.
        ''' </summary>
        Sub Update()
        ''' <summary>
        ''' Updates the Units in order of the selected Model unit representation to be used by the Control.
        ''' </summary>
        Sub UpdateUnits(ByVal Units As Units)
    End Interface
End Namespace
