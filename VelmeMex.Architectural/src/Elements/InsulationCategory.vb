Imports VelmeMex.TSystem.ComponentModel.Attributes
Imports VelmeMex.TSystem.Localization

Namespace Elements
    ''' <summary>
    ''' Κατηγορίες θέσης θερμομονωτικού υλικού, όπως ορίζονται στον κ.εν.α.κ.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum InsulationCategory
        ''' <summary>
        ''' Undefined is 0, so an unset field reads as Undefined. The opaque values come in triples
        ''' of ceiling, wall, floor: 1-3 exterior air, 4-6 unheated space, 7-9 ground. For example,
        ''' a wall is 2, 5 or 8. The opening values repeat in the same order for exterior (10-12)
        ''' and unheated (13-15), so each unheated value is its exterior one plus 3, e.g. 10 becomes
        ''' 13. Values are explicit, so reordering members keeps them.
        ''' </summary>
        <Name("Μη καθορισμένη")> Undefined = 0
        '''' Οροφή
        <Name("Εξωτερική οριζόντια ή κεκλιμένη επιφάνεια σε επαφή με τον εξωτερικό αέρα (οροφή)")> CeilingToExterior = 1
        '''' Εξωτερικός τοίχος
        <Name("Εξωτερικός τοίχος σε επαφή με τον εξωτερικό αέρα")> ExteriorWall = 2
        '''' Πυλωτή
        <Name("Δάπεδο σε επαφή με τον εξωτερικό αέρα (πιλοτή)")> PilotisFloor = 3
        '''' Οροφή μη θερμαινόμενου
        <Name("Οριζόντια ή κεκλιμένη οροφή σε επαφή με κλειστό μη θερμαινόμενο χώρο")> CeilingOverUnheated = 4
        '''' Χώρισμα με μη θερμαινόμενο
        <Name("Τοίχος σε επαφή με κλειστό μη θερμαινόμενο χώρο")> WallToUnheated = 5
        '''' Δάπεδο πάνω από μη θερμαινόμενο
        <Name("Δάπεδο σε επαφή με κλειστό μη θερμαινόμενο χώρο")> FloorOverUnheated = 6
        '''' Οροφή σε επαφή με έδαφος
        <Name("Οριζόντια ή κεκλιμένη οροφή σε επαφή με το έδαφος")> CeilingInContactWithGround = 7
        '''' Χώρισμα σε επαφή με έδαφος
        <Name("Τοίχος σε επαφή με το έδαφος")> WallToGround = 8
        '''' Δάπεδο σε επαφή με έδαφος
        <Name("Δάπεδο σε επαφή με το έδαφος")> FloorOnGround = 9
        '''' Διαφανής πόρτα, παράθυρο, φωταγωγός σε επαφή με εξωτερικό
        <Name("Κούφωμα ανοίγματος σε επαφή με τον εξωτερικό αέρα")> TransparentOpeningToExterior = 10
        '''' Αδιαφανής πόρτα, παράθυρο, φωταγωγός σε επαφή με εξωτερικό
        <Name("Κούφωμα ανοίγματος χωρίς υαλοπίνακα σε επαφή με τον εξωτερικό αέρα")> OpaqueOpeningToExterior = 11
        '''' Υαλόστεγα, προσόψεις - Εξωτερικό
        <Name("Γυάλινη πρόσοψη κτιρίου μη ανοιγόμενη ή μερικώς ανοιγόμενη σε επαφή με τον εξωτερικό αέρα")> GlazingToExterior = 12
        '''' Διαφανής πόρτα, παράθυρο, φωταγωγός σε επαφή με μη θερμαινόμενο
        <Name("Κούφωμα ανοίγματος σε επαφή με μη θερμαινόμενο χώρο")> TransparentOpeningToUnheated = 13
        '''' Αδιαφανής πόρτα, παράθυρο, φωταγωγός σε επαφή με μη θερμαινόμενο
        <Name("Κούφωμα ανοίγματος χωρίς υαλοπίνακα σε επαφή με μη θερμαινόμενο χώρο")> OpaqueOpeningToUnheated = 14
        '''' Υαλόστεγα, προσόψεις -με μη θερμαινόμενο
        <Name("Γυάλινη πρόσοψη κτιρίου μη ανοιγόμενη ή μερικώς ανοιγόμενη σε επαφή με μη θερμαινόμενο χώρο")> GlazingToUnheated = 15
    End Enum

End Namespace
