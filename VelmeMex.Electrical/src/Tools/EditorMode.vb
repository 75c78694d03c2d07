' Editor modes valued 1 and 2; neither is 0, so an unset variable names no mode.
Namespace Tools
    Public Enum EditorMode
        Edit = 1
        Create = Edit * 2
    End Enum
End Namespace
