Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures

Namespace Tests
    <TestClass>
    Public Class OpenGLConverterTests
        ''' <summary>
        ''' A drawing holding one polyface of two quads becomes a geometry file with the quads'
        ''' eight corners, their edge indices and a white colour for each corner, written beside
        ''' the drawing's folder with the path's case kept.
        ''' </summary>
        <TestMethod>
        Public Sub ConvertWritesPolyfaceFaces()
            Dim root = IO.Path.Combine(IO.Path.GetTempPath(), "OglTest" & Guid.NewGuid().ToString("N"))
            Dim drawingFolder = IO.Path.Combine(root, "VectorDrawings")
            IO.Directory.CreateDirectory(drawingFolder)
            Dim drawing = IO.Path.Combine(drawingFolder, "Box.vds")

            Dim vd As New vdControls.vdFramedControl()
            Dim doc = vd.BaseControl.ActiveDocument
            Dim pf As New vdPolyface(doc)
            For Each p In {New gPoint(0, 0, 0), New gPoint(1, 0, 0), New gPoint(1, 1, 0), New gPoint(0, 1, 0), New gPoint(0, 0, 1), New gPoint(1, 0, 1)}
                pf.VertexList.Add(p)
            Next
            pf.AddFaceItem(1, 2, 3, 4, -1)
            pf.AddFaceItem(1, 2, 6, 5, -1)
            doc.Model.Entities.AddItem(pf)
            doc.Model.Entities.AddItem(New vdLine(doc, New gPoint(0, 0, 0), New gPoint(5, 5, 0)))
            Assert.IsTrue(doc.SaveAs(drawing))

            Dim converter As New OpenGLConverter(vd)
            converter.Convert(drawing)

            Dim text = IO.File.ReadAllText(IO.Path.Combine(root, "geometry", "Box.ogl"))
            Assert.AreEqual("{""FaceCoords"":[0,0,0,1,0,0,1,1,0,0,1,0,0,0,0,1,0,0,1,0,1,0,0,1]," &
                            """Indices"":[0,1,1,2,2,3,3,0,4,5,5,6,6,7,7,4]," &
                            """Colors"":[1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1]}", text)
            IO.Directory.Delete(root, True)
        End Sub
    End Class
End Namespace
