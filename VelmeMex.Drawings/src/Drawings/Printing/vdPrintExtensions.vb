' Sets up a VectorDraw vdPrint from Settings: the paper size, the orientation and a print window
' that spans the paper in millimetres from the origin. With optimizeForPrinter the window starts
' at fixed offsets and ends 5 mm short of the paper's width and height. For portrait settings both
' corners have their X and Y swapped.
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry

Namespace Drawings.Printing
Public Module vdPrintExtensions
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub AdjustFrom(ByVal this As VectorDraw.Professional.vdObjects.vdPrint, ByVal printSettings As Settings, Optional ByVal optimizeForPrinter As Boolean = False)
        With this
            .SelectPaper(Paper.GetVdPdfPaperSize(printSettings))
            .LandScape = printSettings.Landscape

            Dim paperSize As Paper = Paper.FromPrintSettings(printSettings)
            Dim topRightPoint = GetTopRightPoint(optimizeForPrinter, paperSize)
            Dim bottomLeftPoint = GetBottomLeftPoint(optimizeForPrinter)
            If Not printSettings.Landscape Then
                FlipXY(bottomLeftPoint)
                FlipXY(topRightPoint)
            End If
            .PrintWindow = New VectorDraw.Geometry.Box(bottomLeftPoint, topRightPoint)
        End With
    End Sub

    ''' <summary>
    ''' Swaps the coordinates on the gPoint object it is given, so the caller's point changes.
    ''' </summary>
    Private Sub FlipXY(ByVal point As gPoint)
        Dim y As Double = point.x
        point.x = point.y
        point.y = y
    End Sub

    Private Function GetBottomLeftPoint(ByVal optimizeForPrinter As Boolean) As gPoint
        Return If(optimizeForPrinter, GetEmpiricallySetBottomLeftPoint(), New gPoint(0, 0))
    End Function

    ''' <summary>
    ''' Experimentally set values, probably printer specific
    ''' </summary>
    Private Function GetEmpiricallySetBottomLeftPoint() As gPoint
        Return New gPoint(3.0000, 4.8000, -0.05)
    End Function

    Private Function GetTopRightPoint(ByVal optimizeForPrinter As Boolean, ByVal paperSize As Paper) As gPoint
        Dim x As Double = paperSize.Width_mm
        Dim y As Double = paperSize.Height_mm
        If optimizeForPrinter Then
            x -= 5
            y -= 5
        End If
        Return New gPoint(x, y, 0.7)
    End Function

End Module
End Namespace
