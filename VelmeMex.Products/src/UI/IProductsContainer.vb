Namespace UI
    ''' <summary>
    ''' A container of product panels. Editing rights, tree-node locking and clipboard copy, cut and
    ''' paste of models all go through it.
    ''' </summary>
    Public Interface IProductsContainer
        ReadOnly Property CanEdit() As Boolean

        ''' <summary>
        ''' The family whose models the container shows.
        ''' </summary>
        ReadOnly Property CurrentTable As ModelTable

        ''' <summary>
        ''' True when the shown family may not be changed.
        ''' </summary>
        ReadOnly Property Locked As Boolean

        ''' <summary>
        ''' The units the models are shown in.
        ''' </summary>
        ReadOnly Property Units As Units

        ''' <summary>
        ''' The language the models are shown in.
        ''' </summary>
        ReadOnly Property Language As String

        ''' <summary>
        ''' The node of the products tree the user has selected.
        ''' </summary>
        ReadOnly Property SelectedNode As System.Windows.Forms.TreeNode

        Function GetLibraryNode(ByVal node As System.Windows.Forms.TreeNode) As System.Windows.Forms.TreeNode
        ''' <summary>
        ''' Reports whether the given tree node is locked, alongside CanEdit for the container as a
        ''' whole.
        ''' </summary>
        Function NodeLocked(ByVal node As System.Windows.Forms.TreeNode) As Boolean

        ''' <summary>
        ''' Copies the model to the application clipboard which will be used for pasting into another place
        ''' </summary>
        ''' <param name="lcut">if <c>true</c> cut the models else copy them</param>
        ''' <param name="GridModels">The grid containing the models.</param>
        ''' <param name="_xModels">The XGrid object.</param>
        Sub ClipboardCopyModels(ByVal lcut As Boolean, ByVal GridModels As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal _xModels As WindowsForms.XGrid)

        ''' <summary>
        ''' Inserts the model from the application clipboard into the panel
        ''' </summary>
        Sub ClipboardPasteModels(ByVal _xModels As WindowsForms.XGrid)

        ''' <summary>
        ''' Checks whether models in the application clipboard are available for pasting
        ''' </summary>
        Function HaveModelsForPaste() As Boolean
    End Interface
End Namespace
