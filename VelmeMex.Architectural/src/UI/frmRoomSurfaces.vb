' Declares a memberless class visible only within its own assembly.
Namespace UI
    Friend Class frmRoomSurfaces

    End Class
End Namespace
