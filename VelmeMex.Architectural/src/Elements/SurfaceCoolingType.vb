Imports VelmeMex.Localization.Attributes

Namespace Elements
    ''' <summary>
    ''' Κατηγορίες ψύξης - Κώδικας ψύξης
    '''Roof              Οροφή
    '''Skylite           Άνοιγμα οροφής
    '''Exterior wall     Εξωτερικός τοίχος
    '''Partition         Χώρισμα
    '''Exposed floor     Εκτεθειμένο δάπεδο
    '''Glass             Υαλοστάσιο
    '''Non air-conditioned space
    '''                  Μη κλιματιζόμενος χώρος
    '''Non participating Μη μετέχουσα 
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum SurfaceCoolingType
        ''' <summary>
        ''' Values are implicit and follow declaration order: Undefined 0 through NonParticipating
        ''' 8, e.g. Glass is 6. Inserting or moving a member renumbers every member after it. The
        ''' first text is English, the second Greek.
        ''' </summary>
        <LocalizedTexts("Undefined", "Δεν έχει οριστεί")> Undefined
        <LocalizedTexts("Roof", "Οροφή")> Roof
        <LocalizedTexts("Skylite", "Άνοιγμα οροφής")> Skylite
        <LocalizedTexts("Exterior wall", "Εξωτερικός τοίχος")> ExteriorWall
        <LocalizedTexts("Partition", "Χώρισμα")> Partition
        <LocalizedTexts("Exposed floor", "Εκτεθειμένο δάπεδο")> ExposedFloor
        <LocalizedTexts("Glass", "Υαλοστάσιο")> Glass
        <LocalizedTexts("Non air-conditioned space", "Μη κλιματιζόμενος χώρος")> NonAirConditionedRoom
        <LocalizedTexts("Non participating", "Μη μετέχουσα ")> NonParticipating
    End Enum
End Namespace
