Imports VelmeMex.TSystem.ComponentModel.Attributes

Namespace Elements
    ''' <summary> Τύπος διαφανούς επιφάνειας: </summary>
    ''' <remarks> 
    ''' <para> 1: OpenCasing (Ανοιγόμενο Κούφωμα) </para>
    ''' <para> 2: FixedCasing </para>
    ''' <para> 3: OpenFacade (Ανοιγόμενη πρόσοψη) </para>
    ''' <para> 4: FixedFacade </para>
    ''' <para> 5: NotParticipating (Αδιαβατικές/ Εξαιρούμενες επιφάνειες) - ΟΧΙ για deserialization παλαιότερων project (δημιουργεί πρόβλημα) πρβλ:  Element.Deserialization(...).SetObjectReference </para>
    ''' </remarks>
    Public Enum SurfaceEnergyTransparentType
        ''' <summary>
        ''' Implicit values run from Undefined 0 to NotParticipating 5, matching the remarks.
        ''' Reordering or inserting members shifts every number after that point.
        ''' </summary>
        <Name("Δεν έχει οριστεί")> Undefined
        <Name("Ανοιγόμενο κούφωμα")> OpenCasing
        <Name("Μη ανοιγόμενο κούφωμα")> FixedCasing
        <Name("Ανοιγόμενη πρόσοψη")> OpenFacade
        <Name("Μη ανοιγόμενη πρόσοψη")> FixedFacade
        <Name("Αδιαβατική")> NotParticipating
    End Enum
End Namespace
