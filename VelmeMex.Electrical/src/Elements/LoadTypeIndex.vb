' Assembly-only load kinds; Nothing_ is -1, the rest match LoadTypes' values 0 to 3.
Namespace Elements
    Friend Enum LoadTypeIndex
        Nothing_ = -1
        Lighting = 0
        Sockets = 1
        Motor = 2
        Subpanel = 3
    End Enum
End Namespace
