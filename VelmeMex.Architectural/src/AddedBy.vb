Namespace Elements
''' <summary>
''' Who added a surface of a room: the user, the surface discoverer from the building model (also
''' named Discovery), or the razor that cuts surfaces.
''' </summary>
Public Enum AddedBy
    User = 0
    SurfaceDiscoverer = 1
    Discovery = SurfaceDiscoverer
    Razor = 3
End Enum
End Namespace
