Namespace Drawings
''' <summary>
''' Each value equals the number of dimensions it names.
''' </summary>
Public Enum ViewTypes
    TwoD = 2
    ThreeD = 3
    View2D = TwoD
    View3D = ThreeD
    ModelView = ThreeD
    Floor = TwoD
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
    ''' <summary>Edges only, as lines: the same as Wireframe.</summary>
    VectorEdges = Wireframe
    ''' <summary>No view type chosen.</summary>
    Unknown = 0
    Hidden = Hide
    Shaded = Render
    Flat = FlatArch
    Plot = Wireframe
    Plan3D = Top
    Axonometric3D = Render
    ''' <summary>Seen in perspective from an eye point.</summary>
    Perspective = 9
    ''' <summary>The view the user turns freely around the model: a perspective view.</summary>
    Dynamics_3D_View = Perspective
    ''' <summary>Parallel projection at equal angles to the three axes.</summary>
    Isometric = 10
    ''' <summary>The isometric view from the south-east, the one Isometric names.</summary>
    SE_Iso = Isometric
    ''' <summary>Solid faces, coloured.</summary>
    Solid = 11
    ''' <summary>Shaded surfaces with shadows cast on them.</summary>
    Shades = 12
    ''' <summary>Other names the piping and products views use for the modes above.</summary>
    WireModel = Wireframe
    RenderedWireFrameWith3DOrientation = Wireframe
    Rendered = Render
    RealisticShaded = Render
    RenderShade3D2 = Render
    ShadedDisplayType = Render
    PlainRender = Render
    Plan = Top
    ''' <summary>An assembly of parts (accessories drawn with their spare parts).</summary>
    Assembly = 13
    AssemblyView = Assembly
    ''' <summary>A still view for drawings.</summary>
    [Static] = 14
    ''' <summary>Conceptual views from the four diagonal directions, and the real-world view.</summary>
    ConceptualFromWestNorthWest = 15
    ConceptualFromEastNorthEast = 16
    ConceptualFromEastSouthEast = 17
    ConceptualFromWestSouthWest = 18
    RealWorldFromWestSouthWest = 19
    ''' <summary>The products library's preview of a model: rendered, as wires, or with hidden lines removed.</summary>
    Thumbnail = Render
    Thumbnail_wire = Wireframe
    Thumbnail_hidden = Hide
    ''' <summary>
    ''' Names the electrical products use: the ready-made sketch (wires) and shaded views, and the
    ''' stylised view with hidden lines removed.
    ''' </summary>
    SketchiesEtoimes = Wireframe
    ShadedEtoimes = Render
    Stylized = Hide
    ''' <summary>The conceptual style of a single part: drawn with hidden lines removed.</summary>
    Conceptual = Hide
    ''' <summary>Seen from the right side.</summary>
    Right = 20
    ''' <summary>An exploded view: the parts of a model drawn apart, each face in its own colour.</summary>
    Exploded = 21
End Enum
End Namespace
