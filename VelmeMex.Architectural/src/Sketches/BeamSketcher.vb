' Turns a beam into 2D or 3D sketches by passing its geometry and construction type to figure
' builders inherited from StructureSketcher, then wrapping the figures, as a list, in a Sketch
' tied to that beam.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Models
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Namespace Sketches
Public Class BeamSketcher
    Inherits StructureSketcher

#Region "Constructors"

    Public Sub New(document As vdDocument)
        MyBase.New(document)

    End Sub

#End Region

    Public Function GetSketch2D(beam As Beam, selected As Boolean, sketchType As Sketcher2D.SketchType) As Sketch
        Return New Sketch(beam, Get2DFigures(beam.Bottom, beam.Floor, beam.ConstructionType, selected, False, sketchType).ToList)
    End Function

    ''' <summary>
    ''' Unlike the 2D form, this also uses the beam's top and the view settings of the building its
    ''' floor belongs to.
    ''' </summary>
    Public Function GetSketch3D(beam As Beam, selected As Boolean) As Sketch
        Return New Sketch(beam, Get3DFigures(beam.Bottom, beam.Top, beam.ConstructionType, beam.Floor.Building.ViewSettings, selected).ToList)
    End Function

End Class
End Namespace
