Namespace Elements
''' <summary>
''' Who added a surface of a room: the user, the surface discoverer from the building model, the
''' discovery of openings, or the razor that cuts surfaces.
''' </summary>
Public Enum AddedBy
    User = 0
    SurfaceDiscoverer = 1
    Discovery = 2
    Razor = 3
End Enum
End Namespace
