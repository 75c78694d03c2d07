Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem.Collections.Generic
Imports vd = VectorDraw.Professional


Namespace Drawings


    Public Class TreeNodeSketchRiserView(Of T)
        Inherits TreeNode(Of T)

        ''' <summary>
        ''' Set by ArrangeInSpace; GetFigures and the child's cable path draw from it, with y at the
        ''' top of the node's floor.
        ''' </summary>
        Public TopLeftPoint As Point
        Public Text As String
        ''' <summary>
        ''' The Value-only constructor leaves this and Text as Nothing, and every private size
        ''' property below reads through it.
        ''' </summary>
        Public SketchParameters As TreeSketchParameters(Of T)
        ''' <summary>
        ''' The children copied here are still the source tree's nodes; GetFrom swaps them for
        ''' wrapped ones when this node is popped.
        ''' </summary>
        Public Sub New(node As TreeNode(Of T), sketchParameters As TreeSketchParameters(Of T))
            MyBase.New(node.Value)
            Text = node.Value.ToString()
            Me.Children.AddRange(node.Children)
            Me.SketchParameters = sketchParameters
        End Sub
        Public Sub New(value As T)
            MyBase.New(value)
        End Sub

        Private ReadOnly Property BoxW As Double
            Get
                Return SketchParameters.NodeBoxWidth
            End Get
        End Property
        Private ReadOnly Property BoxH As Double
            Get
                Return SketchParameters.NodeBoxHeight
            End Get
        End Property
        Private ReadOnly Property Dx1 As Double
            Get
                Return SketchParameters.HorizontalClearance
            End Get
        End Property
        Private ReadOnly Property Dy3 As Double
            Get
                Return SketchParameters.dy_bet_cables
            End Get
        End Property
        Private ReadOnly Property Dy1 As Double
            Get
                Return SketchParameters.dy_floor_BoxTop
            End Get
        End Property
        Private ReadOnly Property TextHeight1 As Double
            Get
                Return SketchParameters.TextHeight1
            End Get
        End Property
        Private ReadOnly Property TextHeight2 As Double
            Get
                Return SketchParameters.TextHeight2
            End Get
        End Property

        ''' <summary>
        ''' FloorNameGetter and DictFloorY default to one floor, named "", at height 0, so without
        ''' sketchParameters every node sits on it. A DictFloorY the caller sets must hold at least
        ''' one floor.
        ''' </summary>
        Public Shared Function GetFrom(root As TreeNode(Of T), Optional sketchParameters As TreeSketchParameters(Of T) = Nothing) As TreeNodeSketchRiserView(Of T)
            If sketchParameters Is Nothing Then
                sketchParameters = New TreeSketchParameters(Of T)
            End If

            ' An explicit stack wraps the tree level by level without recursion.
            Dim stack = New Stack(Of TreeNodeSketchRiserView(Of T))
            Dim nodeForSketch = New TreeNodeSketchRiserView(Of T)(root, sketchParameters)
            stack.Push(nodeForSketch)

            While stack.Count > 0
                Dim node = stack.Pop()

                ' Wrapping a child copies that child's own source children, and those are replaced
                ' in turn when it is popped.
                Dim kids = node.Children.
                    Select(Function(c) New TreeNodeSketchRiserView(Of T)(c, sketchParameters)).
                    ToList

                node.Children.Clear()
                node.AddChildren(kids.ToArray)

                Dim nodes = kids.ToList

                nodes.ForEach(Sub(c) stack.Push(c))
            End While

            nodeForSketch.ArrangeInSpace()

            Return nodeForSketch
        End Function

        Private Sub ArrangeInSpace()
            Dim top_left_y = GetBoxTopFromFloor(SketchParameters.FloorNameGetter(Value))
            TopLeftPoint = New Point(SketchParameters.X_Start, top_left_y)

            ' For each floor, this holds the left x of the rightmost box placed so far, starting
            ' at X_Start. Only floors listed in DictFloorY are tracked.
            Dim ftops As New Dictionary(Of String, Double)
            For Each kv In SketchParameters.DictFloorY
                ftops.Add(kv.Key, SketchParameters.X_Start)
            Next

            Dim stack = New Stack(Of TreeNodeSketchRiserView(Of T))
            stack.Push(Me)

            Dim box_left_x As Double = 0.0

            While stack.Count > 0
                Dim node = stack.Pop()
                Dim kids = node.Children.Cast(Of TreeNodeSketchRiserView(Of T)).ToList

                ' Leaves place nothing; their own point was already set while their parent was
                ' handled.
                If Not kids.Any Then
                    GoTo continue_while
                End If

                ' Copied from the root, so tl.X starts at X_Start and the root's point stays
                ' unchanged.
                Dim tl = TopLeftPoint.Copy

                Dim fname = node.SketchParameters.FloorNameGetter(node.Value)
                ' Example: with ftops {"G":0,"1":12}, a parent on G and kids on G and 1,
                ' box_left_x becomes max(0,0,12)=12, and tl.X becomes max(12,0)=12.
                box_left_x = GetBoxLeftFromFloor(ftops, fname)
                For Each c In kids
                    box_left_x = System.Math.Max(box_left_x, GetBoxLeftFromFloor(ftops, c.SketchParameters.FloorNameGetter(c.Value)))
                Next
                ' A group never starts left of the rightmost box already on the parent's floor or
                ' on any of its children's floors.
                tl.X = System.Math.Max(box_left_x, tl.X)

                tl.Y = GetBoxTopFromFloor(node.SketchParameters.FloorNameGetter(node.Value))

                ' Every kid's box starts at the same point, one box width plus two clearances
                ' right of tl, which is 5 to the right with the defaults. Box.Tile then receives
                ' the list with dx_bet set to Dx1.
                Dim boxes = (From kid In kids
                             Let box = Box.FromTopLeftWidthHeight(tl.PolarRight(Me.BoxW + 2 * Dx1), BoxW, BoxH)
                             Select box).ToList
                Box.Tile(boxes, dx_bet:=Dx1)

                For k = 0 To kids.Count - 1
                    Dim kid = kids(k)
                    kid.TopLeftPoint = boxes(k).BoxTopLeft

                    Dim const_f As String = kid.SketchParameters.FloorNameGetter(kid.Value)
                    Dim const_top_Y = GetBoxTopFromFloor(const_f)
                    Dim const_floor_x As Double = GetBoxLeftFromFloor(ftops, const_f)


                    ' Only the tiled x is kept. The y is replaced by the kid's own floor top, so a
                    ' child on another floor is drawn at that floor's height.
                    kid.TopLeftPoint = New Point(boxes(k).BoxTopLeft.X, const_top_Y)

                    ' Kids on floors missing from DictFloorY are not recorded, so they never push
                    ' later groups to the right.
                    If ftops.ContainsKey(const_f) Then
                        Dim tmp = ftops(const_f)
                        ftops(const_f) = System.Math.Max(boxes(k).BoxTopLeft.X, tmp)
                    End If
                Next

                ' Reversing before pushing makes the first child pop first. Subtrees are therefore
                ' laid out depth-first in child order, and an earlier sibling's descendants raise
                ' ftops before the next group is placed.
                kids.Reverse()

                kids.ForEach(Sub(c) stack.Push(c))

continue_while:
            End While

        End Sub
        ''' <summary>
        ''' Example: with DictFloorY {"G":0,"1":30} and Dy1=2, floor "1" gives 32. An unknown floor
        ''' falls back to the dictionary's first entry, giving 2.
        ''' </summary>
        Public Function GetBoxTopFromFloor(fname As String) As Double
            If SketchParameters.DictFloorY.Keys.Contains(fname) Then
                Return SketchParameters.DictFloorY(fname) + Dy1
            Else
                Return SketchParameters.DictFloorY.First.Value + Dy1
            End If
        End Function
        ''' <summary>
        ''' Uses the same fallback as GetBoxTopFromFloor, but on the per-floor left positions passed
        ''' in.
        ''' </summary>
        Public Function GetBoxLeftFromFloor(dict As Dictionary(Of String, Double), fname As String) As Double
            If dict.Keys.Contains(fname) Then
                Return dict(fname)
            Else
                Return dict.First.Value
            End If
        End Function
        ''' <summary>
        ''' A leaf counts as one box plus two clearances, which is 5 with the defaults. Other nodes
        ''' add up their children's widths.
        ''' </summary>
        Public Function GetAreaWidth() As Double
            ' Example with the defaults: a node with two leaves and one child that has three
            ' leaves gives 10 + 15 = 25.
            Dim f_name = Text
            If Me.Children.Count = 0 Then
                Return SketchParameters.NodeBoxWidth + SketchParameters.HorizontalClearance * 2.0
            Else
                Return Me.Children.Cast(Of TreeNodeSketchRiserView(Of T)).Sum(Function(c) c.GetAreaWidth())
            End If
        End Function


        ''' <summary>
        ''' Call this on a root returned by GetFrom; each node is drawn at its TopLeftPoint.
        ''' </summary>
        Public Function ToDocument() As vd.vdObjects.vdDocument
            Dim docComp = New vd.Components.vdDocumentComponent

            Dim nodeFigures = Me.Flatten.
                Cast(Of TreeNodeSketchRiserView(Of T)).
                SelectMany(Function(k) k.GetFigures(docComp.Document)).
                ToArray

            ' Figures are added to the model of the component's document, which is the document
            ' returned.
            docComp.Document.Model.Entities.AddItems(nodeFigures)

            Return docComp.Document
        End Function

        ''' <summary>
        ''' The text is centred horizontally on inspoint, with its baseline on inspoint.
        ''' </summary>
        Private Function GetText(document As vd.vdObjects.vdDocument, inspoint As Point, text As String, height As Double) As vd.vdFigures.vdText
            Dim _text = New vd.vdFigures.vdText(document)

            _text.InsertionPoint = inspoint.TogPoint

            _text.Height = height
            _text.TextString = text
            _text.HorJustify = vd.Constants.VdConstHorJust.VdTextHorMid
            _text.VerJustify = vd.Constants.VdConstVerJust.VdTextVerBase

            Return _text
        End Function

        Private Function GetLine(document As vd.vdObjects.vdDocument, p1 As Point, p2 As Point) As vd.vdFigures.vdLine
            Dim l = New vd.vdFigures.vdLine(document) With
            {
                .StartPoint = p1.TogPoint,
                .EndPoint = p2.TogPoint
            }
            Return l
        End Function
        ''' <summary>
        ''' The first vertex is added again at the end as well as setting the closed flag, and the
        ''' pen width is fixed at 0.5.
        ''' </summary>
        Private Function GetFilletRectangle(document As vd.vdObjects.vdDocument, p1 As Point, p2 As Point, p3 As Point, p4 As Point) As vd.vdFigures.vdPolyline
            Dim polyline = New vd.vdFigures.vdPolyline(document)

            polyline.VertexList.Add(p1.TogPoint)
            polyline.VertexList.Add(p2.TogPoint)
            polyline.VertexList.Add(p3.TogPoint)
            polyline.VertexList.Add(p4.TogPoint)
            polyline.VertexList.Add(p1.TogPoint) 'close

            polyline.FilletRadius()
            polyline.PenWidth = 0.5
            polyline.Flag = vd.Constants.VdConstPlineFlag.VdPlineClosed

            Return polyline
        End Function

        Private Function GetFigures(document As vd.vdObjects.vdDocument) As List(Of vd.vdPrimaries.vdFigure)
            Dim l As New List(Of vd.vdPrimaries.vdFigure)
            Dim tl = Me.TopLeftPoint
            Dim tr = tl.PolarRight(Me.BoxW)
            Dim br = tr.PolarDown(Me.BoxH)
            Dim bl = tl.PolarDown(Me.BoxH)

            ' The four horizontal lines below sit at fixed depths of 6, 10, 14 and 18 under the
            ' top edge, whatever BoxH is.
            l.Add(GetFilletRectangle(document, tl, tr, br, bl))

            'lines
            Dim p1 = tl.PolarDown(6)
            Dim p2 = tr.PolarDown(6)
            l.Add(GetLine(document, p1, p2))

            Dim p3 = tl.PolarDown(10)
            Dim p4 = tr.PolarDown(10)
            l.Add(GetLine(document, p3, p4))

            Dim p5 = tl.PolarDown(14)
            Dim p6 = tr.PolarDown(14)
            l.Add(GetLine(document, p5, p6))

            Dim p7 = tl.PolarDown(18)
            Dim p8 = tr.PolarDown(18)
            l.Add(GetLine(document, p7, p8))

            ' The title, TextGetter's text then a comma and the floor name, sits on the centre of
            ' the depth-6 line. A divider runs from there down to the centre of the depth-18 line.
            Dim mleft = p1.Middle(p2)
            Dim mtext = p3.Middle(p4)
            Dim smleft = p5.Middle(p6)
            Dim sdleft = p7.Middle(p8)
            l.Add(GetLine(document, mleft, sdleft))

            'insert text 
            l.Add(GetText(document, mleft, SketchParameters.TextGetter(Value) + ", " + SketchParameters.FloorNameGetter(Value), TextHeight1))

            'lines infos
            Dim insPoint = p3.Middle(mtext)
            ' Labels sit at quarter points. p3.Middle(mtext) is halfway from the left end to the
            ' centre of the depth-10 line, and p4.Middle(mtext) is halfway from the right end.
            ' With left edge 0 and BoxW 3, these are x 0.75 and 2.25.
            l.Add(GetText(document, insPoint, "Voltage", TextHeight2))
            insPoint = p4.Middle(mtext)
            l.Add(GetText(document, insPoint, "P=", TextHeight2))
            insPoint = p5.Middle(smleft)
            l.Add(GetText(document, insPoint, "συνφ=", TextHeight2))
            insPoint = p6.Middle(smleft)
            l.Add(GetText(document, insPoint, "Ib=", TextHeight2))
            insPoint = p7.Middle(sdleft)
            ' Only the left quarter of the depth-18 line gets a label.
            l.Add(GetText(document, insPoint, "ΔU=", TextHeight2))

            ' The root has no parent, so it gets no cable.
            If Parent IsNot Nothing Then
                l.AddRange(GetCablePolylne(document))
            Else
                'not yet to focus on
            End If

            Return l
        End Function
        Private Function GetCablePolylne(document As vd.vdObjects.vdDocument) As List(Of vd.vdPrimaries.vdFigure)
            Dim l As New List(Of vd.vdPrimaries.vdFigure)


            ' ex is the centre of the box's top edge, and ex1 is 10 above it.
            Dim ex = Me.TopLeftPoint.PolarRight(BoxW / 2)
            Dim ex1 = ex.PolarUp(10)
            ' ex2 lies half a clearance left of the box's left edge, at ex1's height.
            Dim ex2 = ex1.PolarLeft(BoxW / 2 + Dx1 / 2)

            'γραμμές ιάσεων
            'γραμμές στα χαμηλά χαμηλά
            Dim index = Parent.Children.IndexOf(Me)
            Dim parentTl = CType(Parent, TreeNodeSketchRiserView(Of T)).TopLeftPoint
            Dim parentBl = parentTl.PolarDown(BoxH)
            Dim parentBr = parentBl.PolarRight(BoxW)
            ' The parent's bottom edge is split into one equal slot per child, counted from the
            ' right. Example: with BoxW 3 and three children, slots are 1 wide, index 0 leaves 0.5
            ' from the right edge and index 2 leaves 2.5 from it.
            Dim parentBpartWidth = BoxW / Parent.Children.Count
            Dim exfrom = parentBr.PolarLeft(parentBpartWidth / 2 + parentBpartWidth * index)
            ' Each sibling drops (index+1)*Dy3 below its slot, so the horizontal runs sit at
            ' different depths unless Dy3 is 0, which is the default.
            Dim ex3 = exfrom.PolarDown((index + 1) * Dy3)
            Dim ex4 = New Point(ex2.X, ex3.Y)

            ' The path goes down from the parent, across to ex2's x, up to ex1's height, right to
            ' above the box centre, then down onto the box top.
            l.Add(New Geometry.Polyline(
                  {exfrom, ex3, ex4, ex2, ex1, ex}
                  ).ToVdPolyline())
            'yellow circle
            Dim yc = ex3.Middle(ex4)
            ' The marker is a closed triangle, 2 tall and pointing 2 to the right, centred on the
            ' midpoint of the horizontal run.
            Dim ycup = yc.PolarUp(1)
            Dim ycdown = yc.PolarDown(1)
            Dim ycright = yc.PolarRight(2)
            l.Add(New Geometry.Polyline(
                {ycup, ycdown, ycright, ycup}
                ).ToVdPolyline())

            'green circle
            Dim gc = ex.Middle(ex1)
            ' This marker is a downward-pointing triangle, midway between ex and ex1, which is 5
            ' above the box top.
            Dim gcleft = gc.PolarLeft(1)
            Dim gcright = gc.PolarRight(1)
            Dim gcdown = gc.PolarDown(2)
            l.Add(New Geometry.Polyline(
                {gcleft, gcright, gcdown, gcleft}
                ).ToVdPolyline())

            Dim CABLE_TEXT_ENABLE As Boolean = True
            ' The text starts 5 above ex4 and is rotated a quarter turn (PI/2 radians), so it
            ' reads upward along the vertical run, in blue.
            Dim txtInsPoint = ex4.PolarUp(5)

            Dim t = New vd.vdFigures.vdMText(document)
            t.InsertionPoint = txtInsPoint.TogPoint
            t.TextString = $"cable.Form{vbCrLf}L = xxxx m " + " " + "ΔU = xxxxx %"
            t.Height = TextHeight2
            t.HorJustify = vd.Constants.VdConstHorJust.VdTextHorLeft
            t.VerJustify = vd.Constants.VdConstVerJust.VdTextVerTop
            t.Rotation = System.Math.PI / 2
            t.PenColor.SystemColor = System.Drawing.Color.Blue


            l.Add(t)

            Return l
        End Function

    End Class

    ''' <summary>
    ''' dy_bet_cables, dy_floor_BoxTop and TextHeight2 default to 0, and FloorNameGetter and
    ''' DictFloorY to one floor, named "", at height 0.
    ''' </summary>
    Public Class TreeSketchParameters(Of T)
        ''' <summary>
        ''' This is the left x of the root box and the starting left position of every floor in
        ''' ArrangeInSpace.
        ''' </summary>
        Public Property X_Start As Double
        Public Property Y_Start As Double
        Public Property NodeBoxWidth As Double = 3
        Public Property NodeBoxHeight As Double = 2
        Public Property HorizontalClearance As Double = 1
        ''' <summary>
        ''' The extra drop between sibling cable runs, multiplied by each child's index+1.
        ''' </summary>
        Public Property dy_bet_cables As Double
        ''' <summary>
        ''' Added to a floor's y to give the top of the boxes on that floor.
        ''' </summary>
        Public Property dy_floor_BoxTop As Double
        Public Property VerticalClearance As Double = 5
        Public Property TextHeight1 As Double = 0.7
        ''' <summary>
        ''' The height of the row labels and the cable text.
        ''' </summary>
        Public Property TextHeight2 As Double
        Public Property ConnectorLinesType As ConnectorLinesType = ConnectorLinesType.Diagonal
        Public Property TextGetter As Func(Of T, String) = Function(f) f.ToString
        ''' <summary>
        ''' Must return a key of DictFloorY to be tracked; any other name falls back to the first
        ''' floor's height and position.
        ''' </summary>
        Public Property FloorNameGetter As Func(Of T, String) = Function(f) ""
        Public Property DictFloorY As New Dictionary(Of String, Double) From {{"", 0.0}}

    End Class
End Namespace
