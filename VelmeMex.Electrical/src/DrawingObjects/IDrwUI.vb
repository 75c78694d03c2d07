Namespace DrawingObjects
    ''' <summary>
    ''' The pen an object is drawn with on a chart or sketch: colour, line type, line weight (in
    ''' VectorDraw hundredths of a millimetre) and pen width (in drawing units; 0 draws a thin line).
    ''' </summary>
    Public Interface IDrwUI
        Property LineColor As System.Drawing.Color
        Property LineType As Drawings.Constants.LineTypes
        Property LineWeight As Integer
        Property PenWidth As Double
    End Interface
End Namespace
