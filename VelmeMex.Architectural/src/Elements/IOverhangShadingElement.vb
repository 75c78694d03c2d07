Imports VelmeMex.Geometry

Namespace Elements
''' <summary>
''' An element that stands out over the facade (a roof eave, a balcony slab) and shades the surfaces
''' below it.
''' </summary>
Public Interface IOverhangShadingElement
    ''' <summary>
    ''' True when the element lies over the surface and can shade it.
    ''' </summary>
    Function Shades(surface As Surface) As Boolean
    ''' <summary>
    ''' The edge of the element in front of the surface, at the element's bottom height; Nothing when
    ''' none lies in front of it.
    ''' </summary>
    Function GetShadingSegment(surface As Surface) As Line
End Interface
End Namespace
