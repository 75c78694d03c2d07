' Renders a short sample line in a given colour, line type and scale as a small image for
' previews. Preview builds a throwaway document component, and AddPreview draws the line into it
' and zooms to fit. The document is then saved as a PNG to a temporary path, read back into
' memory, and the files are removed.
Imports System.Drawing
Imports VectorDraw.Professional
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Components
Imports System.IO
Imports VectorDraw.Professional.vdObjects

Namespace vdUtil
Public Class LineType
    ''' <summary>
    ''' Renders through a temporary file. The image is copied into memory and the temporary
    ''' files are deleted before returning.
    ''' </summary>
    Public Shared Function Preview(ByVal color As Color, lineType As String, lineTypeScale As Double) As Image
        Dim vdc As vdDocumentComponent = New vdDocumentComponent()
        AddPreview(vdc.Document, color, lineType, lineTypeScale)
        Dim t As String = Path.GetTempFileName()
        ' Gives the saved file a .png name beside the temporary file.
        Dim x As String = t.Replace(".tmp", ".png")
        vdc.Document.ImageSaveSize = 20
        Dim ok As Boolean = vdc.Document.SaveAs(x)
        Dim i As Image
        ' Image.FromFile keeps the file open, so the image is copied into a new Bitmap and the
        ' original disposed before the file is deleted.
        Using img As Image = Image.FromFile(x)
            i = New Bitmap(img)
        End Using
        File.Delete(x)
        File.Delete(t)
        vdc.Dispose()
        Return i
    End Function
    Public Shared Sub AddPreview(document As vdDocument, color As Color, lineType As String, lineTypeScale As Double)
        ' The line spans x 0.05 to 0.95; ZoomExtents below then fits the view to it.
        Dim line As vdLine = New vdLine(document, New gPoint(0.05, 0.05), New gPoint(0.95, 0.05))
        line.PenColor.SystemColor = color
        line.LineType = document.LineTypes.FindName(lineType)
        line.LineTypeScale = lineTypeScale

        document.ActiveLayOut.BkColorEx = Color.White
        document.EnableAutoGripOn = False
        document.ShowUCSAxis = False
        document.Model.Entities.Add(line)
        document.ZoomExtents()
        document.Redraw(True)
    End Sub
End Class
End Namespace
