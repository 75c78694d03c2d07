' Builds and manipulates VectorDraw figures: text, arrows made of lines or a filled triangle,
' opacity settings, figure lookups by label, handle, layer or attribute tag, and loading a
' drawing's model entities from a file, a byte array or an embedded resource. Figures built here
' are tied to a document only for its defaults and are not added to it; the caller adds them, as
' AddArrow does. The layout helpers measure a group's combined bounding box, let Geometry.Box
' compute the new spot, and then move every figure by the same displacement matrix.
Imports System.Drawing
Imports vdGeometry = VectorDraw.Geometry
Imports System.Linq
Imports vd = VectorDraw.Professional
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VectorDraw.Professional.vdObjects
Namespace vdUtil
Public Class Figures

    Public Shared Function GetVDText(d As vdDocument, Text As String, Height As Double, InsertionPoint As Geometry.Point,
                                  Optional Color As Color = Nothing, Optional HorJustify As vd.Constants.VdConstHorJust = 0,
                                  Optional VerJustify As vd.Constants.VdConstVerJust = 8, Optional RotationAngle_rad As Double = 0.0,
                                     Optional TextStyle As String = "") As vd.vdFigures.vdText

        ' SetUnRegisterDocument followed by setDocumentDefaults gives the text the document's
        ' default properties without adding it to the document's entities.
        Dim vdVdText As New vd.vdFigures.vdText
        vdVdText.SetUnRegisterDocument(d)
        vdVdText.setDocumentDefaults()
        vdVdText.TextString = Text
        vdVdText.Height = Height
        vdVdText.InsertionPoint = InsertionPoint.TogPoint
        ' A Color left at its default or one that Colors.IsBlack accepts uses the foreground pen
        ' color instead of a fixed system color.
        If Color = Nothing Or Colors.IsBlack(Color) Then
            vdVdText.PenColor.IsForGround = True
        Else
            vdVdText.PenColor.SystemColor = Color
        End If
        vdVdText.HorJustify = HorJustify
        vdVdText.VerJustify = VerJustify
        vdVdText.Rotation = RotationAngle_rad
        ' An empty TextStyle keeps the default style from setDocumentDefaults; otherwise the style
        ' is looked up by name in the document.
        If TextStyle <> "" Then
            vdVdText.Style = d.TextStyles.FindName(TextStyle)
        End If
        Return vdVdText
    End Function

    Public Shared Function GetAttributeDefPoint(Figures As vd.vdCollections.vdEntities, AttributeTagString As String) As Geometry.Point

        ' Returns the insertion point of the first attribute definition whose tag matches, or
        ' Nothing if none matches.
        For Each fig As vd.vdPrimaries.vdFigure In Figures
            If TypeOf fig Is vd.vdFigures.vdAttribDef Then
                Dim fig_AttributeDef As vd.vdFigures.vdAttribDef = CType(fig, vd.vdFigures.vdAttribDef)
                If fig_AttributeDef.TagString = AttributeTagString Then
                    Return New Geometry.Point(fig_AttributeDef.InsertionPoint, -1, -1)
                End If
            End If
        Next
        Return Nothing
    End Function


    Public Shared Function GetFigures(dwgFile As String) As List(Of vd.vdPrimaries.vdFigure)
        ' A fresh document component is created for each call, so the returned figures belong to
        ' that private document; the success flag from OpenDwg is not consulted.
        Dim doc As New vd.Components.vdDocumentComponent
        Dim successful = vdxFcnv.ConversionUtilities.OpenDwg(doc.Document, dwgFile)
        Dim figuresList As New List(Of vd.vdPrimaries.vdFigure)
        ' The list holds the same figure objects as the model's entity collection.
        For Each f As vd.vdPrimaries.vdFigure In doc.Document.Model.Entities
            figuresList.Add(f)
        Next
        Return figuresList
    End Function

    Public Shared Function GetFigures(Filename As String, TempDoc As vd.vdObjects.vdDocument) As List(Of vd.vdPrimaries.vdFigure)
        ' The extension test ignores case, so ".DWG" also goes through the DWG converter; any
        ' other extension is opened by the document's own Open. The caller supplies TempDoc and
        ' the figures stay tied to it.
        If Filename.ToLowerInvariant.EndsWith(".dwg") Then
            Dim successful = vdxFcnv.ConversionUtilities.OpenDwg(TempDoc, Filename)
        Else
            Dim successful = TempDoc.Open(Filename)
        End If
        Dim figuresList As New List(Of vd.vdPrimaries.vdFigure)
        For Each f As vd.vdPrimaries.vdFigure In TempDoc.Model.Entities
            figuresList.Add(f)
        Next
        Return figuresList
    End Function


    Public Shared Function GetFigures(assembly As System.Reflection.Assembly, resourceName As String) As IEnumerable(Of vd.vdPrimaries.vdFigure)
        ' GetManifestResourceStream returns Nothing for an unknown resource name, so CopyTo would
        ' then throw; the copied bytes are always read as DWG by the byte-array overload.
        Dim memoryStream = New IO.MemoryStream()
        Using ResourceStream As IO.Stream = assembly.GetManifestResourceStream(resourceName)
            ResourceStream.CopyTo(memoryStream)
        End Using
        Return GetFigures(memoryStream.ToArray())
    End Function

    Public Shared Function GetFigures(dwgFileContents As Byte()) As List(Of vd.vdPrimaries.vdFigure)
        Dim doc As New vd.Components.vdDocumentComponent
        Dim dwgFileContentsStream As New IO.MemoryStream(dwgFileContents)
        ' The stream is loaded with the ".dwg" format hint, so the bytes must hold a DWG drawing.
        Dim successful = vdxFcnv.ConversionUtilities.LoadFromStream(doc.Document, dwgFileContentsStream, ".dwg")
        Dim figuresList As New List(Of vd.vdPrimaries.vdFigure)
        For Each f As vd.vdPrimaries.vdFigure In doc.Document.Model.Entities
            figuresList.Add(f)
        Next
        Return figuresList
    End Function
    Public Shared Sub DeleteFiguresByLabel(vdDocument As vdDocument, label As String)
        Dim fig As vd.vdPrimaries.vdFigure

        ' Only the active layout is searched, not the model; matches are flagged Deleted rather
        ' than removed, so the collection is not changed while it is being enumerated.
        For Each fig In vdDocument.ActiveLayOut.Entities
            If fig IsNot Nothing Then
                If fig.Label = label Then
                    fig.Deleted = True
                End If
            End If
        Next
    End Sub

    Public Shared Function GetFigureByHandle(d As vdDocument, Handle As String) As vd.vdPrimaries.vdFigure
        ' The type argument limits the handle lookup to figures; the result is returned without an
        ' explicit cast.
        Return d.FindFromHandle(New vd.vdObjects.vdHandle(Handle), GetType(vd.vdPrimaries.vdFigure))
    End Function
    Public Shared Function GetFiguresByHandle(d As vdDocument, lHandles As List(Of String)) As List(Of vd.vdPrimaries.vdFigure)
        Dim res As New List(Of vd.vdPrimaries.vdFigure)
        ' The result has one entry per handle string, in the same order as lHandles, whatever
        ' FindFromHandle returns for each.
        For Each handleSting In lHandles
            Dim f = d.FindFromHandle(New vd.vdObjects.vdHandle(handleSting), GetType(vd.vdPrimaries.vdFigure))
            res.Add(f)
        Next
        Return res
    End Function

    Public Shared Function GeFiguresByLayer(doc As vd.vdObjects.vdDocument, layer As vd.vdPrimaries.vdLayer) As List(Of vd.vdPrimaries.vdFigure)
        Dim retList As New List(Of vd.vdPrimaries.vdFigure)
        For Each fig As vd.vdPrimaries.vdFigure In doc.Model.Entities
            ' Layers are compared by reference, and figures flagged Deleted are skipped; only the
            ' model's entities are searched.
            If Not fig.Deleted AndAlso fig.Layer Is layer Then
                retList.Add(fig)
            End If
        Next
        Return retList
    End Function

    Public Shared Function GetFigureByLabel(e As vd.vdCollections.vdEntities, Label As String) As vd.vdPrimaries.vdFigure
        'e: Entities to search in
        For Each figure As vd.vdPrimaries.vdFigure In e
            ' Returns the first figure whose label equals Label, or Nothing when none does.
            If figure.Label.ToString = Label.ToString Then
                Return figure
            End If
        Next
        Return Nothing
    End Function

    Public Shared Function GetArrow(document As vd.vdObjects.vdDocument, fromPoint As Geometry.Point, toPoint As Geometry.Point,
                                    headLinesLength As Double, Optional color As Color = Nothing) As List(Of vd.vdFigures.vdLine)
        Dim lines As New List(Of vd.vdFigures.vdLine)
        Dim arrowShaft As New vd.vdFigures.vdLine(document, fromPoint.TogPoint(), toPoint.TogPoint())
        lines.Add(arrowShaft)
        ' Each wing starts at toPoint and runs headLinesLength along shaftAngle plus or minus 30°,
        ' so the two wings are 60° apart.
        Dim shaftAngle As Double = toPoint.GetAngle(fromPoint)
        Dim wingAngle As Double = 0.5235987755982988 'Δίεδρη γωνία πτερύγων = 30°
        Dim wingEndPoint As Geometry.Point = toPoint.Polar(shaftAngle + wingAngle, headLinesLength)
        Dim wingLine1 As New Geometry.Line(toPoint, wingEndPoint, "")
        lines.Add(wingLine1.ToVdline(document, Nothing, Nothing, Nothing, "", Nothing))
        wingEndPoint = toPoint.Polar(shaftAngle - wingAngle, headLinesLength)
        Dim wingLine2 As New Geometry.Line(toPoint, wingEndPoint, "")
        lines.Add(wingLine2.ToVdline(document, Nothing, Nothing, Nothing, "", Nothing))
        If color <> Nothing Then
            lines.ForEach(Sub(l) l.PenColor.SystemColor = color)
        End If
        Return lines
    End Function

    Public Shared Function GetArrow(d As vd.vdObjects.vdDocument, Point As Geometry.Point, Angle As Double, color As Color,
                                    Optional HeadLength As Double = 0.2, Optional HeadWidth As Double = 0.15,
                                    Optional TailLength As Double = 0.5, Optional Extension As Double = 0.0) As List(Of vd.vdPrimaries.vdFigure)
        Dim Collection As New List(Of vd.vdPrimaries.vdFigure)

        '---arxikopoihsh grammhs
        Dim vl As New vd.vdFigures.vdLine
        vl.SetUnRegisterDocument(d)
        vl.setDocumentDefaults()

        ' Point is the arrow tip: the tail line starts HeadLength along Angle from it and runs
        ' TailLength further. With Point (0,0), Angle 0 and the defaults, the tail runs from
        ' (0.2,0) to (0.7,0).
        vl.StartPoint = Point.Polar(Angle, HeadLength).TogPoint
        vl.EndPoint = vl.StartPoint.Polar(Angle, TailLength)
        vl.PenColor.SystemColor = color
        Collection.Add(vl)

        '---arxikopoihsh polmylinis
        Dim p As vdGeometry.gPoint = Point.Polar(Angle, HeadLength).TogPoint
        ' The head base corners sit half of HeadWidth either side of the base point, perpendicular
        ' to Angle; with the defaults the triangle is (0,0), (0.2,0.075), (0.2,-0.075).
        Dim p1 As vdGeometry.gPoint = p.Polar(Angle + 1.5707963267948966, HeadWidth / 2)
        Dim p2 As vdGeometry.gPoint = p.Polar(Angle - 1.5707963267948966, HeadWidth / 2)
        Dim pld As New vd.vdFigures.vdPolyline()
        pld.SetUnRegisterDocument(d)
        pld.setDocumentDefaults()
        pld.VertexList.Add(Point.TogPoint)
        pld.VertexList.Add(p1)
        pld.VertexList.Add(p2)

        '---Xrwmatismos Polmylinis
        pld.Flag = vd.Constants.VdConstPlineFlag.PlFlagCLOSE
        pld.PenColor.SystemColor = color
        pld.HatchProperties = New vd.vdObjects.vdHatchProperties
        pld.HatchProperties.FillMode = vd.Constants.VdConstFill.VdFillModeSolid
        Collection.Add(pld)

        '---get extension
        If Extension > 0 Then
            Dim v2 As New vd.vdFigures.vdLine
            v2.SetUnRegisterDocument(d)
            v2.setDocumentDefaults()
            v2.StartPoint = Point.TogPoint
            v2.EndPoint = Point.Polar(Angle - 3.141592653589793, Extension).TogPoint
            v2.PenColor.SystemColor = color
            v2.LineWeight = vd.Constants.VdConstLineWeight.VdLW_100
            Collection.Add(v2)
        End If

        Return Collection
    End Function

    Public Shared Sub AddArrow(d As vd.vdObjects.vdDocument, FromPoint As vdGeometry.gPoint, ToPoint As vdGeometry.gPoint, Color As System.Drawing.Color,
                               Optional HeadLength As Double = 0.2, Optional HeadWidth As Double = 0.15,
                               Optional TailLength As Double = 0.5)
        ' FromPoint and ToPoint are gPoint values, so this call resolves to the gPoint GetArrow
        ' overload; unlike GetArrow, the figures are added to the model here.
        For Each f As vd.vdPrimaries.vdFigure In GetArrow(d, FromPoint, ToPoint, Color, HeadLength, HeadWidth, TailLength)
            d.Model.Entities.AddItem(f)
        Next
    End Sub

    Public Shared Function GetBoundingBox(figures As IEnumerable(Of vd.vdPrimaries.vdFigure)) As Geometry.Box
        ' A selection is used only to get the combined extents of the figures.
        Dim Selection As New vd.vdCollections.vdSelection
        For Each fig As vd.vdPrimaries.vdFigure In figures
            Selection.AddItem(fig, False, Nothing)
        Next

        Dim geometry_Box = Selection.GetBoundingBox
        ' The Box constructor takes top, bottom, left, right in that order; the Z range is copied
        ' separately because the constructor takes no Z values.
        Dim tiBox = New Geometry.Box(geometry_Box.Top, geometry_Box.Bottom, geometry_Box.Left, geometry_Box.Right)
        tiBox.ZMin = geometry_Box.ZMin
        tiBox.ZMax = geometry_Box.ZMax
        Return tiBox
    End Function

