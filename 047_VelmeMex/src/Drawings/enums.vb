Namespace Drawings
''' <summary>
''' Each value equals the number of dimensions it names.
''' </summary>
Public Enum ViewTypes
    TwoD = 2
    ThreeD = 3
    View2D = TwoD
    View3D = ThreeD
End Enum
Public Enum ViewTypes3D
    Wireframe = 1
    Hide = 2
    Render = 3
    Boundaries = 4
    Surfaces = 5
    FlatArch = 6
    ''' <summary>Seen straight from above or from below.</summary>
    Top = 7
    Bottom = 8
    TopView = Top
    SurfacesOnly = Surfaces
    Opaque = Hide
End Enum
End Namespace
