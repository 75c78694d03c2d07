' Saves VectorDraw documents to DWG through vdxFcnv and renders them to bitmaps with the active
' layout. DocumentToImage frames all entities, while DocToImage frames a box given by two corner
' points; both return a new bitmap that the caller owns.
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports VectorDraw.Render
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports vdxFcnv
Imports VelmeMex.Imaging

Namespace Drawings
Public Class Export

  Public Shared Function SaveAsDWG(d As VectorDraw.Professional.vdObjects.vdDocument, filename As String) As Boolean
    Return vdxFcnv.ConversionUtilities.SaveDwg(d, filename)

  End Function
  Public Shared Function DocumentToImage(ByVal Document As VectorDraw.Professional.vdObjects.vdDocument, Optional ByVal Width As Integer = 800, Optional ByVal Height As Integer = 800, Optional ByVal ZoomExtends As Boolean = False) As Image
    ' Selecting everything leaves that set in the VDRAW_PREVIOUS_SELSET selection, whose bounding
    ' box then covers all entities. The document's selection stays changed after the call.
    Document.CommandAction.CmdSelect("ALL")

    Dim objSS As VectorDraw.Professional.vdCollections.vdSelection = Document.Selections.FindName("VDRAW_PREVIOUS_SELSET")
    Dim objFullBox As Box = objSS.GetBoundingBox
    Dim bmp As Image = New Bitmap(Width, Height)
    Using g As Graphics = Graphics.FromImage(bmp)

      ' The box is measured before the optional ZoomExtents. It is then converted with the
      ' layout's world-to-view matrix into the coordinates used for rendering.
      If ZoomExtends = True Then Document.ZoomExtents()
      objFullBox.TransformBy(Document.ActiveLayOut.World2ViewMatrix)


      Document.ActiveLayOut.RenderToGraphics(g, objFullBox, bmp.Width, bmp.Height)
    End Using

    Return bmp


  End Function
  Public Shared Function DocToImage(Document As VectorDraw.Professional.vdObjects.vdDocument, Width As Integer, Height As Integer, BoxPoint1 As VelmeMex.Geometry.Point, BoxPoint2 As VelmeMex.Geometry.Point) As Image
    Dim bmp As Image = Nothing
    Try
      bmp = New Bitmap(Width, Height)
      Using g As Graphics = Graphics.FromImage(bmp)
        ' The corners are used without the world-to-view transform that DocumentToImage applies.
        Dim box As New VectorDraw.Geometry.Box(BoxPoint1.TogPoint, BoxPoint2.TogPoint)
        Document.ActiveLayOut.RenderToGraphics(g, box, bmp.Width, bmp.Height)
      End Using
      Return bmp
    Catch ex As Exception
      System.Diagnostics.Trace.TraceError(ex.ToString())
      If bmp IsNot Nothing Then bmp.Dispose()
    End Try

    Return Nothing
  End Function
End Class
End Namespace
