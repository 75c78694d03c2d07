' Fixed layout values and shared drawing settings for the sketch code: vertical positions,
' spacings, widths, radius and text height as compile-time constants, and a block name, a line pen
' colour and a dimension colour as shared read-only properties that callers such as the
' selectivity sketch read directly.
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.vdUtil.Colors

Namespace Sketches
Public Class Constants

    Public Const y1_SINGLE_LINE As Double = 260
    Public Const y2_EQUIVALENT As Double = 215
    Public Const y3_SHORT_CIRCUIT As Double = 90
    Public Const dy_BET_TRAFOS As Double = 25

    Public Const HEIGHT_PINAKAS As Double = 30
    Public Const BLOCK_WIDTH As Double = 50
    Public Const x_START As Double = 40

    Public Const DONUT_RADIOUS As Double = 1

    Public Const LEGEND_TEXT_HEIGHT As Double = 4

    Public Const MAX_SHORT_CIRCUIT_HEIGHT As Double = 80

    Public Shared ReadOnly Property PanelBlockName As String
        Get
            Return "ShortCircuitBlock"
        End Get
    End Property

    Public Shared ReadOnly Property LINE_COLOR As Drawings.Constants.PenColors
        Get
            Return Drawings.Constants.PenColors.LtGray '249
        End Get
    End Property

    ''' <summary>
    ''' Exposed as a property because a vdColor, unlike a Double, cannot be declared Const.
    ''' </summary>
    Public Shared ReadOnly Property DIMENTION_COLOR As vdColor
        Get
            Return GetVDColor(4)
        End Get
    End Property

End Class
End Namespace
