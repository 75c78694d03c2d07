Imports VelmeMex.TSystem.ComponentModel.Attributes

Namespace Elements
    ''' <summary> Τύπος επιφάνειας </summary>
    ''' <remarks> 
    ''' <para> 1: Opaque (Αδιαφανείς επιφάνειες) </para>
    ''' <para> 2: Ground (Σε επαφή με το έδαφος) </para>
    ''' <para> 3: Transparent (Διαφανείς επιφάνειες) </para>
    ''' </remarks>
    Public Enum SurfaceEnergyType
        ''' <summary>
        ''' Undefined is explicitly 0, and the rest follow as Opaque 1, Ground 2, Transparent 3.
        ''' Undefined has no Name attribute.
        ''' </summary>
        Undefined = 0
        <Name("Αδιαφανείς επιφάνειες")> Opaque
        <Name("Σε επαφή με το έδαφος")> Ground
        <Name("Διαφανείς επιφάνειες")> Transparent
    End Enum
End Namespace
