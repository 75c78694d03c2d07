Namespace Elements
    ''' <summary>
    ''' Τροποποιητής επιλογής
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum SelectionModifier
        ''' <summary>
        ''' Αντικαθιστά την επιλογή με το στοιχείο επιλογής
        ''' </summary>
        ''' <remarks></remarks>
        ReplaceCurrentSelection
        ''' <summary>
        ''' Προσθέτει ή αφαιρεί το στοιχείο επιλογής, βάση της κατάστασης επιλογής.
        ''' </summary>
        ''' <remarks></remarks>
        ToggleSelected
        ''' <summary>
        ''' Επιλέγει διαδοχικά και ασφαλώς κυκλικά το πολλαπλό αντικείμενο επιλογής, αφαιρώντας από την επιλογή το προηγούμενο,
        ''' προσθέτοντας και επιλέγοντας το επόμενο, μετά το έσχατο επιλέγει το πρώτο.
        ''' </summary>
        ''' <remarks></remarks>
        CycleMultiple
    End Enum
End Namespace
