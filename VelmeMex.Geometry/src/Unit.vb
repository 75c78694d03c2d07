Imports System.Globalization

''' <summary>
''' Lengths written with their unit, read into a drawing's natural units. The drawings that ask
''' (the characteristic charts) are drawn in millimetres, so a drawing millimetre is one natural
''' unit.
''' </summary>
Public Class Unit

    ''' <summary>
    ''' A number followed by its unit, e.g. "1udmm" (one drawing millimetre), as a length in the
    ''' document's natural units. Text without a known unit throws ArgumentException.
    ''' </summary>
    Public Shared Function GetNaturalValuefromString(text As String, document As VectorDraw.Professional.vdObjects.vdDocument) As Double
        Const DrawingMillimetre As String = "udmm"
        Dim s As String = text.Trim
        If Not s.EndsWith(DrawingMillimetre, StringComparison.OrdinalIgnoreCase) Then Throw New ArgumentException($"No drawing unit in '{text}'", NameOf(text))
        Return Double.Parse(s.Substring(0, s.Length - DrawingMillimetre.Length), NumberStyles.Float, CultureInfo.InvariantCulture)
    End Function

End Class
