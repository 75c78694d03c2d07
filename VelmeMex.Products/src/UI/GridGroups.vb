Namespace UI
    ''' <summary>
    ''' The keys of the column groups of the models grid; each key names the group's caption in the
    ''' resources and its colour in Grids.GetGridGroupColorDictionary.
    ''' </summary>
    Public Module GridGroups
        ''' <summary>
        ''' The group of a model's basic data (name, catalogue number, data sheet).
        ''' </summary>
        Public Const GridGroupModels As String = "GridGroupModels"
    End Module
End Namespace
