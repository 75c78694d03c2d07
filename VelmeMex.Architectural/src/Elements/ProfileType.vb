Namespace Elements
    ''' <summary>
    ''' Τύπος όψης από την οποία εμφανίζεται το προφίλ (εσωτερικό, εξωτερικό, όψη γειτονικού), απαραίτητο για να γίνει
    ''' σωστή σύνδεση με τα άλλα προφίλ όταν έχει περικοπεί.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ProfileType
        ''' <summary>
        ''' There is no zero member. A default-initialised field holds 0, which matches no named
        ''' value.
        ''' </summary>
        ExternalAir = 1
        InternalAir = 2
        NeighbouringBuilding = 3
        Ground = 4
        ExternalUsable = 5
    End Enum
End Namespace
