' Extension methods that change every figure of a list in place: each one builds a single
' VectorDraw matrix, applies it to each figure with Transformby, and returns the same list so that
' calls can be chained. Rotations turn figures about an axis through the origin, so chains usually
' rotate first and then call MoveTo or AddZ. WithLabel sets one figure's label and returns that
' figure.
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.ConstDef
Imports VectorDraw.Professional.Structures
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.mxDrawDef
Imports VectorDraw.Serialize
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Render
Imports VectorDraw.Actions
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.Utilities
Imports VectorDraw.Professional.Control
Imports System.Drawing

Namespace Drawings
Public Module ExtensionMethods

  <System.Runtime.CompilerServices.Extension()>
  Public Function RotateXAxis(figures As List(Of vdFigure), xAxisRotation As Double) As List(Of vdFigure)
    ' The matrix turns about the X axis through the origin, so a figure's position after rotating
    ' depends on where it sat beforehand.
    Dim transformMatrix As New VectorDraw.Geometry.Matrix
    transformMatrix.RotateXMatrix(xAxisRotation)

    ' The figures themselves are changed; the returned list is the instance passed in, not a copy.
    figures.ForEach(Sub(f) f.Transformby(transformMatrix))
    Return figures
  End Function

  <System.Runtime.CompilerServices.Extension()>
  Public Function RotateYAxis(figures As List(Of vdFigure), yAxisRotation As Double) As List(Of vdFigure)
    Dim transformMatrix As New VectorDraw.Geometry.Matrix
    transformMatrix.RotateYMatrix(yAxisRotation)

    figures.ForEach(Sub(f) f.Transformby(transformMatrix))
    Return figures
  End Function

  <System.Runtime.CompilerServices.Extension()>
  Public Function RotateZAxis(figures As List(Of vdFigure), zAxisRotation As Double) As List(Of vdFigure)
    Dim transformMatrix As New VectorDraw.Geometry.Matrix
    transformMatrix.RotateZMatrix(zAxisRotation)

    figures.ForEach(Sub(f) f.Transformby(transformMatrix))
    Return figures
  End Function

  <System.Runtime.CompilerServices.Extension()>
  Public Function MoveTo(figures As List(Of vdFigure), point As VelmeMex.Geometry.Point) As List(Of vdFigure)
    Dim transformMatrix As New VectorDraw.Geometry.Matrix
    ' The point is used as an offset, so a figure lands on the point only when it was built around
    ' the origin.
    transformMatrix.TranslateMatrix(point.TogPoint())

    figures.ForEach(Sub(f) f.Transformby(transformMatrix))
    Return figures
  End Function

  <System.Runtime.CompilerServices.Extension()>
  Public Function AddZ(figures As List(Of vdFigure), extraZ As Double) As List(Of vdFigure)
    Dim transformMatrix As New VectorDraw.Geometry.Matrix
    ' Only Z shifts: with extraZ 3, a vertex at (2, 5, 1) moves to (2, 5, 4).
    transformMatrix.TranslateMatrix(0, 0, extraZ)

    figures.ForEach(Sub(f) f.Transformby(transformMatrix))
    Return figures
  End Function

  <System.Runtime.CompilerServices.Extension()>
  Public Function WithLabel(Of T As vdFigure)(figure As T, ByVal label As String) As T
    figure.Label = label

    Return figure
  End Function


End Module
End Namespace
