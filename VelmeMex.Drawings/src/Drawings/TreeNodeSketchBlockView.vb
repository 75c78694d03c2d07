' Builds a copy of a generic tree in which every node is a view that carries display text and a
' top-left position for drawing the node as a box. GetFrom walks the source tree with a stack and
' replaces each view's children with views of them, so the whole copied tree holds this view type.
' It then calls ArrangeInSpace, which gives each node a position from the sketch parameters.
' Widths come from GetAreaWidth: a leaf takes one box plus clearance on both sides, and a parent
' takes the sum of its children's widths. The root starts at X_Start and Y_Start, and each
' generation sits VerticalClearance lower than its parent. Every view shares the one parameter
' object, and the layout relies on children having been replaced by views first.
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem.Collections.Generic

Namespace Drawings
Public Class TreeNodeSketchBlockView(Of T)
    Inherits TreeNode(Of T)
    ''' <summary>
    ''' Set by ArrangeInSpace; for children it is derived from the centre of the box given to them.
    ''' </summary>
    Public TopLeftPoint As Point
    Public Text As String
    Public SketchParameters As TreeSketchParameters(Of T)

    ''' <summary>
    ''' The node's Value must not be Nothing, since ToString is called on it. The children copied
    ''' here are still plain nodes until GetFrom replaces them.
    ''' </summary>
    Sub New(node As TreeNode(Of T), sketchParameters As TreeSketchParameters(Of T))
        MyBase.New(node.Value)
        Text = node.Value.ToString
        Children.AddRange(node.Children)
        Me.SketchParameters = sketchParameters
    End Sub

    ''' <summary>
    ''' Leaves SketchParameters as Nothing, so the size properties and GetAreaWidth fail until it is
    ''' set.
    ''' </summary>
    Sub New(value As T)
        MyBase.New(value)
    End Sub

    ''' <summary>
    ''' BoxW, BoxH, Dx1, Dy3 and Dy1 are short names for sketch parameters, and each one needs
    ''' SketchParameters to be set.
    ''' </summary>
    Private ReadOnly Property BoxW() As Double
        Get
            Return SketchParameters.NodeBoxWidth
        End Get
    End Property

    Private ReadOnly Property BoxH() As Double
        Get
            Return SketchParameters.NodeBoxHeight
        End Get
    End Property

    Private ReadOnly Property Dx1() As Double
        Get
            Return SketchParameters.HorizontalClearance
        End Get
    End Property
    Private ReadOnly Property Dy3() As Double
        Get
            Return SketchParameters.dy_bet_cables
        End Get
    End Property

    Private ReadOnly Property Dy1() As Double
        Get
            Return SketchParameters.dy_floor_BoxTop
        End Get
    End Property


    Public Shared Function GetFrom(root As TreeNode(Of T), Optional sketchParameters As TreeSketchParameters(Of T) = Nothing) As TreeNodeSketchBlockView(Of T)

        ' Without parameters the layout uses the defaults of a new TreeSketchParameters.
        If sketchParameters Is Nothing Then
            sketchParameters = New TreeSketchParameters(Of T)
        End If

        Dim stack As Stack(Of TreeNodeSketchBlockView(Of T)) = New Stack(Of TreeNodeSketchBlockView(Of T))
        Dim myview As New TreeNodeSketchBlockView(Of T)(root, sketchParameters)
        stack.Push(myview)
        ' Each view taken from the stack swaps its plain children for new views, which go on the
        ' stack, so every node in the tree is converted exactly once.
        While stack.Count > 0
            Dim parent As TreeNodeSketchBlockView(Of T) = stack.Pop
            Dim parentChildren As List(Of TreeNode(Of T)) = parent.Children
            Dim parentChildrenSketches As List(Of TreeNodeSketchBlockView(Of T)) = parentChildren.Select(Function(c) New TreeNodeSketchBlockView(Of T)(c, sketchParameters)).ToList()
            parent.Children.Clear()
            parent.AddChildren(parentChildrenSketches.ToArray())

            parentChildrenSketches.ForEach(Sub(c) stack.Push(c))
        End While
        ' Layout runs only after the conversion, because ArrangeInSpace and GetAreaWidth cast
        ' every child to this view type.
        myview.ArrangeInSpace()
        Return myview
    End Function

    ''' <summary>
    ''' Sets the root's position, then works down the tree so each parent is placed before its
    ''' children are worked out from it.
    ''' </summary>
    Private Sub ArrangeInSpace()
        TopLeftPoint = New Point(SketchParameters.X_Start, SketchParameters.Y_Start, 0)

        Dim stack As Stack(Of TreeNodeSketchBlockView(Of T)) = New Stack(Of TreeNodeSketchBlockView(Of T))
        stack.Push(Me)

        While stack.Count > 0
            Dim parent As TreeNodeSketchBlockView(Of T) = stack.Pop
            Dim paraentChildren As List(Of TreeNodeSketchBlockView(Of T)) = parent.Children.Cast(Of TreeNodeSketchBlockView(Of T)).ToList
            If paraentChildren.Any = False Then Continue While
            ' Each child gets a box as wide as its subtree needs; the height of 10 is only a
            ' placeholder, since only the X of each box is used. For example, three leaf children
            ' of width 30 get three boxes of width 30.
            Dim boxes As List(Of Box) = paraentChildren.Select(Function(c) Box.FromTopLeftWidthHeight(Point.Zero, c.GetAreaWidth, 10)).ToList
            Box.Tile(boxes)
            Dim allBox As Box = Box.FromBoxes(boxes.ToArray)
            ' The group's top-left point before alignment is kept so each box can be moved by the
            ' same amount as the group.
            Dim displacement As Point = allBox.TopLeft
            allBox.AlignVertically(parent.TopLeftPoint.X)

            ' Every box moves from the old group corner to the new one, so their spacing stays the
            ' same while the group follows the parent's X.
            boxes.ForEach(Sub(b) b.Displace(displacement, allBox.TopLeft))

            For i As Integer = 0 To paraentChildren.Count - 1
                Dim c As TreeNodeSketchBlockView(Of T) = paraentChildren(i)
                ' The child's X is its box centre, and its Y is one VerticalClearance below the
                ' parent's Y.
                c.TopLeftPoint = boxes(i).Center.WithY(parent.TopLeftPoint.Y - SketchParameters.VerticalClearance)
            Next
            paraentChildren.ForEach(Sub(c) stack.Push(c))
        End While
    End Sub

    ''' <summary>
    ''' Calculates horizontal length required to draw this nodeseeks total horizontal distance needed to draw the area devoted to this node
    ''' </summary>
    Public Function GetAreaWidth() As Double
        ' A leaf takes one box plus clearance on both sides. Other nodes take
        ' the sum of their children's widths. Example: NodeBoxWidth 20 and clearance 5 give 30 per
        ' leaf, and a node with three leaf children gets 90.
        Dim xx As String = Me.Text
        ' A leaf's width, NodeBoxWidth plus two HorizontalClearance, is the base case that stops
        ' the recursion.
        If Children.Count = 0 Then
            Return SketchParameters.NodeBoxWidth + SketchParameters.HorizontalClearance * 2
        Else
            ' The recursive sum visits every node below this one, so the call costs more for
            ' deeper trees and ArrangeInSpace repeats it for each node's children.
            Return Children.Cast(Of TreeNodeSketchBlockView(Of T)).Sum(Function(c) c.GetAreaWidth())
        End If
    End Function


End Class
End Namespace
