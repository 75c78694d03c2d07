Partial Public Class Polyline

    ''' <summary>
    ''' The vdPolyline as the other ToVdPolyline gives it, as a fence when PolyFence: closed back to
    ''' its first vertex whatever IsClosed says, and filled with HatchFillColor when one is given.
    ''' Without PolyFence the polyline keeps its own closed flag.
    ''' </summary>
    Public Function ToVdPolyline(d As VectorDraw.Professional.vdObjects.vdDocument, PenColor As Drawing.Color, LineWeight As VectorDraw.Professional.Constants.VdConstLineWeight, PolyFence As Boolean, Optional HatchFillColor As Drawing.Color = Nothing) As VectorDraw.Professional.vdFigures.vdPolyline
        Return ToVdPolyline(d, PenColor, LineWeight, If(PolyFence, ClosedFlagArgument.Closed, ClosedFlagArgument.LeaveAsIs), HatchFillColor)
    End Function

End Class
