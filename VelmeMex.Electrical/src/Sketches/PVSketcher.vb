' Builds PDF files that show a PV string or an inverter: an output chart, a 2D plan sketch with a
' north arrow, a rendered 3D view, and an inverter installation diagram. Each public function
' creates a fresh VectorDraw document, fills it with figures, sets the view and hands the document
' to SaveToTempFile. SaveToTempFile returns the temp path, or an empty string if the save fails.
' The 3D function runs Init3dDoc on the empty document before it generates figures and places the
' camera.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.Components
Imports VectorDraw.Render

Namespace Sketches

    Public Class PVSketcher

        Public Shared Function GetPvStringOutputChartPdf(pvstring As Elements.PVStringFloorPlan) As String
            Dim docComp As New vdDocumentComponent
            Dim outputChart As Charts.PVOutputChart = Charts.PVOutputChart.ForPvString(pvstring)
            ' The chart is drawn through a Document wrapper around the component's document, and
            ' it is saved without a zoom or redraw step.
            outputChart.Draw(New Document(docComp.Document), Nothing)
            Return SaveToTempFile(docComp.Document)
        End Function

        Public Shared Function GetPvString2DSketchPdf(pvstring As Elements.PVStringFloorPlan, floor As Floor) As String
            Dim docComp As New vdDocumentComponent
            Dim figures = pvstring.GetSketch(docComp.Document, False, Sketcher2D.SketchType.Detailed).Figures.ToArray()
            ' The box is measured before the figures join the model, and it positions the north
            ' arrow below the sketch.
            Dim bBox As Box = vdUtil.Figures.GetBoundingBox(figures)
            Dim doc = docComp.Document
            doc.Model.Entities.AddItems(figures)
            ' The arrow sits 1 unit below the bottom centre of the sketch's box, with size
            ' argument 0.5.
            Dim northAngle As New NorthAngle(bBox.BottomCenter.PolarDown(1), 0.5, floor)
            Dim northAngleFig As Sketch = Sketcher2D.GetNorthAngleSketch(doc, northAngle, False, VelmeMex.Applications.Application.Current.Language)
            doc.Model.Entities.AddItems(northAngleFig.Figures.ToArray)
            ' Zooming runs after both the sketch and the arrow are added, so the saved view frames
            ' both.
            doc.ZoomExtents()
            doc.Redraw(True)
            Return SaveToTempFile(doc)
        End Function

        Public Shared Function GetPVInverterElectricalDiagramPdf(inv As Elements.Inverter, project As ElectricalProject) As String
            Dim doc As New Document
            Dim draw As New BlockDiagramWithRecursion(doc, project)
            draw.DrawPVInstallationDiagramAroundAnInverter(inv)
            doc.vdDoc.ZoomExtents()
            doc.vdDoc.Redraw(True)
            Return SaveToTempFile(doc.vdDoc)
        End Function


        Public Shared Function GetPvString3DSketchPdf(pvstring As Elements.PVStringFloorPlan) As String
            Dim docComp As New vdDocumentComponent
            Init3dDoc(docComp.Document)
            Dim figures = pvstring.GetSketch3D(docComp.Document, False).Figures.ToArray()
            Dim bBox As Box = vdUtil.Figures.GetBoundingBox(figures)
            Dim doc = docComp.Document
            doc.Model.Entities.AddItems(figures)
            Dim center As Point = bBox.Center
            ' The camera is placed 10 units from the box centre, toward the string's azimuth plus
            ' 15, and raised 3 units.
            Dim camera As Point = center.Polar(Angle.RToD(pvstring.AzimuthAngle + 15, False), 10).WithExtraZ(3)
            doc.CommandAction.LookAt(camera.TogPoint, center.TogPoint)
            ' A fixed view size of 20 replaces zoom-extents for this view.
            doc.ActiveLayOut.ViewSize = 20
            doc.Redraw(True)
            Return SaveToTempFile(doc)
        End Function

        Private Shared Sub Init3dDoc(document As vdDocument)
            document.GlobalRenderProperties.CustomRenderTypeName = ""
            document.RenderingQuality = vdRender.RenderingQualityMode.Shadows
            document.ActiveLayOut.BkColorEx = System.Drawing.Color.White
            document.ShowUCSAxis = False
            ' The view switches to rendered mode with perspective on and a 20 lens angle, so the
            ' shadows quality setting applies.
            document.CommandAction.View3D("RENDER")
            document.PerspectiveMod = vdRender.VdConstPerspectiveMod.PerspectON
            document.LensAngle = 20
        End Sub

        Private Shared Function SaveToTempFile(document As vdDocument) As String
            Dim tempFile As String = Applications.Application.Current.Folders.GetTempFilepath(".pdf", "", False)
            Dim success As Boolean = document.SaveAs(tempFile)
            ' Callers receive an empty string on failure and must check it before they use the
            ' path.
            If success Then Return tempFile
            Return String.Empty
        End Function

    End Class

End Namespace
