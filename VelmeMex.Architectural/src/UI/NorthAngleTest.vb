' Builds a test case relating a drawing's north angle, an element's angle on the drawing and that
' element's azimuth, then draws it as a compass sketch. Each shared factory takes one of three
' inputs (element angle, azimuth or orientation) and derives the other values from it through the
' NorthAngle and Coordinates helpers. The result also holds a normalized orientation and its
' Greek-labelled name. GetFigures turns a filled instance into gray compass arrows plus one red
' element arrow for a vdDocument.
Option Explicit On

Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Architectural.Elements
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdPrimaries

Namespace UI
Public Class NorthAngleTest

    ''' <summary>
    ''' All angles here are in degrees; the fields are set once by a factory and are not recomputed
    ''' if changed later.
    ''' </summary>
    Public NorthAngleDegrees As Double
    Public ElementAngleDegrees As Double
    Public Azimuth As Double

    Public NormalizedOrientation As Coordinates.Orientations
    Public NormalizedOrientationName As String

    ''' <summary>
    ''' Keeping the constructor private means instances come only from the three factories, each of
    ''' which fills every field.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Starts from the element's angle on the drawing and derives the azimuth from it; the
    ''' orientation is normalized with NorthAngle's helper rather than the Coordinates one that the
    ''' other factories use.
    ''' </summary>
    Public Shared Function FromElementAngle(northAngleDegrees As Double, elementAngleDegrees As Double) As NorthAngleTest
        Dim returnValue As New NorthAngleTest
        returnValue.NorthAngleDegrees = northAngleDegrees
        returnValue.ElementAngleDegrees = elementAngleDegrees
        returnValue.Azimuth = NorthAngle.GetAzimuth(northAngleDegrees, elementAngleDegrees)
        returnValue.NormalizedOrientation = NorthAngle.GetNormalizedOrientation(returnValue.Azimuth)
        returnValue.NormalizedOrientationName = Coordinates.new_orienToStr(returnValue.NormalizedOrientation, "Greek", False)
        Return returnValue
    End Function

    ''' <summary>
    ''' Works in the opposite direction from FromElementAngle: the azimuth is given and the drawing
    ''' angle is derived back from it.
    ''' </summary>
    Public Shared Function FromAzimuthAngle(northAngleDegrees As Double, azimuthDegrees As Double) As NorthAngleTest
        Dim returnValue As New NorthAngleTest
        returnValue.NorthAngleDegrees = northAngleDegrees
        returnValue.Azimuth = azimuthDegrees
        returnValue.ElementAngleDegrees = NorthAngle.GetAngleDegreesOnDrawing(northAngleDegrees, azimuthDegrees)
        returnValue.NormalizedOrientation = Coordinates.GetNormalizedOrientation(azimuthDegrees)
        returnValue.NormalizedOrientationName = Coordinates.new_orienToStr(returnValue.NormalizedOrientation, "Greek", False)

        Return returnValue
    End Function

    Public Shared Function FromOrientation(northAngleDegrees As Double, orientation As Coordinates.Orientations) As NorthAngleTest
        Dim returnValue As New NorthAngleTest
        returnValue.NorthAngleDegrees = northAngleDegrees

        ' The orientation is first mapped to an azimuth, and from there this matches
        ' FromAzimuthAngle.
        Dim azimuth = Coordinates.GetAngle(orientation)
        returnValue.Azimuth = azimuth

        returnValue.ElementAngleDegrees = NorthAngle.GetAngleDegreesOnDrawing(northAngleDegrees, azimuth)
        returnValue.NormalizedOrientation = Coordinates.GetNormalizedOrientation(azimuth)
        returnValue.NormalizedOrientationName = Coordinates.new_orienToStr(returnValue.NormalizedOrientation, "Greek", False)

        Return returnValue
    End Function


    Public Function GetFigures(document As vdDocument) As vdFigure()

        Dim color As Color = System.Drawing.Color.Gray
        ' The four compass arrows are a quarter turn apart, starting at the north angle; with a
        ' north angle of 30° they point at 30°, 120°, 210° and 300°.
        Dim beta = GetHorizonArrow(document, Angle.DToR(NorthAngleDegrees, False), $"Β ({NorthAngleDegrees.ToString("N0")}°)", color)
        Dim delta = GetHorizonArrow(document, Angle.DToR(NorthAngleDegrees, False) + Math.PI / 2, "Δ", color)
        Dim nord = GetHorizonArrow(document, Angle.DToR(NorthAngleDegrees, False) + Math.PI, "Ν", color)
        Dim alpha = GetHorizonArrow(document, Angle.DToR(NorthAngleDegrees, False) + 3 * Math.PI / 2, "Α", color)

        ' Azimuth is written with default formatting, unlike the north angle, which is rounded
        ' with N0.
        Dim text = $"α={Azimuth}° ({NormalizedOrientationName})"
        Dim figures = GetElementArrow(document, Angle.DToR(ElementAngleDegrees, False), text, System.Drawing.Color.Red)

        Return beta.Concat(delta).Concat(nord).Concat(alpha).Concat(figures).Cast(Of vdFigure).ToArray

    End Function

    Private Function GetHorizonArrow(document As vdDocument, angle As Double, text As String, color As Color) As List(Of vdFigure)
        ' Each arrow runs from the origin to radius 1 with a 0.1 arrowhead, and its label sits
        ' just beyond the tip at radius 1.2.
        Dim figures = CommonSketches.GetArrowFigures(document, Point.Zero(), Point.Zero.Polar(angle, 1), 0.1, color, VdConstLineWeight.vdLnWt000).Cast(Of vdFigure).ToList

        Dim box = New vdText(document, text, Point.Zero.Polar(angle, 1.2).TogPoint(), 0.2)
        box.PenColor.SystemColor = color
        figures.Add(box)

        Return figures.ToList
    End Function

    'arrow for true elementAngle
    Private Function GetElementArrow(document As vdDocument, angle As Double, text As String, color As Color) As List(Of vdFigure)
        ' At length 1.6, this arrow reaches past the unit compass arrows and stands out from them;
        ' its label sits at radius 1.8.
        Dim figures = CommonSketches.GetArrowFigures(document, Point.Zero(), Point.Zero.Polar(angle, 1.6), 0.1, color, VdConstLineWeight.vdLnWt000).Cast(Of vdFigure).ToList

        Dim box = New vdText(document, text, Point.Zero.Polar(angle, 1.8).TogPoint(), 0.2)
        box.PenColor.SystemColor = color
        figures.Add(box)

        Return figures.ToList
    End Function
End Class
End Namespace
