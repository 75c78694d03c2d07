' Creates arcs through the same Prepare and Finish steps as the other Create functions, so an arc
' gets the same layer, pen colour, line type and entity handling.
Imports System.Drawing
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Drawings
Partial Public Class Document

  ''' <summary>
  ''' An arc about Center, counter-clockwise from StartAngle to EndAngle (radians, stored as they
  ''' are); Filled fills it solid in its pen colour.
  ''' </summary>
  Public Function CreateArc(en As Boolean,
                            Optional vdColor As Object = Nothing,
                            Optional PenWidth As Single = 0,
                            Optional Layer As String = "",
                            Optional Center As gPoint = Nothing,
                            Optional Radius As Double = 0,
                            Optional StartAngle As Double = 0,
                            Optional EndAngle As Double = 0,
                            Optional Filled As Boolean = False) As vdArc
    Dim arc As New vdArc()
    ' When Center is Nothing the arc is centred on a default point.
    arc.Center = New gPoint(If(Center, New gPoint()))
    arc.Radius = Radius
    arc.StartAngle = StartAngle
    arc.EndAngle = EndAngle
    Prepare(arc, vdColor, PenWidth, Layer, Constants.LineTypes.SOLID)
    ' The fill colour is read from arc.PenColor only after Prepare has set it, so a fill follows
    ' the pen, e.g. ByLayer when vdColor is Nothing.
    If Filled Then
      arc.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
      arc.HatchProperties.FillColor = New vdColor(arc.PenColor)
    End If
    Return Finish(en, arc)
  End Function

End Class
End Namespace
