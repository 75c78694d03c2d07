' Builds small figure sets for sketches: a single tag text, four box outlines handed to
' CommonSketches.GetFacesFromConnectingPolylines to make faces, and a 2-D garden-tap symbol. Each
' function returns its figures for the caller to place.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants

Namespace Sketches
    Public Class Util

        ''' <summary>
        ''' Returns one text figure, drawn in the foreground colour unless a color other than the
        ''' default is passed. By default it is centred horizontally on its baseline at tagPoint.
        ''' </summary>
        Public Shared Function GetTagFigures(document As vdDocument, tagText As String, tagTextheight As Double, tagPoint As Point, Optional tagTextAngle As Double = 0, Optional color As System.Drawing.Color = Nothing, Optional horJustify As VdConstHorJust = VdConstHorJust.VdTextHCenter, Optional verJustify As VdConstVerJust = VdConstVerJust.VdTextVBaseline) As System.Collections.Generic.IEnumerable(Of vdFigure)

            Dim t As New vdText
            t.SetUnRegisterDocument(document)
            t.setDocumentDefaults()
            t.TextString = tagText
            t.Height = tagTextheight
            t.InsertionPoint = tagPoint.TogPoint
            t.HorJustify = horJustify
            t.VerJustify = verJustify
            t.PenColor.ByLayer = False
            t.PenColor.IsForGround = True
            If color <> Nothing Then
                t.PenColor.SystemColor = color
            End If
            t.Rotation = tagTextAngle

            Dim l As New List(Of vdFigure)
            l.Add(t)
            Return l

        End Function

        Public Shared Function GetBoxFigures(document As vdDocument, Length As Double, Depth As Double, Height As Double, pcolor As System.Drawing.Color) As System.Collections.Generic.IEnumerable(Of vdFigure)

            ' Four outlines are built at Point.Zero with no rotation. At the bottom they are the
            ' full Length by Depth and one 0.05 smaller; at Z = Height they are 0.02 and 0.07
            ' smaller. For Length 1 and Depth 0.5 that gives 1 x 0.5 and 0.95 x 0.45 below, and
            ' 0.98 x 0.48 and 0.93 x 0.43 on top.
            Dim cp As Point = Point.Zero
            Dim origBox As Polyline = New Rectangle(Length - 0.05, Depth - 0.05, cp, 0).ToPolyline()
            Dim extBox As Polyline = New Rectangle(Length, Depth, cp, 0).ToPolyline()

            Dim topOrigBox As Polyline = New Rectangle(Length - 0.02, Depth - 0.02, cp, 0).ToPolyline
            topOrigBox.Z = Height
            Dim topExtBox As Polyline = New Rectangle(Length - 0.05 - 0.02, Depth - 0.05 - 0.02, cp, 0).ToPolyline()
            topExtBox.Z = Height

            Return CommonSketches.GetFacesFromConnectingPolylines(document, origBox, extBox, topOrigBox, topExtBox, pcolor)

        End Function

        Public Shared Function GetGardenTap2DFigures(document As vdDocument, d1 As Double, h1 As Double) As IEnumerable(Of vdFigure)

            ' A zero size falls back to the default: 0.1 wide and 0.06 tall.
            If d1 = 0 Then d1 = 0.1
            If h1 = 0 Then h1 = 0.06

            Dim p1 As New Point(0, 0)
            Dim p2 As New Point(d1, 0)
            Dim p3 As New Point(d1, -h1)
            Dim cp As Point = p1.Middle(p2)

            ' An open L from the origin, right by d1 then down by h1, with its corner rounded to
            ' radius h1/2.
            Dim pl As New Polyline(False, p1, p2, p3)
            Dim vpl As vdPolyline = pl.ToVdPolyline()
            vpl.FilletRadius(h1 / 2)

            Dim d As Double = d1 / 4

            ' A circle of radius d1/4 sits on the middle of the top run, crossed by two diagonals
            ' whose ends lie on the circle. With d1 = 0.1, the centre is (0.05,0) and the radius
            ' is 0.025.
            Dim c As New vdCircle(document, cp.TogPoint, d)

            Dim p4 As Point = cp.Polar(Math.PI * (3 / 4), d1 / 4)
            Dim p5 As Point = cp.Polar(-Math.PI / 4, d1 / 4)
            Dim p6 As Point = cp.Polar(Math.PI / 4, d1 / 4)
            Dim p7 As Point = cp.Polar(Math.PI * (-3 / 4), d1 / 4)

            Dim l1 As New vdLine(document, p4.TogPoint, p5.TogPoint)
            Dim l2 As New vdLine(document, p6.TogPoint, p7.TogPoint)

            Dim l As New List(Of vdFigure)
            l.Add(vpl)
            l.Add(c)
            l.Add(l1)
            l.Add(l2)

            Return l

        End Function

    End Class
End Namespace
