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
    ''' Renders through a temporary file. Image.FromFile keeps that file open until the returned
    ''' image is disposed.
    ''' </summary>
    Public Shared Function Preview(ByVal color As Color, lineType As String, lineTypeScale As Double) As Image
        Dim vdc As vdDocumentComponent = New vdDocumentComponent()
        AddPreview(vdc.Document, color, lineType, lineTypeScale)
        Dim x As String = Path.GetTempFileName().Replace(".tmp", ".png")
        Dim ok As Boolean = vdc.Document.SaveAs(x)
        vdc.Document.ImageSaveSize = 20
        Dim i As Image = Image.FromFile(x)
        Return i
    End Function
    Public Shared Sub AddPreview(document As vdDocument, color As Color, lineType As String, lineTypeScale As Double)
        ' The line is a fixed 0.9 units long, so lineTypeScale decides how many pattern repeats
        ' show.
        Dim line As vdLine = New vdLine(document, New gPoint(0.05, 0.05), New gPoint(0.95, 0.05))
        line.PenColor.SystemColor = color
        line.LineType = document.LineTypes.FindName(lineType)
        line.LineTypeScale = lineTypeScale

        document.ActiveLayOut.BkColorEx = Color.White
        document.EnableAutoGripOn = False
        document.ShowUCSAxis = False
        document.Model.Entities.Add(line)
        ' Zooming comes after the line is added so that the extents include it.
        document.ZoomExtents()
        document.Redraw(True)
    End Sub
End Class
End Namespace
