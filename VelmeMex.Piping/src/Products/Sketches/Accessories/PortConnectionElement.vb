' Names what a port connects to; numbering starts at 1.
Namespace Products.Sketches.Accessories
Public Enum PortConnectionElement
   Pipe = 1
   Radiator = 2
End Enum
End Namespace
