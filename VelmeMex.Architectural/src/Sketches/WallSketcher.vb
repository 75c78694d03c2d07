Imports VelmeMex.Architectural.Elements
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Sketches
''' <summary>
''' Draws a wall in plan as the other structural elements are drawn: its outline, and the outlines
''' of its extra parts, hatched as its construction type; in 3-D through Wall3DSketcher.
''' </summary>
Public Class WallSketcher
    Inherits StructureSketcher

    Public Sub New(document As vdDocument)
        MyBase.New(document)
    End Sub

    Public Function GetSketch2D(wall As Wall, selected As Boolean, sketchType As Sketcher2D.SketchType) As Sketch
        Dim figures = Get2DFigures(wall.GrossPolyline, wall.Floor, wall.ConstructionType, selected, True, sketchType).ToList
        For Each extra In wall.ExtraParts
            figures.AddRange(Get2DFigures(extra.Bottom, wall.Floor, wall.ConstructionType, selected, True, sketchType))
        Next
        ' Only walls facing exterior air get the orientation triangle, as the wall tool draws it.
        If wall.ContactType = Elements.Wall.WallContactType.ExteriorAir AndAlso sketchType = Sketcher2D.SketchType.Normal Then
            Dim northAngle = If(wall.Building Is Nothing, 90, wall.Building.NorthAngleDegrees)
            figures.AddRange(Elements.Wall.GetOrientationTriangle(wall.LeftLine, northAngle, document))
        End If
        Return New Sketch(wall, figures)
    End Function

    Public Function GetSketch3D(wall As Wall, selected As Boolean) As Sketch
        Dim color = If(selected, Drawing.Color.FromArgb(0, 255, 0), Drawing.Color.LightGray)
        Return New Sketch(wall, New List(Of vdFigure) From {New Wall3DSketcher(document, wall).GetWall3DPolyface(color)})
    End Function

End Class
End Namespace
