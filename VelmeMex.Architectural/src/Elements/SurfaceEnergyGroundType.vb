Imports VelmeMex.TSystem.ComponentModel.Attributes

Namespace Elements
    '''<summary> Τύπος αδιαφανούς επιφάνειας σε επαφή με το έδαφος:  </summary>
    ''' <remarks> 
    ''' <para> 0: Undefined () </para>
    ''' <para> 1: Wall (Τοίχος) </para>
    ''' <para> 2: Slab (Δάπεδο, Οροφή) </para>
    ''' <para> 3: NotParticipating (Αδιαβατικές επιφάνειες) </para>
    ''' </remarks>
    Public Enum SurfaceEnergyGroundType
        ''' <summary>
        ''' Implicit values 0 to 3 match the numbers in the remarks. Undefined alone has no Name
        ''' attribute.
        ''' </summary>
        Undefined
        <Name("Τοίχος")> Wall
        <Name("Δάπεδο - Οροφή")> SlabOrCeiling
        <Name("Αδιαβατική")> NotParticipating
    End Enum

End Namespace
