' Shows lists of graph nodes in a VectorDraw control as filled circles, labels, trimmed link lines
' with optional arrowheads, an optional title, coloured paths and red highlighted nodes. The graph
' constructor stores one graph and its drawing options in fields, and on Load SketchGraph rebuilds
' the model from GetGraphSketch and then zooms. The Rows constructor leaves _g Nothing, so callers
' add graphs through AddIteration, which offsets each one into a grid, and then call ZoomAll.
' Default sizes come from the four numeric controls, and changing any of them runs SketchGraph
' again. GetPathSketch and GetHighlightSketch reuse the label placement from GetTextAngle.
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Control
Imports VelmeMex.Geometry
''' <summary>
''' Przedstawia graf za pomocą vdrawa, w szczególności pary punktów, trasy, węzły
''' Dla debugowania, tworzenia skryptów, testowania
''' </summary>
Partial Public Class frmShowGraph
    ''' <summary>
    ''' Graph drawn in single-graph mode; it stays Nothing in Rows mode, which makes SketchGraph do
    ''' nothing.
    ''' </summary>
    Dim _g As List(Of Node)
    ''' <summary>
    ''' Each inner list is drawn as one polyline path over the graph; Nothing means no paths.
    ''' </summary>
    Dim _paths As List(Of List(Of Node))
    ''' <summary>
    ''' Starts as an empty list but the graph constructor replaces it, with Nothing when no
    ''' highlighted nodes are passed; GetGraphSketch accepts both.
    ''' </summary>
    Dim _Highlighted As New List(Of Node)
    Dim _Title As String = ""
    ''' <summary>
    ''' Offset applied to the next graph added by AddIteration; it grows along X within a row and is
    ''' reset to 0 when a row fills.
    ''' </summary>
    Dim _HorDispl As Double = 0
    ''' <summary>
    ''' Vertical offset of the current row; it only decreases, so later rows sit below earlier ones.
    ''' </summary>
    Dim _VerDispl As Double = 0
    Dim _Rows As Integer
    ''' <summary>
    ''' Number of graphs placed in the current row so far, compared against _Rows.
    ''' </summary>
    Dim _RowItems As Integer = 0
    ''' <summary>
    ''' Height of the tallest graph box in the current row, used to step down to the next row.
    ''' </summary>
    Dim _RowMaxHeight As Double = 0
    ''' <summary>
    ''' -1 means the numeric controls decide; GetGraphSketch only uses overrides greater than zero.
    ''' </summary>
    Dim _OverrideTextHeight As Double = -1
    Dim _OverrideCircleRadius As Double = -1
    Dim _DrawLabels As Boolean = True
    Dim _DrawNodeCircles As Boolean = True
    Dim _DrawConnections As Boolean = True
    Dim _DrawArrows As Boolean = False
    Dim _LabelUnmarkedNodes As Boolean = False


    ''' <summary>
    ''' Okno do pracy iteracyjnej, dodajemy narysowania do niego
    ''' </summary>
    ''' <param name="Rows">liczba grafów na wiersz</param>
    Sub New(Rows As Integer)
        ' This call is required by the designer.
        InitializeComponent()

        ' Only the row layout is configured here; the drawing event handlers are not attached in
        ' this constructor.
        _Rows = Rows
    End Sub

    ''' <summary>
    ''' Rysuje pierwszy lub pojedynczy grafa
    ''' </summary>
    ''' <param name="graph"></param>
    Sub New(graph As List(Of Node),
            Optional paths As List(Of List(Of Node)) = Nothing,
            Optional HighlightedNodes As List(Of Node) = Nothing,
            Optional GraphTitle As String = "",
            Optional OverrideTextHeight As Double = -1,
            Optional OverrideCircleRadius As Double = -1,
            Optional DrawLabels As Boolean = True,
            Optional DrawNodeCircles As Boolean = True,
            Optional DrawConnections As Boolean = True,
            Optional DrawArrows As Boolean = False,
            Optional LabelUnmarkedNodes As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()

        _g = graph
        _paths = paths
        ' Replaces the field's initial empty list, so it may become Nothing.
        _Highlighted = HighlightedNodes
        _Title = GraphTitle
        _OverrideCircleRadius = OverrideCircleRadius
        _OverrideTextHeight = OverrideTextHeight
        _DrawArrows = DrawArrows
        _DrawConnections = DrawConnections
        _DrawLabels = DrawLabels
        _DrawNodeCircles = DrawNodeCircles
        _LabelUnmarkedNodes = LabelUnmarkedNodes

        AddHandler vd.BaseControl.ActionDraw, AddressOf OnActionDraw
        ' Sets CustomRenderTypeName to an empty string on each document the control initializes.
        AddHandler vd.BaseControl.InitializeDocument, Sub(d)
                                                          d.GlobalRenderProperties.CustomRenderTypeName = String.Empty
                                                      End Sub
    End Sub

    Private Sub frmShowGraph_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Figures must exist before ZoomExtents so the extents cover them; the zoom pair matches
        ' ZoomAll.
        SketchGraph()
        vd.BaseControl.ActiveDocument.ZoomExtents()
        vd.BaseControl.ActiveDocument.ZoomScale(1.1)


    End Sub

    Private Sub SketchGraph()
        If vd.BaseControl.ActiveDocument Is Nothing Then Exit Sub
        ' Every entity is cleared first. With the Rows constructor _g is Nothing, so the view is
        ' left as it is and figures added by AddIteration stay.
        If _g Is Nothing Then Exit Sub
        ' Clearing first keeps repeated sketches, for example after a numeric control change, from
        ' stacking duplicate figures.
        vd.BaseControl.ActiveDocument.Model.Entities.RemoveAll()

        ' GraphBox is not needed here, so Nothing is passed for the ByRef box.
        For Each fig In GetGraphSketch(_g, vd.BaseControl.ActiveDocument, _LabelUnmarkedNodes, _Title, _Highlighted, _paths,
                                       GraphBox:=Nothing, OverrideTextHeight:=_OverrideTextHeight,
                                       OverrideCircleRadius:=_OverrideCircleRadius, DrawLabels:=_DrawLabels,
                                       DrawNodeCircles:=_DrawNodeCircles, DrawConnections:=_DrawConnections,
                                       DrawArrows:=_DrawArrows)
            vd.BaseControl.ActiveDocument.Model.Entities.Add(fig)
        Next
        vd.BaseControl.ActiveDocument.Redraw(True)
    End Sub

    ''' <summary>
    ''' Naprawia zoom po zmianie wielkoci figury
    ''' </summary>
    Public Sub ZoomAll()
        ' Needed in Rows mode, because Load cannot fit the view to graphs that AddIteration adds
        ' later; it also redraws, which AddIteration does not.
        vd.BaseControl.ActiveDocument.ZoomExtents()
        vd.BaseControl.ActiveDocument.ZoomScale(1.1)
        vd.BaseControl.ActiveDocument.Redraw(True)
    End Sub

    ''' <summary>
    ''' Dodaje rysunek grafu, z nowymi parametrami
    ''' </summary>
    ''' <param name="graph"></param>
    Sub AddIteration(graph As List(Of Node),
            Optional paths As List(Of List(Of Node)) = Nothing,
            Optional HighlightedNodes As List(Of Node) = Nothing,
            Optional GraphTitle As String = "")

        Dim GBox As VelmeMex.Geometry.Box = Nothing
        ' GBox is filled through the ByRef parameter with the bounding box of graph. Sizes come
        ' from the numeric controls, with labels, circles and connections on and arrows and
        ' automatic numbering off.
        Dim newFigures As List(Of vdFigure) = GetGraphSketch(graph, vd.BaseControl.ActiveDocument, False, GraphTitle, HighlightedNodes, paths, GBox, -1, -1, True, True, True, False)

        Dim mtx As New Matrix
        ' The translation uses the offsets from before the update, so the first graph keeps its
        ' own coordinates. Example with Rows = 2, widths 10 and 20, heights 4 and 6: graph one
        ' moves by (0,0), graph two by (15,0), the row fills so _VerDispl becomes -9, and graph
        ' three moves by (0,-9).
        mtx.TranslateMatrix(New gPoint(_HorDispl, _VerDispl))
        ' Spacing depends only on the size of the graph just placed, not on where its box lies,
        ' because the translation is added to the graph's original coordinates.
        _HorDispl += GBox.Width * 1.5
        _RowItems += 1
        If GBox.Height > _RowMaxHeight Then _RowMaxHeight = GBox.Height
        If _RowItems = _Rows Then
            _RowItems = 0
            ' The row drop uses the tallest graph of the row and moves toward
            ' negative Y. A Rows value of 0 or less never matches, so all graphs stay in one row.
            _VerDispl -= _RowMaxHeight * 1.5
            _RowMaxHeight = 0
            _HorDispl = 0
        End If


        For Each fig In newFigures
            fig.Transformby(mtx)
            ' Figures are added but not redrawn; ZoomAll does the redraw.
            vd.BaseControl.ActiveDocument.Model.Entities.AddItem(fig)
        Next


    End Sub

    ''' <summary>
    ''' Wyznacza Bounding Box grafu podanego 
    ''' </summary>
    ''' <param name="nodes"></param>
    ''' <returns></returns>
    Private Shared Function GetGraphBox(nodes As List(Of Node)) As VelmeMex.Geometry.Box
        ' Only x and y are scanned, so z never affects the box.
        Dim MinX, MinY As Double
        Dim MaxX, MaxY As Double
        MinX = Double.MaxValue
        MinY = Double.MaxValue
        ' Double.MinValue is the most negative Double, so the first node always replaces these
        ' starting values. For an empty list the extremes stay as they were initialized.
        MaxX = Double.MinValue
        MaxY = Double.MinValue

        For Each n In nodes
            If n.x > MaxX Then MaxX = n.x
            If n.y > MaxY Then MaxY = n.y
            If n.x < MinX Then MinX = n.x
            If n.y < MinY Then MinY = n.y
        Next

        ' Arguments go in the order MaxY, MinY, MinX, MaxX.
        Return New VelmeMex.Geometry.Box(MaxY, MinY, MinX, MaxX)
    End Function

    ''' <summary>
    ''' Wyznacza wymiary wykresu
    ''' </summary>
    ''' <param name="BoundingBox">Box grafu</param>
    ''' <param name="TextHeight"></param>
    ''' <param name="CircleRadius"></param>
    ''' <param name="TextOffset"></param>
    Private Shared Sub GetGraphSketchDimensions(BoundingBox As VelmeMex.Geometry.Box,
                                   Nodes As List(Of Node),
                                   ByRef TextHeight As Double, ByRef CircleRadius As Double, ByRef TextOffset As Double, ByRef ArrowLength As Double)
        ' All sizes scale with the smaller box side. For MinDimension 100, text height is 2,
        ' radius 1, text offset 2.5 and arrow length 0.8.
        Dim MinDimension = BoundingBox.MinDimension
        TextHeight = MinDimension * 0.02
        CircleRadius = MinDimension * 0.01
        TextOffset = CircleRadius * 2.5
        ArrowLength = CircleRadius * 0.8


    End Sub


    ''' <summary>
    ''' Rysuje punkty i linie łączące je, z etykietami
    ''' </summary>
    ''' <param name="Nodes">Węzły do narysowania</param>
    ''' <param name="document">Dokument vdrawa</param>
    ''' <param name="Title">Tytuł wykresu, w przypadu pustego - brak tekstu</param>
    ''' <param name="HighlightedNodes">Węzły do wypełnienia</param>
    ''' <param name="Paths">Ścieżki do narysowania</param>
    Public Function GetGraphSketch(Nodes As List(Of Node),
                                   document As vdDocument,
                                   Optional MarkUnnamedNodes As Boolean = False,
                                   Optional Title As String = "",
                                   Optional HighlightedNodes As List(Of Node) = Nothing,
                                   Optional Paths As List(Of List(Of Node)) = Nothing,
                                   Optional ByRef GraphBox As VelmeMex.Geometry.Box = Nothing,
                                   Optional OverrideTextHeight As Double = -1,
                                   Optional OverrideCircleRadius As Double = -1,
                                   Optional DrawLabels As Boolean = True,
                                   Optional DrawNodeCircles As Boolean = True,
                                   Optional DrawConnections As Boolean = True,
                                   Optional DrawArrows As Boolean = False
                                   ) As List(Of vdFigure)
        ' The numeric controls give the defaults, which is why this function is an instance
        ' member, unlike the shared helpers.
        Dim TextHeight = nmTextHeight.Value
        Dim CircleRadius = nmCircleRadius.Value
        Dim TextOffset = nmTextOffset.Value
        Dim ArrowLength = nmArrowHeads.Value


        ' The box is returned to the caller through GraphBox and is also used to size and place
        ' the title.
        Dim gBox = GetGraphBox(Nodes)
        GraphBox = gBox
        ' Zero or negative values, including the -1 default, leave the control values in place.
        If OverrideTextHeight > 0 Then TextHeight = OverrideTextHeight
        If OverrideCircleRadius > 0 Then CircleRadius = OverrideCircleRadius

        Dim ret As New List(Of vdFigure)


        ' Numbering changes the caller's Node objects. Empty labels get 1, 2, 3 in list order, and
        ' they stay set, so later calls find them already labelled.
        If MarkUnnamedNodes Then
            Dim i = 1
            For Each n In Nodes
                If n.Label = "" Then
                    n.Label = i.ToString()
                    i += 1
                End If
            Next
        End If

        'dla każdego noda
        Dim links As New List(Of Tuple(Of Node, Node))


        For Each n In Nodes
            Dim GPoint As New gPoint(n.x, n.y, n.z)
            ' The circle is always built and is only added when DrawNodeCircles is set; texts,
            ' lines and arrow arms follow the same pattern.
            Dim cir As New vdCircle(document, GPoint, CircleRadius)
            cir.PenColor.SystemColor = Drawing.Color.DarkCyan
            cir.HatchProperties = New vdHatchProperties
            cir.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
            If DrawNodeCircles Then ret.Add(cir)

            'kat
            Dim ang = GetTextAngle(n)

            ' The label is placed TextOffset from the node centre, in the direction GetTextAngle
            ' picks to avoid the links.
            Dim txt As New vdText(document, n.Label, GPoint.Polar(ang, TextOffset), TextHeight)
            With txt
                .VerJustify = VdConstVerJust.VdTextVerJustBaseline
                .HorJustify = VdConstHorJust.VdTextHorJustCenter
                .PenColor.SystemColor = Drawing.Color.Cyan

                If DrawLabels Then ret.Add(txt)

                ' Each node draws its own outgoing links, so a pair linked in both directions gets
                ' two coincident lines.
                For Each link In n.links
                    Dim angleToTarget = link.Parent.GetAngle(link.Node)

                    'linie
                    Dim pt1 As New gPoint(n.x, n.y)
                    Dim pt2 As New gPoint(link.Node.x, link.Node.y)
                    ' Both ends are trimmed by CircleRadius along the link direction, so the line
                    ' runs from circle edge to circle edge.
                    pt1 = pt1.Polar(angleToTarget, CircleRadius)
                    pt2 = pt2.Polar(angleToTarget + Math.PI, CircleRadius)

                    Dim line As New vdLine(document, pt1, pt2)
                    line.PenColor.SystemColor = Drawing.Color.Cyan

                    If DrawConnections Then ret.Add(line)

                    ' The arrow arms start at the trimmed target end and point back toward the
                    ' source at 45 degrees on each side of the line. For a link at angle 0, the
                    ' arms lie at -135 and +135 degrees, each ArrowLength long.
                    Dim line2 As New vdLine(document, pt2, pt2.Polar(angleToTarget - Math.PI / 2 - Math.PI / 4, ArrowLength))
                    line2.PenColor.SystemColor = Drawing.Color.Cyan
                    If DrawArrows Then ret.Add(line2)

                    Dim line3 As New vdLine(document, pt2, pt2.Polar(angleToTarget + Math.PI / 2 + Math.PI / 4, ArrowLength))
                    line3.PenColor.SystemColor = Drawing.Color.Cyan
                    If DrawArrows Then ret.Add(line3)
                Next


            End With
        Next

        '----------------------------
        ' RYSOWANIE TYTUŁU WYKRESU
        ' zakres oznaczany jako arbitral
        '----------------------------
        If Title <> "" Then
            ' Example: a box with left 0, bottom 0, width 30 and height 15 gives title height 1 at
            ' point (15, 15.5). Mid justification puts the text's lower edge on the box top.
            Dim titleHeight = (gBox.MinDimension / 15)
            Dim titlePoint = New VelmeMex.Geometry.Point(gBox.Left + gBox.Width / 2, gBox.Bottom + gBox.Height + titleHeight / 2)

            Dim titleText As New vdText(document, Title, titlePoint.TogPoint(), titleHeight)
            titleText.HorJustify = VdConstHorJust.VdTextHorJustCenter
            titleText.VerJustify = VdConstVerJust.VdTextVerJustMid

            ret.Add(titleText)
        End If

        If Paths IsNot Nothing AndAlso Paths.Count > 0 Then
            For Each pth In Paths
                ' Each path gets its colour from CycledColor and uses the graph's resolved sizes.
                ' Paths and highlights are added after the graph figures.
                ret.AddRange(GetPathSketch(pth, document, VelmeMex.Geometry.Debug.CycledColor(), TextHeight, CircleRadius, TextOffset))
            Next
        End If

        If HighlightedNodes IsNot Nothing AndAlso HighlightedNodes.Count > 0 Then
            For Each n In HighlightedNodes
                ' Highlights use a red circle, and GetHighlightSketch gives them a white label.
                ret.AddRange(GetHighlightSketch(n, document, Drawing.Color.Red, TextHeight, CircleRadius, TextOffset))
            Next
        End If

        Return ret
    End Function

    ''' <summary>
    ''' znajduje wolne miejsce na wyświetlanie tekstu
    ''' </summary>
    ''' <param name="n"></param>
    ''' <returns></returns>
    Private Shared Function GetTextAngle(n As Node) As Double
        ' Eight 45-degree directions are tried. A node without links gets pi/4, the first
        ' candidate.
        Dim fractionCount = 8
        Dim FractionSize = Math.PI * 2 / fractionCount

        For i = 1 To fractionCount
            ' Candidates run from pi/4 to 2*pi in steps of FractionSize, covering the full turn.
            Dim ang = FractionSize * i
            Dim occupied = False

            For Each l In n.links
                Dim linkAngle = n.GetAngle(l.Node)
                ' A candidate counts as taken when it lies strictly less than 45 degrees from a
                ' link angle, measuring the difference around the full turn. With one link at
                ' angle 0, pi/4 is exactly 0.785 away and is returned.
                Dim diff = Math.Abs(ang - linkAngle) Mod (Math.PI * 2)
                If Math.Min(diff, Math.PI * 2 - diff) < FractionSize Then
                    occupied = True
                    Exit For
                End If
            Next

            If occupied = False Then Return ang
        Next
        ' Reached only when every one of the eight directions lies within 45 degrees of some link.
        Return Math.PI / 4 'arbitralnie
    End Function

    ''' <summary>
    ''' Rysuje pojedynczą ścieżkę
    ''' </summary>
    ''' <param name="Nodes">Węzły do połączenia</param>
    ''' <param name="document">Dokument, do którego należy narysować ściężkę</param>
    ''' <param name="Color">Kolor rysunku</param>
    ''' <param name="TextHeight">Wysokość czcionki</param>
    ''' <param name="CircleRadius">Promień kółka zastępującego węzeł</param>
    ''' <param name="TextOffset">Odleglość etykiety od kółka</param>
    Public Shared Function GetPathSketch(Nodes As List(Of Node),
                                         document As vdDocument,
                                         Color As Drawing.Color,
                                         TextHeight As Double,
                                         CircleRadius As Double,
                                         TextOffset As Double) As List(Of vdFigure)

        Dim ret As New List(Of vdFigure)
        'punkty
        For i = 0 To Nodes.Count - 2
            Dim n1 = Nodes(i)
            Dim n2 = Nodes(i + 1)
            Dim oLine As New vdLine(document, New gPoint(n1.x, n1.y), New gPoint(n2.x, n2.y))
            oLine.PenColor.SystemColor = Color
            ' Heavy weight and a large line type scale make path lines stand out from the thin
            ' graph links.
            oLine.LineTypeScale = 1000
            oLine.LineWeight = VdConstLineWeight.VdLnWt100
            ret.Add(oLine)
        Next
        'dla każdego noda
        For Each n In Nodes
            Dim GPoint As New gPoint(n.x, n.y, n.z)
            Dim cir As New vdCircle(document, GPoint, CircleRadius)
            cir.PenColor.SystemColor = Color
            cir.HatchProperties = New vdHatchProperties
            cir.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
            cir.LineWeight = VdConstLineWeight.VdLnWt100
            ret.Add(cir)

            'kat
            Dim ang = GetTextAngle(n)

            Dim txt As New vdText(document, n.Label, GPoint.Polar(ang, TextOffset), TextHeight)
            txt.VerJustify = VdConstVerJust.VdTextVerJustBaseline
            txt.HorJustify = VdConstHorJust.VdTextHorJustCenter
            txt.PenColor.SystemColor = Color

            ret.Add(txt)
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Any of the four size controls rebuilds the whole sketch. In Rows mode nothing happens,
    ''' because _g is Nothing.
    ''' </summary>
    Private Sub nmCircleRadius_ValueChanged(sender As Object, e As EventArgs) Handles nmCircleRadius.ValueChanged, nmArrowHeads.ValueChanged, nmTextHeight.ValueChanged, nmTextOffset.ValueChanged
        SketchGraph()
    End Sub

    ''' <summary>
    ''' Zaznacza wybrany punkt, jakby go podświetlał narzędzie podświetlania zaznaczenia w autocadzie
    ''' </summary>
    Public Shared Function GetHighlightSketch(Node As Node, document As vdDocument, Color As Drawing.Color, TextHeight As Double, CircleRadius As Double, TextOffset As Double) As List(Of vdFigure)
        ' The same circle-and-label construction as a path node, for a single node, with a white
        ' label so it reads against the filled coloured circle.
        Dim ret As New List(Of vdFigure)
        Dim gPoint As New gPoint(Node.x, Node.y, Node.z)
        Dim cir As New vdCircle(document, gPoint, CircleRadius)
        cir.PenColor.SystemColor = Color
        cir.HatchProperties = New vdHatchProperties
        cir.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
        cir.LineWeight = VdConstLineWeight.VdLnWt100
        ret.Add(cir)

        'kat
        Dim ang = GetTextAngle(Node)

        Dim txt As New vdText(document, Node.Label, gPoint.Polar(ang, TextOffset), TextHeight)
        txt.VerJustify = VdConstVerJust.VdTextVerJustBaseline
        txt.HorJustify = VdConstHorJust.VdTextHorJustCenter
        txt.PenColor.SystemColor = Drawing.Color.White

        ret.Add(txt)

        Return ret
    End Function



End Class
