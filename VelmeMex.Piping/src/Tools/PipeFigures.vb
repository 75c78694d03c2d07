' Cleans up pipe polylines and builds the figures that draw them.
' PipeGeometry.CorrectPolylineVertices first splits every sloped segment into a vertical step
' followed by a level run. It then drops middle vertices that lie on a straight level line.
' PipeFigures maps fluids to display colours and draws short tick lines on both sides of each
' interior vertex of a polyline as VectorDraw line figures in the given document.
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdPrimaries
Namespace Tools

Public Class PipeGeometry


    Public Shared Sub CorrectPolylineVertices(ByVal pline As Geometry.Polyline)

        ' Fewer than two vertices leave no segment to correct.
        If pline.Vertexes.Count < 2 Then Return
        Dim i As Integer = 0
        ' Count is read again on every pass because insertions grow the list while it is walked.
        Do While i <= pline.Vertexes.Count - 2
            Dim v1 As Vertex = pline.Vertexes(i)
            Dim v2 As Vertex = pline.Vertexes(i + 1)
            ' Vertices that match in plan within 0.001 form a vertical segment and are kept as
            ' they are.
            If v1.Equals2D(v2, 0.001) = False Then 'points differ
                Dim dz As Double = Math.Round(Math.Abs(v1.Z - v2.Z), 3)
                ' A height gap that rounds to zero at three decimals, such as 0.0004, is treated
                ' as level.
                If dz = 0 Then 'same Z - so it can be just corrected
                    v2.Z = v1.Z
                Else
                    ' Inserts a vertex at v1's plan position and v2's height: v1 (0,0,0) and v2
                    ' (5,0,3) get (0,0,3) between them. The next pass then compares the new vertex
                    ' with v2, which is now level.
                    Dim vNew As Geometry.Vertex = New Geometry.Vertex(v1)
                    vNew.Z = v2.Z
                    pline.Vertexes.Insert(i + 1, vNew)
                End If
            End If
            i += 1
        Loop


        ' The collinearity pass needs at least three vertices.
        If pline.Vertexes.Count < 3 Then Return
        i = 0
        Do While i <= pline.Vertexes.Count - 3
            Dim v1 As Vertex = pline.Vertexes(i)
            Dim v2 As Vertex = pline.Vertexes(i + 1)
            Dim v3 As Vertex = pline.Vertexes(i + 2)

            ' The index is advanced before a possible removal. The decrement below then brings it
            ' back, so the same v1 is tested against the next pair.
            i += 1
            If v1.Z = v2.Z AndAlso v1.Z = v3.Z Then
                Dim ang1 = Math.Round(v1.GetAngle(v2), 4)
                Dim ang2 = Math.Round(v1.GetAngle(v3), 4)
                ' Equal bearings from v1 to v2 and from v1 to v3, at four decimals, mean v2 adds
                ' no turn and is removed.
                If ang1 = ang2 Then
                    pline.Vertexes.Remove(v2)
                    If i > 0 Then i -= 1
                End If
            End If
        Loop

    End Sub

End Class

Public Class PipeFigures

    Private Shared fluidKindColorMap As New Dictionary(Of Elements.PipeRunningFluid, System.Drawing.Color) From {
        {Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Black},
        {Elements.PipeRunningFluid.HeatingWaterSupply, Drawing.Color.FromArgb(255, 0, 0)},
        {Elements.PipeRunningFluid.HeatingWaterReturn, Drawing.Color.FromArgb(0, 0, 255)},
        {Elements.PipeRunningFluid.DomesticHotWater, Drawing.Color.FromArgb(255, 0, 0)},
        {Elements.PipeRunningFluid.DomesticColdWater, Drawing.Color.FromArgb(0, 0, 255)},
        {Elements.PipeRunningFluid.WasteWater, Drawing.Color.Brown},
        {Elements.PipeRunningFluid.RainWater, Drawing.Color.Silver}
    }
    Private Shared pipeRunningFluidColorMap As New Dictionary(Of Elements.PipeRunningFluid, System.Drawing.Color) From {
        {Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Black},
        {Elements.PipeRunningFluid.HeatingWaterMix, Drawing.Color.FromArgb(200, 0, 200)},
        {Elements.PipeRunningFluid.HeatingWaterSupply, Drawing.Color.FromArgb(255, 0, 0)},
        {Elements.PipeRunningFluid.HeatingWaterReturn, Drawing.Color.FromArgb(0, 0, 255)},
        {Elements.PipeRunningFluid.DomesticHotWater, Drawing.Color.FromArgb(255, 0, 0)},
        {Elements.PipeRunningFluid.DomesticColdWater, Drawing.Color.FromArgb(0, 0, 255)},
        {Elements.PipeRunningFluid.WasteWater, Drawing.Color.Brown},
        {Elements.PipeRunningFluid.RainWater, Drawing.Color.Silver},
        {Elements.PipeRunningFluid.SupplyAir, Drawing.Color.Green},
        {Elements.PipeRunningFluid.ReturnAir, Drawing.Color.DarkGreen}
    }

    ''' <summary>
    ''' A fluid missing from the map raises KeyNotFoundException.
    ''' </summary>
    Public Shared Function GetPipeColor(ByVal fluidType As Elements.PipeRunningFluid) As System.Drawing.Color
        Return pipeRunningFluidColorMap(fluidType)
    End Function

    Public Shared Function GetPLineFittingsFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, pline As Geometry.Polyline, color As Drawing.Color, lenUnit As Integer) As List(Of vdFigure)
        Dim size As Double = 0.05 'inches
        ' The tick size is turned into the caller's length unit, so the figures keep the same
        ' physical size in any drawing unit.
        size = Units.UnitConverter.Convert(size, 801, lenUnit) '801 -> length in inches 
        Dim len1 As Double = size / 4 'bolltloss

        Dim fig As List(Of vdFigure)
        Dim ret As New List(Of vdFigure)
        Dim ang As Double
        ' Only interior vertices get ticks, so a polyline with two or fewer vertices returns an
        ' empty list.
        For index As Integer = 1 To pline.Vertexes.Count - 2
            Dim v1 As Vertex = pline.Vertexes(index - 1)
            Dim v2 As Vertex = pline.Vertexes(index)
            Dim v3 As Vertex = pline.Vertexes(index + 1)
            Dim fitDir As Geometry.Line

            ang = v1.GetAngle(v2)
            ' The tick on the incoming segment sits one size back from the vertex and spans len1
            ' to each side of it, so it is size/2 long in total.
            Dim p3 As Geometry.Point = v2.Polar(ang + Math.PI, size).Polar(ang + Math.PI / 2, len1)
            Dim p4 As Geometry.Point = v2.Polar(ang + Math.PI, size).Polar(ang - Math.PI / 2, len1)
            fitDir = New Geometry.Line(p3, p4)
            fig = New List(Of vdFigure) From {fitDir.ToVdline(doc, color)}
            ret.AddRange(fig)

            ang = v2.GetAngle(v3)
            ' The tick on the outgoing segment sits one size forward along that segment, with the
            ' same width.
            p3 = v2.Polar(ang, size).Polar(ang + Math.PI / 2, len1)
            p4 = v2.Polar(ang, size).Polar(ang - Math.PI / 2, len1)
            fitDir = New Geometry.Line(p3, p4)
            fig = New List(Of vdFigure) From {fitDir.ToVdline(doc, color)}
            ret.AddRange(fig)
        Next
        Return ret
    End Function

End Class

End Namespace
