Imports System.Drawing
Imports System.Globalization
Imports VectorDraw.Geometry

''' <summary>
''' This is a triangle given by three points. The constructors store copies made with Copy or New
''' Point, not the arguments themselves.
''' </summary>
Public Class Triangle
    Implements VelmeMex.DataTypes.ISerializable


    ''' <summary>
    ''' Unique identifier.
    ''' </summary>
    Public Property guid As Guid = Guid.NewGuid() Implements DataTypes.ISerializable.guid

    ' Tres puntos = 1 triángulo. Tres triángulos = 1 cuerpo
    ''' <summary>
    ''' Primer punto que conforma el triángulo.
    ''' </summary>
    Private _p1 As New Point
    Public Property p1 As Point
        Get
            Return _p1
        End Get
        Set(ByVal value As Point)
            _p1 = value
        End Set
    End Property

    ''' <summary>
    ''' Segundo punto que conforma el triángulo.
    ''' </summary>
    Private _p2 As New Point
    Public Property p2 As Point
        Get
            Return _p2
        End Get
        Set(ByVal value As Point)
            _p2 = value
        End Set
    End Property

    ''' <summary>
    ''' Tercer punto que conforma el triángulo.
    ''' </summary>
    Private _p3 As New Point
    Public Property p3 As Point
        Get
            Return _p3
        End Get
        Set(ByVal value As Point)
            _p3 = value
        End Set
    End Property

    Public ReadOnly Property Points As IEnumerable(Of Point)
        Get
            ' A new array is built on each call, holding the current p1, p2 and p3 in that order.
            Return {p1, p2, p3}
        End Get
    End Property

    ''' <summary>
    ''' 1 triángulo en el espacio de forma determinística y única. Se construye a partir de tres puntos.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(ByVal a As Point, ByVal b As Point, ByVal c As Point)
        p1 = a.Copy
        p2 = b.Copy
        p3 = c.Copy
    End Sub
    ''' <summary>
    ''' Only the first three vertexes are used, and the polyline must have at least three.
    ''' </summary>
    Public Sub New(p As Polyline)
        p1 = p.Vertexes(0).Copy
        p2 = p.Vertexes(1).Copy
        p3 = p.Vertexes(2).Copy
    End Sub
    ''' <summary>
    ''' Crea un triangulo a partir de un triangulo.
    ''' </summary>
    ''' <param name="t"></param>
    Public Sub New(t As Triangle)
        p1 = New Point(t.p1)
        p2 = New Point(t.p2)
        p3 = New Point(t.p3)
    End Sub
    ''' <summary>
    ''' Crea un triangulo a partir de un gTriangle.
    ''' </summary>
    ''' <param name="g"></param>
    Public Sub New(g As gTriangle)
        p1 = New Point(g.P1, -1, -1)
        p2 = New Point(g.P2, -1, -1)
        p3 = New Point(g.P3, -1, -1)
    End Sub

#Region "Public Methods"
    ''' <summary>
    ''' Añade la constante a nZ al triágngulo.
    ''' </summary>
    ''' <param name="nZ">El valor que se añadira a Z.</param>
    Public Sub AddZ(ByVal nZ As Double)
        ' This changes the stored points in place, so holders of those point objects see the new
        ' Z.
        p1.Z += nZ
        p2.Z += nZ
        p3.Z += nZ
    End Sub
    Public Sub DebugDraw(Optional ByVal Color As Color = Nothing,
                         Optional ByVal LineWeight As VectorDraw.Professional.Constants.VdConstLineWeight =
                             VectorDraw.Professional.Constants.VdConstLineWeight.vdLnWtByLwDefault)

        Debug.DebugDraw("polyline", DebugString(Color, LineWeight))
    End Sub

    ''' <summary>
    ''' Convierte este triangulo de VelmeMex.Geometry a un VectorDraw 3D Face.
    ''' </summary>
    ''' <param name="d">El documento.</param>
    Public Function To3DFace(ByVal d As VectorDraw.Professional.vdObjects.vdDocument, Optional ByVal AddZ As Double = 0,
                             Optional Color As System.Drawing.Color = Nothing) As VectorDraw.Professional.vdFigures.vd3DFace
        Dim d3D As New VectorDraw.Professional.vdFigures.vd3DFace
        d3D.SetUnRegisterDocument(d)
        d3D.setDocumentDefaults()
        d3D.VertexList(0) = Me.p1.TogPoint
        d3D.VertexList(1) = Me.p2.TogPoint
        d3D.VertexList(2) = Me.p3.TogPoint
        ' A 3D face has four vertices. Repeating p3 collapses the fourth corner, so the face draws
        ' as a triangle.
        d3D.VertexList(3) = Me.p3.TogPoint

        ' Offsets whose magnitude is 0.001 or less are ignored.
        If Math.Abs(AddZ) > 0.001 Then
            For Each v As gPoint In d3D.VertexList
                v.z += AddZ
            Next
        End If
        ' An empty Color keeps the document's default pen color.
        If Color <> Nothing Then d3D.PenColor.SystemColor = Color

        Return d3D
    End Function

    ''' <summary>
    ''' Convierte este triangulo de VelmeMex.Geometry a un VectorDraw.vdFigures.vdPolyline.
    ''' </summary>
    ''' <param name="d">El documento.</param>
    ''' <returns>Un VectorDraw.vdFigures.vdPolyline</returns>
    Public Function ToVdPolyline(ByVal d As VectorDraw.Professional.vdObjects.vdDocument,
                                 ByVal c As System.Drawing.Color) As VectorDraw.Professional.vdFigures.vdPolyline
        Dim p As New VectorDraw.Professional.vdFigures.vdPolyline
        p.SetUnRegisterDocument(d)
        p.setDocumentDefaults()
        p.PenColor.SystemColor = c
        p.VertexList.Add(p1.TogPoint)
        p.VertexList.Add(p2.TogPoint)
        p.VertexList.Add(p3.TogPoint)
        ' The closed flag draws the edge from p3 back to p1 without repeating a vertex.
        p.Flag = VectorDraw.Professional.Constants.VdConstPlineFlag.PlFlagCLOSE
        Return p
    End Function
