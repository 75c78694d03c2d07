Namespace vdUtil
Public Class Conversions
    ''' <summary>
    ''' Converts transparency value to Alpha channel value
    ''' </summary>
    ''' <param name="Trans">Transparency value (0 to 100)</param>
    ''' <returns>Alpha value (0 to 255)</returns>
    ''' <remarks>0 Trans - 255 Alpha 
    ''' 100 Trans - 0 Alpha</remarks>
    Public Shared Function TransToAlpha(Trans As Integer) As Byte
        If Trans = 0 Then
            Return Byte.MaxValue
        ElseIf Trans = 100 Then
            Return Byte.MinValue
        Else
            ' Example: 40 gives 255 - 102 = 153. Inputs outside 0 to 100 fall outside the Byte
            ' range and throw on conversion.
            Return 255 - Trans * 255 / 100
        End If
    End Function
    ''' <summary>
    ''' Converts Alpha channel value to transparency value
    ''' </summary>
    ''' <param name="Alpha">Alpha value (0 to 255)</param>
    ''' <returns>Transparency value (0 to 100)</returns>
    ''' <remarks>0 Trans - 255 Alpha 
    ''' 100 Trans - 0 Alpha</remarks>
    Public Shared Function AlphaToTrans(Alpha As Integer) As Integer
        If Alpha = 255 Then
            Return 0
        ElseIf Alpha = 0 Then
            Return 100
        Else
            ' Example: 128 gives 100 - 50.2, which rounds to 50, so converting back and forth may
            ' not return the starting value.
            Return 100 - Alpha * 100 / 255
        End If
    End Function
End Class
End Namespace
