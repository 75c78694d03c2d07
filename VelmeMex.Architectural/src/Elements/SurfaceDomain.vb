Namespace Elements
    ''' <summary>
    ''' Στις επιφάνειες πρέπει να ορίζεται
    ''' 1. ανήκει στην θέρμανση ή στην θερμική απόδοση; (και στις 2)
    ''' 2. είναι προς τον εξωτερικό χώρο/μη θερμαινόμενο χώρο/σε επαφή με το έδαφος
    ''' 3. ΑΝ είναι αδιαφανής αν είναι τοίχος, οροφή, πόρτα, πυλωτή, διάφραγμα κλπ.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum SurfaceDomain
        ''' <summary>
        ''' Implicit values Heating 0, Cooling 1, EnergyPerformance 2. Heating is what an unset
        ''' field holds.
        ''' </summary>
        Heating
        Cooling
        EnergyPerformance
    End Enum
End Namespace