#End Region

#Region "Properties"

    ''' <summary>
    ''' El area de este triángulo.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Area As Double
        Get
            Dim g As New gTriangle(Me.p1.TogPoint, Me.p2.TogPoint, Me.p3.TogPoint)
            ' The absolute value keeps the area non-negative for either winding.
            Return Math.Abs(g.Area)
        End Get
    End Property
    ''' <summary>
    ''' Estado legible del triágnulo.
    ''' </summary>
    Public ReadOnly Property DebugString(Optional ByVal Color As Color = Nothing,
                                         Optional ByVal LineWeight As VectorDraw.Professional.Constants.VdConstLineWeight =
                             VectorDraw.Professional.Constants.VdConstLineWeight.vdLnWtByLwDefault) As String
        Get
            Dim s As String = ""
            For Each l As Line In LineSegments
                s &= l.DebugString(Color, LineWeight) & "#"
            Next
            ' This removes the trailing "#". LineSegments always holds three lines, so s is never
            ' empty here.
            s = s.Substring(0, s.Length - 1)
            Return s
        End Get
    End Property
    ''' <summary>
    ''' Devuelve las tres líneas que conforman este triángulo.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property LineSegments As List(Of Line)
        Get
            Dim segments As New List(Of Line)
            ' The edges run p1 to p2, p2 to p3 and p3 to p1, and GetPerimeterLines matches these
            ' segments between triangles.
            segments.Add(New Line(Me.p1, Me.p2, ""))
            segments.Add(New Line(Me.p2, Me.p3, ""))
            segments.Add(New Line(Me.p3, Me.p1, ""))
            Return segments
        End Get
    End Property
#End Region

#Region "Shared Functions"

    ''' <summary>
    ''' Triangula una polylineaPlana.
    ''' </summary>
    ''' <param name="pl">LA poly línea que se va a triangular.</param>
    ''' <returns></returns>
    Public Shared Function Triangulate(ByVal pl As Polyline) As List(Of Triangle)
        Dim gp As New gPoints
        For Each p As Point In pl.Points
            gp.Add(p.X, p.Y, p.Z)
        Next
        ' An empty outline returns an empty list without triangulating.
        If gp.Count = 0 Then Return New List(Of Triangle)
        Dim ts = gp.Triangulate
        ' If triangulation yields nothing, it is retried with the vertexes in reverse order, which
        ' is the opposite winding.
        If ts.Count = 0 Then
            gp.RemoveAll()
            For i = pl.Vertexes.Count - 1 To 0 Step -1
                gp.Add(pl.Vertexes(i).TogPoint)
            Next
            ts = gp.Triangulate
        End If
        Dim tris As New List(Of Triangle)
        For Each t As gTriangle In ts
            tris.Add(New Triangle(t))
        Next
        Return tris
    End Function

    Private Shared Function Serialize(si As gPoints) As String
        Return String.Join(Environment.NewLine, si.Cast(Of gPoint).Select(Function(p) Serialize(p)))
    End Function

    Private Shared Function Serialize(si As IEnumerable(Of gPoint)) As String
        Return String.Join(Environment.NewLine, si.Select(Function(p) Serialize(p)))
    End Function

    Private Shared Function Serialize(point As gPoint) As String
        Return String.Join(", ", point.x.ToString(CultureInfo.InvariantCulture),
                           point.y.ToString(CultureInfo.InvariantCulture),
                           point.z.ToString(CultureInfo.InvariantCulture))
    End Function

    Public Shared Function TriangulateVertical(pl As Polyline) As List(Of Polyline)
        ' A vertical outline is first laid flat with the lie-down matrix, because triangulation
        ' works on a flat outline. Each triangle is then raised back with the bring-up matrix. The
        ' copy leaves pl unchanged.
        Dim lowerMatrix = pl.GetLieDownMatrix
        Dim raiseMatrix = pl.GetBringUpMatrix

        Dim plT = pl.Copy.TransformedBy(lowerMatrix)
        Dim triangles = plT.Triangulate
        Dim polylinesT = triangles.Select(Function(t) New Polyline(True, t.Points.ToArray)).ToList
        polylinesT.ForEach(Sub(t As Polyline)
                               t.TransformBy(raiseMatrix)
                           End Sub)
        Return polylinesT
    End Function

    Public Shared Function TriangulateG(ByVal pl As VectorDraw.Professional.vdFigures.vdPolyline,
                                        Optional ByVal mat As Matrix = Nothing,
                                        Optional ByVal ZeroZ As Boolean = False) As gTriangles
        Dim gp As New gPoints
        For Each p As gPoint In pl.VertexList
            ' With ZeroZ, each point taken from pl.VertexList is added with a z of 0.
            gp.Add(p.x, p.y, If(ZeroZ, 0, p.z))
        Next
        If gp.Count = 0 Then Return New gTriangles
        Dim ts = gp.Triangulate
        ' Unlike Triangulate, this retries with reversed points even when a single triangle
        ' results. The second result is kept unless it holds fewer triangles.
        If ts.Count <= 1 Then
            gp.Reverse()
            Dim retry = gp.Triangulate
            If retry.Count >= ts.Count Then ts = retry
        End If
        ' The matrix is applied to each triangle after triangulation, so the outline is
        ' triangulated in its own coordinates.
        If mat IsNot Nothing Then
            For Each t As gTriangle In ts
                t.TransformBy(mat)
            Next
        End If
        Return ts
    End Function

    ''' <summary>
    ''' Triangula una serie de polilineas.
    ''' </summary>
    ''' <param name="l">Lista de lineas.</param>
    ''' <returns></returns>
    Public Shared Function TriangulateG(ByVal l As List(Of VectorDraw.Professional.vdFigures.vdPolyline)) As gTriangles
        Dim ts As New gTriangles
        For Each p As VectorDraw.Professional.vdFigures.vdPolyline In l
            Dim t = TriangulateG(p)
            ts.AddRange(t)
        Next
        Return ts
    End Function
    Public Shared Function TriangulateG(ByVal l As List(Of VectorDraw.Professional.vdFigures.vdPolyline),
                                        mat As Matrix) As gTriangles
        Dim ts As New gTriangles
        For Each p As VectorDraw.Professional.vdFigures.vdPolyline In l
            ' Each outline is triangulated without a matrix, and mat is applied once to the
            ' combined set.
            Dim t = TriangulateG(p)
            ts.AddRange(t)
        Next
        For Each tr As gTriangle In ts
            tr.TransformBy(mat)
        Next
        Return ts
    End Function
    ''' <summary>
    ''' Triangula una polylineaPlana.
    ''' </summary>
    ''' <param name="pl">LA poly línea que se va a triangular.</param>
    ''' <returns></returns>
    Public Shared Function Triangulate(ByVal pl As VectorDraw.Professional.vdFigures.vdPolyline) _
        As List(Of Triangle)
        Dim gp As New gPoints
        Dim layer As String = ""
        For Each p As gPoint In pl.VertexList
            gp.Add(p.x, p.y, p.z)
        Next
        Dim polarity = pl.IsClockwise()
        Dim ts = gp.Triangulate()
        If ts.Count = 0 Then
            gp.RemoveAll()
            For i = pl.VertexList.Count - 1 To 0 Step -1
                gp.Add(pl.VertexList(i))
            Next
            ts = gp.Triangulate()
        End If
        Dim triangles As New List(Of Triangle)
        For Each t As gTriangle In ts
            triangles.Add(New Triangle(t))
        Next

        Return triangles
    End Function