#Region "Placements"
    Public Enum Placements
        TopLeft = 1
        TopRight = 2
        BottomLeft = 3
        BottomRigfht = 4
        Center = 5
    End Enum
#End Region

    Public Shared Sub PlaceInside(figures As IEnumerable(Of vd.vdPrimaries.vdFigure), box As Geometry.Box,
                           placement As Geometry.Box.Placement, Optional padding As Geometry.Padding = Nothing)
        ' The figures move by the difference between the box's bottom-left corner before and after
        ' PlacedInside, so all of them keep their relative positions.
        Dim bbox As Geometry.Box = GetBoundingBox(figures)
        Dim p0 As Geometry.Point = bbox.BottomLeft
        bbox.PlacedInside(box, placement, padding)
        Displace(figures, p0, bbox.BottomLeft)

    End Sub

    Public Shared Sub PlaceBelow(figures As IEnumerable(Of vd.vdPrimaries.vdFigure), box As Geometry.Box, Optional margin As Geometry.Margin = Nothing)
        Dim bbox As Geometry.Box = GetBoundingBox(figures)
        Dim p0 As Geometry.Point = bbox.BottomLeft
        ' The group is centred horizontally under box, with margin as the gap.
        bbox.PlaceBelow(box, margin, Geometry.HorizontalJustify.Center)
        Displace(figures, p0, bbox.BottomLeft)
    End Sub

    Public Shared Sub Displace(figures As IEnumerable(Of vd.vdPrimaries.vdFigure), fromPoint As Geometry.Point, toPoint As Geometry.Point)
        Dim m As vdGeometry.Matrix = New Geometry.Line(fromPoint, toPoint, "").GetDisplaceMatrix
        ' ToList materialises the sequence once, so every figure gets the same matrix even if the
        ' source is a lazy query.
        figures.ToList.ForEach(Sub(f) f.Transformby(m))
    End Sub

    Public Shared Sub Scale(figures As IEnumerable(Of vd.vdPrimaries.vdFigure), scaleFactor As Double)
        Dim m = New vdGeometry.Matrix
        ' The scale is uniform on X, Y and Z and is taken about the origin, so figures away from
        ' the origin also move.
        m.ScaleMatrix(scaleFactor, scaleFactor, scaleFactor)
        figures.ToList.ForEach(Sub(f) f.Transformby(m))
    End Sub

    Public Shared Sub RotateOnZ(figures As IEnumerable(Of vd.vdPrimaries.vdFigure), angleRad As Double)
        Dim m = New vdGeometry.Matrix
        ' The angle is in radians, and the rotation is about the Z axis through the origin, not
        ' about the figures' own centre.
        m.RotateZMatrix(angleRad)
        figures.ToList.ForEach(Sub(f) f.Transformby(m))
    End Sub

    Public Shared Sub RotateOnX(figures As IEnumerable(Of vd.vdPrimaries.vdFigure), angleRad As Double)
        Dim m = New vdGeometry.Matrix
        ' The angle is in radians, and the rotation is about the X axis through the origin.
        m.RotateXMatrix(angleRad)
        figures.ToList.ForEach(Sub(f) f.Transformby(m))
    End Sub

    Public Shared Function GetArrow(d As vd.vdObjects.vdDocument, fromPoint As vdGeometry.gPoint, toPoint As vdGeometry.gPoint, color As Color,
                                    Optional HeadLength As Double = 0.2, Optional HeadWidth As Double = 0.15,
                                    Optional TailLength As Double = 0.5) As List(Of vd.vdPrimaries.vdFigure)
        Dim Collection As New List(Of vd.vdPrimaries.vdFigure)

        '---arxikopoihsh grammhs
        Dim vl As New vd.vdFigures.vdLine
        vl.SetUnRegisterDocument(d)
        vl.setDocumentDefaults()

        vl.StartPoint = fromPoint
        vl.EndPoint = toPoint
        vl.PenColor.SystemColor = color
        Collection.Add(vl)

        '---arxikopoihsh polmylinis
        Dim angle As Double = toPoint.GetAngle(fromPoint)
        Dim headStartPoint = toPoint.Polar(angle, HeadLength)
        Dim p1 As vdGeometry.gPoint = headStartPoint.Polar(angle + 1.5707963267948966, HeadWidth / 2)
        Dim p2 As vdGeometry.gPoint = headStartPoint.Polar(angle - 1.5707963267948966, HeadWidth / 2)
        Dim pld As New vd.vdFigures.vdPolyline()
        pld.SetUnRegisterDocument(d)
        pld.setDocumentDefaults()
        pld.VertexList.Add(toPoint)
        pld.VertexList.Add(p1)
        pld.VertexList.Add(p2)

        '---Xrwmatismos Polmylinis
        pld.Flag = vd.Constants.VdConstPlineFlag.PlFlagCLOSE
        pld.PenColor.SystemColor = color
        pld.HatchProperties = New vd.vdObjects.vdHatchProperties
        pld.HatchProperties.FillMode = vd.Constants.VdConstFill.VdFillModeSolid
        Collection.Add(pld)
        Return Collection
    End Function

    Public Shared Function PointInsidePolylyne(v As vd.vdFigures.vdPolyline, p As vdGeometry.gPoint) As Boolean
        ' The polygon is split into a fan of triangles from vertex 0: with four vertices the
        ' triangles are (0,1,2) and (0,2,3). The fan covers the polygon's area exactly only for
        ' shapes convex from vertex 0, and bulges are ignored.
        Dim p1 As vdGeometry.gPoint = v.VertexList.Item(0)
        If v.VertexList.Count >= 4 Then
            For i As Integer = 1 To v.VertexList.Count - 2
                Dim t As New vdGeometry.gTriangle(p1, v.VertexList.Item(i), v.VertexList.Item(i + 1))
                If t.IsPointInThis(p) Then
                    Return True
                End If
            Next
        ElseIf v.VertexList.Count = 3 Then
            Dim t As New vdGeometry.gTriangle(p1, v.VertexList.Item(1), v.VertexList.Item(2))
            If t.IsPointInThis(p) Then
                Return True
            End If
        End If
        Return False
    End Function

    Public Shared Function GetPolyfaceDebugString(polyface As vd.vdFigures.vdPolyface) As String
        Dim ci As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        Dim points As List(Of vdGeometry.gPoint) = polyface.VertexList.Cast(Of vdGeometry.gPoint).ToList
        ' The invariant culture with "N3" gives three decimals and comma group separators, so x =
        ' 1234.5 prints as "1,234.500"; points are joined with ", ".
        Return String.Join(", ", points.Select(Function(v) String.Format("({0}, {1}, {2})", v.x.ToString("N3", ci), v.y.ToString("N3", ci), v.z.ToString("N3", ci))))
    End Function

    Public Shared Sub SetOpacity(figure As vd.vdPrimaries.vdFigure, opacity0_to_100 As Integer, Optional updateFigure As Boolean = False)
        ' 0 to 100 maps onto 0 to 255: 50 gives 127.5, which CByte rounds to 128; values above 100
        ' exceed a byte and CByte throws.
        Dim alphaBlending As Byte = CByte(opacity0_to_100 / 100 * 255)
        SetOpacity(figure, alphaBlending)
        If updateFigure Then
            figure.Update()
        End If
    End Sub

    Public Shared Sub SetOpacity(figure As vd.vdPrimaries.vdFigure, opacity As Byte)
        ' Alpha 0 also hides the figure, and any other value makes it visible again.
        If opacity = 0 Then
            figure.visibility = vd.vdPrimaries.vdFigure.VisibilityEnum.Invisible
        Else
            figure.visibility = vd.vdPrimaries.vdFigure.VisibilityEnum.Visible
        End If
        figure.PenColor.AlphaBlending = opacity
        ' Hatch fill and background alpha are changed only for polylines and circles that have
        ' hatch properties; other figures get only the pen alpha.
        If TypeOf figure Is vd.vdFigures.vdPolyline Then
            Dim polyline = CType(figure, vd.vdFigures.vdPolyline)
            If polyline.HatchProperties IsNot Nothing Then
                polyline.HatchProperties.FillColor.AlphaBlending = opacity
                polyline.HatchProperties.FillBkColor.AlphaBlending = opacity
            End If
        End If
        If TypeOf figure Is vd.vdFigures.vdCircle Then
            Dim circle = CType(figure, vd.vdFigures.vdCircle)
            If circle.HatchProperties IsNot Nothing Then
                circle.HatchProperties.FillColor.AlphaBlending = opacity
                circle.HatchProperties.FillBkColor.AlphaBlending = opacity
            End If
        End If
    End Sub

    Public Shared Sub MultiplyOpacity(figure As vd.vdPrimaries.vdFigure, percent As Integer)
        ' The current alpha is scaled rather than replaced: alpha 200 at 50 percent becomes 100.
        ' Results above 255, such as 255 at 150 percent, make CByte throw. Visibility is not
        ' changed here, even when the result is 0.
        figure.PenColor.AlphaBlending = CByte(figure.PenColor.AlphaBlending * percent / 100)
        If TypeOf figure Is vd.vdFigures.vdPolyline Then
            Dim polyline = CType(figure, vd.vdFigures.vdPolyline)
            If polyline.HatchProperties IsNot Nothing Then
                polyline.HatchProperties.FillColor.AlphaBlending = CByte(polyline.HatchProperties.FillColor.AlphaBlending * percent / 100)
                polyline.HatchProperties.FillBkColor.AlphaBlending = CByte(polyline.HatchProperties.FillBkColor.AlphaBlending * percent / 100)
            End If
        End If
        If TypeOf figure Is vd.vdFigures.vdCircle Then
            Dim circle = CType(figure, vd.vdFigures.vdCircle)
            If circle.HatchProperties IsNot Nothing Then
                circle.HatchProperties.FillColor.AlphaBlending = CByte(circle.HatchProperties.FillColor.AlphaBlending * percent / 100)
                circle.HatchProperties.FillBkColor.AlphaBlending = CByte(circle.HatchProperties.FillBkColor.AlphaBlending * percent / 100)
            End If
        End If
    End Sub

End Class
End Namespace
