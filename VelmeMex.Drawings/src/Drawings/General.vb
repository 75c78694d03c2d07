' Shared helpers for a VectorDraw-based drawing layer: previewing line types, measuring extents
' and offsets, planar geometry (intersections, point-in-polygon, point-on-line, angle bisection),
' piecewise-linear interpolation, marking points, exporting, and locking layers. Most methods hold
' no state of their own. They build temporary vdLine, vdPolyline or vdSelection objects and let
' the library's IntersectWith, GetBoundingBox and offset command do the math. Methods that take a
' vdDocument change it by clearing it, adding entities or switching layer locks, so callers must
' pass a document they accept being modified. Two nested classes carry paper-form and
' block-placement settings.
Imports System.Drawing

Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Serialize

Namespace Drawings
''' <summary>
''' Holds only Shared members and no fields, so nothing is cached between calls.
''' </summary>
Public Class General


    ''' <summary>
    ''' Creates a throwaway vdDocumentComponent only to read the line types its new document starts
    ''' with. The list therefore reflects that default table, not the line types of any drawing the
    ''' caller has open.
    ''' </summary>
    Public Shared Function LineTypes() As List(Of String)

        Dim dComp As New vdDocumentComponent
        Dim rval As New List(Of String)

        For Each lntyp As vdLineType In dComp.Document.LineTypes

            rval.Add(lntyp.Name)

        Next

        dComp.Dispose()
        Return rval

    End Function

    ''' <summary>
    ''' Builds one 120x21 preview image per line type. It draws a single unit-length horizontal line
    ''' in a private document, gives the line that type, and rasterizes the document. When types is
    ''' Nothing, every line type is drawn. Otherwise only names matching case-insensitively are
    ''' drawn, and an empty array gives an empty dictionary. Keys are line-type names and
    ''' Dictionary.Add throws on a repeated key.
    ''' </summary>
    Public Shared Function LineTypesImages(Optional types As String() = Nothing) As Dictionary(Of String, Image)

        Dim rval As New Dictionary(Of String, Image)
        Dim dComp As New vdDocumentComponent

        For Each lntyp As vdLineType In dComp.Document.LineTypes

            Dim any As Boolean = False
            If types Is Nothing Then any = True
            If types IsNot Nothing Then
                For Each atype As String In types
                    ' Both sides are lowered, so "Dashed" in the filter matches a line type named
                    ' "DASHED".
                    If atype.ToLowerInvariant = lntyp.Name.ToLowerInvariant Then any = True
                Next
            End If


            If any Then

                ' The model is emptied before each line so that every image shows only the current
                ' line type and not the lines left from earlier previews.
                dComp.Document.ClearLayoutEntities(dComp.Document.Model)

                ' The line is created solid and its line type is replaced right after, which lets
                ' the shared helper be reused for any vdLineType object.
                Dim line As vdLine = VelmeMex.vdUtil.Documents.AddLineToDocument(dComp.Document, Constants.PenColors.Black, 0, "0", _
                                                        New gPoint(0, 0), _
                                                        New gPoint(1, 0), _
                                                        Constants.LineTypes.SOLID)

                DirectCast(line, VectorDraw.Professional.vdPrimaries.vdFigure).LineType = lntyp
                rval.Add(lntyp.Name, VelmeMex.vdUtil.Documents.DocumentToImage(dComp.Document, Color.White, 120, 21, False, False, 0.05))

            End If

        Next

        dComp.Dispose()
        Return rval

    End Function

    ''' <summary>
    ''' Maps a transparency percentage to an alpha byte: 0 gives 255 and 100 gives 0. For 50 the
    ''' formula gives 127.5, which CByte rounds to the even value 128. Values outside 0..100 push
    ''' the result outside 0..255, and CByte then throws OverflowException.
    ''' </summary>
    Public Shared Function TransparencyToAlpha(transparency As Double) As Byte

        Dim rval As Byte


        rval = CByte(255 - transparency * 255 / 100)

        Return rval

    End Function

    ''' <summary>
    ''' Adds the figures to a local vdSelection so the library computes their combined extents in
    ''' one call.
    ''' </summary>
    Public Shared Function GetBoundingBox(Figures As List(Of vdFigure)) As Box

        Dim rval As Box = Nothing
        Dim selection As New vdSelection()

        For Each f As vdFigure In Figures
            selection.AddItem(f)
        Next

        rval = selection.GetBoundingBox()


        Return rval

    End Function

    ''' <summary>
    ''' Each bare point is wrapped in a vdPoint figure at that insertion point, because the
    ''' selection can only measure figures.
    ''' </summary>
    Public Shared Function BoundingBox(points As List(Of gPoint)) As Box

        Dim rval As Box = Nothing
        Dim tempSelection As New vdSelection()

        For Each p As gPoint In points

            Dim pt As New vdPoint
            pt.InsertionPoint = p
            tempSelection.AddItem(pt)

        Next

        rval = tempSelection.GetBoundingBox()

        Return rval

    End Function

    ''' <summary>
    ''' Offsets a polyline by running the library's offset command in a scratch document. TempDoc is
    ''' wiped, a copy is built from the source vertices and Flag so a closed outline stays closed,
    ''' and side chooses which side the offset goes to. The result is read back as the first model
    ''' entity, which is why the document is cleared first. An empty source or a failed offset
    ''' returns an empty Vertexes. TempDoc keeps its contents afterwards.
    ''' </summary>
    Public Shared Function GetOffsetPoints(TempDoc As vdDocument, pline As vdPolyline, OffsetDist As Double, side As gPoint) As Vertexes

        Dim rval As New Vertexes


        If pline.VertexList.Count < 1 Then Return rval

        TempDoc.ClearAll()

        Dim pl As New vdPolyline(TempDoc, pline.VertexList)
        pl.Flag = pline.Flag

        Dim ok As Boolean = TempDoc.CommandAction.CmdOffset(pl, OffsetDist, side)

        If ok Then

            Dim offsetPlline As vdPolyline = DirectCast(TempDoc.Model.Entities(0), vdPolyline)

            For Each v As Vertex In offsetPlline.VertexList

                rval.Add(v)

            Next

        End If

        Return rval

    End Function

    ''' <summary>
    ''' Converts polar to Cartesian around P1, with the angle in degrees counterclockwise from +X.
    ''' Example: P1 (1,1), radius 2, 90° gives (1 + ~0, 3).
    ''' </summary>
    Public Shared Function Abs_X_Y(P1 As gPoint, nradius As Double, nphi_deg As Double) As gPoint

        Dim nphi_radians As Double = General.DToR(nphi_deg)
        Dim rval As New gPoint(P1(0) + nradius * System.Math.Cos(nphi_radians), P1(1) + nradius * System.Math.Sin(nphi_radians))

        Return rval

    End Function

    Public Shared Function DToR(nDegrees As Double) As Double

        'Function converting degrees to Radians

        Dim rval As Double

        ' Example: 180 gives π and 90 gives about 1.5708.
        rval = nDegrees * System.Math.PI / 180

        Return rval

    End Function

    ''' <summary>
    ''' Asks the user to pick an entity interactively and returns the length of a picked vdPolyline
    ''' or vdLine, rounded to two decimals. The rounding formats with "N2" and parses back with
    ''' CSng, both in the current culture. Returns 0 when nothing is picked or the pick is another
    ''' kind of figure.
    ''' </summary>
    Public Shared Function GetLineLength(Document As vdDocument) As Single
        Dim figure As vdFigure = Nothing
        Dim gPoint As gPoint = Nothing

        Document.ActionUtility.getUserEntity(figure, gPoint)

        If figure IsNot Nothing Then
            Select Case True
                Case TypeOf figure Is vdPolyline
                    Return CSng(DirectCast(figure, vdPolyline).Length.ToString("N2"))

                Case TypeOf figure Is vdLine
                    Return CSng(DirectCast(figure, vdLine).Length.ToString("N2"))

            End Select
        End If

        Return 0
    End Function


    ''' <summary>
    ''' Packs alternating name/value arguments into a 2-row array: even positions go to row 0, odd
    ''' positions to row 1, and each column is index \ 2. Example: Att("A","1","B","2") gives row 0
    ''' {A,B} and row 1 {1,2}. The column bound is 4/2 - 1 = 1. With no arguments the bound is -1,
    ''' so a 2x0 array is returned.
    ''' </summary>
    Public Shared Function Att(ParamArray attributes() As String) As String(,)

        Dim numberOfRows As Integer = 1
        Dim numberOfColumns As Integer = CInt(attributes.Length / 2) - 1

        Dim rval(numberOfRows, numberOfColumns) As String

        For index As Int32 = 0 To attributes.Length - 1
            Dim row As Int32 = index Mod 2
            Dim column As Int32 = index \ 2
            rval(row, column) = attributes(index)

        Next

        Return rval

    End Function

    ''' <summary>
    ''' Treats aPoints as y(x) with x ascending and interpolates linearly. Below the first x or at
    ''' or beyond the last x, it extrapolates along the first or last segment and sets xoutoflimits
    ''' True. Example with points (0,0),(10,20): x=5 gives 10, x=-5 gives -10 (flagged), and x=10
    ''' gives 20 (flagged). A null or single-point input returns 0 before xoutoflimits is reset, so
    ''' the caller's flag is left unchanged.
    ''' </summary>
    Public Shared Function PolylineFunction(aPoints As gPoints, x As Single, ByRef xoutoflimits As Boolean) As Single

        If aPoints Is Nothing Then Return 0

        If aPoints.Count < 2 Then Return 0

        Dim p1 As gPoint = aPoints.Item(0)

        Dim x1 As Single = p1.x
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim p2 As gPoint

        xoutoflimits = False

        If x < x1 Then
            p2 = aPoints.Item(1)
            x1 = p1.x
            y1 = p1.y
            x2 = p2.x
            y2 = p2.y
            xoutoflimits = True
            Return ((y2 - y1) / (x2 - x1)) * (x - x1) + y1

        End If

        Dim p_end As gPoint = aPoints.Item(aPoints.Count - 1)
        Dim x3 As Single = p_end.x

        ' An x equal to the last x takes this branch, so the exact endpoint is still reported as
        ' out of limits.
        If x >= x3 Then
            p1 = aPoints.Item(aPoints.Count - 2)
            p2 = aPoints.Item(aPoints.Count - 1)
            x1 = p1.x
            y1 = p1.y
            x2 = p2.x
            y2 = p2.y
            xoutoflimits = True
            Return ((y2 - y1) / (x2 - x1)) * (x - x1) + y1

        End If

        ' Interior segments are half-open [x1, x2), so an x on a shared vertex uses the segment
        ' that starts there. The final 0 is reached only when no segment contains x, as happens
        ' with unsorted x values.
        For i As Integer = 0 To aPoints.Count - 2

            p1 = aPoints.Item(i)
            p2 = aPoints.Item(i + 1)

            x1 = p1.x
            y1 = p1.y
            x2 = p2.x
            y2 = p2.y

            If x >= x1 And x < x2 Then

                Dim v As Single = ((y2 - y1) / (x2 - x1)) * (x - x1) + y1

                Return v

            End If

        Next

        Return 0

    End Function

    ''' <summary>
    ''' Intersects two lines given by endpoints and returns the first point the library finds. When
    ''' lIgnoreZ is set, all Z values are flattened so lines at different heights still meet in
    ''' plan. A null endpoint returns False without touching pInterSect.
    ''' </summary>
    Public Shared Function IntersectionLineWithLine(InterSectionOption As Constants.LineIntersectionOption, Line1p0 As gPoint, Line1p1 As gPoint, Line2p0 As gPoint, Line2p1 As gPoint, ByRef pInterSect As gPoint, Optional lIgnoreZ As Boolean = True) As Boolean
        Dim L1 As vdLine
        Dim L2 As vdLine
        Dim InterSecPs As gPoints
        Dim ElemIntr As VdConstInters

        If Line1p0 Is Nothing Or Line1p1 Is Nothing Or Line2p0 Is Nothing Or Line2p1 Is Nothing Then
            Return False

        End If

        L1 = New vdLine(Line1p0, Line1p1)
        L2 = New vdLine(Line2p0, Line2p1)

        If lIgnoreZ Then
            L1.StartPoint.z = 0
            L1.EndPoint.z = 0
            L2.StartPoint.z = 0
            L2.EndPoint.z = 0
        End If

        InterSecPs = New gPoints

        ' ExtendLine1 extends the first line (the "this" operand) and ExtendLine2 extends the
        ' argument line. An unlisted option leaves ElemIntr at zero, the on-both-operands mode
        ' according to the inline comments.
        Select Case InterSectionOption
            Case Constants.LineIntersectionOption.ExtendBoth
                ElemIntr = VdConstInters.VdIntExtendBoth '3
            Case Constants.LineIntersectionOption.ExtendLine1
                ElemIntr = VdConstInters.VdIntExtendThis '1
            Case Constants.LineIntersectionOption.ExtendLine2
                ElemIntr = VdConstInters.VdIntExtendArg '2
            Case Constants.LineIntersectionOption.DoNotExtend
                ElemIntr = VdConstInters.VdIntOnBothOperands '0
        End Select

        If L1.IntersectWith(L2, ElemIntr, InterSecPs) Then
            pInterSect = InterSecPs.Item(0)
            Return True
        Else
            pInterSect = Nothing
            Return False
        End If


    End Function

    ''' <summary>
    ''' Tests segment p1-p2 against the four box edges in fixed order: bottom, right, top, then
    ''' left. It returns the first edge hit, which is not necessarily the hit nearest p1. Null
    ''' inputs return False without resetting px.
    ''' </summary>
    Public Shared Function IntersectionLineWithBoundingBox(p1 As gPoint, p2 As gPoint, box As Box, ByRef px As gPoint) As Boolean

        Dim plines As gPoints
        Dim line As vdLine

        If p1 Is Nothing Or p2 Is Nothing Or box Is Nothing Then
            Return False
        End If

        '...Initialize the computed point
        px = Nothing

        plines = New gPoints
        line = New vdLine(p1, p2)

        '...Test 1st bounding box segment ll-lr
        If line.IntersectWith(New vdLine(box.Min, box.LowerRight), VdConstInters.VdIntOnBothOperands, plines) Then
            px = plines(0)
            Return True
        End If
        '...Test 2nd bounding box segment lr-ur
        If line.IntersectWith(New vdLine(box.LowerRight, box.Max), VdConstInters.VdIntOnBothOperands, plines) Then
            px = plines(0)
            Return True
        End If
        '...Test 3rd bounding box segment ur-ul
        If line.IntersectWith(New vdLine(box.Max, box.UpperLeft), VdConstInters.VdIntOnBothOperands, plines) Then
            px = plines(0)
            Return True
        End If
        '...Test 4th bounding box segment ul-ll
        If line.IntersectWith(New vdLine(box.UpperLeft, box.Min), VdConstInters.VdIntOnBothOperands, plines) Then
            px = plines(0)
            Return True
        End If
        '...Not in bounding box
        px = Nothing
        Return False

    End Function
    ''' <summary>
    ''' Only makes the point visible; no colour is assigned here.
    ''' </summary>
    Public Shared Sub MarkPointRed(p As vdPoint)

        p.visibility = vdFigure.VisibilityEnum.Visible

    End Sub

    ''' <summary>
    ''' Adds to the active layout a solid-filled circle of radius 1 with a red pen, plus a red "(x,
    ''' y)" label. The label's numbers are formatted by CStr in the current culture. Each entity is
    ''' linked to the document and given its defaults before being added, so it picks up the
    ''' document's current settings.
    ''' </summary>
    Public Shared Sub MarkPoint(p As gPoint, Doc As vdDocument)

        'Mark Point with a small Circel of reading "X ,Y" red color Circle and txt

        'Circle

        Dim Circ As New vdCircle

        Circ.SetUnRegisterDocument(Doc)
        Circ.setDocumentDefaults()
        Circ.Center = p
        Circ.Radius = 1

        Circ.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
        Circ.PenColor = New vdColor(Color.Red)
        Doc.ActiveLayOut.Entities.AddItem(Circ)

        Dim txt As New vdText
        txt.SetUnRegisterDocument(Doc)
        txt.setDocumentDefaults()
        txt.TextString = "(" & CStr(p.x) & ", " & CStr(p.y) & ")"
        txt.PenColor = New vdColor(Color.Red)

        ' Polar at 3π/2 (270°) moves straight down, so the label sits 2 units below the point.
        txt.InsertionPoint = p.Polar(3 * System.Math.PI / 2, 2) 'mark text 2 units below

        Doc.ActiveLayOut.Entities.AddItem(txt)


    End Sub

    ''' <summary>
    ''' Builds a filled marker circle like MarkPoint but does not add it to any layout, leaving that
    ''' to the caller. An omitted color equals Color.Empty, so the comparison skips the pen and the
    ''' document's default pen colour stays.
    ''' </summary>
    Public Shared Function GetMarkPoint(p As gPoint, Doc As vdDocument, Optional color As Color = Nothing, Optional rad As Double = 0.1) As vdFigure

        Dim Circ As New vdCircle

        Circ.SetUnRegisterDocument(Doc)
        Circ.setDocumentDefaults()
        Circ.Center = p
        Circ.Radius = rad
        Circ.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
        If color <> Nothing Then Circ.PenColor = New vdColor(color)

        Return Circ

    End Function

    ''' <summary>
    ''' Uses a crossing count. A segment runs from P1 to a point 2 units above the vertices'
    ''' bounding box, which is always outside. An odd number of crossings with the closed outline
    ''' means inside. Example: a point at the centre of a square crosses one edge and returns True.
    ''' The outline is made clockwise before intersecting.
    ''' </summary>
    Public Shared Function IsPointInsidePolyline(P1 As gPoint, aVertices As Vertexes) As Boolean

        Dim boundingbox As Box = aVertices.GetBox
        Dim outside As New gPoint(boundingbox.UpperLeft.x + 2.0, boundingbox.UpperLeft.y + 2.0)

        Dim pline_line As New vdLine(P1, outside)
        Dim pline_pline As New vdPolyline
        pline_pline.Flag = VdConstPlineFlag.PlFlagCLOSE

        pline_pline.VertexList.AddRange(aVertices)

        If Not pline_pline.IsClockwise Then pline_pline.Reverse()

        Dim pts As New gPoints
        pline_line.IntersectWith(pline_pline, VectorDraw.Professional.Constants.VdConstInters.VdIntOnBothOperands, pts)

        If (pts.Count Mod 2) = 0 Then

            Return False

        Else

            Return True

        End If

    End Function

    ''' <summary>
    ''' Collinearity test using the 2D cross product with an absolute tolerance of 0.01. The line is
    ''' treated as infinite, so points beyond the endpoints can pass. Example: line (0,0)-(10,0)
    ''' with p (20, 0.0005) gives |0 - 0.005| &lt; 0.01, which is True. Because the tolerance is on
    ''' the product, longer lines allow a smaller perpendicular offset.
    ''' </summary>
    Public Shared Function IsPointOnLine(p As gPoint, line_startpoint As gPoint, line_endpoint As gPoint) As Boolean

        Dim pt_x As Double = p.x
        Dim pt_y As Double = p.y
        Dim pt1_x As Double = line_startpoint.x
        Dim pt1_y As Double = line_startpoint.y
        Dim pt2_x As Double = line_endpoint.x
        Dim pt2_y As Double = line_endpoint.y

        Dim first As Double = (pt_x - pt1_x) * (pt2_y - pt1_y)
        Dim second As Double = (pt2_x - pt1_x) * (pt_y - pt1_y)

        Dim eps As Double = 0.01

        If System.Math.Abs(first - second) < eps Then

            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Walks every edge of the closed outline, including last to first. Each edge is intersected
    ''' as-is with the line p1-p2, and only that line is extended. The first two hits and their edge
    ''' indices are stored, and True is returned only when two are found. After a single hit, p3 and
    ''' i3 are still set. A line passing exactly through a vertex can hit both adjoining edges at
    ''' that vertex, giving p3 equal to p4.
    ''' </summary>
    Public Shared Function IntersectionLineWithPolyline(p1 As gPoint, p2 As gPoint, aVertices As Vertexes, ByRef p3 As gPoint, ByRef p4 As gPoint, Optional ByRef i3 As Int32 = -1, Optional ByRef i4 As Int32 = -1) As Boolean
        Dim pInterSect As gPoint = Nothing
        Dim pA1 As gPoint, pA2 As gPoint
        Dim rval As Boolean = False

        p3 = Nothing
        p4 = Nothing

        If aVertices Is Nothing Then Return False

        ' Count - 1 < 2 rejects outlines with fewer than three vertices.
        If aVertices.Count - 1 < 2 Then Return False

        For i As Int32 = 0 To aVertices.Count - 1

            pA1 = aVertices(i)

            If i = aVertices.Count - 1 Then
                pA2 = aVertices(0)
            Else
                pA2 = aVertices(i + 1)
            End If

            If IntersectionLineWithLine(Constants.LineIntersectionOption.ExtendLine2, pA1, pA2, p1, p2, pInterSect) Then


                If p3 Is Nothing Then
                    p3 = pInterSect
                    i3 = i

                Else
                    p4 = pInterSect
                    i4 = i
                    rval = True
                    Exit For

                End If

            End If

        Next

        Return rval

    End Function

    ''' <summary>
    ''' Wraps both vertex lists in temporary polylines and returns the first intersection, with no
    ''' extension of either outline.
    ''' </summary>
    Public Shared Function IntersectionPolylineWithPolyline(aVertices1 As Vertexes, aVertices2 As Vertexes, ByRef pInterSect As gPoint) As Boolean
        Dim PInt As vdPolyline
        Dim PInt2 As vdPolyline
        Dim InterSecPs As gPoints
        Dim ElemIntr As VdConstInters

        If aVertices1 Is Nothing Or aVertices2 Is Nothing Then
            Return False

        End If


        InterSecPs = New gPoints
        ElemIntr = VdConstInters.VdIntOnBothOperands

        PInt = New vdPolyline()
        PInt.VertexList = aVertices1
        PInt2 = New vdPolyline()
        PInt2.VertexList = aVertices2

        If PInt.IntersectWith(PInt2, ElemIntr, InterSecPs) Then
            pInterSect = InterSecPs.Item(0)
            Return True

        End If

        pInterSect = Nothing
        Return False

    End Function

    ''' <summary>
    ''' Returns True unless some edge, including the closing edge, lies closer than d_Offset. A
    ''' distance exactly equal to d_Offset still counts as far enough. A null list or fewer than
    ''' three vertices returns True.
    ''' </summary>
    Public Shared Function IsDistanceOfPointFromPolylineMoreThan(p0 As gPoint, d_Offset As Single, aVertices As Vertexes) As Boolean
        Dim v As Boolean = True
        Dim pA1 As gPoint = Nothing, pA2 As gPoint = Nothing
        Dim d As Double

        If aVertices Is Nothing Then Return v


        If aVertices.Count < 3 Then Return v


        For i = 0 To aVertices.Count - 1

            pA1 = aVertices.Item(i)

            If i = aVertices.Count - 1 Then
                pA2 = aVertices.Item(0)
            Else
                pA2 = aVertices.Item(i + 1)
            End If


            d = p0.DistanceFromLine(pA1, pA2)

            If d < d_Offset Then
                v = False
                Exit For

            End If

        Next

        Return v

    End Function

    ''' <summary>
    ''' Finds points on the bisector of the angle at p1 between the rays to p2 and p3. The angle
    ''' difference is wrapped into (-π, π] so the smaller angle is bisected. The returned point lies
    ''' at distance d1 / |sin(half angle)|, which places it d1 from both rays, and p5 is the mirror
    ''' point through p1. Example: p1 at the origin, p2 (1,0), p3 (0,1), d1 1: half angle π/4,
    ''' distance 1.414, p4 (1,1) and p5 (-1,-1). When both rays point the same way it returns
    ''' Nothing and leaves p5 unchanged.
    ''' </summary>
    Public Shared Function AngleDichotomus(p2 As gPoint, p1 As gPoint, p3 As gPoint, d1 As Double, ByRef p5 As gPoint) As gPoint

        Dim p4 As gPoint
        Dim a1 As Double
        Dim a2 As Double
        Dim a3 As Double
        Dim da As Double
        Dim d2 As Double

        a1 = p1.GetAngle(p3)
        a2 = p1.GetAngle(p2)
        a3 = a1 - a2
        If a3 > Math.PI Then a3 -= 2 * Math.PI
        If a3 < -Math.PI Then a3 += 2 * Math.PI
        a3 = a2 + a3 / 2
        da = a3 - a2
        d2 = System.Math.Sin(da)

        If d2 = 0 Then Return Nothing

        p4 = p1.Polar(a3, System.Math.Abs(d1 / System.Math.Sin(da)))
        p5 = p1.Polar(a3 + System.Math.PI, System.Math.Abs(d1 / System.Math.Sin(da)))

        Return p4

    End Function

    ''' <summary>
    ''' Raw absolute difference of the two polar angles from p1, with no wrapping into a range.
    ''' </summary>
    Public Shared Function AngleRadians(p2 As gPoint, p1 As gPoint, p3 As gPoint) As Double

        Return System.Math.Abs(p1.GetAngle(p3) - p1.GetAngle(p2))

    End Function

    ''' <summary>
    ''' Picks the format from the extension, case-insensitively: ".dwg" goes through the vdxFcnv
    ''' converter and ".pdf" through SaveAs with "PDF". Any other extension returns False and writes
    ''' nothing.
    ''' </summary>
    Public Shared Function ExportDocument(ByVal doc As vdDocument, Filename As String) As Boolean

        If Filename.ToLowerInvariant.EndsWith(".dwg") Then Return vdxFcnv.ConversionUtilities.SaveDwg(doc, Filename)

        If Filename.ToLowerInvariant.EndsWith(".pdf") Then Return doc.SaveAs(Filename, Nothing, "PDF")

        Return False

    End Function

    ''' <summary>
    ''' A layer name not found in the document is silently ignored.
    ''' </summary>
    Public Shared Sub LockLayer(Document As vdDocument, sLayerName As String, lLock As Boolean)

        Dim Layer As vdLayer = Document.Layers.FindName(sLayerName)

        If Not Layer Is Nothing Then Layer.Lock = lLock

    End Sub

    ''' <summary>
    ''' Sets the lock on every layer whose name appears in the list, using case-sensitive
    ''' List.Contains. Calling with no names passes an empty array, so nothing changes.
    ''' </summary>
    Public Shared Sub LockLayers(ByVal Document As vdDocument, ByVal lLock As Boolean, ParamArray Layers() As String)

        If Layers IsNot Nothing Then

            Dim llist As New List(Of String)(Layers)

            For Each l As vdLayer In Document.Layers

                If llist.Contains(l.Name) Then
                    l.Lock = lLock

                End If


            Next

        End If

    End Sub

    ''' <summary>
    ''' Returns locked layer names in document order; the array can be passed back to LockLayers to
    ''' lock the same layers again.
    ''' </summary>
    Public Shared Function GetLockedLayers(Document As vdDocument) As String()

        Dim listLayers As New List(Of String)

        For Each l As vdLayer In Document.Layers

            If l.Lock Then
                listLayers.Add(l.Name)
            End If

        Next

        Return listLayers.ToArray()

    End Function

    ''' <summary>
    ''' Plain settings holder with no logic; the inner-area corners are stored as given and not
    ''' checked against each other.
    ''' </summary>
    Public Class PaperForm
        Public Property DrawingFile As String
        Public Property DrawingTitle As String
        Public Property InnerAreaTopLeft As gPoint
        Public Property InnerAreaBottomRight As gPoint
        Public Property Orientation As Constants.PaperOrientation
        Public Property Size As Constants.PaperSize
        Public Property lDefault As Boolean
    End Class

    ''' <summary>
    ''' Both scale-availability flags start True, and each instance gets its own empty
    ''' PredifinedScales list, so callers can add scales without a null check.
    ''' </summary>
    Public Class DrawingToBePlaced
        Public Property Block As VectorDraw.Professional.vdPrimaries.vdBlock
        Public Property InsertionPoint As gPoint
        Public Property IsScaleUserAvailable As Boolean = True
        Public Property IsScaleAutoAvailable As Boolean = True
        Public Property ScaleUser As Double
        Public Property ScaleAuto As Double
        Public Property PredifinedScales As List(Of Double) = New List(Of Double)
        Public Property Rotation As Double
        Public Property Name As String
    End Class

End Class
End Namespace
