' Extension methods that move, scale, rotate and place groups of VectorDraw figures by handing
' them to the matching vdUtil.Figures routine. Methods named in the past tense (Displaced,
' ScaledBy, RotatedOnZBy) return the same sequence so calls can be chained. Placement and Scale
' return the group's new bounding box instead. Polyline helpers rewrite vertex heights or set a
' solid fill in place and return the same object. The DebugStringN3 overloads turn polylines and
' lines into text through the Polyline and Line types.
Imports System.Runtime.CompilerServices
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Geometry

Namespace vdUtil
    Public Module FiguresExtensions


        ''' <summary>
        ''' Adds every figure to a temporary vdSelection and wraps the selection's combined extents
        ''' in a Geometry.Box.
        ''' </summary>
        <Extension>
        Public Function GetBoundingBox(figures As IEnumerable(Of vdFigure)) As Geometry.Box
            Dim sel As New vdSelection
            For Each fig In figures
                sel.AddItem(fig)
            Next
            Return New Geometry.Box(sel.GetBoundingBox())
        End Function


        ''' <summary>
        ''' Returns the input sequence object itself, not a copy, so later calls in a chain work on
        ''' the same figures.
        ''' </summary>
        <Extension>
        Public Function Displaced(figures As IEnumerable(Of vdFigure), fromPoint As Point, toPoint As Point) As IEnumerable(Of vdFigure)
            vdUtil.Figures.Displace(figures, fromPoint, toPoint)
            Return figures
        End Function

        ''' <summary>
        ''' The sequence is enumerated twice: once to place the figures and again to measure them. A
        ''' lazily built sequence therefore runs its query again for the returned box.
        ''' </summary>
        <Extension>
        Public Function PlaceInside(figures As IEnumerable(Of vdFigure), box As Geometry.Box, placement As Geometry.Box.Placement, Optional padding As Padding = Nothing) As Geometry.Box
            vdUtil.Figures.PlaceInside(figures, box, placement, padding)
            Return vdUtil.Figures.GetBoundingBox(figures)
        End Function

        <Extension>
        Public Function PlaceBelow(figures As IEnumerable(Of vdFigure), box As Geometry.Box, Optional margin As Margin = Nothing) As Geometry.Box
            vdUtil.Figures.PlaceBelow(figures, box, margin)
            Return vdUtil.Figures.GetBoundingBox(figures)
        End Function

        ''' <summary>
        ''' The reference box is taken from otherFigures before anything moves, so the two groups
        ''' should not share figures.
        ''' </summary>
        <Extension>
        Public Function PlaceBelow(figures As IEnumerable(Of vdFigure), otherFigures As IEnumerable(Of vdFigure), Optional margin As Margin = Nothing) As Geometry.Box
            Dim box = vdUtil.Figures.GetBoundingBox(otherFigures)
            vdUtil.Figures.PlaceBelow(figures, box, margin)
            Return vdUtil.Figures.GetBoundingBox(figures)
        End Function

        ''' <summary>
        ''' Does the same work as ScaledBy but returns the resulting bounding box instead of the
        ''' figures.
        ''' </summary>
        <Extension>
        Public Function Scale(figures As IEnumerable(Of vdFigure), scaleFactor As Double) As Geometry.Box
            vdUtil.Figures.Scale(figures, scaleFactor)
            Return vdUtil.Figures.GetBoundingBox(figures)
        End Function

        <Extension>
        Public Function ScaledBy(figures As IEnumerable(Of vdFigure), scaleFactor As Double) As IEnumerable(Of vdFigure)
            vdUtil.Figures.Scale(figures, scaleFactor)
            Return figures
        End Function

        ''' <summary>
        ''' angleRad is in radians, as the name requires. The call is passed on unchanged to
        ''' vdUtil.Figures.RotateOnZ.
        ''' </summary>
        <Extension>
        Public Function RotatedOnZBy(figures As IEnumerable(Of vdFigure), angleRad As Double) As IEnumerable(Of vdFigure)
            vdUtil.Figures.RotateOnZ(figures, angleRad)
            Return figures
        End Function

        <Extension>
        Public Function RotatedOnXBy(figures As IEnumerable(Of vdFigure), angleRad As Double) As IEnumerable(Of vdFigure)
            vdUtil.Figures.RotateOnX(figures, angleRad)
            Return figures
        End Function

        ''' <summary>
        ''' Raises each vertex's z by extraZ in place. For example, vertices at z 0 and 2 with
        ''' extraZ 1.5 end at 1.5 and 3.5.
        ''' </summary>
        <Extension>
        Public Function WithExtraZ(polyline As vdPolyline, extraZ As Double) As vdPolyline
            For Each v As VectorDraw.Geometry.Vertex In polyline.VertexList
                v.z += extraZ
            Next
            Return polyline
        End Function


        ''' <summary>
        ''' Sets every vertex to the same height and leaves x and y unchanged, which flattens the
        ''' polyline onto one plane.
        ''' </summary>
        <Extension>
        Public Function WithZ(polyline As vdPolyline, z As Double) As vdPolyline
            For Each v As VectorDraw.Geometry.Vertex In polyline.VertexList
                v.z = z
            Next
            Return polyline
        End Function


        ''' <summary>
        ''' Only vdPolyline and vdLine produce text. Any other figure type gives an empty string,
        ''' even when withNames is True.
        ''' </summary>
        <Extension>
        Public Function DebugStringN3(figure As vdFigure, Optional withNames As Boolean = False) As String
            If TypeOf figure Is vdPolyline Then
                Dim withName = If(withNames, "Polyline: ", "")
                Dim vecDPoly = New Polyline(DirectCast(figure, vdPolyline))
                Return withName & vecDPoly.DebugStringN3
            ElseIf TypeOf figure Is vdLine Then
                Dim withName = If(withNames, "Line: ", "")
                Dim vecDLine = New Line(DirectCast(figure, vdLine))
                Return withName & vecDLine.DebugStringN3
            End If

            Return String.Empty
        End Function

        <Extension>
        Public Function DebugStringN3(figures As IEnumerable(Of vdFigure), Optional withNames As Boolean = False) As String

            ' Unsupported figures still add an entry, so they appear as empty lines between the
            ' others.
            Return String.Join(Environment.NewLine, figures.Select(Function(f) f.DebugStringN3(withNames)))
        End Function


        ''' <summary>
        ''' Replaces any existing hatch settings with a new solid fill whose colour follows the
        ''' foreground. The result is typed as vdFigure, so the vdPolyline type is lost to the
        ''' caller.
        ''' </summary>
        <Extension>
        Public Function FilledSolidWithForeColor(polyline As vdPolyline) As vdFigure
            polyline.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
            polyline.HatchProperties.FillColor.IsForGround = True
            Return polyline
        End Function


        <Extension>
        Public Function FilledSolidWithForeColor(circle As vdCircle) As vdFigure
            circle.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
            circle.HatchProperties.FillColor.IsForGround = True
            Return circle
        End Function

    End Module

End Namespace
