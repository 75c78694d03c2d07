Imports System.Drawing
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports PenColors = VelmeMex.Drawings.Constants.PenColors

Namespace vdUtil
Partial Public Class Documents

    ''' <summary>
    ''' Adds a circle to the active layout; Filled fills it solid in its pen colour, as the
    ''' markers of points are drawn, else only its outline is drawn.
    ''' </summary>
    Public Shared Function AddCircleToDocument(Document As vdDocument,
                                               PenColor As PenColors,
                                               PenWidth As Single,
                                               sLayer As String,
                                               Center As gPoint,
                                               Radius As Double,
                                               Optional Filled As Boolean = True) As vdCircle
        Dim circle As New vdCircle()
        circle.SetUnRegisterDocument(Document)
        circle.setDocumentDefaults()
        SetPenColor(circle, PenColor)
        If PenWidth > 0 Then circle.PenWidth = PenWidth
        circle.Center = New gPoint(Center)
        circle.Radius = Radius
        If Filled Then
            circle.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
            circle.HatchProperties.FillColor = New vdColor(circle.PenColor)
        End If
        AddEntityToDocument(circle, Document, sLayer)
        Return circle
    End Function

    ''' <summary>
    ''' Adds a dimension between the two definition points to the active layout, its line DimDist
    ''' from their midpoint in direction Angle (radians), as Blocks.AddDimensionToBlock does in a
    ''' block. An empty or unknown style name takes the Standard dimension style; a non-empty sText
    ''' replaces the measured text.
    ''' </summary>
    Public Shared Function AddDimensionToDocument(Document As vdDocument,
                                                  DefPoint1 As gPoint,
                                                  DefPoint2 As gPoint,
                                                  DimDist As Single,
                                                  Angle As Single,
                                                  Optional sText As String = "",
                                                  Optional DimType As VdConstDimType = CType(1, VdConstDimType),
                                                  Optional sLayer As String = "",
                                                  Optional sDimensionStyle As String = "") As vdDimension
        Dim dimStyle = Document.DimStyles.FindName(sDimensionStyle)
        If dimStyle Is Nothing Then dimStyle = Document.DimStyles.Standard

        Dim dimension As New vdDimension()
        dimension.SetUnRegisterDocument(Document)
        dimension.setDocumentDefaults()
        dimension.DefPoint1 = DefPoint1
        dimension.DefPoint2 = DefPoint2
        dimension.Style = dimStyle
        dimension.dimType = DimType
        dimension.LinePosition = gPoint.MidPoint(DefPoint1, DefPoint2).Polar(Angle, DimDist)
        If sText <> "" Then dimension.dimText = sText
        AddEntityToDocument(dimension, Document, sLayer)
        Return dimension
    End Function

    ''' <summary>
    ''' Adds an X of two lines crossing at Center, each Size long, in Color, to the active layout,
    ''' and returns the two lines.
    ''' </summary>
    Public Shared Function AddXMark(Document As vdDocument,
                                    Center As gPoint,
                                    Size As Double,
                                    Color As Color,
                                    Optional LineWeight As VdConstLineWeight = VdConstLineWeight.vdLnWtByLwDefault,
                                    Optional PenWidth As Double = 0) As List(Of vdFigure)
        Dim h As Double = Size / 2
        Dim marks As New List(Of vdFigure)
        For Each d As Integer In {1, -1}
            Dim line As New vdLine(New gPoint(Center.x - h, Center.y - d * h, Center.z), New gPoint(Center.x + h, Center.y + d * h, Center.z))
            line.SetUnRegisterDocument(Document)
            line.setDocumentDefaults()
            If Not Color.IsEmpty Then line.PenColor.SystemColor = Color
            line.LineWeight = LineWeight
            If PenWidth > 0 Then line.PenWidth = PenWidth
            AddEntityToDocument(line, Document)
            marks.Add(line)
        Next
        Return marks
    End Function

End Class
End Namespace
