' Column sketches are built by passing the column's bottom, top, floor and construction type to
' the shared StructureSketcher builders, then wrapping the resulting figures in a Sketch for the
' column.
Imports VelmeMex.Architectural.Elements

Namespace Sketches

Public Class ColumnSketcher
  Inherits StructureSketcher

  Public Sub New(document As VectorDraw.Professional.vdObjects.vdDocument)
    MyBase.New(document)
  End Sub

  Public Function GetSketch2D(column As Column, selected As Boolean, sketchType As Sketcher2D.SketchType) As Sketch
    ' Columns are always drawn filled, so in Normal sketches they get the construction type's
    ' hatch.
    Return New Sketch(column, Get2DFigures(column.Bottom, column.Floor, column.ConstructionType, selected, True, sketchType).ToList())
  End Function

  Public Function GetSketch3D(column As Column, selected As Boolean) As Sketch
    Return New Sketch(column, Get3DFigures(column.Bottom, column.Top, column.ConstructionType, column.Floor.Building.ViewSettings, selected).ToList())
  End Function
End Class

End Namespace
