Namespace Drawings
''' <summary>
''' Each value equals the number of dimensions it names.
''' </summary>
Public Enum ViewTypes
    TwoD = 2
    ThreeD = 3
End Enum
Public Enum ViewTypes3D
    Wireframe = 1
    Hide = 2
    Render = 3
    Boundaries = 4
    Surfaces = 5
    FlatArch = 6
End Enum
End Namespace
