Imports VelmeMex.Localization.Attributes

Namespace Elements
    ''' <summary>
    ''' Κατηγορίες θέρμανσης
    ''' 1:  Εξωτιρικό αέρα
    ''' 2:  Μη θερμαινόμενο χώρο
    ''' 3:  Θερμαινόμενο χώρο
    ''' 4:  Θερμαινόμενο χώρο (διαφορετική θερμοκρασία)
    ''' 5:  Έδαφος
    ''' Άλλα/Μη καθορισμένα:
    ''' 10: Undefined
    ''' 11: OtherElement
    '''  
    ''' Η τελευταία τιμή είναι προσωρινή λύση και αποτελεί άρση του περιορισμο΄ύ
    ''' της δυαδικότητας (ή-ή) που υπήρχε ως τώρα στις επιφάνειες θέρμανσης. Δηλαδή
    ''' ΑΝ η επιφάνεια είναι εξωτερική ή εσωτερική ΕΕΕΕΕ Ειρήσθω ότι δεν μπορεί να
    ''' είναι και τα δύο. Το ΟtherElement προστέθηκε. Τελικά θα πρέπει να είναι απλώς 
    ''' Element, αλλά έτσι θα πρέπει το Id της επιφάνειας να δείχνει σε άλλο στοιχείο 
    ''' κ.ο.κ.
    ''' </summary>
    Public Enum SurfaceHeatingType
        ''' <summary>
        ''' There is no member with value 0, so a default-initialised field is unnamed. Undefined is
        ''' 10, not the default. Value 12 is unused.
        ''' </summary>
        <LocalizedTexts("Exterior air", "Εξωτερικό αέρα")> ToExterior = 1
        <LocalizedTexts("Unheated space", "Μη θερμαινόμενο χώρο")> ToUnheatedSpace = 2 ' was UnheatedSpace
        <LocalizedTexts("Heated space", "Θερμαινόμενο χώρο")> ToHeatedSpace = 3
        <LocalizedTexts("Heated space (differente temperature)", "Θερμαινόμενο χώρο (σε διαφορετική θερμοκρασία)")> ToHeatedSpace_DifferentTemperature = 4
        <LocalizedTexts("Ground", "Έδαφος")> ToGround = 5
        ''' <summary>
        ''' Undefined is the only member here without LocalizedTexts.
        ''' </summary>
        Undefined = 10
        <LocalizedTexts("Arch. Element", "Αρχ. στοιχείο")> OtherElement = 11 'ForPartitioning°°°°
        ''' <summary>
        ''' Shares the English text "Unheated space" with ToUnheatedSpace (2), so the English
        ''' display text alone cannot tell the two apart.
        ''' </summary>
        <LocalizedTexts("Unheated space", "Μη θερμαινόμενος χώρος")> UnheatedSpace = 13 ' * It was ToUnheatedSpace  = 2 between 23/2/2011 and 16/9/2011. Changed for json serialization. It should be renamed to ToUnheatedSpace again.
    End Enum
End Namespace
