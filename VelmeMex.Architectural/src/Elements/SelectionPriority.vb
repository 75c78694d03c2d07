Namespace Elements
    ''' <summary>
    ''' Προτεραιότητα επιλογής
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum SelectionPriority
        ''' <summary>
        ''' Προτεραιότητα στην πλάκα
        ''' </summary>
        ''' <remarks></remarks>
        Slab = 10
        ''' <summary>
        ''' Προτεραιότητα στον χώρο
        ''' </summary>
        ''' <remarks></remarks>
        Room = 20
        ''' <summary>
        ''' Προτεραιότητα στον εξωτερικό τοίχο
        ''' </summary>
        ''' <remarks></remarks>
        Wall = 30
        ''' <summary>
        ''' Προτεραιότητα στο άνοιγμα
        ''' </summary>
        ''' <remarks></remarks>
        Opening = 40
        ''' <summary>
        ''' Τυπική προτεραιότητα επιλογής
        ''' </summary>
        ''' <remarks></remarks>
        Other = 50
        ''' <summary>
        ''' Roof and Skylight sit numerically above Other (50). The gaps of ten leave room for new
        ''' members without renumbering the existing ones.
        ''' </summary>
        Roof = 55
        Skylight = 60
    End Enum
End Namespace
