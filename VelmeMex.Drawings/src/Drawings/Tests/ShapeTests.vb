' Tests for arrow shapes and for placing a drawing on paper with a form. The arrow tests build an
' arrow between two points with one tip type and count the figures it produces in a fresh
' document. The placement test saves a one-line form drawing to a temporary DWG, wraps it as an
' embedded form in print settings, then places a second document that holds its own line. It
' checks where both lines end up afterwards.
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
        ' From (0,0) to (2,2) with an EmptyTriangle tip, the arrow is expected to produce two
        ' figures.
        Dim arrow As New Drawings.Shapes.Arrow(New Point(0, 0, 0), New Point(2, 2, 0), Drawings.Shapes.ArrowTipType.EmptyTriangle)
        Dim DC As New vdDocumentComponent()
        Dim figures As IEnumerable(Of vdFigure) = arrow.GetFigures(DC.Document)
        Assert.AreEqual(2, figures.Count)
    End Sub

    <Test.TestMethod>
    Public Sub ArrowTwoLinesTip()
        ' The TwoLines tip gives one figure more than the triangle case, three in all.
        Dim arrow As New Drawings.Shapes.Arrow(New Point(0, 0, 0), New Point(2, 2, 0), Drawings.Shapes.ArrowTipType.TwoLines)
        Dim DC As New vdDocumentComponent()
        Dim figures As IEnumerable(Of vdFigure) = arrow.GetFigures(DC.Document)
        Assert.AreEqual(3, figures.Count)
    End Sub

    ''' <summary>
    ''' Placing a drawing on paper with an embedded form keeps the drawing's own line in the
    ''' model, and the form's block holds the form's one line alone.
    ''' </summary>
    <Test.TestMethod>
    Public Sub PlaceWithEmbeddedFormKeepsTheDrawing()
        ' The form document holds a single line over an A4-sized extent, 297 by 210, so the form
        ' block can later be checked for exactly one entity.
        Dim FormDC As New vdDocumentComponent()
        FormDC.Document.Model.Entities.AddItem(New VectorDraw.Professional.vdFigures.vdLine(FormDC.Document, New VectorDraw.Geometry.gPoint(0, 0), New VectorDraw.Geometry.gPoint(297, 210)))
        ' A fresh GUID file name keeps parallel or repeated runs from overwriting each other's
        ' form file.
        Dim FormPath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Guid.NewGuid().ToString() & ".dwg")
        FormDC.Document.SaveAs(FormPath)
        Dim settings As New Printing.Settings With {.Scale = 1}
        settings.Form = New Printing.FormFile(Printing.FormFile.FormTypes.Embedded, "form.dwg", New Models.EmbeddedFile(FormPath, Now, "", ""))
        ' The temporary file is deleted right after the form setting is built from it, so nothing
        ' is left in the temp folder.
        System.IO.File.Delete(FormPath)

        Dim DC As New vdDocumentComponent()
        Dim DrawingLine As New VectorDraw.Professional.vdFigures.vdLine(DC.Document, New VectorDraw.Geometry.gPoint(0, 0), New VectorDraw.Geometry.gPoint(10, 5))
        DC.Document.Model.Entities.AddItem(DrawingLine)
        ' Placement runs with no third argument and an empty dictionary of values.
        Printing.Prepare.Place(DC.Document, settings, Nothing, New Dictionary(Of String, String))

        Assert.IsTrue(DC.Document.Model.Entities.Cast(Of vdFigure).Contains(DrawingLine))
        ' The form ends up in a block named "DocBlock", and that block must hold only the form's
        ' line.
        Assert.AreEqual(1, DC.Document.Blocks.FindName("DocBlock").Entities.Count)
    End Sub

End Class
End Namespace
