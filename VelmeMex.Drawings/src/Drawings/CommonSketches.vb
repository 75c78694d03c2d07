' Builds VectorDraw figures for schematic and 3D sketches: filled flow-direction triangles on
' lines and polylines, solids such as boxes, cylinders, cones, tori, plates with holes and
' revolved pipe walls, image-clad boxes, legends, arrows, a warning sign, gradient strips, hatches
' and models of outdoor and indoor units. Most solids follow one path: a closed polyline, often a
' regular polygon from Polyline.GetNGon, is joined vertex i to vertex i+1, wrapping at the end,
' into four-corner vd3DFace sides, and its ends are closed by caps chosen through KapakiaStyles.
' Results come back either as lists of separate figures or as one vdPolyface, tied to the given
' document but returned for the caller to place. Geometry is built around the origin or the given
' points, and an optional Matrix is applied last, so callers position and orient it in one step.
' The unit models are built from the lower builders GetExtruded3DPolyline,
' GetPolyfaceFromExtrusion, GetFCUGrilles and GetFanCircle3DFigures.
Imports System.Linq
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VelmeMex.vdUtil
Imports VectorDraw.Generics
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Point = VelmeMex.Geometry.Point
Imports Vertex = VelmeMex.Geometry.Vertex
Imports Box = VelmeMex.Geometry.Box
Imports Line = VelmeMex.Geometry.Line
Imports Polyline = VelmeMex.Geometry.Polyline
Imports Triangle = VelmeMex.Geometry.Triangle
Imports Rectangle = VelmeMex.Geometry.Rectangle
Imports Matrix = VectorDraw.Geometry.Matrix
Namespace Drawings
''' <summary>
''' Holds only shared functions and no fields, so calls keep no state between them; the lasting
''' changes made to a document in this class are the image definitions registered by
''' CheckAddImageDef and the two legend text styles added by GetLegendFigures.
''' </summary>
Public Class CommonSketches

    ''' <summary>
    ''' Closes the outline by repeating point_1 as a fourth vertex rather than setting a closed
    ''' flag, so the result has four vertices for three corners and the last edge is an explicit
    ''' segment.
    ''' </summary>
    Public Shared Function GetTriangle(point_1 As Point, point_2 As Point, point_3 As Point) As Polyline
        Return New Polyline(New Vertex() {New Vertex(point_1, 0), New Vertex(point_2, 0), New Vertex(point_3, 0), New Vertex(point_1, 0)})
    End Function

    ''' <summary>
    ''' Wraps the segment's flow triangle as a closed vdPolyline and gives it a solid hatch in the
    ''' pen colour, so it draws as a filled arrowhead instead of an outline; size is passed through
    ''' unchanged to GetFlowTriangle.
    ''' </summary>
    Public Shared Function GetFlowTriangleFigure(doc As vdDocument, pseg As Polyline.PolySegment, color As System.Drawing.Color, Optional size As Double = 0.03) As VectorDraw.Professional.vdPrimaries.vdFigure
        Dim t = GetFlowTriangle(pseg, size).ToVdPolyline(doc, color, , Polyline.ClosedFlagArgument.Closed)
        t.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
        t.HatchProperties.FillColor.SystemColor = color
        Return t
    End Function

    ''' <summary>
    ''' Same as the segment overload but built from a Line, which lets GetFlowTriangle treat
    ''' vertical lines separately; the result is again closed and solidly filled in color.
    ''' </summary>
    Public Shared Function GetFlowTriangleFigure(doc As vdDocument, line As Line, color As System.Drawing.Color, Optional size As Double = 0.03) As VectorDraw.Professional.vdPrimaries.vdFigure
        Dim t = GetFlowTriangle(line, size).ToVdPolyline(doc, color, , Polyline.ClosedFlagArgument.Closed)
        t.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
        t.HatchProperties.FillColor.SystemColor = color
        Return t
    End Function

    ''' <summary>
    ''' Builds an arrowhead pointing from the segment's start toward its end: the tip lies size
    ''' ahead of the chord middle, and the two base corners lie size behind it and size to either
    ''' side. For a segment from (0,0) to (1,0) with size 0.03 the middle is (0.5,0), the tip
    ''' (0.53,0) and the base corners (0.47,0.03) and (0.47,-0.03), so the triangle is 0.06 long and
    ''' 0.06 wide.
    ''' </summary>
    Public Shared Function GetFlowTriangle(pseg As Polyline.PolySegment, Optional size As Double = 0.03) As Polyline
        ' The chord middle of the two end vertices is the working centre; the DirectCast calls
        ' reach each Vertex as a Point for the geometry helpers.
        Dim middlePoint As Point = DirectCast(pseg.StartVertex, Point).Middle(DirectCast(pseg.EndVertex, Point))
        Dim p1 As Point = middlePoint.Polar(middlePoint.GetAngle(DirectCast(pseg.EndVertex, Point)), size)
        ' Both base corners start from the same point behind the middle and are pushed out along
        ' the segment's angle turned by plus and minus a quarter turn, which keeps the base
        ' perpendicular to the segment.
        Dim p2 As Point = middlePoint.Polar(middlePoint.GetAngle(DirectCast(pseg.StartVertex, Point)), size).Polar(pseg.Angle + System.Math.PI / 2, size)
        Dim p3 As Point = middlePoint.Polar(middlePoint.GetAngle(DirectCast(pseg.StartVertex, Point)), size).Polar(pseg.Angle - System.Math.PI / 2, size)

        Dim tr As New Polyline(New Point() {p1, p2, p3})
        ' Moves the finished triangle along the line from the chord middle to pseg.MidPoint, so it
        ' lands on the segment's own midpoint; where the two points coincide the shift is zero.
        Return tr.GetDisplaced(New Line(middlePoint, pseg.MidPoint))
    End Function

    ''' <summary>
    ''' Unlike the segment overload this returns the triangle without any displacement, and it
    ''' splits on whether the line is vertical, because a vertical line has no plan angle to orient
    ''' the triangle by.
    ''' </summary>
    Public Shared Function GetFlowTriangle(line As Line, Optional size As Double = 0.03) As Polyline
        Dim middlePoint As Point = line.MidPoint
        If Not line.IsVertical3D Then
            ' Non-vertical case builds the same tip-and-base shape as the segment overload, using
            ' line.Angle for the sideways offsets; 3π/2 in the third corner points the same way as
            ' -π/2.
            Dim p1 As Point = middlePoint.Polar(middlePoint.GetAngle(line.ToPoint), size)
            Dim p2 As Point = middlePoint.Polar(middlePoint.GetAngle(line.FromPoint), size).Polar(line.Angle + System.Math.PI / 2, size)
            Dim p3 As Point = middlePoint.Polar(middlePoint.GetAngle(line.FromPoint), size).Polar(line.Angle + 3 * System.Math.PI / 2, size)
            Dim tr As New Polyline(New Point() {p1, p2, p3})
            Return tr
        Else
            ' Vertical case draws the triangle in the plane through the middle parallel to X and
            ' Z: factor points the tip up when the line rises and down when it falls. For a line
            ' from z 0 to z 3 and size 0.03 the tip is 0.03 above the middle and the base corners
            ' are 0.03 to either side in X at the middle's own height, so this triangle is half as
            ' long as the non-vertical one.
            Dim factor = If(line.FromPoint.Z < line.ToPoint.Z, size, -size)
            Dim p1 As New Point(middlePoint.X, middlePoint.Y, middlePoint.Z + factor)
            Dim p2 As New Point(middlePoint.X + size, middlePoint.Y, middlePoint.Z)
            Dim p3 As New Point(middlePoint.X - size, middlePoint.Y, middlePoint.Z)
            Dim tr As New Polyline(New Point() {p1, p2, p3})
            Return tr
        End If
    End Function

    ''' <summary>
    ''' One plain triangle polyline per segment of PLine, in segment order, with no length filter
    ''' and no fill; a polyline with no segments gives an empty list.
    ''' </summary>
    Public Shared Function GetFlowTriangles(PLine As Polyline, Optional size As Double = 0.03) As List(Of Polyline)
        Dim res = New List(Of Polyline)
        For Each pseg As Polyline.PolySegment In PLine.PolySegments
            res.Add(GetFlowTriangle(pseg, size))
        Next
        Return res
    End Function

    ''' <summary>
    ''' Filled triangles for each segment, skipping short ones: a minSegLength of zero or less turns
    ''' the filter off, otherwise a segment is kept when its Length is at least minSegLength. With
    ''' minSegLength 0.5 and segments 0.3 and 0.8 long, only the second gets a triangle.
    ''' </summary>
    Public Shared Function GetFlowTrianglesFigures(doc As vdDocument, Pline As Polyline, color As System.Drawing.Color, Optional size As Double = 0.03, Optional minSegLength As Double = 0) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim res = New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        For Each pseg As Polyline.PolySegment In Pline.PolySegments
            If minSegLength <= 0 OrElse minSegLength <= pseg.Length Then
                res.Add(GetFlowTriangleFigure(doc, pseg, color, size))
            End If
        Next
        Return res
    End Function
    ''' <summary>
    ''' Builds an open cone, with no base face, as separate vd3DFace figures: a regular polygon of
    ''' radius Diameter/2 around CenterPoint is the base ring, and each ring edge is joined to the
    ''' apex. The apex sits Height above CenterPoint, or below it when ApexUpwards is False; with
    ''' Height 2 and a centre at z 1 it lands at z 3 or z -1. A missing CenterPoint means
    ''' Point.Zero.
    ''' </summary>
    Public Shared Function Get3DCone(d As vdDocument, Diameter As Double, Height As Double, Color As System.Drawing.Color, Optional NrOfFaces As Integer = 20, Optional CenterPoint As Point = Nothing, Optional ApexUpwards As Boolean = True) As List(Of vd3DFace)
        Dim res As New List(Of vd3DFace)
        If CenterPoint Is Nothing Then CenterPoint = Point.Zero
        Dim pline1 As Polyline = Polyline.GetNGon(CenterPoint, NrOfFaces, Diameter / 2)
        Dim Pt0 As Point = CenterPoint.Copy
        If ApexUpwards Then
            Pt0.Z += Height
        Else
            Pt0.Z -= Height
        End If
        ' Each face takes the edge's two ends and then the apex twice; the repeated fourth vertex
        ' collapses the four-corner face into a triangle.
        For Each l As VelmeMex.Geometry.Line In pline1.LineSegments
            Dim face As New vd3DFace()
            ' The face takes its document defaults from d but is only returned; nothing here adds
            ' it to the document's entities.
            face.SetUnRegisterDocument(d)
            face.setDocumentDefaults()
            face.PenColor.SystemColor = Color
            face.VertexList(0).x = l.FromPoint.X : face.VertexList(0).y = l.FromPoint.Y : face.VertexList(0).z = l.FromPoint.Z

            face.VertexList(1).x = l.ToPoint.X : face.VertexList(1).y = l.ToPoint.Y : face.VertexList(1).z = l.ToPoint.Z

            face.VertexList(2).x = Pt0.X : face.VertexList(2).y = Pt0.Y : face.VertexList(2).z = Pt0.Z

            face.VertexList(3).x = Pt0.X : face.VertexList(3).y = Pt0.Y : face.VertexList(3).z = Pt0.Z
            res.Add(face)
        Next
        Return res
    End Function
    ''' <summary>
    ''' Builds one vdPolyface from the side quads between p1 and p2 plus p1 and p2 themselves as end
    ''' faces. Every face, the ends included, is made from its first four vertices, so both
    ''' polylines need at least four, and an end polyline with more has its extra vertices left out
    ''' of the end face. If p1 has fewer vertices than p2 no side quads are made and only the two
    ''' end faces remain.
    ''' </summary>
    Public Shared Function GetPolyfaceByConnectingPolylines(p1 As Polyline, p2 As Polyline, document As vdDocument) As vdPolyface

        Dim faces = GetFacesFromConnectingPolylines(p1, p2)
        ' End faces are appended after the sides, so the side faces come first in the mesh.
        faces.AddRange(New Polyline() {p1, p2})
        Dim npoly As New vdPolyface(document)
        For Each f As Polyline In faces
            npoly.Add3dFace(New vd3DFace(document, DirectCast(f.Vertexes(0), Point).TogPoint, DirectCast(f.Vertexes(1), Point).TogPoint, DirectCast(f.Vertexes(2), Point).TogPoint, DirectCast(f.Vertexes(3), Point).TogPoint))
        Next f
        Return npoly
    End Function

    ''' <summary>
    ''' Turns each gTriangle into a face whose fourth vertex repeats P3, giving a triangular face;
    ''' faces keep the triangles' order.
    ''' </summary>
    Public Shared Function GetPolyface(g As gTriangles, document As vdDocument) As vdPolyface
        Dim npoly As New vdPolyface(document)
        For Each f As gTriangle In g
            npoly.Add3dFace(New vd3DFace(document, f.P1, f.P2, f.P3, f.P3))
        Next f
        Return npoly
    End Function

    ''' <summary>
    ''' Builds an axis-aligned box as separate faces with one corner at the origin: X runs over
    ''' length, Y over width, Z over height. Bottom, top, the end faces at x 0 and x length, the
    ''' optional face at y 0 and the face at y width are made in that order, so the list holds six
    ''' faces, or five when withFrontFace is False. For length 2, width 1, height 0.5 the top face
    ''' has corners (0,0,0.5), (2,0,0.5), (2,1,0.5) and (0,1,0.5).
    ''' </summary>
    Public Shared Function Get3DBox(document As vdDocument, width As Double, length As Double, height As Double, Color As System.Drawing.Color, Optional lowerBottomLeft As gPoint = Nothing, Optional withFrontFace As Boolean = True) As List(Of vd3DFace)
        Dim res As New List(Of vd3DFace)
        Dim face As New vd3DFace()
        face.SetUnRegisterDocument(document)
        face.setDocumentDefaults()
        ' Corners are assigned as new gPoint objects, replacing the face's own list entries.
        face.VertexList(0) = New gPoint(0, 0, 0)
        face.VertexList(1) = New gPoint(length, 0, 0)
        face.VertexList(2) = New gPoint(length, width, 0)
        face.VertexList(3) = New gPoint(0, width, 0)
        face.PenColor.SystemColor = Color
        res.Add(face)
        Dim face2 As New vd3DFace()
        face2.SetUnRegisterDocument(document)
        face2.setDocumentDefaults()
        face2.VertexList(0) = New gPoint(0, 0, height)
        face2.VertexList(1) = New gPoint(length, 0, height)
        face2.VertexList(2) = New gPoint(length, width, height)
        face2.VertexList(3) = New gPoint(0, width, height)
        face2.PenColor.SystemColor = Color
        res.Add(face2)

        Dim face3 As New vd3DFace()
        face3.SetUnRegisterDocument(document)
        face3.setDocumentDefaults()
        face3.VertexList(0) = New gPoint(0, 0, 0)
        face3.VertexList(1) = New gPoint(0, width, 0)
        face3.VertexList(2) = New gPoint(0, width, height)
        face3.VertexList(3) = New gPoint(0, 0, height)
        face3.PenColor.SystemColor = Color
        res.Add(face3)

        Dim face4 As New vd3DFace()
        face4.SetUnRegisterDocument(document)
        face4.setDocumentDefaults()
        face4.VertexList(0) = New gPoint(length, 0, 0)
        face4.VertexList(1) = New gPoint(length, width, 0)
        face4.VertexList(2) = New gPoint(length, width, height)
        face4.VertexList(3) = New gPoint(length, 0, height)
        face4.PenColor.SystemColor = Color
        res.Add(face4)

        ' withFrontFace leaves out only the face in the plane y 0, so the box is open on that
        ' side.
        If withFrontFace Then
            Dim face5 As New vd3DFace()
            face5.SetUnRegisterDocument(document)
            face5.setDocumentDefaults()
            face5.VertexList(0) = New gPoint(0, 0, 0)
            face5.VertexList(1) = New gPoint(length, 0, 0)
            face5.VertexList(2) = New gPoint(length, 0, height)
            face5.VertexList(3) = New gPoint(0, 0, height)
            face5.PenColor.SystemColor = Color
            res.Add(face5)
        End If

        Dim face6 As New vd3DFace()
        face6.SetUnRegisterDocument(document)
        face6.setDocumentDefaults()
        face6.VertexList(0) = New gPoint(0, width, 0)
        face6.VertexList(1) = New gPoint(length, width, 0)
        face6.VertexList(2) = New gPoint(length, width, height)
        face6.VertexList(3) = New gPoint(0, width, height)
        face6.PenColor.SystemColor = Color
        res.Add(face6)
        ' When lowerBottomLeft is given every face is moved by it, so the origin corner ends up
        ' there; a corner at (10,5,0) puts the example's top face over (10,5) to (12,6).
        If lowerBottomLeft IsNot Nothing Then
            Dim mat As New Matrix()
            mat.TranslateMatrix(lowerBottomLeft)
            res.ForEach(Sub(f) f.Transformby(mat))
        End If
        Return res
    End Function

    ''' <summary>
    ''' Builds one sphere mesh stretched into an egg: a unit sphere at the origin with 10 by 10
    ''' divisions is scaled by scale in X and Y and twice that in Z, then moved to centerPoint. With
    ''' scale 0.5 the egg is 1 across and 2 tall. The returned list holds this one figure, given the
    ''' colour.
    ''' </summary>
    Public Shared Function BuildEgg(doc As vdDocument, centerPoint As Point, scale As Double, Optional color As System.Drawing.Color = Nothing) As List(Of vdFigure)
        ' Color is a structure, so comparing with Nothing tests for the default Color.Empty; an
        ' omitted colour becomes gray, and passing Color.Empty also gives gray.
        If color = Nothing Then color = System.Drawing.Color.Gray

        Dim Figures As New List(Of vdFigure)
        'Body
        Dim modifiedSphere As New vdPolyface(doc)
        modifiedSphere.CreateSphere(New gPoint(0, 0), 1, 10, 10)
        modifiedSphere.Update()
        ' Scaling comes before translation, so the stretch is about the sphere's own centre rather
        ' than about the origin after the move.
        Dim matrix As New Matrix()
        matrix.ScaleMatrix(1 * scale, 1 * scale, 2 * scale)
        matrix.TranslateMatrix(centerPoint.TogPoint)
        modifiedSphere.Transformby(matrix)
        Figures.Add(modifiedSphere)
        Figures.ForEach(Sub(f) f.PenColor.SystemColor = color)
        Return Figures
    End Function

    ''' <summary>
    ''' Builds a solid box as faces by extruding a rotated rectangle around CenterPoint; the call
    ''' passes Length before Width to GetOrthogon, Height is the extrusion along Z and both caps are
    ''' faces. An omitted colour becomes light gray.
    ''' </summary>
    Public Shared Function GetBoxFigures(doc As vdDocument, CenterPoint As Point, Width As Double, Length As Double, Height As Double, Rotation As Double, Optional color As System.Drawing.Color = Nothing) As List(Of vdFigure)
        If color = Nothing Then color = System.Drawing.Color.LightGray
        Dim ol = Polyline.GetOrthogon(CenterPoint, Length, Width, Rotation)
        Return GetExtruded3DPolyline(doc, ol, Height, color, KapakiaStyles.Faces)
    End Function

    ''' <summary>
    ''' Builds a cylinder as faces by extruding a regular polygon of radius Diameter/2 around
    ''' BaseCenterPoint by Height; NrOfSideFaces shapes the polygon and kapakia picks the caps as
    ''' GetExtruded3DPolyline does.
    ''' </summary>
    Public Shared Function GetCylinderFigures(d As vdDocument, Diameter As Double, Height As Double, Color As System.Drawing.Color, Optional BaseCenterPoint As Point = Nothing, Optional NrOfSideFaces As Integer = 20, Optional kapakia As KapakiaStyles = KapakiaStyles.Faces) As List(Of vdFigure)
        If BaseCenterPoint Is Nothing Then BaseCenterPoint = Point.Zero
        Dim p_NGon As Polyline = Polyline.GetNGon(BaseCenterPoint, NrOfSideFaces, Diameter / 2)
        Return GetExtruded3DPolyline(d, p_NGon, Height, Color, kapakia)
    End Function

    ''' <summary>
    ''' Finds or registers an image definition named after the file's base name, without folder or
    ''' extension. Because the lookup is by that name only, a later call with another file of the
    ''' same base name, such as a\logo.png after b\logo.jpg, gets the definition made for the first
    ''' file.
    ''' </summary>
    Private Shared Function CheckAddImageDef(doc As vdDocument, filename As String) As vdImageDef
        Dim res As vdImageDef = Nothing
        Dim iname = IO.Path.GetFileNameWithoutExtension(filename)
        res = doc.Images.FindName(iname)
        If res IsNot Nothing Then
            Return res
        Else
            res = doc.Images.Add(
                iname, filename)
            Return res
        End If
    End Function

    ''' <summary>
    ''' Builds per-side colours carrying material images and then one face; each non-empty image
    ''' name is located through Imaging.Utils.LocateImageFile and registered once per document by
    ''' CheckAddImageDef. Empty names leave that side's colour as plain BoxColor.
    ''' </summary>
    Public Shared Function GetBoxWithImages_UnderContruction(doc As vdDocument, Center As Point, RotationInRads As Double, Length As Double, Width As Double, Height As Double, BoxColor As System.Drawing.Color, FrontImage As String, Optional BackImage As String = "", Optional LeftSideImage As String = "", Optional RightSideImage As String = "", Optional TopImage As String = "", Optional BottomImage As String = "") As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        Dim colFront As New vdColor(BoxColor)
        Dim colBack As New vdColor(BoxColor)
        Dim colLeft As New vdColor(BoxColor)
        Dim colRight As New vdColor(BoxColor)
        Dim colTop As New vdColor(BoxColor)
        Dim colBottom As New vdColor(BoxColor)
        If FrontImage <> "" Then colFront.MaterialImage = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(FrontImage))
        If BackImage <> "" Then colBack.MaterialImage = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(BackImage))
        If LeftSideImage <> "" Then colLeft.MaterialImage = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(LeftSideImage))
        If RightSideImage <> "" Then colRight.MaterialImage = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(RightSideImage))
        If TopImage <> "" Then colTop.MaterialImage = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(TopImage))
        If BottomImage <> "" Then colBottom.MaterialImage = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(BottomImage))

        'Generate Front Face
        Dim a = RotationInRads
        ' Corners walk round a rectangle of Length by Width centred on Center and turned by a.
        ' With a 0, Center at the origin, Length 4 and Width 2 the corners are (-2,-1), (-2,1),
        ' (2,1) and (2,-1), all at Center's height.
        Dim pLeftBottom = Center.Polar(a + System.Math.PI, Length / 2).Polar(a - System.Math.PI / 2, Width / 2)
        Dim pRightBottom = pLeftBottom.Polar(a + System.Math.PI / 2, Width)
        Dim pRightTop = pRightBottom.Polar(a, Length)
        Dim pLeftTop = pRightTop.Polar(a - System.Math.PI / 2, Width)
        ' This face lies flat at Center's height and is the only figure in the returned list.
        Dim Face As New vd3DFace(doc, pLeftBottom.TogPoint, pRightBottom.TogPoint, pRightTop.TogPoint, pLeftTop.TogPoint)
        Face.PenColor = colBottom
        res.Add(Face)

        Return res
    End Function
    ''' <summary>
    ''' Builds a solid box and lays images just outside its faces. The box is GetOrthogon(p0,
    ''' BoxWidth, BoxDepth, AngleRads) extruded by BoxHeight with face caps. Each image is scaled to
    ''' the width of the face it covers, centred by an insertion point of minus half that width,
    ''' stood upright by a quarter turn about X, turned about Z to face outward and moved to the
    ''' face's middle. A side image, when given, goes on both opposite faces.
    ''' </summary>
    Public Shared Function GetBoxWithImages_New(doc As vdDocument, p0 As Point, AngleRads As Double, BoxWidth As Double, BoxDepth As Double, BoxHeight As Double, BoxColor As System.Drawing.Color, FrontImageFile As String, Optional SideImageFile As String = "", Optional BackImageFile As String = "", Optional TopImageFile As String = "", Optional BottomImageFile As String = "") As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        ' d is the gap between each image and the box face behind it; at 0.001 outside, the image
        ' never shares the face's plane.
        Dim d = 0.001

        ' Face middles measured from p0: pLeft and pRight lie half the depth plus d across the
        ' angle, pFront and pBack half the width plus d along it. With p0 at the origin, angle 0,
        ' BoxWidth 2 and BoxDepth 1, pLeft is (0,-0.501), pRight (0,0.501), pFront (1.001,0) and
        ' pBack (-1.001,0).
        Dim pLeft = p0.Polar(AngleRads - System.Math.PI / 2, BoxDepth / 2 + d)
        Dim pRight = p0.Polar(AngleRads + System.Math.PI / 2, BoxDepth / 2 + d)
        Dim pFront = p0.Polar(AngleRads, BoxWidth / 2 + d)
        Dim pBack = p0.Polar(AngleRads + System.Math.PI, BoxWidth / 2 + d)

        Dim box = Polyline.GetOrthogon(p0, BoxWidth, BoxDepth, AngleRads)
        res.AddRange(GetExtruded3DPolyline(doc, box, BoxHeight, BoxColor, KapakiaStyles.Faces))

        'Generate Front Face
        If FrontImageFile <> "" Then
            Dim fi As New vdImage
            fi.SetUnRegisterDocument(doc)
            fi.setDocumentDefaults()
            ' The front image sits on the face reached through pLeft, turned by AngleRads.
            fi.ImageDefinition = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(FrontImageFile))
            fi.ImageScale = BoxWidth
            fi.InsertionPoint = New VectorDraw.Geometry.gPoint(-BoxWidth / 2, 0)
            fi.Display = CType(17, VdConstImg)

            Dim mat As New Matrix()
            mat.RotateXMatrix(System.Math.PI / 2)
            mat.RotateZMatrix(AngleRads)
            mat.TranslateMatrix(pLeft.TogPoint)
            fi.Transformby(mat)
            res.Add(fi)
        End If

        ' Two images from the same file: one on the pFront face turned by AngleRads plus a quarter
        ' turn, one on the pBack face turned the other way; the second CheckAddImageDef call finds
        ' the definition the first one registered.
        If SideImageFile <> "" Then
            Dim fi As New vdImage
            fi.SetUnRegisterDocument(doc)
            fi.setDocumentDefaults()
            fi.ImageDefinition = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(SideImageFile))
            fi.ImageScale = BoxDepth
            fi.InsertionPoint = New VectorDraw.Geometry.gPoint(-BoxDepth / 2, 0)
            fi.Display = CType(17, VdConstImg)

            Dim mat As New Matrix()
            mat.RotateXMatrix(System.Math.PI / 2)
            mat.RotateZMatrix(AngleRads + System.Math.PI / 2)
            mat.TranslateMatrix(pFront.TogPoint)
            fi.Transformby(mat)
            res.Add(fi)

            Dim fi2 As New vdImage
            fi2.SetUnRegisterDocument(doc)
            fi2.setDocumentDefaults()
            fi2.ImageDefinition = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(SideImageFile))
            fi2.ImageScale = BoxDepth
            fi2.InsertionPoint = New VectorDraw.Geometry.gPoint(-BoxDepth / 2, 0)
            fi2.Display = CType(17, VdConstImg)

            Dim mat2 As New Matrix()
            mat2.RotateXMatrix(System.Math.PI / 2)
            mat2.RotateZMatrix(AngleRads - System.Math.PI / 2)
            mat2.TranslateMatrix(pBack.TogPoint)
            fi2.Transformby(mat2)
            res.Add(fi2)

        End If

        ' The back image is turned a half turn from the front one and sits on the face reached
        ' through pRight.
        If BackImageFile <> "" Then
            Dim fi As New vdImage
            fi.SetUnRegisterDocument(doc)
            fi.setDocumentDefaults()
            fi.ImageDefinition = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(BackImageFile))
            fi.ImageScale = BoxWidth
            fi.InsertionPoint = New VectorDraw.Geometry.gPoint(-BoxWidth / 2, 0)
            fi.Display = CType(17, VdConstImg)

            Dim mat As New Matrix()
            mat.RotateXMatrix(System.Math.PI / 2)
            mat.RotateZMatrix(AngleRads + System.Math.PI)
            mat.TranslateMatrix(pRight.TogPoint)
            fi.Transformby(mat)
            res.Add(fi)
        End If

        If TopImageFile <> "" Then
            Dim fi As New vdImage
            fi.SetUnRegisterDocument(doc)
            fi.setDocumentDefaults()
            fi.ImageDefinition = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(TopImageFile))
            fi.ImageScale = BoxWidth
            fi.InsertionPoint = New VectorDraw.Geometry.gPoint(-BoxWidth / 2, 0)
            fi.Display = CType(17, VdConstImg)

            ' The top image lies flat, with no X rotation, turned by AngleRads plus a half turn;
            ' pRight is raised in place to BoxHeight + d so the image sits just above the top
            ' face.
            pRight.Z += BoxHeight + d
            Dim mat As New Matrix()
            mat.RotateZMatrix(AngleRads + System.Math.PI)
            mat.TranslateMatrix(pRight.TogPoint)
            fi.Transformby(mat)
            res.Add(fi)

        End If

        If BottomImageFile <> "" Then
            Dim fi As New vdImage
            fi.SetUnRegisterDocument(doc)
            fi.setDocumentDefaults()
            fi.ImageDefinition = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(BottomImageFile))
            fi.ImageScale = BoxWidth
            fi.InsertionPoint = New VectorDraw.Geometry.gPoint(-BoxWidth / 2, 0)
            fi.Display = CType(17, VdConstImg)

            ' The bottom image also lies flat; it is placed d below pRight's current height, which
            ' the top block raises when a top image is given.
            pRight.Z -= d
            Dim mat As New Matrix()
            mat.RotateZMatrix(AngleRads + System.Math.PI)
            mat.TranslateMatrix(pRight.TogPoint)
            fi.Transformby(mat)
            res.Add(fi)
        End If
        Return res
    End Function

    ''' <summary>
    ''' Builds a box whose size comes from its images: the front image's aspect ratio sets BoxHeight
    ''' from BoxWidth, and the side image's ratio sets BoxDepth from that height. With BoxWidth 1,
    ''' an 800 by 600 front image gives BoxHeight 0.75, and a 400 by 600 side image then gives
    ''' BoxDepth 0.5. Without a side image BoxDepth is OverrideBoxDepth, zero by default.
    ''' FrontImageFile is always loaded, so it is required.
    ''' </summary>
    Public Shared Function GetBoxWithImages_NotUsed(doc As vdDocument, CenterPoint As Point, Rotation As Double, BoxWidth As Double, BoxColor As System.Drawing.Color, FrontImageFile As String, Optional SideImageFile As String = "", Optional OverrideBoxDepth As Double = 0, Optional BackImageFile As String = "", Optional TopImageFile As String = "") As List(Of vdFigure)
        Dim res As New List(Of vdFigure)

        Dim imdefFront As vdImageDef = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(FrontImageFile))
        Dim BoxHeight As Double = BoxWidth * imdefFront.Height / imdefFront.Width
        Dim imdefside As vdImageDef = Nothing
        Dim BoxDepth As Double = OverrideBoxDepth
        If SideImageFile <> "" Then
            imdefside = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(SideImageFile))
            BoxDepth = BoxHeight * imdefside.Width / imdefside.Height
        End If
        Dim pline1 As Polyline = Geometry.Polyline.GetOrthogon(CenterPoint, BoxWidth, BoxDepth, Rotation)
        res.AddRange(GetExtruded3DPolyline(doc, pline1, BoxHeight, BoxColor, KapakiaStyles.Faces))

        'Generate Front Face
        Dim fiFront As New vdImage
        fiFront.SetUnRegisterDocument(doc)
        fiFront.setDocumentDefaults()
        fiFront.ImageDefinition = imdefFront
        fiFront.ImageScale = BoxWidth
        fiFront.InsertionPoint = New VectorDraw.Geometry.gPoint(-BoxWidth / 2, 0)
        fiFront.Display = CType(17, VdConstImg)

        Dim matFront As New Matrix()
        matFront.RotateXMatrix(System.Math.PI / 2)
        matFront.RotateZMatrix(Rotation)
        ' The front image sits on the face BoxDepth/2 out from CenterPoint at Rotation - π/2,
        ' lifted 0.001 off it.
        Dim CenterPOint2 As Point = CenterPoint.Polar(Rotation - System.Math.PI / 2, BoxDepth / 2 + 0.001)
        matFront.TranslateMatrix(CenterPOint2.TogPoint)
        fiFront.Transformby(matFront)
        res.Add(fiFront)

        If SideImageFile <> "" Then
            Dim ImageBox As New vdImage
            ImageBox.SetUnRegisterDocument(doc)
            ImageBox.setDocumentDefaults()
            ImageBox.ImageDefinition = imdefside
            ImageBox.ImageScale = BoxDepth
            ImageBox.InsertionPoint = New VectorDraw.Geometry.gPoint(-BoxDepth / 2, 0)
            ImageBox.Display = CType(17, VdConstImg)

            Dim matside1 As New Matrix()
            matside1.RotateXMatrix(System.Math.PI / 2)
            matside1.RotateZMatrix(Rotation + System.Math.PI / 2)
            ' The two side images sit BoxWidth/2 + 0.001 ahead of and behind CenterPoint along
            ' Rotation, each turned a quarter turn the opposite way so both face outward.
            Dim CenterPOintLeft As Point = CenterPoint.Polar(Rotation, BoxWidth / 2 + 0.001)
            matside1.TranslateMatrix(CenterPOintLeft.TogPoint)
            ImageBox.Transformby(matside1)
            res.Add(ImageBox)

            'Same for image 2
            Dim ImdefSide2 As vdImageDef = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(SideImageFile))

            Dim ImageBox2 As New vdImage
            ImageBox2.SetUnRegisterDocument(doc)
            ImageBox2.setDocumentDefaults()
            ImageBox2.ImageDefinition = ImdefSide2
            ImageBox2.ImageScale = BoxDepth
            ImageBox2.InsertionPoint = New VectorDraw.Geometry.gPoint(-BoxDepth / 2, 0)
            ImageBox2.Display = CType(17, VdConstImg)

            Dim matside2 As New Matrix()
            matside2.RotateXMatrix(System.Math.PI / 2)
            matside2.RotateZMatrix(Rotation - System.Math.PI / 2)
            Dim CenterPoint3 As Point = CenterPoint.Polar(Rotation, -BoxWidth / 2 - 0.001)
            matside2.TranslateMatrix(CenterPoint3.TogPoint)
            ImageBox2.Transformby(matside2)
            res.Add(ImageBox2)
        End If

        If BackImageFile <> "" Then
            Dim imdef As vdImageDef = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(BackImageFile))
            Dim ImageBox3 As New vdImage
            ImageBox3.SetUnRegisterDocument(doc)
            ImageBox3.setDocumentDefaults()
            ImageBox3.ImageDefinition = imdef
            ImageBox3.ImageScale = BoxWidth
            ImageBox3.InsertionPoint = New VectorDraw.Geometry.gPoint(-BoxWidth / 2, 0)
            ImageBox3.Display = CType(17, VdConstImg)

            Dim mat3 As New Matrix()
            mat3.RotateXMatrix(System.Math.PI / 2)
            mat3.RotateZMatrix(Rotation + System.Math.PI)
            ' The back image sits on the face opposite the front one, BoxDepth/2 + 0.001 from
            ' CenterPoint the other way, turned a half turn.
            Dim CenterPointBack As Point = CenterPoint.Polar(Rotation - System.Math.PI / 2, -BoxDepth / 2 - 0.001)
            mat3.TranslateMatrix(CenterPointBack.TogPoint)
            ImageBox3.Transformby(mat3)
            res.Add(ImageBox3)
        End If

        If TopImageFile <> "" Then
            Dim imdef As vdImageDef = CheckAddImageDef(doc, Imaging.Utils.LocateImageFile(TopImageFile))
            Dim ImageBox3 As New vdImage
            ImageBox3.SetUnRegisterDocument(doc)
            ImageBox3.setDocumentDefaults()
            ImageBox3.ImageDefinition = imdef
            ' The top image lies flat 0.001 above the box top, scaled to BoxWidth + BoxDepth/2 and
            ' placed from a point BoxDepth/2 to the side of CenterPoint.
            ImageBox3.ImageScale = BoxWidth + BoxDepth / 2
            ImageBox3.InsertionPoint = New VectorDraw.Geometry.gPoint(-BoxWidth / 2, 0)
            ImageBox3.Display = CType(17, VdConstImg)

            Dim mat3 As New Matrix()
            mat3.RotateZMatrix(Rotation + System.Math.PI)
            Dim CenterPoint3 As Point = CenterPoint.Polar(Rotation + System.Math.PI / 2, BoxDepth / 2)
            CenterPoint3.Z += BoxHeight + 0.001
            mat3.TranslateMatrix(CenterPoint3.TogPoint)
            ImageBox3.Transformby(mat3)
            res.Add(ImageBox3)
        End If

        Return res
    End Function

    ''' <summary>
    ''' Builds one vdPolyface by extruding polyline up by height: for each vertex i a side quad
    ''' joins it to vertex i+1, wrapping from the last back to the first, so the outline is treated
    ''' as closed and should not repeat its first point, since a repeat gives a zero-width face.
    ''' AddKapakia adds caps made with elevations 0 and height. The colour is set on the whole mesh,
    ''' and Mat, if given, is applied after everything is built.
    ''' </summary>
    Public Shared Function GetPolyfaceFromExtrusion(d As vdDocument, polyline As Polyline, height As Double, Optional AddKapakia As Boolean = True, Optional MyColor As System.Drawing.Color = Nothing, Optional Mat As Matrix = Nothing) As vdPolyface
        ' An omitted colour, Color.Empty, becomes black.
        If MyColor = Nothing Then MyColor = System.Drawing.Color.Black
        Dim nmesh As New vdPolyface(d)

        For i = 0 To polyline.Vertexes.Count - 1
            Dim face As New vd3DFace()
            face.SetUnRegisterDocument(d)
            face.setDocumentDefaults()

            Dim index = i + 1
            ' Wrap-around: for a square outline the last face joins vertex 3 back to vertex 0.
            If index = polyline.Vertexes.Count Then index = 0
            face.VertexList(0) = DirectCast(polyline.Vertexes(i), Point).TogPoint
            face.VertexList(1) = DirectCast(polyline.Vertexes(index), Point).TogPoint
            ' Top corners are the same base points with height added to Z, so each base point's
            ' own Z is kept and the sides stand vertical.
            face.VertexList(2) = DirectCast(polyline.Vertexes(index), Point).TogPoint : face.VertexList(2).z += height
            face.VertexList(3) = DirectCast(polyline.Vertexes(i), Point).TogPoint : face.VertexList(3).z += height
            nmesh.Add3dFace(face)
        Next

        If AddKapakia Then
            ' A four-vertex outline is capped by one four-corner face at each end; any other count
            ' is triangulated, and each triangle gives a face at both levels.
            If polyline.Vertexes.Count = 4 Then
                nmesh.Add3dFace(polyline.To3DFace(d, Nothing, 0))
                nmesh.Add3dFace(polyline.To3DFace(d, Nothing, height))
            Else
                Dim triangles = Triangle.Triangulate(polyline)
                For Each t As Triangle In triangles
                    nmesh.Add3dFace(t.To3DFace(d))
                    nmesh.Add3dFace(t.To3DFace(d, height))
                Next
            End If
        End If

        ' The pen colour is set on the mesh as a whole after its faces are added.
        nmesh.PenColor.SystemColor = MyColor
        If Mat IsNot Nothing Then nmesh.Transformby(Mat)
        Return nmesh
    End Function

    ''' <summary>
    ''' Sweeps profile around a circle of radius RevolutionRadius centred at the origin, using
    ''' VectorDraw's Generate3dPathSection with CurveResolution, to make a surface of revolution.
    ''' The profile is converted to a vdPolyline first because the library call takes its own figure
    ''' types. An omitted colour becomes dark gray; m, when given, is applied last.
    ''' </summary>
    Public Shared Function GetPolyfaceFromRevolution(d As vdDocument, profile As Polyline, RevolutionRadius As Double, CurveResolution As Integer,
                                                     Optional pColor As System.Drawing.Color = Nothing, Optional m As Matrix = Nothing) As vdPolyface
        If pColor = Nothing Then pColor = System.Drawing.Color.DarkGray

        Dim r = profile.ToVdPolyline(d, Nothing)
        Dim p As New VectorDraw.Professional.vdFigures.vdCircle(d)
        p.Center = New gPoint(0, 0)
        p.Radius = RevolutionRadius

        Dim nMesh As New vdPolyface(d)
        nMesh.Generate3dPathSection(p, r, New gPoint(0, 0, 0), CurveResolution, 1)
        nMesh.PenColor.SystemColor = pColor
        If Not m Is Nothing Then nMesh.Transformby(m)
        Return nMesh
    End Function
    ''' <summary>
    ''' Cylinder mesh standing on the origin: the side loop and caps repeat
    ''' GetPolyfaceFromExtrusion's steps on a regular polygon made with curveResolution and radius
    ''' diameter/2. A polygon with four vertices takes the single-face cap branch; other counts are
    ''' triangulated.
    ''' </summary>
    Public Shared Function GetCylinderPolyface(d As vdDocument, diameter As Double, height As Double, curveResolution As Integer, Optional addKapakia As Boolean = True, Optional myColor As System.Drawing.Color = Nothing, Optional mat As Matrix = Nothing) As vdPolyface
        If myColor = Nothing Then myColor = System.Drawing.Color.DarkGray

        Dim nmesh As New vdPolyface(d)
        Dim p_NGon As Polyline = Polyline.GetNGon(Point.Zero, curveResolution, diameter / 2)
        For i = 0 To p_NGon.Vertexes.Count - 1
            Dim face As New vd3DFace()
            face.SetUnRegisterDocument(d)
            face.setDocumentDefaults()

            Dim index = i + 1
            If index = p_NGon.Vertexes.Count Then index = 0
            face.VertexList(0) = DirectCast(p_NGon.Vertexes(i), Point).TogPoint
            face.VertexList(1) = DirectCast(p_NGon.Vertexes(index), Point).TogPoint
            face.VertexList(2) = DirectCast(p_NGon.Vertexes(index), Point).TogPoint : face.VertexList(2).z += height
            face.VertexList(3) = DirectCast(p_NGon.Vertexes(i), Point).TogPoint : face.VertexList(3).z += height
            nmesh.Add3dFace(face)
        Next
        If addKapakia Then
            If p_NGon.Vertexes.Count = 4 Then
                nmesh.Add3dFace(p_NGon.To3DFace(d, Nothing, 0))
                nmesh.Add3dFace(p_NGon.To3DFace(d, Nothing, height))
            Else
                Dim triangles = Triangle.Triangulate(p_NGon)
                For Each t As Triangle In triangles
                    nmesh.Add3dFace(t.To3DFace(d))
                    nmesh.Add3dFace(t.To3DFace(d, height))
                Next
            End If
        End If
        nmesh.PenColor.SystemColor = myColor
        If mat IsNot Nothing Then nmesh.Transformby(mat)
        Return nmesh
    End Function

    ''' <summary>
    ''' Half cylinder: keeps the polygon vertices with Y at or above zero, so points on the X axis
    ''' stay, and extrudes that half outline by Height. Because the side loop wraps from the last
    ''' kept point back to the first, that closing face runs across the cut and forms the flat side.
    ''' Caps follow the same four-vertex or triangulate rule.
    ''' </summary>
    Public Shared Function GetSemiCylinderPolyface(d As vdDocument, Diameter As Double, Height As Double, CurveResolution As Integer, Optional AddKapakia As Boolean = True, Optional MyColor As System.Drawing.Color = Nothing, Optional Mat As Matrix = Nothing) As vdPolyface
        If MyColor = Nothing Then MyColor = System.Drawing.Color.DarkGray
        Dim nmesh As New vdPolyface(d)
        Dim p_NGon As Polyline = Polyline.GetNGon(Point.Zero, CurveResolution, Diameter / 2)
        Dim pline2 As New Polyline()
        For i = 0 To p_NGon.Vertexes.Count - 1
            ' The stored Vertex converts implicitly to Point; each kept point is wrapped again as
            ' a new Vertex with 0 as its second argument.
            Dim pt As Point = p_NGon.Vertexes(i)
            If pt.Y >= 0 Then
                pline2.Vertexes.Add(New Vertex(pt, 0))
            End If
        Next

        For i = 0 To pline2.Vertexes.Count - 1
            Dim face As New vd3DFace()
            face.SetUnRegisterDocument(d)
            face.setDocumentDefaults()

            Dim index = i + 1
            If index = pline2.Vertexes.Count Then index = 0
            face.VertexList(0) = DirectCast(pline2.Vertexes(i), Point).TogPoint
            face.VertexList(1) = DirectCast(pline2.Vertexes(index), Point).TogPoint
            face.VertexList(2) = DirectCast(pline2.Vertexes(index), Point).TogPoint : face.VertexList(2).z += Height
            face.VertexList(3) = DirectCast(pline2.Vertexes(i), Point).TogPoint : face.VertexList(3).z += Height
            nmesh.Add3dFace(face)
        Next
        If AddKapakia Then
            If pline2.Vertexes.Count = 4 Then
                nmesh.Add3dFace(pline2.To3DFace(d, Nothing, 0))
                nmesh.Add3dFace(pline2.To3DFace(d, Nothing, Height))
            Else
                Dim triangles = Triangle.Triangulate(pline2)
                For Each t As Triangle In triangles
                    nmesh.Add3dFace(t.To3DFace(d))
                    nmesh.Add3dFace(t.To3DFace(d, Height))
                Next
            End If
        End If

        nmesh.PenColor.SystemColor = MyColor
        If Mat IsNot Nothing Then nmesh.Transformby(Mat)
        Return nmesh
    End Function

    ''' <summary>
    ''' Builds a flat plate W wide and H tall at z 0 with a round hole of diameter Diam at the
    ''' origin, as one mesh. Each polygon edge of the hole is joined straight across in X to the
    ''' plate's right or left edge, giving a quad that fills the band between hole and edge. When
    ''' Diam is less than H, two rectangles fill the strips above and below the hole. No thickness
    ''' is built; MyColor and Mat are applied last.
    ''' </summary>
    Public Shared Function GetPolyfaceWithHole(d As vdDocument, Diam As Double, W As Double, H As Double, CurveResolution As Integer, MyColor As System.Drawing.Color, Optional Mat As Matrix = Nothing) As vdPolyface

        Dim nmesh As New vdPolyface(d)
        Dim org As Point = Point.Zero
        Dim p1, p2 As VelmeMex.Geometry.Point
        Dim p3 As VelmeMex.Geometry.Point = Point.Zero
        Dim p4 As VelmeMex.Geometry.Point = Point.Zero
        ' Angle is the step between hole points; CurveResolution 8 gives π/4.
        Dim Angle As Double = 2 * System.Math.PI / CurveResolution
        Dim i2 As Integer
        For i = 0 To CurveResolution - 1
            i2 = i + 1
            If i2 = CurveResolution Then i2 = 0

            ' Hole points run anticlockwise from angle 0. With Diam 0.2, W 0.5 and a step of π/4,
            ' i 0 gives p1 (0.1,0) and p2 about (0.0707,0.0707); p2 lies right of the Y axis, so
            ' p4 is (0.25,0) and p3 (0.25,0.0707), a quad bridging to the right edge.
            p1 = org.Polar(i * Angle, Diam / 2)
            p2 = org.Polar(i2 * Angle, Diam / 2)

            p4.X = W / 2 : p4.Y = p1.Y
            p3.X = W / 2 : p3.Y = p2.Y

            ' The edge bridges to the left side when p2 is left of the Y axis, or when p2 is on
            ' the axis and p1 is left of it; with a step of π/4, the edge from 135° to 180° has
            ' p2.X -0.1 and reaches x -0.25.
            If p2.X < 0 Or (p2.X = 0 And p1.X < 0) Then
                p3.X = -W / 2
                p4.X = -W / 2
            End If
            Dim pline As New Polyline(True, New Point() {p1, p2, p3, p4})
            Dim face As vd3DFace = pline.To3DFace(d, Nothing, 0)
            nmesh.Add3dFace(face, False)
            face.EdgeVisibility = 10
        Next

        ' When Diam is H or more the hole reaches the plate's top and bottom and there are no
        ' strips; otherwise each strip spans the full width between y Diam/2 and H/2, with its
        ' mirror below.
        If Diam < H Then
            p1 = New Point(W / 2, Diam / 2, 0, -1, -1)
            p2 = New Point(W / 2, H / 2, 0, -1, -1)
            p3 = New Point(-W / 2, H / 2, 0, -1, -1)
            p4 = New Point(-W / 2, Diam / 2, 0, -1, -1)
            Dim pline2 As New Polyline(True, New Point() {p1, p2, p3, p4})
            Dim face As vd3DFace = pline2.To3DFace(d, Nothing, 0)
            nmesh.Add3dFace(face, False)

            p1 = New Point(W / 2, -Diam / 2, 0, -1, -1)
            p2 = New Point(W / 2, -H / 2, 0, -1, -1)
            p3 = New Point(-W / 2, -H / 2, 0, -1, -1)
            p4 = New Point(-W / 2, -Diam / 2, 0, -1, -1)
            Dim pline3 As New Polyline(True, New Point() {p1, p2, p3, p4})
            Dim face3 As vd3DFace = pline3.To3DFace(d, Nothing, 0)
            nmesh.Add3dFace(face3, False)
        End If

        nmesh.PenColor.SystemColor = MyColor
        If Mat IsNot Nothing Then nmesh.Transformby(Mat)
        Return nmesh
    End Function

    ''' <summary>
    ''' Pipe wall by revolution: a rectangle rising Height from the origin and (dout-din)/2 wide is
    ''' swept around a circle of radius din/2. For dout 0.11 and din 0.1 the wall is 0.005 thick and
    ''' sits at radius 0.05.
    ''' </summary>
    Public Shared Function GetPipeSegmentFromRevolution(doc As vdDocument, Height As Double, dout As Double, din As Double, resolution As Integer, pColor As System.Drawing.Color, m As Matrix) As vdPolyface
        Dim pt1 As Point = Point.Zero
        Dim ptOut_1 As Point = pt1.PolarUp(Height)
        Dim ptOut_2 As Point = ptOut_1.PolarLeft((dout - din) / 2)
        Dim pt2 As Point = pt1.PolarLeft((dout - din) / 2)
        Return GetPolyfaceFromRevolution(doc, New Polyline(True, New Point() {pt1, ptOut_1, ptOut_2, pt2}), din / 2, resolution, pColor, m)
    End Function

    ''' <summary>
    ''' Corrugated pipe by revolution: the profile zigzags down from Height, each step going dx1
    ''' right and dy1/2 down to an inner point, then dy1/2 further down back to the outer line. The
    ''' swept radius is pipeDiameter/2 + dx1.
    ''' </summary>
    Public Shared Function GetPipeCorrugatedSegmentFromRevolution(doc As vdDocument, Height As Double, pipeDiameter As Double, dx1 As Double, dy1 As Double, pColor As System.Drawing.Color, RenderMode As ViewTypes3D, resolution As Integer, m As Matrix) As vdPolyface
        Dim pt1 As Point = Point.Zero
        Dim ptOut_1 As Point = pt1.PolarUp(Height)
        Dim ptOut_2 As Point = ptOut_1.PolarLeft(dx1)
        Dim pline As New Polyline
        pline.Vertexes.Add(New Vertex(ptOut_1, 0))
        pline.Vertexes.Add(New Vertex(ptOut_2, 0))
        ' CInt rounds to the nearest integer, ties to even, so the zigzag can stop short of y 0:
        ' Height 1 with dy1 0.3 gives 3 steps ending at y 0.1, and dy1 0.4 gives 2.5, rounded to
        ' 2, ending at y 0.2.
        Dim i_max As Integer = CInt(Height / dy1)
        For i = 1 To i_max
            Dim ptIn_1 As Point = ptOut_2.PolarRight(dx1).PolarDown(dy1 / 2)
            Dim ptOut_3 As Point = ptOut_2.PolarDown(dy1)
            pline.Vertexes.Add(New Vertex(ptIn_1, 0))
            pline.Vertexes.Add(New Vertex(ptOut_3, 0))
            ptOut_2 = ptOut_3
        Next
        Return GetPolyfaceFromRevolution(doc, pline, pipeDiameter / 2 + dx1, resolution, pColor, m)
    End Function

    ''' <summary>
    ''' Hexagonal prism mesh on the origin: a six-sided polygon of radius Diameter/2 extruded by
    ''' Height with the same side and cap steps as GetPolyfaceFromExtrusion.
    ''' </summary>
    Public Shared Function GetHexagonPolyface(d As vdDocument, Diameter As Double, Height As Double, Optional AddKapakia As Boolean = True, Optional MyColor As System.Drawing.Color = Nothing, Optional Mat As Matrix = Nothing) As vdPolyface
        If MyColor = Nothing Then MyColor = System.Drawing.Color.DarkGray
        Dim nmesh As New vdPolyface(d)
        Dim p_NGon As Polyline = Polyline.GetNGon(Point.Zero, 6, Diameter / 2)

        For i = 0 To p_NGon.Vertexes.Count - 1
            Dim face As New vd3DFace()
            face.SetUnRegisterDocument(d)
            face.setDocumentDefaults()

            Dim index = i + 1
            If index = p_NGon.Vertexes.Count Then index = 0
            face.VertexList(0) = DirectCast(p_NGon.Vertexes(i), Point).TogPoint
            face.VertexList(1) = DirectCast(p_NGon.Vertexes(index), Point).TogPoint
            face.VertexList(2) = DirectCast(p_NGon.Vertexes(index), Point).TogPoint : face.VertexList(2).z += Height
            face.VertexList(3) = DirectCast(p_NGon.Vertexes(i), Point).TogPoint : face.VertexList(3).z += Height
            nmesh.Add3dFace(face)
        Next

        If AddKapakia Then
            If p_NGon.Vertexes.Count = 4 Then
                nmesh.Add3dFace(p_NGon.To3DFace(d, Nothing, 0))
                nmesh.Add3dFace(p_NGon.To3DFace(d, Nothing, Height))
            Else
                Dim triangles = Triangle.Triangulate(p_NGon)
                For Each t As Triangle In triangles
                    nmesh.Add3dFace(t.To3DFace(d))
                    nmesh.Add3dFace(t.To3DFace(d, Height))
                Next
            End If
        End If
        nmesh.PenColor.SystemColor = MyColor
        If Mat IsNot Nothing Then nmesh.Transformby(Mat)
        Return nmesh
    End Function

    ''' <summary>
    ''' Builds a torus sector as quads: a circle of radius TorusRad, drawn as a polygon centred at
    ''' (-MainRad,0,0), is converted and rotated about the Y axis by i times Angle for i from 0 to
    ''' AngleResolution, giving AngleResolution + 1 rings. Adjacent rings are joined vertex by
    ''' vertex, and the mesh is then moved +MainRad in X. TorusFlag picks the turning sense. No end
    ''' caps are added, and MyColor is not defaulted, so an omitted colour stays Color.Empty.
    ''' </summary>
    Public Shared Function GetPolyfaceFromTorus(d As vdDocument, TorusAngle As Double, TorusFlag As Boolean, MainRad As Double, TorusRad As Double, CurveResolution As Integer, Optional AngleResolution As Integer = 0, Optional MyColor As System.Drawing.Color = Nothing, Optional Mat As Matrix = Nothing) As vdPolyface
        Dim nmesh As New vdPolyface(d)
        Dim p_NGon As Polyline = Polyline.GetNGon(New Point(-MainRad, 0, 0, -1, -1), CurveResolution, TorusRad)

        Dim l As New List(Of VectorDraw.Professional.vdFigures.vdPolyline)
        ' With no angle resolution given the sweep is divided like the cross-section.
        If AngleResolution < 1 Then AngleResolution = CurveResolution
        ' For TorusAngle π/2 and AngleResolution 8 the step is π/16, giving 9 rings and 8 bands of
        ' faces.
        Dim Angle As Double = TorusAngle / AngleResolution

        For i = 0 To AngleResolution

            ' Only the converted ring is rotated; p_NGon itself is never transformed, so every
            ' ring starts from the same cross-section.
            Dim dpl As vdPolyline = p_NGon.ToVdPolyline()
            dpl.SetUnRegisterDocument(d)
            dpl.setDocumentDefaults()
            Dim matRot As New Matrix()
            If TorusFlag Then
                matRot.RotateYMatrix(Angle * i)
            Else
                matRot.RotateYMatrix(-Angle * i)
            End If

            dpl.Transformby(matRot)
            l.Add(dpl)
        Next

        ' Bands run between ring j and ring j+1, so j stops one short of the last ring.
        For j = 0 To l.Count - 2
            'For every polyline segment 
            For i = 0 To l(j).VertexList.Count - 1
                'For every polyline vertex     
                Dim index As Integer = i + 1
                ' The wrap-around index joins each ring's last vertex back to its first, closing
                ' the surface around the cross-section.
                If (index > l(j).VertexList.Count - 1) Then
                    index = 0
                End If

                Dim v_1 As gPoint = l(j).VertexList(i)
                Dim v_2 As gPoint = l(j).VertexList(index)
                Dim v_3 As gPoint = l(j + 1).VertexList(index)
                Dim v_4 As gPoint = l(j + 1).VertexList(i)

                Dim face As New vd3DFace()
                face.SetUnRegisterDocument(d)
                face.setDocumentDefaults()
                face.VertexList(0) = v_1
                face.VertexList(1) = v_2
                face.VertexList(2) = v_3
                face.VertexList(3) = v_4
                nmesh.Add3dFace(face)
            Next
        Next
        Dim matMove As New Matrix
        ' The move in X happens before Mat, so Mat acts on the shifted mesh, whose first ring's
        ' centre sits on the origin.
        matMove.TranslateMatrix(MainRad, 0, 0)
        nmesh.Transformby(matMove)
        nmesh.PenColor.SystemColor = MyColor
        If Mat IsNot Nothing Then nmesh.Transformby(Mat)
        Return nmesh
    End Function


    ''' <summary>
    ''' Wire-frame extrusion: two outline copies of p, one lifted by Height, plus one vertical line
    ''' per vertex joining them; both copies come from p, so their vertex lists match index for
    ''' index.
    ''' </summary>
    Public Shared Function GetLinesByExtruding(p As Polyline, d As vdDocument, Height As Double, Color As System.Drawing.Color) As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        Dim Pline1 As vdPolyline = p.ToVdPolyline(d, Color)
        Dim Pline2 As vdPolyline = p.ToVdPolyline(d, Color)

        res.Add(Pline1)
        res.Add(Pline2)
        ' Raises each vertex of the second copy and builds the joining line from the same index in
        ' both copies.
        For i = 0 To Pline2.VertexList.Count - 1
            Dim v As gPoint = Pline2.VertexList(i)
            v.z += Height
            Dim f_Line As New vdLine(d, Pline1.VertexList(i), Pline2.VertexList(i))
            f_Line.PenColor.SystemColor = Color
            res.Add(f_Line)
        Next
        Return res
    End Function

    ''' <summary>
    ''' Main extrusion builder: one side face per vertex of pline1, joining vertex i to i+1 and
    ''' wrapping at the end, each rising Height and coloured pColor; then caps by KapakiaStyle, and
    ''' finally m applied to every figure. BaseColor and TopColor colour the bottom and top caps and
    ''' fall back to pColor when omitted.
    ''' </summary>
    Public Shared Function GetExtruded3DPolyline(d As vdDocument, pline1 As Polyline, Height As Double, pColor As System.Drawing.Color, Optional KapakiaStyle As KapakiaStyles = KapakiaStyles.Faces, Optional m As Matrix = Nothing, Optional BaseColor As System.Drawing.Color = Nothing, Optional TopColor As System.Drawing.Color = Nothing) As List(Of vdFigure)
        If BaseColor = Nothing Then BaseColor = pColor
        If TopColor = Nothing Then TopColor = pColor
        Dim res As New List(Of vdFigure)

        For i = 0 To pline1.Vertexes.Count - 1
            Dim face As New vd3DFace()
            face.SetUnRegisterDocument(d)
            face.setDocumentDefaults()
            Dim index = i + 1
            If index = pline1.Vertexes.Count Then index = 0
            face.VertexList(0) = DirectCast(pline1.Vertexes(i), Point).TogPoint
            face.VertexList(1) = DirectCast(pline1.Vertexes(index), Point).TogPoint
            face.VertexList(2) = DirectCast(pline1.Vertexes(index), Point).TogPoint : face.VertexList(2).z += Height
            face.VertexList(3) = DirectCast(pline1.Vertexes(i), Point).TogPoint : face.VertexList(3).z += Height
            face.PenColor.SystemColor = pColor
            res.Add(face)
        Next


        ' Cases match on the enum's number, so every alias sharing that number takes the same
        ' branch: Wireframe or WireModel take the outline branch, Kapakia or Shaded the face
        ' branch. No, and its alias None, match no case, leaving only the sides.
        Select Case KapakiaStyle
            Case KapakiaStyles.EmptyPolylines
                ' Outline caps: two vdPolylines from pline1, the second raised by Height through
                ' its vertex list.
                Dim pl As VectorDraw.Professional.vdFigures.vdPolyline = pline1.ToVdPolyline(d, BaseColor)
                Dim pl2 As VectorDraw.Professional.vdFigures.vdPolyline = pline1.ToVdPolyline(d, TopColor)
                For Each p As gPoint In pl2.VertexList
                    p.z += Height
                Next
                res.Add(pl)
                res.Add(pl2)
                Exit Select
            Case KapakiaStyles.Faces, KapakiaStyles.AlphaKapakia
                ' AlphaKapakia keeps the RGB of both cap colours but sets alpha 128, so a white
                ' cap becomes half-transparent white.
                If KapakiaStyle = KapakiaStyles.AlphaKapakia Then
                    BaseColor = System.Drawing.Color.FromArgb(128, BaseColor)
                    TopColor = System.Drawing.Color.FromArgb(128, TopColor)
                End If
                ' A four-vertex outline gets one face per end; any other count is triangulated,
                ' each triangle giving a bottom face at 0 and a top face at Height.
                If pline1.Vertexes.Count = 4 Then
                    res.Add(pline1.To3DFace(d, BaseColor, 0))
                    res.Add(pline1.To3DFace(d, TopColor, Height))
                Else
                    Dim triangles = Triangle.Triangulate(pline1)
                    For Each t As Triangle In triangles
                        res.Add(t.To3DFace(d, 0, BaseColor))
                        res.Add(t.To3DFace(d, Height, TopColor))
                    Next
                End If
                Exit Select
            Case KapakiaStyles.HatchedPolylines, KapakiaStyles.ShadedLines_BlackFill
                ' Hatched caps are filled white, or black for ShadedLines_BlackFill; both outlines
                ' use the same fill.
                Dim fill As System.Drawing.Color = If(KapakiaStyle = KapakiaStyles.ShadedLines_BlackFill, System.Drawing.Color.Black, System.Drawing.Color.White)
                Dim pl1 As VectorDraw.Professional.vdFigures.vdPolyline = pline1.ToVdPolyline(d, BaseColor, , , fill)
                Dim pl2 As VectorDraw.Professional.vdFigures.vdPolyline = pline1.ToVdPolyline(d, TopColor, , , fill)
                For Each p As gPoint In pl2.VertexList
                    p.z += Height
                Next
                res.Add(pl1)
                res.Add(pl2)
                Exit Select
        End Select

        ' m moves every figure, sides and caps alike, after all are built, so the geometry is
        ' first made at pline1's own coordinates.
        If m IsNot Nothing Then
            For Each f As vdFigure In res
                f.Transformby(m)
            Next
        End If
        Return res
    End Function

    ''' <summary>
    ''' Builds sides and two filled caps between base and the polyline base.GetTop(height,
    ''' scaleFactor) returns. up False flips the sign of height before GetTop. The sides come from
    ''' the four-argument GetFacesFromConnectingPolylines, so there are none when base has fewer
    ''' vertices than the top.
    ''' </summary>
    Public Shared Function GetFacesFromExtrusion(d As vdDocument, base As Polyline, height As Double, pColor As System.Drawing.Color, Optional up As Boolean = True, Optional scaleFactor As Double = 1, Optional closedBase As Boolean = True, Optional closedOtherBase As Boolean = True) As List(Of vdFigure)
        Dim figs As New List(Of vdFigure)
        If Not up Then height *= -1
        Dim top As Polyline = base.GetTop(height, scaleFactor)
        figs.AddRange(GetFacesFromConnectingPolylines(d, base, top, pColor))
        If closedBase Then
            ' Caps are polylines filled in pColor rather than faces; closedBase and
            ' closedOtherBase each skip one.
            figs.Add(base.ToVdPolyline(d, pColor, , , pColor))
        End If

        If closedOtherBase Then
            figs.Add(top.ToVdPolyline(d, pColor, , , pColor))
        End If
        Return figs

    End Function

    ''' <summary>
    ''' Horizontal cylinder centred on MidPoint: GetCylinderFigures builds it standing on the origin
    ''' from z 0 to Length, then the matrix shifts it down by Length/2, turns it a quarter turn
    ''' about Y so its axis lies along X, turns it by Rotation in plan and moves it to MidPoint. For
    ''' Length 2 the cylinder runs from z -1 to 1 before turning, so MidPoint ends at its centre.
    ''' </summary>
    Public Shared Function GetHorizontalCylinderFigures(d As vdDocument, Diameter As Double, Length As Double, MidPoint As Point, Color As System.Drawing.Color, Optional Rotation As Double = 0, Optional NrOfSideFaces As Integer = 20) As List(Of vdFigure)
        Dim lFigures = GetCylinderFigures(d, Diameter, Length, Color, Nothing, NrOfSideFaces)
        Dim mat As New Matrix()
        mat.TranslateMatrix(0, 0, -Length / 2)
        mat.RotateYMatrix(-System.Math.PI / 2)
        mat.RotateZMatrix(Rotation)
        mat.TranslateMatrix(MidPoint.TogPoint)
        For Each f As vdFigure In lFigures
            f.Transformby(mat)
        Next
        Return lFigures
    End Function

    ''' <summary>
    ''' Builds a legend table: a title row on top of one row per line, each row 1.7 times TextHeight
    ''' high, centred text, a border with rounded corners and a separator between rows. With three
    ''' lines and TextHeight 0.1, rows are 0.17 high, the box is 0.68 high and the title's baseline
    ''' is 0.51 above p0. Angle_rad turns the whole table about p0.
    ''' </summary>
    Public Shared Function GetLegendFigures(d As vdDocument, p0 As Point, Title As String, Lines As List(Of String), TextHeight As Double, Width As Double, Optional Angle_rad As Double = 0, Optional BorderColor As System.Drawing.Color = Nothing, Optional autoWidth As Boolean = False) As List(Of vdFigure)
        Dim res = New List(Of vdFigure)
        Dim lh = TextHeight * 1.7
        ' One extra row for the title.
        Dim NoOfLines = Lines.Count + 1
        Dim TotalHeight = NoOfLines * lh

        Dim lLines As New List(Of String)
        ' Lines are stored bottom-first, so the first item of Lines ends up just under the title,
        ' and the title, added last, is the top row.
        For i = Lines.Count - 1 To 0 Step -1
            lLines.Add(Lines(i))
        Next
        lLines.Add(Title)

        ' Both styles are created together when "Legend" is missing; since the check looks only at
        ' "Legend", the pair is added once per document.
        If d.TextStyles.FindName("Legend") Is Nothing Then
            Dim ts = d.TextStyles.Add("Legend")
            Dim tsb = d.TextStyles.Add("LegendBold")
            tsb.Bold = True
        End If
        ' autoWidth replaces Width with the widest row's measured width plus 0.2, a margin split
        ' between both sides of the centred text.
        If autoWidth Then
            Width = GetMaxWidth(lLines, d, TextHeight) + 0.2
        End If

        For i = 0 To lLines.Count - 1
            Dim linept = p0.Polar(Angle_rad + System.Math.PI / 2, i * lh)
            Dim style = "Legend"
            Dim alignment = VdConstHorJust.VdTextHorCenter
            ' The last row, the title, uses the bold style.
            If i = lLines.Count - 1 Then
                style = "LegendBold"

            End If
            ' Text anchors are moved half the width across, and horizontal centring puts each
            ' row's middle there.
            linept = linept.Polar(Angle_rad, Width / 2)
            Dim text As vdText = vdUtil.Figures.GetVDText(d, lLines(i), TextHeight, linept, Nothing, alignment, VdConstVerJust.VdTextVerBottom, Angle_rad, style)

            ' The added text is coloured BorderColor; an omitted BorderColor is Color.Empty and is
            ' passed on as such.
            res.Add(vdUtil.Figures.GetVDText(d, lLines(i), TextHeight, linept, BorderColor, alignment, VdConstVerJust.VdTextVerBottom, Angle_rad, style))
        Next

        Dim p1 = p0.Polar(Angle_rad, Width)
        Dim p2 = p1.Polar(Angle_rad + System.Math.PI / 2, TotalHeight)
        Dim p3 = p0.Polar(Angle_rad + System.Math.PI / 2, TotalHeight)
        Dim p = New Polyline({p0, p1, p2, p3})
        p.IsClosed = True
        Dim pl = p.ToVdPolyline(d, BorderColor)
        ' Corners are rounded with radius 0.05 in drawing units, whatever TextHeight is.
        pl.FilletRadius(0.05)
        res.Add(pl)

        ' Separators sit at each row boundary between the bottom and top edges: three lines give j
        ' from 1 to 3, at 0.17, 0.34 and 0.51 in the example.
        For j = 1 To NoOfLines - 1
            Dim lp1 = p0.Polar(Angle_rad + System.Math.PI / 2, lh * j)
            Dim lp2 = lp1.Polar(Angle_rad, Width)
            Dim l1 As New Line(lp1, lp2)
            Dim llin = l1.ToVdline(d)
            res.Add(l1.ToVdline(d, BorderColor))
        Next

        Return res
    End Function

    ''' <summary>
    ''' Width of the widest string when measured in its style: the last string, the title, is
    ''' measured bold and the rest plain. The strings become dictionary keys, so two identical
    ''' strings make ToDictionary throw; the title row keeps the list from being empty for Max.
    ''' </summary>
    Private Shared Function GetMaxWidth(texts As List(Of String), document As vdDocument, textHeight As Double) As Double
        Dim dic = texts.ToDictionary(Function(t) t, Function(t) IIf(texts.IndexOf(t) = texts.Count - 1, "LegendBold", "Legend").ToString)
        Return dic.Keys.Max(Function(t) GetTextWidth(t, document, textHeight, dic(t)))
    End Function

    ''' <summary>
    ''' Measures text width by building a left-aligned, unrotated text at the origin and reading its
    ''' bounding box width; the text is used only for measuring.
    ''' </summary>
    Private Shared Function GetTextWidth(text As String, document As vdDocument, textHeight As Double, textStyle As String) As Double
        Dim t As VectorDraw.Professional.vdFigures.vdText = vdUtil.Figures.GetVDText(document, text, textHeight, Point.Zero, Nothing, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBottom, 0, textStyle)
        Return t.BoundingBox.Width
    End Function

    ''' <summary>
    ''' Preview of a legend's outline only: a black rectangle Width across and NrOfLines rows of 1.7
    ''' times TextHeight high, turned by Angle, with no text or separators. Unlike GetLegendFigures,
    ''' NrOfLines is the full row count, with no title row added.
    ''' </summary>
    Public Shared Function GetLegendPreview(d As vdDocument, InsertionPoint As Point, NrOfLines As Integer, TextHeight As Double, Width As Double, Optional Angle As Double = 0) As List(Of vdFigure)
        Dim res = New List(Of vdFigure)
        Dim lh = TextHeight * 1.7
        Dim TotalHeight = NrOfLines * lh

        Dim p As New Polyline(New Point() {InsertionPoint})
        Dim p1 = InsertionPoint.Polar(Angle, Width)
        p.Vertexes.Add(New Vertex(p1))
        Dim p2 = p1.Polar(Angle + System.Math.PI / 2, TotalHeight)
        p.Vertexes.Add(New Vertex(p2))
        Dim p4 = InsertionPoint.Polar(Angle + System.Math.PI / 2, TotalHeight)
        p.Vertexes.Add(New Vertex(p4))
        p.IsClosed = True
        Dim pl = p.ToVdPolyline(d, System.Drawing.Color.Black)
        res.Add(pl)

        Return res
    End Function

    ''' <summary>
    ''' Builds a white, white-filled rectangle over the bounding box of SnapPoints and puts it on
    ''' PaperLayer. Its first four vertices are lowered by 0.001 so it lies just below figures drawn
    ''' at the same height.
    ''' </summary>
    Private Shared Function GetPaper(Document As vdDocument, SnapPoints As List(Of Point), PaperLayer As vdLayer) As vdPolyline
        Dim box As New Box
        For Each p As Point In SnapPoints
            box.ExpandToInclude(p)
        Next
        Dim pd = box.ToPolyline.ToVdPolyline(Document, System.Drawing.Color.White, , Polyline.ClosedFlagArgument.Closed, System.Drawing.Color.White)
        For i As Integer = 0 To 3
            pd.VertexList(i).z -= 0.001
        Next
        pd.Layer = PaperLayer
        Return pd
    End Function

    ''' <summary>
    ''' Switches a figure's pen colour to ByLayer and, for arcs, circles and polylines that have
    ''' hatch properties, their fill colour too; other figures only get the pen change, and
    ''' primaries that aren't figures are left alone.
    ''' </summary>
    Private Shared Sub SetColorByLayer(p As vdPrimary)
        If TypeOf (p) Is vdFigure Then
            Dim f As vdFigure = DirectCast(p, vdFigure)
            f.PenColor.ByLayer = True
            If TypeOf (p) Is vdArc Then
                Dim a As vdArc = DirectCast(p, vdArc)
                If a.HatchProperties IsNot Nothing Then
                    a.HatchProperties.FillColor.ByLayer = True
                End If
            ElseIf TypeOf (p) Is vdCircle Then
                Dim c As vdCircle = DirectCast(p, vdCircle)
                If c.HatchProperties IsNot Nothing Then
                    c.HatchProperties.FillColor.ByLayer = True
                End If
            ElseIf TypeOf (p) Is vdPolyline Then
                Dim pl As vdPolyline = DirectCast(p, vdPolyline)
                If pl.HatchProperties IsNot Nothing Then
                    pl.HatchProperties.FillColor.ByLayer = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Cap styles for the extrusion builders. Only six numbers exist: No 0, Faces 1,
    ''' HatchedPolylines 2, EmptyPolylines 3, AlphaKapakia 4 and ShadedLines_BlackFill 5; every
    ''' other member is an alias of one of these, so code can't tell an alias from its base member.
    ''' </summary>
    Public Enum KapakiaStyles
        ''' <summary>
        ''' 0: no branch of GetExtruded3DPolyline handles it, so only side faces are made.
        ''' </summary>
        No
        ''' <summary>
        ''' 1: caps as 3D faces, the default in most builders here.
        ''' </summary>
        Faces
        ''' <summary>
        ''' 2: caps as outlines filled white.
        ''' </summary>
        HatchedPolylines
        ''' <summary>
        ''' 3: caps as bare outlines with no fill.
        ''' </summary>
        EmptyPolylines
        ''' <summary>Other names: sloping caps are drawn as faces, both kinds as hatched polylines.</summary>
        Sloping = Faces
        Both = HatchedPolylines
        ''' <summary>
        ''' Other names the products' sketches use. Caps drawn as outlines only: WireModel and the
        ''' wire-frame render; as faces: shadowed, line-less, spherical, plain, model and insulated
        ''' caps; as hatched polylines: the drawing styles.
        ''' </summary>
        WireModel = EmptyPolylines
        RenderedWireFrame = EmptyPolylines
        ThrowShadows = Faces
        NoLines = Faces
        Sphere = Faces
        Model = Faces
        Normal = Faces
        PlainRender = Faces
        SimpleRender = Faces
        NoInsulation = Faces
        FlatInsulation = Faces
        ConceptualInsulation = Faces
        InsulationWithCladding = Faces
        Style3 = HatchedPolylines
        Drawing = HatchedPolylines
        ''' <summary>
        ''' More names the heating products use: shaded, surface, detailed-flat, multicolour and
        ''' sloping-blade caps are drawn as faces; the wire-frame caps of top and floor as bare
        ''' outlines; the remaining render modes' caps as hatched polylines.
        ''' </summary>
        Top = Faces
        TopAndFloor = EmptyPolylines
        Kapakizm = Faces
        EksenKofteAsma = EmptyPolylines
        OzKanat = HatchedPolylines
        DetailedFlat = Faces
        MultiColor = Faces
        upslope_and_downslope = Faces
        ''' <summary>
        ''' Caps drawn as faces in their colours made half transparent (alpha 128), so that what lies
        ''' inside the body shows through them.
        ''' </summary>
        AlphaKapakia = 4
        ''' <summary>Caps drawn as hatched polylines filled black instead of white.</summary>
        ShadedLines_BlackFill = 5
        ''' <summary>
        ''' Names the electrical products use: no caps; caps (καπάκια) and the rendered and shaded
        ''' modes' caps drawn as faces; the wire-frame mode's caps as bare outlines.
        ''' </summary>
        None = No
        Kapakia = Faces
        Kappakia = Faces
        Rendered = Faces
        Shaded = Faces
        Wireframe = EmptyPolylines
    End Enum

    ''' <summary>
    ''' Truncated cone as side faces only: two regular polygons made with the same resolution, radii
    ''' diameter1/2 at z 0 and diameter2/2 at height, joined vertex to vertex with corners bottom i,
    ''' top i, top i+1, bottom i+1. m is applied to every face with no Nothing check, so the caller
    ''' must pass one.
    ''' </summary>
    Public Shared Function GetTruncatedConeFigures(doc As vdDocument, diameter1 As Double, diameter2 As Double, height As Double, Color As System.Drawing.Color, resolution As Integer, m As Matrix) As List(Of vdFigure)
        Dim res As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim p_NGon1 As Polyline = Polyline.GetNGon(Point.Zero, resolution, diameter1 / 2)
        Dim p_NGon2 As Polyline = Polyline.GetNGon(Point.Zero, resolution, diameter2 / 2)
        ' Setting Z on the polyline lifts the second ring to height; both rings come from the same
        ' resolution, so index i pairs up on each.
        p_NGon2.Z = height
        For i = 0 To p_NGon1.Vertexes.Count - 1
            Dim face As New vd3DFace()
            face.SetUnRegisterDocument(doc)
            face.setDocumentDefaults()

            Dim index = i + 1
            If index = p_NGon1.Vertexes.Count Then index = 0
            face.VertexList(0) = DirectCast(p_NGon1.Vertexes(i), Point).TogPoint
            face.VertexList(1) = DirectCast(p_NGon2.Vertexes(i), Point).TogPoint
            face.VertexList(2) = DirectCast(p_NGon2.Vertexes(index), Point).TogPoint
            face.VertexList(3) = DirectCast(p_NGon1.Vertexes(index), Point).TogPoint
            face.PenColor.SystemColor = Color
            res.Add(face)
        Next
        res.ForEach(Sub(f) f.Transformby(m))
        Return res
    End Function

    ''' <summary>
    ''' Joins two rings with closed four-corner polylines, one per vertex of p1, using vertices i
    ''' and i+1 of each ring and wrapping at the end. It returns an empty list when p1 has fewer
    ''' vertices than p2, and reads p2 by p1's indices otherwise, so in practice the two counts must
    ''' match.
    ''' </summary>
    Public Shared Function GetFacesFromConnectingPolylines(p1 As Polyline, p2 As Polyline) As List(Of Polyline)
        Dim res = New List(Of Polyline)
        If p1.Vertexes.Count < p2.Vertexes.Count Then Return res
        For i = 0 To p1.Vertexes.Count - 1
            Dim index2 As Integer = i + 1
            If index2 = p1.Vertexes.Count Then index2 = 0
            ' The quad runs p1[i], p2[i], p2[i+1], p1[i+1], so neighbouring quads share an edge.
            Dim pline As New Polyline({p1.Vertexes(i), p2.Vertexes(i), p2.Vertexes(index2), p1.Vertexes(index2)})
            pline.IsClosed = True
            res.Add(pline)
        Next
        Return res
    End Function

    ''' <summary>
    ''' Cylinder around a Line: a polygon disk of radius radius at each end, perpendicular to the
    ''' line, joined by side faces in Color. addBottom and addTop add triangulated caps from the
    ''' FromPoint and ToPoint disks.
    ''' </summary>
    Public Shared Function GetCylinder(doc As vdDocument, line As Line, radius As Double, curveResolution As Integer, Color As System.Drawing.Color, Optional addBottom As Boolean = False, Optional addTop As Boolean = False) As List(Of vdFigure)
        Dim Disk1 = GetDisk(line, radius, curveResolution, line.FromPoint)
        Dim Disk2 = GetDisk(line, radius, curveResolution, line.ToPoint)
        Dim res = GetFacesFromConnectingPolylines(doc, Disk1, Disk2, Color)
        If addBottom Then
            res.AddRange(Disk1.Triangulate.Select(Function(t) t.To3DFace(doc, 0, Color)))
        End If
        If addTop Then
            res.AddRange(Disk2.Triangulate.Select(Function(t) t.To3DFace(doc, 0, Color)))
        End If
        Return res
    End Function

    ''' <summary>
    ''' Cone or frustum around a Line: as GetCylinder but with bottomRadius at FromPoint and
    ''' topRadius at ToPoint; both disks use curveResolution, so their vertices pair up by index.
    ''' </summary>
    Public Shared Function GetCone(doc As vdDocument, line As Line, bottomRadius As Double, topRadius As Double, curveResolution As Integer, color As System.Drawing.Color, Optional addBottom As Boolean = False, Optional addTop As Boolean = False) As List(Of vdFigure)
        Dim bottom = GetDisk(line, bottomRadius, curveResolution, line.FromPoint)
        Dim top = GetDisk(line, topRadius, curveResolution, line.ToPoint)
        Dim res = GetFacesFromConnectingPolylines(doc, bottom, top, color)
        If addBottom Then
            res.AddRange(bottom.Triangulate.Select(Function(t) t.To3DFace(doc, 0, color)))
        End If
        If addTop Then
            res.AddRange(top.Triangulate.Select(Function(t) t.To3DFace(doc, 0, color)))
        End If
        Return res
    End Function


    ''' <summary>
    ''' Regular polygon of radius radius built flat at the origin, then tilted about Y by a quarter
    ''' turn minus the line's InclinationAngle, turned about Z by its AzimuthAngle and moved to
    ''' center. With an InclinationAngle of π/2 the tilt is zero and the disk stays flat; with 0 it
    ''' turns a full quarter turn. The matrix is applied to the converted vdPolyline, from which the
    ''' result is rebuilt.
    ''' </summary>
    Public Shared Function GetDisk(line As Line, radius As Double, curveResolution As Integer, center As Point) As Polyline
        Dim disk = Polyline.GetNGon(Point.Zero, curveResolution, radius)

        Dim mat As New Matrix()
        mat.RotateYMatrix(System.Math.PI / 2 - line.InclinationAngle)
        mat.RotateZMatrix(line.AzimuthAngle) 'rotate about Z axis by the angle between XAxis & line
        mat.TranslateMatrix(center.TogPoint)
        Dim vdp As vdPolyline = disk.ToVdPolyline()
        vdp.Transformby(mat)

        Return New Polyline(vdp)
    End Function

    ''' <summary>
    ''' Half disk at or above its centre's level: keeps the disk points whose Z is at least the Z of
    ''' moveToPoint, or of the line's FromPoint when none is given. Points exactly at that level are
    ''' kept, so both ends of the cut can appear.
    ''' </summary>
    Public Shared Function GetUpperDisk(vector As Line, radius As Double, curveResolution As Integer, Optional moveToPoint As Point = Nothing) As Polyline
        Dim actualMoveToPoint = If(moveToPoint Is Nothing, vector.FromPoint.Z, moveToPoint.Z)
        Return GetHalfDisk(vector, radius, curveResolution, Function(p) p.Z >= actualMoveToPoint, moveToPoint)
    End Function
    ''' <summary>
    ''' Lower half: builds the upper half and rotates it a half turn about the line through its
    ''' FromPoint; the steps shift FromPoint to the origin, rotate about the line's direction and
    ''' shift back.
    ''' </summary>
    Public Shared Function GetLowerDisk(vector As Line, radius As Double, curveResolution As Integer, Optional moveToPoint As Point = Nothing) As Polyline
        Dim disk = GetUpperDisk(vector, radius, curveResolution, moveToPoint)
        Dim mat As New Matrix()
        mat.TranslateMatrix(-1 * vector.FromPoint.TogPoint)
        mat.RotateAboutAxis(vector.ToVdVector, System.Math.PI)
        mat.TranslateMatrix(vector.FromPoint.TogPoint)
        disk.TransformBy(mat)
        Return disk
    End Function

    ''' <summary>
    ''' Builds the full disk at moveToPoint, or at the line's FromPoint, and keeps the points the
    ''' predicate accepts in their order, returning them as a polyline built with False as its flag.
    ''' </summary>
    Public Shared Function GetHalfDisk(vector As Line, radius As Double, curveResolution As Integer, keepPointsCondition As Func(Of Point, Boolean), Optional moveToPoint As Point = Nothing) As Polyline
        Dim actualMoveToPoint = If(moveToPoint Is Nothing, vector.FromPoint, moveToPoint)
        Dim disk = GetDisk(vector, radius, curveResolution, actualMoveToPoint)
        Dim points = disk.Points.Where(keepPointsCondition)
        Return New Polyline(points, False)
    End Function

    ''' <summary>
    ''' vd3DFace version of the two-ring join: same corner order, wrap and count rule as the
    ''' Polyline overload, each face in Color.
    ''' </summary>
    Public Shared Function GetFacesFromConnectingPolylines(doc As vdDocument, p1 As Polyline, p2 As Polyline, Color As System.Drawing.Color) As List(Of vdFigure)
        Dim res = New List(Of vdFigure)
        If p1.Vertexes.Count < p2.Vertexes.Count Then Return res
        For i = 0 To p1.Vertexes.Count - 1
            Dim face As New vd3DFace()
            face.SetUnRegisterDocument(doc)
            face.setDocumentDefaults()
            Dim index2 As Integer = i + 1
            If index2 = p1.Vertexes.Count Then index2 = 0
            face.VertexList(0) = DirectCast(p1.Vertexes(i), Point).TogPoint
            face.VertexList(1) = DirectCast(p2.Vertexes(i), Point).TogPoint
            face.VertexList(2) = DirectCast(p2.Vertexes(index2), Point).TogPoint
            face.VertexList(3) = DirectCast(p1.Vertexes(index2), Point).TogPoint
            face.PenColor.SystemColor = Color
            res.Add(face)
        Next
        Return res
    End Function

    ''' <summary>
    ''' Chains a sequence of rings: each consecutive pair is joined by the two-ring overload and its
    ''' quads appended in order; fewer than two rings give an empty list.
    ''' </summary>
    Public Shared Function GetFacesFromConnectingPolylines(polylines As IEnumerable(Of Polyline)) As List(Of Polyline)
        Dim faces As New List(Of Polyline)
        For i As Integer = 0 To polylines.Count - 2
            Dim pitem As Polyline = polylines(i)
            Dim pNext As Polyline = polylines(i + 1)
            Dim segmentLines = GetFacesFromConnectingPolylines(pitem, pNext)
            faces.AddRange(segmentLines)
        Next
        Return faces
    End Function

    ''' <summary>
    ''' Face version of the chain; each pair's faces follow the previous pair's, and each pair keeps
    ''' the two-ring count rule.
    ''' </summary>
    Public Shared Function GetFacesFromConnectingPolylines(doc As vdDocument, polylines As IEnumerable(Of Polyline), Color As System.Drawing.Color) As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        For i As Integer = 0 To polylines.Count - 2

            Dim pitem As Polyline = polylines(i)
            Dim pNext As Polyline = polylines(i + 1)
            Dim fromToFaces = GetFacesFromConnectingPolylines(doc, pitem, pNext, Color)
            res.AddRange(fromToFaces)
        Next
        Return res
    End Function


    ''' <summary>
    ''' Three rings, two bands: pLine1 to pLine2 and pLine2 to pLine3, with both faces for index i
    ''' added together, so faces of the two bands alternate in the list. Caps go on pLine2 and
    ''' pLine3, not on pLine1. Only the Faces, EmptyPolylines and HatchedPolylines numbers get caps;
    ''' other styles return sides only. The count check compares pLine1 with pLine2 only.
    ''' </summary>
    Public Shared Function GetFacesFromConnectingPolylines(doc As vdDocument, pLine1 As Polyline, pLine2 As Polyline, pLine3 As Polyline, pColor As System.Drawing.Color, Optional KapakiaStyle As KapakiaStyles = KapakiaStyles.Faces) As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        If pLine1.Vertexes.Count < pLine2.Vertexes.Count Then Return res
        For i = 0 To pLine1.Vertexes.Count - 1
            Dim face As New vd3DFace()
            face.SetUnRegisterDocument(doc)
            face.setDocumentDefaults()
            Dim index2 As Integer = i + 1
            If index2 = pLine1.Vertexes.Count Then index2 = 0
            face.VertexList(0) = DirectCast(pLine1.Vertexes(i), Point).TogPoint
            face.VertexList(1) = DirectCast(pLine2.Vertexes(i), Point).TogPoint
            face.VertexList(2) = DirectCast(pLine2.Vertexes(index2), Point).TogPoint
            face.VertexList(3) = DirectCast(pLine1.Vertexes(index2), Point).TogPoint
            face.PenColor.SystemColor = pColor
            res.Add(face)

            Dim face2 As New vd3DFace()
            face2.SetUnRegisterDocument(doc)
            face2.setDocumentDefaults()

            face2.VertexList(0) = DirectCast(pLine2.Vertexes(i), Point).TogPoint
            face2.VertexList(1) = DirectCast(pLine3.Vertexes(i), Point).TogPoint
            face2.VertexList(2) = DirectCast(pLine3.Vertexes(index2), Point).TogPoint
            face2.VertexList(3) = DirectCast(pLine2.Vertexes(index2), Point).TogPoint
            face2.PenColor.SystemColor = pColor
            res.Add(face2)
        Next
        Select Case KapakiaStyle
            Case KapakiaStyles.EmptyPolylines
                res.Add(pLine2.ToVdPolyline(doc, pColor))
                res.Add(pLine3.ToVdPolyline(doc, pColor))
                Exit Select
            Case KapakiaStyles.Faces
                ' The single-face test reads pLine1's count while the caps are made from pLine2
                ' and pLine3, so all three rings are expected to have the same count.
                If pLine1.Vertexes.Count = 4 Then
                    res.Add(pLine2.To3DFace(doc, pColor, 0))
                    res.Add(pLine3.To3DFace(doc, pColor, 0))
                Else
                    Dim triangles = Triangle.Triangulate(pLine3)
                    For Each t As Triangle In triangles
                        res.Add(t.To3DFace(doc, 0, pColor))
                    Next
                    triangles = Triangle.Triangulate(pLine2)
                    For Each t As Triangle In triangles
                        res.Add(t.To3DFace(doc, 0, pColor))
                    Next
                End If
                Exit Select
            Case KapakiaStyles.HatchedPolylines
                Dim plIn As VectorDraw.Professional.vdFigures.vdPolyline = pLine3.ToVdPolyline(doc, pColor, , , System.Drawing.Color.White)
                Dim plOut As VectorDraw.Professional.vdFigures.vdPolyline = pLine2.ToVdPolyline(doc, pColor, , , System.Drawing.Color.White)
                res.Add(plIn)
                res.Add(plOut)
                Exit Select
        End Select
        Return res
    End Function

    ''' <summary>
    ''' Stacks NoOfGrilles rectangles L wide and H tall, each H + d above the last, as faces in
    ''' pColor, then applies m to all. With NoOfGrilles 3, H 0.1 and d 0.05 the rectangles start at
    ''' y 0, 0.15 and 0.30.
    ''' </summary>
    Public Shared Function GetFCUGrilles(doc As vdDocument, NoOfGrilles As Integer, L As Double, H As Double, d As Double, pColor As System.Drawing.Color, m As Matrix) As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        Dim p1 As Point = Point.Zero
        Dim p2 As Point = p1.PolarUp(H + d)
        Dim Colline As New Line(p1, p2)
        Dim rect As New Rectangle(p1, L, H)
        Dim pline = rect.ToPolyline

        For k = 1 To NoOfGrilles
            res.Add(pline.To3DFace(doc, pColor))
            ' The face for the current position is made before the outline is moved by Colline, a
            ' line H + d long going straight up.
            pline.Displace(Colline)
        Next

        For Each f As vdFigure In res
            f.Transformby(m)
        Next
        Return res
    End Function

    ''' <summary>
    ''' Four rings, three bands: each index i adds one face per band, pLine1 to pLine2, pLine2 to
    ''' pLine3 and pLine3 to pLine4. When pLine1 is closed the loop wraps from its last vertex to
    ''' the first; when open it stops one short, so an open five-vertex ring gives 4 faces per band
    ''' and a closed one 5. pLine1's count drives all four rings.
    ''' </summary>
    Public Shared Function GetFacesFromConnectingPolylines(doc As vdDocument, pLine1 As Polyline, pLine2 As Polyline, pLine3 As Polyline, pLine4 As Polyline, pColor As System.Drawing.Color) As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        Dim c As Integer
        If pLine1.IsClosed Then
            c = pLine1.Vertexes.Count - 1
        Else
            c = pLine1.Vertexes.Count - 2
        End If
        For i = 0 To c
            Dim face As New vd3DFace()
            face.SetUnRegisterDocument(doc)
            face.setDocumentDefaults()
            Dim index2 As Integer = i + 1
            If index2 = pLine1.Vertexes.Count Then index2 = 0
            face.VertexList(0) = DirectCast(pLine1.Vertexes(i), Point).TogPoint
            face.VertexList(1) = DirectCast(pLine2.Vertexes(i), Point).TogPoint
            face.VertexList(2) = DirectCast(pLine2.Vertexes(index2), Point).TogPoint
            face.VertexList(3) = DirectCast(pLine1.Vertexes(index2), Point).TogPoint
            face.PenColor.SystemColor = pColor
            res.Add(face)

            face = New vd3DFace()
            face.SetUnRegisterDocument(doc)
            face.setDocumentDefaults()
            face.VertexList(0) = DirectCast(pLine2.Vertexes(i), Point).TogPoint
            face.VertexList(1) = DirectCast(pLine3.Vertexes(i), Point).TogPoint
            face.VertexList(2) = DirectCast(pLine3.Vertexes(index2), Point).TogPoint
            face.VertexList(3) = DirectCast(pLine2.Vertexes(index2), Point).TogPoint
            face.PenColor.SystemColor = pColor
            res.Add(face)

            face = New vd3DFace()
            face.SetUnRegisterDocument(doc)
            face.setDocumentDefaults()
            face.VertexList(0) = DirectCast(pLine3.Vertexes(i), Point).TogPoint
            face.VertexList(1) = DirectCast(pLine4.Vertexes(i), Point).TogPoint
            face.VertexList(2) = DirectCast(pLine4.Vertexes(index2), Point).TogPoint
            face.VertexList(3) = DirectCast(pLine3.Vertexes(index2), Point).TogPoint
            face.PenColor.SystemColor = pColor
            res.Add(face)
        Next

        Return res
    End Function

    ''' <summary>
    ''' Warning sign: a red triangle filled light yellow with a red exclamation mark, both carrying
    ''' tooltip. side is size times sin(π/3), about 0.069 for size 0.08. The apex is side/2 above
    ''' center and the base corners side/2 below it and side/2 to either side, so the triangle is
    ''' side wide and side tall. The mark is 0.7 of side high, centred 0.1 of side below center.
    ''' </summary>
    Public Shared Function GetExclamationFigures(doc As vdDocument, center As Point, Optional size As Double = 0.08, Optional tooltip As String = "", Optional lineweight As VdConstLineWeight = VdConstLineWeight.LW_0) As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        Dim side As Double = size * System.Math.Sin(System.Math.PI / 3)
        Dim top As Point = center.Polar(System.Math.PI / 2, side / 2)
        Dim base1 As Point = center.Polar(-System.Math.PI / 2, side / 2).Polar(System.Math.PI, side / 2)
        Dim base2 As Point = center.Polar(-System.Math.PI / 2, side / 2).Polar(0, side / 2)
        Dim p As New Polyline(True, {top, base1, base2})
        Dim pl As VectorDraw.Professional.vdFigures.vdPolyline = p.ToVdPolyline(doc, System.Drawing.Color.Red, lineweight, PolyFence:=True, HatchFillColor:=System.Drawing.Color.LightYellow)
        pl.Label = "090"
        res.Add(pl)
        Dim off As Double = side * 0.1
        Dim t As New VectorDraw.Professional.vdFigures.vdText(doc, "!", center.Polar(-System.Math.PI / 2, off).TogPoint, side * 0.7, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerCen)
        t.PenColor.SystemColor = System.Drawing.Color.Red
        t.Label = "091"
        res.Add(t)
        res.ForEach(Sub(f) f.ToolTip = tooltip)
        Return res
    End Function


    ''' <summary>
    ''' Line arrow: the shaft from pStart to pEnd and two head lines from pEnd at the shaft angle
    ''' plus and minus 135 degrees, so each slants back at 45 degrees. For headLength 0.1 each head
    ''' line ends about 0.0707 behind pEnd and 0.0707 to one side. An omitted colour is passed on as
    ''' Color.Empty.
    ''' </summary>
    Public Shared Function GetArrowFigures(doc As vdDocument, pStart As Point, pEnd As Point, headLength As Double, Optional color As System.Drawing.Color = Nothing, Optional lineWeight As VdConstLineWeight = VdConstLineWeight.LW_0) As List(Of vdLine)
        Dim l1 As New Line(pStart, pEnd)
        Dim l2 As New Line(pEnd, pEnd.Polar(l1.Angle + System.Math.PI * 3 / 4, headLength))
        Dim l3 As New Line(pEnd, pEnd.Polar(l1.Angle - System.Math.PI * 3 / 4, headLength))
        Dim arr() = {l1, l2, l3}
        Dim res = arr.Select(Function(l) l.ToVdline(doc, color, lineWeight)).ToList()
        Return res
    End Function

    ''' <summary>
    ''' Closed block arrow with its tip at the origin, pointing toward +X, then moved to nose. The
    ''' top half runs from the head's upper corner to the body's top edge and back along it;
    ''' mirroring that across the X axis and reversing it gives the lower half in travel order. For
    ''' headLength 1, headHeight 2, bodyLength 3 and bodyHeight 1 the outline is (0,0), (-1,1),
    ''' (-1,0.5), (-4,0.5), (-4,-0.5), (-1,-0.5), (-1,-1).
    ''' </summary>
    Public Shared Function GetFatArrow(nose As Point, headLength As Double, headHeight As Double, bodyLength As Double, bodyHeight As Double) As Polyline
        Dim topArrowHead As Point = New Point(-headLength, headHeight / 2)
        Dim bottomArrowHead As Point = topArrowHead.PolarDown((headHeight - bodyHeight) / 2)
        Dim bottomBody As Point = bottomArrowHead.PolarLeft(bodyLength)
        Dim topHalf = {topArrowHead, bottomArrowHead, bottomBody}.ToList
        Dim bottomHalf = topHalf.MirrorOnXAxis.Reverse.ToList
        Return New Polyline(Point.List(Point.Zero, topHalf, bottomHalf), True).DisplacedTo(nose)
    End Function

    ''' <summary>
    ''' Box outline plus both diagonals as two lines, all in color and lineWeight.
    ''' </summary>
    Public Shared Function GetBoxWithX(document As vdDocument, box As Box, color As System.Drawing.Color, Optional lineWeight As VdConstLineWeight = VdConstLineWeight.LW_0) As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        res.Add(box.ToPolyline.ToVdPolyline(document, color, lineWeight, PolyFence:=True))
        res.Add(New Line(box.TopLeft, box.BottomRight).ToVdline(document, color, lineWeight))
        res.Add(New Line(box.TopRight, box.BottomLeft).ToVdline(document, color, lineWeight))
        Return res
    End Function

    ''' <summary>
    ''' Strips between line1 and line2 from Polyline.GetGradients, each turned into a face coloured
    ''' by the matching step of GetGradientColors; strip i takes colour i, so GetGradients must
    ''' return no more than nrOfPolylines strips.
    ''' </summary>
    Public Shared Function GetGradientFaces(document As vdDocument, line1 As Line, line2 As Line, nrOfPolylines As Integer, fromColor As System.Drawing.Color, toColor As System.Drawing.Color) As vd3DFace()
        Dim gradients = Polyline.GetGradients(line1, line2, nrOfPolylines)
        Dim gradientsColors = GetGradientColors(fromColor, toColor, nrOfPolylines)
        Return gradients.Select(Function(polyline, i) polyline.To3DFace(document, gradientsColors(i))).ToArray()
    End Function

    ''' <summary>
    ''' Returns stepsCount colours, each channel, alpha included, interpolated on its own by
    ''' Interpolation.Interpolate for step i and rounded by CInt, which sends halves to the even
    ''' neighbour. stepsCount 0 gives an empty array.
    ''' </summary>
    Public Shared Function GetGradientColors(fromColor As System.Drawing.Color, toColor As System.Drawing.Color, stepsCount As Integer) As System.Drawing.Color()
        Return Enumerable.Range(0, stepsCount).Select(Function(i)
                                                          Dim alpha As Double = Interpolation.Interpolate(CDbl(fromColor.A), CDbl(toColor.A), stepsCount, i)
                                                          Dim red As Double = Interpolation.Interpolate(CDbl(fromColor.R), CDbl(toColor.R), stepsCount, i)
                                                          Dim green As Double = Interpolation.Interpolate(CDbl(fromColor.G), CDbl(toColor.G), stepsCount, i)
                                                          Dim blue As Double = Interpolation.Interpolate(CDbl(fromColor.B), CDbl(toColor.B), stepsCount, i)
                                                          Return System.Drawing.Color.FromArgb(CInt(alpha), CInt(red), CInt(green), CInt(blue))
                                                      End Function).ToArray()
    End Function

    ''' <summary>
    ''' Solid horizontal hatch: the outline is the first curve set and each hole is added as its own
    ''' curve set after it. Both the boundary and the hatch get extrusion vector (0,0,1), so the
    ''' hatch lies in the XY plane. Fill and background fill get color and are then flagged ByBlock,
    ''' and the pen gets color too.
    ''' </summary>
    Public Shared Function GetHorizontalPolyhatch(document As vdDocument, color As System.Drawing.Color, polyline As Polyline, Optional holes As IEnumerable(Of Polyline) = Nothing) As VectorDraw.Professional.vdFigures.vdPolyhatch

        Dim p = polyline.ToVdPolyline(document)
        p.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)
        Dim ph As New VectorDraw.Professional.vdFigures.vdPolyhatch(document)
        Dim pcollectionBase As New vdCurves()
        pcollectionBase.AddItem(p)
        ph.PolyCurves.AddItem(pcollectionBase)
        ph.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)
        ph.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
        ph.HatchProperties.FillColor.SystemColor = color
        ph.HatchProperties.FillBkColor.SystemColor = color
        ph.HatchProperties.FillColor.ByBlock = True
        ph.HatchProperties.FillBkColor.ByBlock = True

        If holes IsNot Nothing Then
            For Each hole In holes
                Dim whole = New vdCurves()
                Dim vhole As vdPolyline = hole.ToVdPolyline(document)
                whole.AddItem(vhole)
                ph.PolyCurves.AddItem(whole)
            Next
        End If
        ph.PenColor.SystemColor = color
        Return ph
    End Function
    ''' <summary>
    ''' Adds a centred text 0.05 high with name at point, turned by angle given in degrees, to
    ''' myFigures and labels it. The list is only added to, never replaced, so ByRef changes nothing
    ''' for the caller; the label is set after adding, on the same object the list holds.
    ''' </summary>
    Public Shared Sub AddVDTextWithObjectName(document As vdDocument, name As String, point As Point, angle As Double, ByRef myFigures As List(Of VectorDraw.Professional.vdPrimaries.vdFigure))
        Dim alignement As VdConstHorJust = VdConstHorJust.VdTextHorCenter
        Dim vlignement As VdConstVerJust = VdConstVerJust.VdTextVerCen
        Dim textHeight As Double = 0.05
        ' Keeps the text readable: angles over 90 degrees are turned back by 180, so 135 becomes
        ' -45 and 270 becomes 90; angles of 90 or less are kept.
        Dim fixedAngle As Double = If(angle > 90, angle - 180, angle)
        Dim angleRads As Double = Geometry.Angle.DToR(fixedAngle, False)
        Dim t = vdUtil.Figures.GetVDText(document, name, textHeight, point, Nothing, alignement, vlignement, angleRads, "")
        myFigures.Add(t)
        t.Label = "013"
    End Sub


    ''' <summary>
    ''' Outdoor unit with fans on its front: the plan outline from GetFilletedPolylineOutDoorUnit is
    ''' extruded by H1, and one or two fan discs are stood upright just in front of the recessed
    ''' front face. The render mode picks the caps: none for wire frame, hatched outlines for hidden
    ''' lines, faces otherwise.
    ''' </summary>
    Public Shared Function GetOutDoorUnitWithFrontSideFans3DFigures(Document As vdDocument, H1 As Double, W1 As Double, D1 As Double, NoOfFans As Integer, pColor As System.Drawing.Color, RenderMode As ViewTypes3D) As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        Dim p0 As Point = Point.Zero
        Dim ControlBaseFace As New Polyline
        Dim ControlBaseFace2 As New Polyline
        Dim pline1 As Polyline = GetFilletedPolylineOutDoorUnit(Constants.FanLocationSide.FrontSide, p0, H1, W1, D1, ControlBaseFace, ControlBaseFace2)
        ' Vertices 4 and 5 are the ends of the recessed front edge of the FrontSide outline; they
        ' are read before EnsureAntiClockwise runs on the outline.
        Dim pControlBase As Point = pline1.Vertexes(4)
        Dim pControlBaseLeft As Point = pline1.Vertexes(5)

        Dim kp As KapakiaStyles = KapakiaStyles.Faces
        Select Case RenderMode
            Case ViewTypes3D.Wireframe
                kp = KapakiaStyles.No
                Exit Select
            Case ViewTypes3D.Hide
                kp = KapakiaStyles.HatchedPolylines
                Exit Select
        End Select
        pline1.EnsureAntiClockwise()
        res.AddRange(GetExtruded3DPolyline(Document, pline1, H1, pColor, kp))

        ' 0.5 is passed to GetFanCircle3DFigures as the fan's diameter and also serves as the
        ' margin in the two-fan heights.
        Dim DistanceFromWall As Double = 0.5
        If NoOfFans = 1 Then
            Dim m1 As New Matrix()
            ' A quarter turn about X stands the flat fan disc upright before it is moved to the
            ' front face.
            m1.RotateXMatrix(-System.Math.PI / 2)
            m1.RotateZMatrix(0)
            ' The fan centre is the front edge's middle, 0.001 further in -Y so the disc stays off
            ' the face, at half of H1. With W1 1 and D1 0.4 the edge runs from (0.3,-0.2) to
            ' (-0.5,-0.2), middle (-0.1,-0.2).
            Dim CenterPoint As Point = New Line(pControlBase, pControlBaseLeft).MidPoint
            CenterPoint = CenterPoint.Polar(-System.Math.PI / 2, 0.001)
            CenterPoint.Z += H1 / 2
            m1.TranslateMatrix(CenterPoint.TogPoint)
            res.AddRange(GetFanCircle3DFigures(Document, DistanceFromWall, RenderMode, m1))
        Else
            'First Fan at 1/4 of H1
            Dim DH As Double = (H1 - 2 * DistanceFromWall) / 4
            ' DH splits H1 less twice the margin into quarters, and the fans sit at DH + 0.25 and
            ' 3 DH + 0.75; for H1 1.8, DH is 0.2 and the fans are at heights 0.45 and 1.35.
            Dim CenterPoint As Point = New Line(pControlBase, pControlBaseLeft).MidPoint
            CenterPoint = CenterPoint.Polar(-System.Math.PI / 2, 0.001)
            CenterPoint.Z += DH + DistanceFromWall / 2
            Dim m1 As New Matrix()
            m1.RotateXMatrix(-System.Math.PI / 2)
            m1.RotateZMatrix(0)
            m1.TranslateMatrix(CenterPoint.TogPoint)
            res.AddRange(GetFanCircle3DFigures(Document, DistanceFromWall, RenderMode, m1))

            Dim CenterPoint2 As Point = New Line(pControlBase, pControlBaseLeft).MidPoint
            CenterPoint2 = CenterPoint2.Polar(-System.Math.PI / 2, 0.001)
            CenterPoint2.Z += 3 * DH + 3 * DistanceFromWall / 2
            Dim m2 As New Matrix()
            m2.RotateXMatrix(-System.Math.PI / 2)
            m2.RotateZMatrix(0)
            m2.TranslateMatrix(CenterPoint2.TogPoint)
            res.AddRange(GetFanCircle3DFigures(Document, DistanceFromWall, RenderMode, m2))
        End If
        Return res
    End Function

    ''' <summary>
    ''' Fan disc in the local XY plane centred on the origin, shaped by render mode: a gray circle
    ''' for wire-frame and hidden-line modes, faces of a 20-sided polygon in one fixed RGB colour
    ''' for rendered mode, and nothing for any other mode. mat, when given, places every figure.
    ''' </summary>
    Public Shared Function GetFanCircle3DFigures(Document As vdDocument, Diameter As Double, RenderMode As ViewTypes3D, Optional mat As Matrix = Nothing) As List(Of vdFigure)
        Dim FanChilos As New List(Of vdFigure)
        Select Case RenderMode
            Case ViewTypes3D.Wireframe
                Dim MyFanCircle As New vdCircle(Document, New gPoint(0, 0), Diameter / 2)
                MyFanCircle.PenColor.SystemColor = System.Drawing.Color.Gray
                FanChilos.Add(MyFanCircle)
                Exit Select
            Case ViewTypes3D.Render
                Dim MyPln As Polyline = Polyline.GetNGon(New Point(0, 0, 0, -1, -1), 20, Diameter / 2)
                FanChilos.AddRange(MyPln.To3DFaces(Document, System.Drawing.Color.FromArgb(186, 180, 154)))
                Exit Select
            Case ViewTypes3D.Hide
                Dim MyFanCircle As New vdCircle(Document, New gPoint(0, 0), Diameter / 2)
                MyFanCircle.PenColor.SystemColor = System.Drawing.Color.Gray
                FanChilos.Add(MyFanCircle)
                Exit Select
        End Select
        If mat IsNot Nothing Then
            For Each f As vdFigure In FanChilos
                f.Transformby(mat)
            Next
        End If
        Return FanChilos
    End Function

    ''' <summary>
    ''' Plan outline of an outdoor unit, chosen by FanLocation, with thin face outlines returned
    ''' through the ByRef arguments. FrontSide: a W1 by D1 rectangle centred on p0 with a notch 0.2
    ''' W1 wide and 0.1 D1 deep cut from its front-right corner; ControlBaseFace gets the notch's
    ''' four corners shifted 0.001 in -Y, and ControlBaseFace2 is left as passed. TopSide: a
    ''' rectangle with its four corners cut at 45 degrees. Any other location returns an empty
    ''' polyline.
    ''' </summary>
    Public Shared Function GetFilletedPolylineOutDoorUnit(FanLocation As Constants.FanLocationSide, p0 As Point, H1 As Double, W1 As Double, D1 As Double, ByRef ControlBaseFace As Polyline, ByRef ControlBaseFace2 As Polyline) As Polyline
        Dim pline1 As New Polyline
        Select Case FanLocation
            Case Constants.FanLocationSide.FrontSide
                ' With p0 at the origin, W1 1 and D1 0.4 the corners are (-0.5,0.2), (0.5,0.2),
                ' (0.5,-0.16), (0.3,-0.16), (0.3,-0.2) and (-0.5,-0.2).
                Dim p1 As Point = p0.PolarUp(D1 / 2).PolarLeft(W1 / 2)
                Dim p2th As Point = p1.PolarRight(W1)
                Dim p3th As Point = p2th.PolarDown(0.9 * D1)
                Dim p4th As Point = p3th.PolarLeft(0.2 * W1)
                Dim p5th As Point = p4th.PolarDown(0.1 * D1)
                Dim p6 As Point = p5th.PolarLeft(0.8 * W1)
                pline1 = New Polyline(True, {p1, p2th, p3th, p4th, p5th, p6})

                ControlBaseFace = New Polyline
                For Each pi As VelmeMex.Geometry.Point In New List(Of Point) From {p3th, p4th, p5th, p6}
                    Dim pc As Point = pi.Polar(-System.Math.PI / 2, 0.001)
                    ControlBaseFace.Vertexes.Add(New Vertex(pc))
                Next
                Exit Select
            Case Constants.FanLocationSide.TopSide
                ' Corners are cut by R 0.1: moving R/0.707 at 45 degrees shifts a point about R in
                ' both X and Y. With p0 at the origin, W1 1 and D1 0.6 the outline is (-0.5,0.2),
                ' (-0.4,0.3), (0.4,0.3), (0.5,0.2), (0.5,-0.2), (0.4,-0.3), (-0.4,-0.3),
                ' (-0.5,-0.2).
                Dim R As Double = 0.1
                Dim pcc As Point = p0.Polar(System.Math.PI, W1 / 2)
                Dim pcb As Point = pcc.Polar(-System.Math.PI / 2, D1 / 2 - R)
                pcc = pcc.Polar(System.Math.PI / 2, D1 / 2 - R)
                Dim p2 As Point = pcc.PolarRight(W1)
                Dim p3 As Point = pcb.PolarRight(W1)
                Dim p4 As Point = pcc.Polar(System.Math.PI / 4, R / 0.707)
                Dim p7 As Point = p2.Polar(3 * System.Math.PI / 4, R / 0.707)
                Dim p6 As Point = p3.Polar(-3 * System.Math.PI / 4, R / 0.707)
                Dim p5 As Point = pcb.Polar(-System.Math.PI / 4, R / 0.707)
                pline1 = New Polyline(True, New Point() {pcc, p4, p7, p2, p3, p6, p5, pcb})

                ControlBaseFace = New Polyline
                ' ControlBaseFace follows the right side and top edge, p3, p2, p7, p4, shifted
                ' 0.001 in -Y and raised to z 0.1.
                For Each pi As VelmeMex.Geometry.Point In New List(Of Point) From {p3, p2, p7, p4}
                    Dim pc As Point = pi.PolarDown(0.001)
                    pc.Z += 0.1
                    ControlBaseFace.Vertexes.Add(New Vertex(pc))
                Next

                ControlBaseFace2 = New Polyline
                ' ControlBaseFace2 is just two points on the bottom edge, each pulled 0.1 inward,
                ' at half of H1; p5 and p6 are changed here, after pline1 was built from them.
                p5 = p5.PolarRight(0.1)
                p6 = p6.PolarLeft(0.1)
                For Each pi As VelmeMex.Geometry.Point In New List(Of Point) From {p5, p6}
                    Dim pc As Point = pi.PolarDown(0.001)
                    pc.Z += H1 / 2
                    ControlBaseFace2.Vertexes.Add(New Vertex(pc))
                Next
                Exit Select
        End Select

        Return pline1
    End Function


    ''' <summary>
    ''' Closed outline of a downward arrow under p0: a stem dx1 wide running dy1 down, a head
    ''' widened by dx2 on each side, and a tip dy2 below the stem's end. With the defaults and p0 at
    ''' the origin the points are (-0.1,0), (0.1,0), (0.1,-0.1), (0.15,-0.1), (0,-0.2),
    ''' (-0.15,-0.1), (-0.1,-0.1).
    ''' </summary>
    Public Shared Function GetExitAirArrowPolyline(p0 As Point, Optional dx1 As Double = 0.2, Optional dx2 As Double = 0.05, Optional dy1 As Double = 0.1, Optional dy2 As Double = 0.1) As Polyline
        Dim p1 As Point = p0.PolarLeft(dx1 / 2)
        Dim p2 As Point = p0.PolarRight(dx1 / 2)
        Dim p3 As Point = p2.PolarDown(dy1)
        Dim p4 As Point = p3.PolarRight(dx2)
        Dim p5 As Point = p3.PolarLeft(dx1) : Dim p6 As Point = p5.PolarLeft(dx2)
        Dim p7 As Point = p3.PolarLeft(dx1 / 2).PolarDown(dy2)
        Return New Polyline(True, New Point() {p1, p2, p3, p4, p7, p6, p5})
    End Function

    ''' <summary>
    ''' Outdoor unit with fans on top: the TopSide outline is extruded by H1 with caps picked by
    ''' render mode, the two control faces are extruded in gray without caps, and one or two flat
    ''' fan discs are laid 0.01 above the top.
    ''' </summary>
    Public Shared Function GetOutDoorUnitWithTopSideFans3DFigures(Document As vdDocument, H1 As Double, W1 As Double, D1 As Double, NoOfFans As Integer, pColor As System.Drawing.Color, RenderMode As ViewTypes3D) As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        Dim p0 As Point = Point.Zero
        Dim ControlBaseFace As New Polyline
        Dim ControlBaseFace2 As New Polyline
        Dim pline1 As Polyline = GetFilletedPolylineOutDoorUnit(Constants.FanLocationSide.TopSide, p0, H1, W1, D1, ControlBaseFace, ControlBaseFace2)

        Dim kp As KapakiaStyles = KapakiaStyles.Faces
        Select Case RenderMode
            Case ViewTypes3D.Wireframe
                kp = KapakiaStyles.No
                Exit Select
            Case ViewTypes3D.Hide
                kp = KapakiaStyles.HatchedPolylines
                Exit Select
        End Select

        pline1.EnsureAntiClockwise()
        res.AddRange(GetExtruded3DPolyline(Document, pline1, H1, pColor, kp))
        ' ControlBaseFace starts at z 0.1 and rises H1 - 0.2, ending 0.1 below the top;
        ' ControlBaseFace2 starts at H1/2 and rises H1/2 - 0.1, ending at the same level. With
        ' only two points, ControlBaseFace2's extrusion gives two faces over the same strip, one
        ' in each direction.
        res.Add(GetPolyfaceFromExtrusion(Document, ControlBaseFace, H1 - 0.2, False, System.Drawing.Color.Gray, Nothing))
        res.Add(GetPolyfaceFromExtrusion(Document, ControlBaseFace2, H1 / 2 - 0.1, False, System.Drawing.Color.Gray, Nothing))
        If NoOfFans = 1 Then
            ' One fan: diameter W1 - 0.3 centred on p0. Two fans: diameter min(W1, D1/2) - 0.3,
            ' centred D1/4 either side of p0 in Y; for W1 1 and D1 1.2 that is 0.3, at y -0.3 and
            ' 0.3.
            Dim R As Double = W1 - 0.3
            Dim CenterPOint As New Point(p0)
            CenterPOint.Z += H1 + 0.01
            Dim m3 As New Matrix()
            m3.TranslateMatrix(CenterPOint.TogPoint)
            res.AddRange(GetFanCircle3DFigures(Document, R, RenderMode, m3))
        Else

            Dim R As Double = System.Math.Min(W1, D1 / 2) - 0.3
            Dim CenterPOint_2 As New Point(p0)
            CenterPOint_2 = CenterPOint_2.Polar(-System.Math.PI / 2, D1 / 4)
            CenterPOint_2.Z += H1 + 0.01
            Dim m3 As New Matrix()
            m3.TranslateMatrix(CenterPOint_2.TogPoint)
            res.AddRange(GetFanCircle3DFigures(Document, R, RenderMode, m3))


            Dim CenterPOint_3 As New Point(p0)
            CenterPOint_3 = CenterPOint_3.Polar(System.Math.PI / 2, D1 / 4)
            CenterPOint_3.Z += H1 + 0.01
            Dim m4 As New Matrix()
            m4.TranslateMatrix(CenterPOint_3.TogPoint)
            res.AddRange(GetFanCircle3DFigures(Document, R, RenderMode, m4))
        End If
        Return res
    End Function

    ''' <summary>
    ''' Wall-hung indoor unit: a side profile H2 tall and D2 deep with a bevelled upper corner and a
    ''' sloped lower corner is extruded W2 across and stood up, and black grille faces are added on
    ''' top and near the sloped corner.
    ''' </summary>
    Public Shared Function GetInDoorUnitWallHang3DFigures(Document As vdDocument, H2 As Double, W2 As Double, D2 As Double, pColor As System.Drawing.Color, RenderMode As ViewTypes3D) As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        Dim p0 As Point = Point.Zero
        ' Profile points for D2 0.3 and H2 0.3: (0,0), (0,0.3), (0.27,0.3), (0.3,0.27),
        ' (0.3,0.09), (0.21,0); p6 comes before p5 so the path goes round the shape.
        Dim p1 As Point = Point.Zero
        Dim p2 As Point = p1.PolarUp(H2)
        Dim p3 As Point = p2.PolarRight(0.9 * D2)
        Dim p4 As Point = p3.PolarRight(0.1 * D2).PolarDown(0.1 * D2)
        Dim p5 As Point = p1.PolarRight(0.7 * D2)
        Dim p6 As Point = p5.PolarRight(0.3 * D2).PolarUp(0.3 * D2)
        Dim pl As New Polyline(True, New Point() {p1, p2, p3, p4, p6, p5})
        ' The profile is stood upright by a quarter turn about X, turned a quarter turn about Z,
        ' then shifted by half the width and depth and by p0, the origin; the matrix is applied to
        ' every extruded figure.
        Dim m As New Matrix()
        m.RotateXMatrix(System.Math.PI / 2)
        m.RotateZMatrix(-System.Math.PI / 2)
        m.TranslateMatrix(W2 / 2, D2 / 2, 0)
        m.TranslateMatrix(p0.TogPoint)
        res.AddRange(GetExtruded3DPolyline(Document, pl, W2, pColor, KapakiaStyles.Faces, m))

        Dim width As Double = 0.1
        Dim NoOfGrilles As Integer = 4
        Dim L As Double = W2 - 2 * width
        ' d splits D2 into 2 NoOfGrilles + 1 equal parts, so four strips d deep with gaps of d,
        ' starting d in, fill D2 exactly: D2 0.27 gives d 0.03 and strips starting at 0.03, 0.09,
        ' 0.15 and 0.21 from the edge.
        Dim d As Double = D2 / (2 * NoOfGrilles + 1)

        Dim MyBasic As New Matrix
        ' Top grilles are L = W2 - 0.2 long, inset 0.1 at each end, and sit 0.001 above the top at
        ' H2.
        MyBasic.TranslateMatrix(-W2 / 2 + width, -D2 / 2 + d, H2 + 0.001)
        res.AddRange(GetFCUGrilles(Document, NoOfGrilles, L, d, d, System.Drawing.Color.Black, MyBasic))

        Dim m1 As New Matrix()
        ' Two more grilles are turned 3π/4 about X and moved 0.2 D2 plus 0.001 in -Y.
        m1.RotateXMatrix(System.Math.PI * 3 / 4)
        m1.TranslateMatrix(-W2 / 2 + width, -0.2 * D2 - 0.001, 0)
        res.AddRange(GetFCUGrilles(Document, 2, L, d, d, System.Drawing.Color.Black, m1))

        Return res
    End Function

End Class
End Namespace
