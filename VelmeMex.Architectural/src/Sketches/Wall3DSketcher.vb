' Builds one VectorDraw polyface mesh for a wall with its openings cut through it. The constructor
' captures the document, the wall and its openings, and GetWall3DPolyface is the only entry point.
' It gathers the faces from the private helpers: strips above and below each opening, each
' opening's bottom, top and end faces, the wall side pieces left between openings, the extra-part
' faces, and the wall's bottom, ends and optional top. All faces are built relative to the wall's
' own elevation, and the last step lifts every vertex by the floor elevation.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects

Namespace Sketches

    Public Class Wall3DSketcher

#Region " Private Variables "

        Private document As vdDocument
        Private wall As Elements.Wall
        ''' <summary>
        ''' Read once in the constructor and reused by the opening-face helpers and by
        ''' GetFacesBetweenOpenings.
        ''' </summary>
        Private openings As IEnumerable(Of Elements.Opening)

#End Region

#Region " Constructors "

        Friend Sub New(document As vdDocument, wall As Elements.Wall)
            Me.document = document
            Me.wall = wall
            openings = wall.GetOpenings()
        End Sub

#End Region

#Region " Friend Methods "

        Friend Function GetWall3DPolyface(color As System.Drawing.Color) As vdPolyface
            Dim p3d As New vdPolyface(document)
            p3d.PenColor.SystemColor = color

            'Opening top&bottom Faces
            Dim op_wall_top_bottom_faces As IEnumerable(Of vd3DFace) =
                openings.SelectMany(Function(o) GetOpeningWallTopBottomFaces(o) _
                                          .Concat(GetOpeningSillFaces(o)))
            'Faces between openings
            Dim faces_between_ops As IEnumerable(Of vd3DFace) = GetFacesBetweenOpenings() _
                                                                   .Concat(GetWallTopBottomAndSideFaces(
                                                                           Not wall.ExtraParts.Any()))
            ' Every face goes into the same polyface, so the result is one mesh. The top face is
            ' included only when the wall has no extra parts.
            op_wall_top_bottom_faces.Concat(faces_between_ops) _
                                .ToList().ForEach(Sub(f) p3d.Add3dFace(f, False))

            ' Runs after all faces are added, because SetElevation walks the polyface's vertex
            ' list. For example, with a wall elevation of 0.1, a height of 2.5 and a floor
            ' elevation of 3, vertices at z 0.1 to 2.6 end up at 3.1 to 5.6.
            SetElevation(p3d)

            Return p3d
        End Function

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Returns 4 faces for every opening related to the wall's top and bottom.
        ''' </summary>
        Private Function GetOpeningWallTopBottomFaces(o As Elements.Opening) As IEnumerable(Of vd3DFace)
            'Left line Faces
            Dim left_bottom_face As vd3DFace = CommonShapes.GetVDFaceFromLine(
                                                    document, o.LeftLine, wall.Elevation, o.Elevation)
            ' The strip above the opening starts at the opening's head and fills the rest of the
            ' wall height. For example, with a wall height of 3, an opening elevation of 1 and an
            ' opening height of 1.2, it starts 2.2 above the wall base and is 0.8 tall. If the
            ' opening reaches the wall top, that extent is zero.
            Dim left_top_face As vd3DFace = CommonShapes.GetVDFaceFromLine(
                                                    document, o.LeftLine, wall.Elevation + o.Elevation + o.Height,
                                                    wall.Height - o.Height - o.Elevation)
            'Right line Faces
            Dim right_bottom_face As vd3DFace = CommonShapes.GetVDFaceFromLine(
                                                    document, o.RightLine, wall.Elevation, o.Elevation)
            Dim right_top_face As vd3DFace = CommonShapes.GetVDFaceFromLine(
                                                    document, o.RightLine, wall.Elevation + o.Elevation + o.Height,
                                                    wall.Height - o.Height - o.Elevation)

            Return {left_bottom_face, left_top_face, right_bottom_face, right_top_face}
        End Function

        ''' <summary>
        ''' Returns 4 faces for every opening related to the opening Walls(4).
        ''' </summary>
        Private Function GetOpeningSillFaces(o As Elements.Opening) As IEnumerable(Of vd3DFace)
            Dim bottom_face, top_face As vd3DFace
            ' The opening outline is placed at the sill and head heights. These faces line the
            ' opening's bottom and top inside the wall thickness.
            bottom_face = o.Polyline.WithZ(wall.Elevation + o.Elevation).To3DFace(document)
            top_face = o.Polyline.WithZ(wall.Elevation + o.Elevation + o.Height).To3DFace(document)

            ' Joins the left line's start to the right line's end, so this face spans between the
            ' two wall sides at one end of the opening. It covers only the opening's height.
            Dim f_fr_l As New Line(o.LeftLine.FromPoint, o.RightLine.ToPoint)
            Dim f_fr_face As vd3DFace = CommonShapes.GetVDFaceFromLine(
                                                    document, f_fr_l, wall.Elevation + o.Elevation, o.Height)
            ' Uses the mirrored pairing, left end to right start, for the face at the opposite end
            ' of the opening.
            Dim f_lt_l As New Line(o.LeftLine.ToPoint, o.RightLine.FromPoint)
            Dim f_lt_face As vd3DFace = CommonShapes.GetVDFaceFromLine(
                                                    document, f_lt_l, wall.Elevation + o.Elevation, o.Height)

            Return {top_face, bottom_face, f_fr_face, f_lt_face}
        End Function

        ''' <summary>
        ''' Returns top, bottom and side faces depending on [includeTop] value.
        ''' </summary>
        Private Function GetWallTopBottomAndSideFaces(Optional includeTop As Boolean = True) _
                            As IEnumerable(Of vd3DFace)
            Dim bottom_face, top_face As vd3DFace
            ' The gross outline is used for the full-height bottom and top caps. The openings are
            ' covered by their own faces, not by holes in these caps.
            bottom_face = wall.GrossPolyline.WithZ(wall.Elevation).To3DFace(document)
            top_face = wall.GrossPolyline.WithZ(wall.Elevation + wall.Height).To3DFace(document)

            Dim r_fr_l As New Line(wall.LeftLine.FromPoint, wall.RightLine.ToPoint)
            Dim r_fr_face = CommonShapes.GetVDFaceFromLine(document, r_fr_l, wall.Elevation, wall.Height)
            Dim r_lt_l As New Line(wall.LeftLine.ToPoint, wall.RightLine.FromPoint)
            Dim r_lt_face = CommonShapes.GetVDFaceFromLine(document, r_lt_l, wall.Elevation, wall.Height)
            ' Built as a list so the top face can be left out conditionally.
            Dim faces = New List(Of vd3DFace) From {bottom_face, r_fr_face, r_lt_face}
            If includeTop Then faces.Add(top_face)

            Return faces
        End Function

        ''' <summary>
        ''' Gets the faces of the wall's left and right line parts that remain after removing the openings' lines,
        ''' together with the faces of the wall's extra parts.
        ''' </summary>
        Private Function GetFacesBetweenOpenings() As IEnumerable(Of vd3DFace)
            ' Subtract leaves the parts of the wall's left line that no opening's left line
            ' covers. Each remaining piece becomes a full-height side face.
            Dim left_faces = wall.LeftLine.Subtract(openings.Select(Function(o) o.LeftLine).ToList) _
                .Select(Function(ll) CommonShapes.GetVDFaceFromLine(document, ll, wall.Elevation, wall.Height))
            Dim right_faces = wall.RightLine.Subtract(openings.Select(Function(o) o.RightLine).ToList) _
                .Select(Function(rl) CommonShapes.GetVDFaceFromLine(document, rl, wall.Elevation, wall.Height))
            Return left_faces.Concat(right_faces).Concat(GetExtraPartFaces)
        End Function

        Private Function GetExtraPartFaces() As IEnumerable(Of vd3DFace)
            Dim faces As New List(Of vd3DFace)
            For Each extra As Elements.WallExtraPart In wall.ExtraParts
                ' Each connecting polyline is turned into a quad from its first four vertexes, so
                ' each one needs at least four.
                Dim f_l = CommonSketches.GetFacesFromConnectingPolylines(extra.Bottom, extra.Top)
                For Each pol As Polyline In f_l
                    faces.Add(New vd3DFace(document, pol.Vertexes(0).TogPoint(), pol.Vertexes(1).TogPoint(),
                                           pol.Vertexes(2).TogPoint(), pol.Vertexes(3).TogPoint()))
                Next
                ' The extra part's own top face closes it, standing in for the wall top that is
                ' left out when extra parts exist.
                faces.Add(extra.Top.To3DFace(document))
            Next

            Return faces
        End Function

        Private Sub SetElevation(p As vdPolyface)
            For Each pv As gPoint In p.VertexList
                ' Changes the gPoint objects in the vertex list in place. It must run once only,
                ' or the floor elevation is added twice.
                pv.z += wall.Floor.Elevation
            Next
        End Sub

#End Region

    End Class

End Namespace