#End Region
#Region "Superficies al estilo de area"

    ''' <summary>
    ''' Obtiene el área del triángulo dado.
    ''' </summary>
    ''' <param name="a">Primer punto del triángulo.</param>
    ''' <param name="b">Segundo punto del triángulo.</param>
    ''' <param name="c">Tercer punto del triángulo.</param>
    ''' <returns>El área del triángulo.</returns>
    Public Shared Function GetArea(ByVal a As Point, ByVal b As Point, ByVal c As Point) As Double
        ' This is the signed area in the XY plane, and Z is ignored. For (0,0), (1,0), (0,1) it is
        ' (1*1 - 0*0)/2 = 0.5, and swapping b and c gives -0.5, so the sign follows the winding.
        Return ((b.X - a.X) * (c.Y - a.Y) - (c.X - a.X) * (b.Y - a.Y)) / 2
    End Function

    ''' <summary>
    ''' Devuelve las líneas que forman el perímetro del conjunto de triángulos dados menos las líneas que son altímetras\verticales.
    ''' </summary>
    ''' <param name="triangles">Triangulos dados.</param>
    ''' <returns>Las líneas que forman el perímetro del conjunto de triángulos dados menos las líneas que son altímetras\verticales.</returns>
    Public Shared Function GetPerimeterLines(ByVal triangles As IList(Of Triangle), ByVal baseLineAngleInRads As Double) As List(Of Line)
        Dim lines As New List(Of Line)

        ' Checkar si es horizontal.
        If triangles.Count = 0 Then Return lines
        Dim altimeter As Boolean = True
        Dim z As Double = triangles(0).p1.Z

        ' Checkar si son todos altimétricos
        For Each t In triangles
            If z <> t.p1.Z OrElse
                z <> t.p2.Z OrElse
                z <> t.p3.Z Then altimeter = False

            lines.AddRange(t.LineSegments)

        Next

        ' Each pass removes one pair of matching lines, and the loop repeats until GetTwoSame
        ' finds none. An edge shared by two triangles is present once in each triangle's segments,
        ' so both copies go and only the outline remains.
        Dim twoSame As List(Of Line) = Line.GetTwoSame(lines)
        While twoSame IsNot Nothing ' Son dos líneas del mismo sentido que apuntan a la misma dirección en la misma pos.
            lines.Remove(twoSame(0))
            lines.Remove(twoSame(1))
            twoSame = Line.GetTwoSame(lines)
        End While

        ' Lines are rotated by -baseLineAngle about Z and then -90 degrees about X, so a vertical
        ' face along the base line lies in the XY plane while overlaps are subtracted. With an
        ' angle of 0, a point (x,0,z) becomes (x,z,0). The block at the end undoes this with the
        ' opposite rotations in reverse order.
        If Not altimeter Then ' Ajustar las lineas al mismo eje de desplazamiento.
            Dim newLines As New List(Of VectorDraw.Professional.vdFigures.vdLine)
            Dim toZero As New Matrix()
            toZero.RotateZMatrix(-baseLineAngleInRads)
            toZero.RotateXMatrix(-Math.PI / 2)

            For Each l As Line In lines
                Dim nl = New VectorDraw.Professional.vdFigures.vdLine()
                nl.StartPoint = l.FromPoint.TogPoint
                nl.EndPoint = l.ToPoint.TogPoint
                nl.Transformby(toZero)
                newLines.Add(nl)
            Next

            lines.Clear()
            For Each n In newLines
                lines.Add(New Line(n, -1))
            Next
        End If

        ' Replacements are collected first and applied after the scan. Removing lines during the
        ' scan would shift the indexes passed to GetSubtractions.
        Dim lineLine As New Dictionary(Of Line, List(Of Line))
        For i = 0 To lines.Count - 1
            ' Each line is compared against the unmodified list, so both lines of an overlapping
            ' pair lose the shared part.
            Dim s As List(Of Line) = GetSubtractions(i, lines)
            If s.Count > 0 Then
                Dim aux2 As List(Of Line) = lines(i).Subtract(s)
                lineLine.Add(lines(i), aux2)
            End If
        Next

        For Each k As KeyValuePair(Of Line, List(Of Line)) In lineLine
            lines.Remove(k.Key)
            lines.AddRange(k.Value)
        Next

        If Not altimeter Then ' Desajustar las lineas.
            Dim newLines As New List(Of VectorDraw.Professional.vdFigures.vdLine)
            Dim toPrevious As New Matrix()
            toPrevious.RotateXMatrix(Math.PI / 2)
            toPrevious.RotateZMatrix(baseLineAngleInRads)
            For Each l As Line In lines
                Dim nl = New VectorDraw.Professional.vdFigures.vdLine()
                nl.StartPoint = l.FromPoint.TogPoint
                nl.EndPoint = l.ToPoint.TogPoint
                nl.Transformby(toPrevious)
                newLines.Add(nl)
            Next
            lines.Clear()
            For Each n In newLines
                lines.Add(New Line(n, -1))
            Next
        End If

        Return lines

    End Function

    ''' <summary>
    ''' This returns the overlaps of the line at index with every other line in ls. The index must
    ''' be within range, and an empty list means no overlap.
    ''' </summary>
    Public Shared Function GetSubtractions(ByVal index As Integer, ByVal ls As List(Of Line)) As List(Of Line)

        Dim ls1 As New List(Of Line)

        Dim baseLine As Line = ls(index)

        For i = 0 To ls.Count - 1
            If index <> i Then
                ' Overlaps are found with a tolerance of 0.0001.
                Dim l As Line = ls.Item(i).LineIntersection(baseLine, 0.0001)
                If l IsNot Nothing Then ls1.Add(l)
            End If
        Next

        Return ls1
    End Function

#End Region

End Class
