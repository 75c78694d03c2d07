''' <summary>
''' Objects which conain and use products should implement this interface.
''' </summary>
Public Interface IProjectWithProducts

    ''' <summary>
    ''' Reveals the libraries which the project uses.
    ''' </summary>
    ReadOnly Property ProjectLibrariesManager() As VelmeMex.Products.ProjectLibrariesManager

    ''' <summary>
    ''' Util.CheckForTableAndAdd searches this sequence by guid and records any new table as an
    ''' undoable addition to it.
    ''' </summary>
    Function GetProductTables(ByVal category As Products.Categories) As IEnumerable(Of Products.ModelTable)

    ReadOnly Property Units As Units

    ''' <summary>
    ''' True when a project saved by the given program version must be upgraded on opening.
    ''' </summary>
    Function ProjectNeedsUpgrade(version As Version) As Boolean

End Interface
