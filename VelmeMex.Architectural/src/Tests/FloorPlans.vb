' Writes a small bitmap to the temporary folder, links it as a floor plan, and checks the size of
' the one image figure the floor-plan sketcher draws for it on a new drawing document.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects

Namespace Tests
<TestClass()> Public Class FloorPlans

  <TestMethod()> Public Sub LinkedImageDrawsAtItsScaledSize()
    ' A linked 40 x 20 px picture calibrated to 0.5 wide is an image 0.5 wide and 0.25 high.
    Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "floorplan-40x20.png")
    Using bmp As New Drawing.Bitmap(40, 20)
      bmp.Save(file, Drawing.Imaging.ImageFormat.Png)
    End Using
    Dim plan As New FloorPlan(file, Nothing)
    plan.Scale = 0.5
    ' Single fails the test if the sketch holds no image or more than one.
    Dim image = New Sketches.FloorplanSketcher(New vdDocument()).GetSketch(plan).Figures.OfType(Of vdImage).Single()
    Assert.AreEqual(0.5, image.Width, 0.000001)
    Assert.AreEqual(0.25, image.Height, 0.000001)
  End Sub

End Class
End Namespace
