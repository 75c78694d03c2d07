' Rebuilds a VectorDraw control's 3D scene from a product model: it clears the existing entities,
' brings the control to the front with a cached custom cursor, asks the model for its 3D figures
' and adds them, then fits the view and redraws. Only manifold, pipe and pump models supply
' figures, so any other model leaves the scene empty.
Imports System.Windows.Forms
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects

Namespace Products.Sketches
	Partial Public Class PipeAccessorySketches

	End Class

	Public Class Util

		''' <summary>
		''' Built once from an icon bitmap on first use, then shared by every control this method
		''' updates.
		''' </summary>
		Private Shared blackArrowCursor As Cursor

		Public Shared Sub Update3DDrawing(ByVal Model As VelmeMex.Products.Model, ByVal vd As VectorDraw.Professional.Control.VectorDrawBaseControl, ByRef HasDrawing As Boolean, ByVal RenderMode As ViewTypes3D, Optional ByVal extraParameters As Object = Nothing)
			' With no active document, nothing is cleared or drawn.
			If vd.ActiveDocument Is Nothing Then Exit Sub

			Dim doc As New Drawings.Document(vd)
			vd.ActiveDocument.Model.Entities.RemoveAll()
			DirectCast(vd, System.Windows.Forms.Control).BringToFront()
			If blackArrowCursor Is Nothing Then
				Using bmp As System.Drawing.Bitmap = Imaging.Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap
					blackArrowCursor = New Cursor(bmp.GetHicon)
				End Using
			End If
			vd.SetCustomMousePointer(blackArrowCursor)

			If TypeOf Model Is ManifoldModel Then
				' Three tubes are drawn only when the running application is the manifold port
				' selection one.
				Dim threeTubes As Boolean = (Applications.Application.Current.Id = VelmeMex.Applications.IDs.ManifoldPortSelection)
				Dim oManifoldModel As ManifoldModel = DirectCast(Model, ManifoldModel)
				oManifoldModel.GetModel3DFigures(vd.ActiveDocument, 801, RenderMode, 0, Elements.ManifoldNoOfHeaders.two, True, 18, threeTubes).ForEach(Sub(v As vdFigure) vd.ActiveDocument.Model.Entities.Add(v))
			ElseIf TypeOf Model Is PipeModel Then
				DirectCast(Model, PipeModel).GetModel3DFigures(doc, RenderMode, 18).ForEach(Sub(v As vdFigure) vd.ActiveDocument.Model.Entities.Add(v))
			ElseIf TypeOf Model Is PumpModel Then
				DirectCast(Model, PumpModel).GetModel3DFigures(doc.vdDoc, 801, RenderMode, True, 18).ForEach(Sub(v As vdFigure) vd.ActiveDocument.Model.Entities.Add(v))
			End If

			' Fits the view to all added figures, then applies a further 1.1 zoom scale before
			' redrawing.
			vd.ActiveDocument.ZoomExtents()
			vd.ActiveDocument.ZoomScale(1.1)
			vd.ActiveDocument.Redraw(True)
		End Sub

	End Class
End Namespace
