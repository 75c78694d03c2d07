Imports VelmeMex.TSystem.ComponentModel.Attributes

Namespace Elements
    ''' <summary> Τύπος αδιαφανούς επιφάνειας: </summary>
    ''' <remarks> 
    ''' <para> 1: Wall (Τοίχος) </para>
    ''' <para> 2: Roof (Οροφή) </para>
    ''' <para> 3: Pilotis (Πυλωτή) </para>
    ''' <para> 4: Slab (Δάπεδο) </para>
    ''' <para> 5: Door (Πόρτα) </para>
    ''' <para> 6: Partition (Μεσοτοιχία) </para>
    ''' <para> 7: NotParticipating (Αδιαβατικές/ Εξαιρούμενες επιφάνειες) - ΟΧΙ για deserialization παλαιότερων project (δημιουργεί πρόβλημα) πρβλ:  Element.Deserialization(...).SetObjectReference </para>
    ''' </remarks>
    Public Enum SurfaceEnergyOpaqueType
        ''' <summary>
        ''' Implicit values run from Undefined 0 to NotParticipating 7, matching the remarks. The
        ''' member at 4 is named Floor. Reordering or inserting members shifts every number after
        ''' that point.
        ''' </summary>
        <Name("Δεν έχει οριστεί")> Undefined
        <Name("Τοίχος")> Wall
        <Name("Οροφή")> Roof
        <Name("Πυλωτή")> Pilotis
        <Name("Δάπεδο")> Floor
        <Name("Πόρτα")> Door
        <Name("Μεσοτοιχία")> Partition
        <Name("Αδιαβατική")> NotParticipating
    End Enum
End Namespace
