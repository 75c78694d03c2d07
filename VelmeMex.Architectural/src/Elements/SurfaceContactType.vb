Namespace Elements
    ''' <summary>
    ''' Τύπος επαφής επιφανείας με άλλα περιβάλλοντα.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum SurfaceContactType
        ''' <summary>
        ''' Values are explicit, so a member added in between does not shift the others. 0 is
        ''' Undefined, which is also the default of an unset field.
        ''' </summary>
        Undefined = 0
        ''' <summary>
        ''' Δέχεται απευθείας ηλιακή ακτινοβολία
        ''' </summary>
        ''' <remarks></remarks>
        ToExterior = 1
        ''' <summary>
        ''' Γειτνιάζει με άλλο χώρο
        ''' </summary>
        ''' <remarks></remarks>
        ToAdjacentSpace = 2
        ''' <summary>
        ''' Δε δέχεται ηλιακή ακτινοβολία αλλά υποθέτουμε ότι δέχεται την ανακλώμενη.
        ''' </summary>
        ''' <remarks></remarks>
        ToGround = 3
        ''' <summary>
        ''' Βρίσκεται μέσα ή πολύ κοντά σε αρχιτεκτονικό στοιχείο.
        ''' </summary>
        ''' <remarks></remarks>
        ToArchElement = 4
        ''' <summary>
        ''' ToHeated and ToUnheated come after ToArchElement with explicit values 5 and 6.
        ''' </summary>
        ToHeated = 5
        ToUnheated = 6

    End Enum
End Namespace
