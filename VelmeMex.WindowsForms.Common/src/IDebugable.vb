''' <summary>
''' Objects that implement this interface assist user when they own a debuging information as a dataset.
''' </summary>
Public Interface IDebugable
    ''' <summary>
    ''' Implementers return their debugging information packed as a DataSet.
    ''' </summary>
    ReadOnly Property Dataset As DataSet
End Interface
