' Builds the VectorDraw figures of an arrow from FromPoint to ToPoint: a tip, drawn either as two
' lines or as a closed triangle that can be solid-filled, plus a body line, all in Color. The
' tip's two back corners lie TipLength from ToPoint, at plus and minus the half-angle
' asin(TipWidth/2/TipLength) about the backward direction. For triangle tips the body stops at
' their base.
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants

Namespace Drawings.Shapes
Public Class Arrow
    Public FromPoint As Point
    Public ToPoint As Point
    Public Color As System.Drawing.Color = New System.Drawing.Color()
    Public TipLength As Double
    Public TipWidth As Double
    Public TipType As ArrowTipType
    Public DashedBody As Boolean
    Public Sub New(ByVal fromPoint As Point, ByVal toPoint As Point,
                   Optional tipType As ArrowTipType = ArrowTipType.FilledTriangle)
        Me.FromPoint = fromPoint
        Me.ToPoint = toPoint
        Me.TipType = tipType
        SetDefaultValues()
    End Sub
    ''' <summary>
    ''' An arrow 10 long gets a tip 2 long and 0.8 wide, and a short arrow still gets a tip at least
    ''' 0.1 long. TipWidth must be at most twice TipLength, or the Asin calls yield NaN.
    ''' </summary>
    Private Sub SetDefaultValues()
        Dim arrowLength As Double = Me.FromPoint.Distance2D(Me.ToPoint)
        Me.TipLength = System.Math.Max(arrowLength * 0.2, 0.1)
        Me.TipWidth = Me.TipLength / 2.5
    End Sub
    Public Function GetFigures(ByVal document As vdDocument) As IEnumerable(Of vdFigure)


        Return GetTipFigures(document).
                  Concat(New vdFigure() {GetBodyLine(document)}).ToList()
    End Function
    Private Function GetBodyLine(document As vdDocument) As vdLine
        Dim bodyLine As Line = New Line(Me.FromPoint, Me.ToPoint)
        If Me.TipType <> ArrowTipType.LineArrow AndAlso Me.TipType <> ArrowTipType.TwoLines Then
            ' With TipLength 2 and TipWidth 0.8 the half-angle is asin(0.2) ≈ 0.201 rad, so the
            ' body ends 2*cos(0.201) ≈ 1.96 back from ToPoint, at the triangle's base.
            Dim base As Double = System.Math.Asin(TipWidth / 2 / TipLength)
            Dim lengthTo As Double = System.Math.Cos(base) * Me.TipLength
            bodyLine.ToPoint = Me.ToPoint.PolarTowards(Me.FromPoint, lengthTo)
        End If
        Dim vdline = bodyLine.ToVdline(document, Color)
        If Me.DashedBody Then
            vdline.LineType = document.LineTypes.FindName("DASHED")
            vdline.LineTypeScale = 0.15
        End If
        Return vdline
    End Function

    Private Function GetTipFigures(ByVal document As vdDocument) As vdFigure()

        Dim tipPoints As Point() = GetTipPoints()
        If TipType = ArrowTipType.TwoLines Then
            Return {
                New Line(Me.ToPoint, tipPoints(0)),
                New Line(Me.ToPoint, tipPoints(1))
            }.Select(Function(l) l.ToVdline(document, Color)).ToArray()
        Else
            Dim TriPolyline As New Polyline(True, {Me.ToPoint, tipPoints(0), tipPoints(1)})
            Dim tri = TriPolyline.ToVdPolyline(document, Color)
            If TipType = ArrowTipType.FilledTriangle Then
                tri.HatchProperties = New vdHatchProperties()
                tri.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
                ' The fill colour is set only when Color differs from the default empty colour.
                If Not Color = Nothing Then
                    tri.HatchProperties.FillColor.SystemColor = Me.Color
                End If
            End If
            Return {
                tri
                }
        End If
    End Function
    Private Function GetTipPoints() As Point()
        Dim angle As Double = Me.ToPoint.GetAngle(Me.FromPoint)
        Dim base As Double = System.Math.Asin(TipWidth / 2 / TipLength)
        Return {
            Me.ToPoint.Polar(angle + base, Me.TipLength),
            Me.ToPoint.Polar(angle - base, Me.TipLength)
                    }

    End Function

End Class
End Namespace
