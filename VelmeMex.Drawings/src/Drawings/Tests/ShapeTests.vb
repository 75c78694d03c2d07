Imports VelmeMex.Geometry
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdPrimaries
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Test = Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Drawings.Tests
<Test.TestClass()>
Public Class ShapeTests

    <Test.TestMethod>
    Public Sub ArrowFilledTriangleTip()
        ' An empty-triangle tip yields 2 figures.
        Dim arrow As New Drawings.Shapes.Arrow(New Point(0, 0, 0), New Point(2, 2, 0), Drawings.Shapes.ArrowTipType.EmptyTriangle)
        Dim DC As New vdDocumentComponent()
        Dim figures As IEnumerable(Of vdFigure) = arrow.GetFigures(DC.Document)
        Assert.AreEqual(2, figures.Count)
    End Sub

    <Test.TestMethod>
    Public Sub ArrowTwoLinesTip()
        ' A two-lines tip yields 3 figures.
        Dim arrow As New Drawings.Shapes.Arrow(New Point(0, 0, 0), New Point(2, 2, 0), Drawings.Shapes.ArrowTipType.TwoLines)
        Dim DC As New vdDocumentComponent()
        Dim figures As IEnumerable(Of vdFigure) = arrow.GetFigures(DC.Document)
        Assert.AreEqual(3, figures.Count)
    End Sub

End Class
End Namespace
