''' <summary>
''' Default indexer that maps a category name to its help topic string.
''' </summary>
Public Interface IHasCategoryHelp
    Default ReadOnly Property CategoryHelpTopic(category As String) As String
End Interface
