Namespace Tools
    ''' <summary>
    ''' A tool that fills the property grid with the properties of the selected elements.
    ''' </summary>
    Public Interface IToolWithPropertyGrid
        Sub InitializePropertyGrid(proGrid As WindowsForms.XPropertyGrid, Selection As List(Of Architectural.Elements.Element))
    End Interface
End Namespace
