' Keeps a centre point and radius, turns them into a VectorDraw circle bound to a given document,
' and samples evenly spaced points around its edge. An unset pen colour falls back to the
' foreground colour, and a solid hatch is added only when a fill colour is given.
Imports System.Drawing
Imports VectorDraw.Professional.Constants

Public Class Circle
    'GEOMETRY
    Protected _Center As Point
    Protected _Radius As Double

    Public Sub New(center As Point, radius As Double)
        _Center = center
        _Radius = radius
    End Sub

    Public Function ToVdCircle(ByVal d As VectorDraw.Professional.vdObjects.vdDocument,
                               Optional ByVal Color As Color = Nothing,
                               Optional ByVal lineweight As VdConstLineWeight = Nothing,
                               Optional ByVal FillColor As Color = Nothing) As VectorDraw.Professional.vdFigures.vdCircle

        Dim objCircle As New VectorDraw.Professional.vdFigures.vdCircle
        ' Binding to d comes before setDocumentDefaults so that the defaults can come from that
        ' document.
        objCircle.SetUnRegisterDocument(d)
        objCircle.setDocumentDefaults()
        objCircle.Center = _Center.TogPoint()
        objCircle.Radius = _Radius
        ' Color is a structure, so Nothing here is its empty default value, which means no pen
        ' colour was passed.
        If Color = Nothing Then
            objCircle.PenColor.IsForGround = True
        Else
            objCircle.PenColor.SystemColor = Color
        End If
        objCircle.LineWeight = lineweight

        If FillColor <> Nothing Then
            objCircle.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties
            objCircle.HatchProperties.FillColor.SystemColor = FillColor
            objCircle.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
        End If


        Return objCircle
    End Function


    Public ReadOnly Property Center() As Point
        Get
            Return _Center
        End Get
    End Property

    Public ReadOnly Property Radius() As Double
        Get
            Return _Radius
        End Get
    End Property

    Public Function GetDotPoints(numberOfPoints As Integer) As IEnumerable(Of Point)
        ' Angles step by 2π/n from zero, so n = 4 gives 0, π/2, π and 3π/2. With n = 0 the
        ' sequence is empty and the division never runs.
        Return Enumerable.Range(0, numberOfPoints).Select(
                    Function(s) Me.Center.Polar(s * (2.0 * Math.PI) / numberOfPoints, Me.Radius)
                    )
    End Function
End Class
