Imports VelmeMex.Geometry
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects

Namespace Drawings
    Public Class TreeNodeSketch(Of T)
        Inherits TSystem.Collections.Generic.TreeNode(Of T)

        ''' <summary>
        ''' Centre of the node's box, assigned by ArrangeInSpace, and the anchor for every figure
        ''' this node draws.
        ''' </summary>
        Public Point As Point
        ''' <summary>
        ''' Taken from Value.ToString() by the copying constructor; the drawn label comes from
        ''' TextGetter instead.
        ''' </summary>
        Public Text As String

        ''' <summary>
        ''' One instance is passed to every node by GetFrom, so all levels use the same sizes and
        ''' connector style.
        ''' </summary>
        Public SketchParameters As TreeSketchParameters(Of T)

        Public Shared Function GetFrom(root As TSystem.Collections.Generic.TreeNode(Of T),
                                       Optional sketchParameters As TreeSketchParameters(Of T) = Nothing
                                      ) As TreeNodeSketch(Of T)
            ' Default parameters apply when the caller passes none.
            If sketchParameters Is Nothing Then sketchParameters = New TreeSketchParameters(Of T)()

            Dim stack As New Stack(Of TreeNodeSketch(Of T))
            Dim rootSketch As New TreeNodeSketch(Of T)(root, sketchParameters)
            stack.Push(rootSketch)

            While stack.Count > 0
                Dim node = stack.Pop()
                Dim children As List(Of TreeNodeSketch(Of T)) =
                    node.Children.Select(Function(c) New TreeNodeSketch(Of T)(c, sketchParameters)).ToList()

                ' The copying constructor filled Children with the source nodes; they are replaced
                ' here by their sketch copies, which are then pushed so their own children get
                ' converted the same way.
                node.Children.Clear()
                node.AddChildren(children.ToArray())

                children.ToList().ForEach(Sub(c) stack.Push(c))
            End While

            rootSketch.ArrangeInSpace()
            Return rootSketch
        End Function

        ''' <summary>
        ''' Every node's position depends only on its parent's, and a parent is placed before its
        ''' children are pushed, so the stack order does not affect the result.
        ''' </summary>
        Private Sub ArrangeInSpace()
            Point = Point.Zero()
            Dim stack As New Stack(Of TreeNodeSketch(Of T))
            stack.Push(Me)

            While stack.Count > 0
                Dim node = stack.Pop()
                Dim children = node.Children.Cast(Of TreeNodeSketch(Of T)).ToList()
                If Not children.Any() Then Continue While

                ' Each child gets a box as wide as its whole subtree, so sibling subtrees never
                ' overlap once tiled; the height of 10 only matters for the box shapes, since Y is
                ' set separately below.
                Dim childrenBoxes = children.Select(Function(c) Box.FromTopLeftWidthHeight(Point.Zero(), c.GetAreaWidth(), 10)).ToList()
                Box.Tile(childrenBoxes)

                Dim groupBox = Box.FromBoxes(childrenBoxes.ToArray())
                ' Captured before alignment, so it keeps the group's old top-left as the reference
                ' for shifting the child boxes by the same amount the group moves.
                Dim groupBoxCenter = groupBox.TopLeft

                groupBox.AlignVertically(node.Point.X)
                childrenBoxes.ToList().ForEach(Sub(b) b.Displace(groupBoxCenter, groupBox.TopLeft))

                For i = 0 To children.Count - 1
                    Dim child = children(i)
                    ' Each level sits VerticalClearance below its parent; with VerticalClearance
                    ' 30, a root at Y 0 has children at Y -30 and grandchildren at Y -60.
                    child.Point = childrenBoxes(i).Center.WithY(node.Point.Y - SketchParameters.VerticalClearance)
                Next

                children.ForEach(Sub(c) stack.Push(c))
            End While

        End Sub

        ''' <summary>
        ''' Copies only the value and the direct children; GetFrom replaces those children with
        ''' sketch copies afterwards.
        ''' </summary>
        Sub New(node As TSystem.Collections.Generic.TreeNode(Of T), sketchParameters As TreeSketchParameters(Of T))
            MyBase.New(node.Value)
            Text = node.Value.ToString()
            Children.AddRange(node.Children)
            Me.SketchParameters = sketchParameters
        End Sub

        Sub New(value As T)
            MyBase.New(value)
        End Sub

        ''' <summary>
        ''' For example, with NodeBoxWidth 40 and HorizontalClearance 5, a leaf is 50 wide, and a
        ''' node with three leaf children is 150 wide. A single child takes its own subtree's width.
        ''' </summary>
        Public Function GetAreaWidth() As Double
            ' Recurses down to the leaves; a parent's own box adds nothing, so its width is just
            ' the sum of its children's. Relies on SketchParameters, which only the copying
            ' constructor sets.
            Dim nodeText = Me.Text
            'if the node has no children, then display one naked box.
            If Children.Count = 0 Then
                Return SketchParameters.NodeBoxWidth + SketchParameters.HorizontalClearance * 2
            End If

            'Otherwise we simply ask from each child its area width
            'and then "smack" these areas horizontally together.
            Return Me.Children.Cast(Of TreeNodeSketch(Of T)).Sum(Function(c) c.GetAreaWidth())

        End Function

        ''' <summary>
        ''' Which connector is drawn depends on ConnectorLinesType; a bracket is only needed when
        ''' several siblings must be joined.
        ''' </summary>
        Private Function GetFigures(document As vdDocument) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim nodeBox = New Box(SketchParameters.NodeBoxWidth, SketchParameters.NodeBoxHeight, Point)
            Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            figures.Add(GetBox(document))
            figures.Add(GetText(document))

            'add the box's connector line if there is a parent.
            If Parent IsNot Nothing AndAlso SketchParameters.ConnectorLinesType = ConnectorLinesType.Polyline Then
                figures.Add(GetConnectorPolyline().ToVdPolyline(document))
            ElseIf Parent IsNot Nothing Then
                figures.Add(GetConnectorLine().ToVdline(document))
            End If
            'add the group bracket if the connector lines are straight and we have multiple children
            If SketchParameters.ConnectorLinesType = ConnectorLinesType.Straight AndAlso Me.Children.Count > 1 Then
                figures.AddRange(GetChildrenGroupBracket().Select(Function(l) l.ToVdline(document)))
            End If
            'lines that run up to the centre are joined by the same bracket
            If SketchParameters.ConnectorLinesType = ConnectorLinesType.ToCentreUp AndAlso Me.Children.Count > 1 Then
                figures.AddRange(GetChildrenGroupBracket().Select(Function(l) l.ToVdline(document)))
            End If

            Return figures
        End Function

        Private Function GetBox(document As vdDocument) As vdPolyline
            Dim nodeBox = New Box(SketchParameters.NodeBoxWidth, SketchParameters.NodeBoxHeight, Point)
            Return nodeBox.ToPolyline().ToVdPolyline(document)
        End Function

        Private Function GetText(document As vdDocument) As vdText
            Dim textFigure As New vdText(document)
            textFigure.InsertionPoint = Point.TogPoint()
            textFigure.Height = SketchParameters.TextHeight1
            textFigure.TextString = SketchParameters.TextGetter.Invoke(Me.Value)
            textFigure.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.VdTextHJustMiddle
            textFigure.VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.VdTextVJustMiddle

            Return textFigure
        End Function

        ''' <summary>
        ''' With NodeBoxHeight 10 and VerticalClearance 30, a parent at Y 0 and children at Y -30:
        ''' the horizontal line runs at Y -15 between the first and last child, and the vertical
        ''' line drops from the parent's bottom edge at -5 to -15, meeting it.
        ''' </summary>
        Private Function GetChildrenGroupBracket() As Line()
            Dim bracketHorizontalLine As New Line(
                                    Me.Children.Cast(Of TreeNodeSketch(Of T))().First().Point.PolarUp(SketchParameters.VerticalClearance / 2),
                                    Me.Children.Cast(Of TreeNodeSketch(Of T))().Last().Point.PolarUp(SketchParameters.VerticalClearance / 2)
                                )
            Dim bracketDowncomingVerticalLine As New Line(
                                    Me.Point.PolarDown(SketchParameters.NodeBoxHeight / 2),
                                    Me.Point.PolarDown(SketchParameters.NodeBoxHeight / 2).PolarDown(SketchParameters.VerticalClearance / 2 - SketchParameters.NodeBoxHeight / 2)
                                )
            Return {bracketHorizontalLine, bracketDowncomingVerticalLine}

        End Function

        ''' <summary>
        ''' Diagonal runs from just below the parent's centre to this box's top edge. Other styles
        ''' rise from this box's top edge to mid-level, so with NodeBoxHeight 10 and
        ''' VerticalClearance 30 a child at Y -30 goes from -25 to -15, where the bracket picks it
        ''' up.
        ''' </summary>
        Private Function GetConnectorLine() As Line
            If SketchParameters.ConnectorLinesType = ConnectorLinesType.Diagonal Then
                Dim parentNodeSketch = CType(Parent, TreeNodeSketch(Of T))
                Dim startPoint = parentNodeSketch.Point.PolarDown(1)
                Dim endPoint = Point.PolarUp(SketchParameters.NodeBoxHeight / 2)
                Return New Line(startPoint, endPoint)
            Else
                Dim startPoint = Point.PolarUp(SketchParameters.NodeBoxHeight / 2)
                Dim endPoint = startPoint.PolarUp(
                    SketchParameters.VerticalClearance / 2 - SketchParameters.NodeBoxHeight / 2
                    )
                ' An only child gets no bracket, so its line continues up VerticalClearance minus
                ' NodeBoxHeight, reaching the parent's bottom edge: from -25 up 20 to -5.
                If Parent.Children.Count = 1 Then
                    endPoint = startPoint.PolarUp(SketchParameters.VerticalClearance - SketchParameters.NodeBoxHeight)
                End If

                Return New Line(startPoint, endPoint)
            End If

        End Function

        ''' <summary>
        ''' Polyline connector: from the top edge of this box up to mid-level between the levels,
        ''' across to below the parent's centre and up to the parent's bottom edge.
        ''' </summary>
        Private Function GetConnectorPolyline() As VelmeMex.Geometry.Polyline
            ' Example with NodeBoxHeight 10, VerticalClearance 30, parent at (0,0) and this node
            ' at (50,-30): the points are (50,-25), (50,-15), (0,-15) and (0,-5).
            Dim parentNodeSketch = CType(Parent, TreeNodeSketch(Of T))
            Dim startPoint = Point.PolarUp(SketchParameters.NodeBoxHeight / 2)
            Dim endPoint = parentNodeSketch.Point.PolarDown(SketchParameters.NodeBoxHeight / 2)
            Dim midLevel = startPoint.PolarUp(SketchParameters.VerticalClearance / 2 - SketchParameters.NodeBoxHeight / 2)
            Return New VelmeMex.Geometry.Polyline(New Point() {startPoint, midLevel, New Point(endPoint.X, midLevel.Y), endPoint})
        End Function

        ''' <summary>
        ''' Must be called on a tree built by GetFrom, since the cast and the figure methods need
        ''' TreeNodeSketch nodes with points already laid out; the figures of every node Flatten
        ''' yields go into one new document's model.
        ''' </summary>
        Public Function ToDocument() As vdDocument
            Dim dwg As New vdDocumentComponent
            Dim figures = Me.Flatten().Cast(Of TreeNodeSketch(Of T)).SelectMany(Function(k) k.GetFigures(dwg.Document)).ToArray()
            dwg.Document.Model.Entities.AddItems(figures)
            Return dwg.Document
        End Function

    End Class

End Namespace
