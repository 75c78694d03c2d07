Imports System.Drawing
Imports VectorDraw.Professional.vdObjects

Namespace vdUtil
''' <summary>
''' Colour tests and conversions for drawing figures.
''' </summary>
Public Class Colors

    ''' <summary>
    ''' True for pure black, whatever the alpha. An empty colour reads as black too (0, 0, 0).
    ''' </summary>
    Public Shared Function IsBlack(c As Color) As Boolean
        Return c.R = 0 AndAlso c.G = 0 AndAlso c.B = 0
    End Function

    ''' <summary>
    ''' True for a neutral colour between black and white (red, green and blue equal), black and
    ''' white excluded.
    ''' </summary>
    Public Shared Function IsGrey(c As Color) As Boolean
        Return c.R = c.G AndAlso c.G = c.B AndAlso c.R > 0 AndAlso c.R < 255
    End Function

    ''' <summary>
    ''' The pen colour of a colour index, as PenColors numbers them: -2 is ByLayer, -1 ByBlock, any
    ''' other value the palette index.
    ''' </summary>
    Public Shared Function GetVDColor(ColorIndex As Integer) As vdColor
        Dim c As New vdColor()
        Select Case ColorIndex
            Case Drawings.Constants.PenColors.ByLayer
                c.ByLayer = True
            Case Drawings.Constants.PenColors.ByBlock
                c.ByBlock = True
            Case Else
                c.ColorIndex = CShort(ColorIndex)
        End Select
        Return c
    End Function

    ''' <summary>
    ''' The colour a palette index stands for in the document's palette. A value outside the
    ''' palette is read as a stored OLE colour (red in the low byte), as older libraries kept them.
    ''' </summary>
    Public Shared Function GetColorFromIndex(Document As vdDocument, ColorIndex As Integer) As Color
        If Document IsNot Nothing AndAlso ColorIndex >= 0 AndAlso ColorIndex < Document.Palette.Count Then
            Return Document.Palette(ColorIndex)
        End If
        Return ColorTranslator.FromOle(ColorIndex)
    End Function

    ''' <summary>
    ''' The colour with red, green and blue lowered by the given percent (0 keeps it, 100 gives
    ''' black); alpha is kept.
    ''' </summary>
    Public Shared Function Darken(c As Color, Percent As Double) As Color
        Dim f As Double = System.Math.Max(0, System.Math.Min(100, Percent)) / 100
        Return Color.FromArgb(c.A, CInt(c.R * (1 - f)), CInt(c.G * (1 - f)), CInt(c.B * (1 - f)))
    End Function

End Class
End Namespace
