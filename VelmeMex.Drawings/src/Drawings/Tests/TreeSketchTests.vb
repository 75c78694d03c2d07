' Tests for turning a generic tree into sketch views. Both tests use the same hand-built tree of
' twelve nodes, six levels deep, with leaves at several depths. The first only checks that the
' block-style sketch can be built and turned into a document. The second checks where the riser
' view places the root and its first child under default parameters.
Imports VelmeMex.TSystem.Collections.Generic
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Test = Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Drawings.Tests
<Test.TestClass()>
Public Class TreeSketchTests

    <Test.TestMethod>
    Public Sub SimpleTreeSketch()
        Dim tree As TreeNode(Of String) = GetSimpleTree()
        Dim p As New TreeSketchParameters(Of String)
        ' Straight connector lines are the only parameter changed from the defaults.
        p.ConnectorLinesType = Drawings.ConnectorLinesType.Straight

        Dim View As TreeNodeSketch(Of String) = TreeNodeSketch(Of String).GetFrom(tree, p)
        ' Passes if building the document does not throw; the result is not inspected.
        Dim Doc As vdDocument = View.ToDocument
    End Sub

    ''' <summary>
    ''' Without parameters the riser view puts every node on one floor: the root at X_Start and
    ''' its children to its right at the same height.
    ''' </summary>
    <Test.TestMethod>
    Public Sub RiserViewWithDefaultParameters()
        Dim View = TreeNodeSketchRiserView(Of String).GetFrom(GetSimpleTree())

        ' The first child of the root view is the view for "A", since the children are added as A
        ' then B.
        Dim A = View.Children.Cast(Of TreeNodeSketchRiserView(Of String)).First
        Test.Assert.AreEqual(0.0, View.TopLeftPoint.X)
        ' Equal Y values show that the child sits on the same floor as the root.
        Test.Assert.AreEqual(View.TopLeftPoint.Y, A.TopLeftPoint.Y)
        Test.Assert.IsTrue(A.TopLeftPoint.X > View.TopLeftPoint.X)
    End Sub


    Private Function GetSimpleTree() As TreeNode(Of String)
        Dim root As New TreeNode(Of String)("Root")

        Dim A As New TreeNode(Of String)("A")
        Dim B As New TreeNode(Of String)("B")
        root.AddChildren(A, B)

        Dim C As New TreeNode(Of String)("C")
        Dim D As New TreeNode(Of String)("D")
        A.AddChildren(C, D)

        Dim E As New TreeNode(Of String)("E")
        Dim F As New TreeNode(Of String)("F")
        Dim G As New TreeNode(Of String)("G")
        B.AddChildren(E, F, G)

        Dim H As New TreeNode(Of String)("H")
        Dim I As New TreeNode(Of String)("I")
        Dim J As New TreeNode(Of String)("J")
        C.AddChildren(H, I, J)

        Dim K As New TreeNode(Of String)("K")
        J.AddChildren(K)

        Dim L As New TreeNode(Of String)("L")
        K.AddChildren(L)

        Return root
    End Function

End Class

End Namespace
