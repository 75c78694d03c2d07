' Draws an angle dimension: an arc around a centre between two angles, a centred label placed
' beyond the arc, and optional tick marks at the arc's ends. The settings are public fields, so
' they can be changed after construction; each GetFigures call builds new figures from their
' current values. The label shows the angle in whole degrees unless override text is given.
Imports VelmeMex.Geometry
Imports VelmeMex.Geometry.Angle

Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects


Namespace Sketches
    Public Class AngleDimension

        Public Center As Point
        Public StartAngleRad As Double
        Public EndAngleRad As Double
        Public TextHeight As double
        Public AddMarkLines As Boolean
        Public Radius As Double
        Public OverrideText As String

        Public Sub New(center As Point, startAngleRad As Double, endAngleRad As Double, radius As Double, textHeight As Double, Optional addMarkLines As Boolean = False, Optional overrideText As String = Nothing)
            Me.center = center
            Me.StartAngleRad = startAngleRad
            Me.EndAngleRad = endAngleRad
            Me.textHeight = textHeight
            Me.addMarkLines = addMarkLines
            Me.Radius = radius
            Me.OverrideText = overrideText
        End Sub

        Public Function GetFigures(document As vdDocument) As IEnumerable(Of vdFigure)
            DIm theArc As vdArc = (New Arc(Me.Center, Me.Radius, Me.StartAngleRad, Me.EndAngleRad).ToVdArc(document))
            ' The label direction comes from the midpoint of the chord between the arc's ends.
            ' With centre (0,0), radius 1 and angles 0 to π/2, the midpoint is (0.5,0.5), so the
            ' label lies along 45° at distance 1 + TextHeight.
            Dim lineMidpoint As Point = (New Line(Me.Center.Polar(Me.StartAngleRad, Me.Radius), Me.Center.Polar(Me.EndAngleRad, Me.Radius), "").MidPoint)
            Dim textPoint As Point = Me.Center.PolarTowards(lineMidpoint, Me.Radius + Me.TextHeight, 0)
            ' Uses End minus Start without normalising, so 0 to π/2 reads "90°".
            DIm angle As String = RToD(Me.EndAngleRad - Me.StartAngleRad, False).ToString("N0")& "°"
            ' Override text that is empty or only whitespace is ignored and the computed angle is
            ' shown.
            Dim text As String = If(String.IsNullOrWhiteSpace(Me.OverrideText), angle, Me.OverrideText)
            Dim dimensionText As vdText = New vdText(document, text, textPoint.TogPoint, Me.TextHeight)
            dimensionText.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.VdhjCenter
            dimensionText.VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.VdvjMiddle
            
            dim res as new List(Of vdFigure)
            res.Add(dimensionText)
            res.Add(theArc)
            ' The ticks are centred on each end of the arc, sized by TextHeight and turned π/4
            ' from that end's radial direction.
            If Me.AddMarkLines Then
                Dim theLine1 As vdLine = Line.FromCenter(Me.Center.Polar(Me.StartAngleRad, Me.Radius), Me.TextHeight, Me.StartAngleRad - (PI / 4)).ToVdline(document)
                res.Add(theLine1)
                Dim theLine2 As vdLine = Line.FromCenter(Me.Center.Polar(Me.EndAngleRad, Me.Radius), Me.TextHeight, Me.EndAngleRad - (PI / 4)).ToVdline(document)
                res.Add(theLine2)
            End If
            Return res
        End Function 
    End Class
End Namespace
