' Shared helpers. They load an image from an assembly's embedded resources, convert integers to
' Roman numerals, repeat newlines, and wrap text in the b, i, sup and sub tags that
' TextContent.Verify checks for balance.
Imports System.Reflection

Public Class Utils
    Public Shared Function GetEmbeddedImage(assembly As System.Reflection.Assembly, imageName As String) As Drawing.Image
        ' GetManifestResourceStream returns Nothing for an unknown name, so CopyTo then throws a
        ' NullReferenceException.
        Dim imageStream As System.IO.Stream = assembly.GetManifestResourceStream(imageName)

        Using (imageStream)
            ' The image is built from a copy that is left open, because GDI+ needs its source
            ' stream for the image's lifetime. The resource stream itself is disposed by Using.
            Dim memStream As New System.IO.MemoryStream()
            imageStream.CopyTo(memStream)
            memStream.Position = 0
            Dim img As Drawing.Image = Drawing.Image.FromStream(memStream)
            Dim isPng As Boolean = img.RawFormat.Equals(Drawing.Imaging.ImageFormat.Png)
            Dim isJpeg As Boolean = img.RawFormat.Equals(Drawing.Imaging.ImageFormat.Jpeg)
            Return img
        End Using
    End Function

    ''' <summary>
    ''' Recursively strips the largest matching value. For example, 1994 becomes M, then CM for 994,
    ''' XC for 94 and IV for 4, giving MCMXCIV.
    ''' </summary>
    Public Shared Function ToRoman(number As Integer) As String
        If number < 0 OrElse number > 3999 Then Throw New ArgumentOutOfRangeException("number", "insert value between 1 and 3999")
        ' Zero passes the range check and gives an empty string, which also ends the recursion.
        If number < 1 Then Return String.Empty
        If number >= 1000 Then Return "M" & ToRoman(number - 1000)
        If number >= 900 Then Return "CM" & ToRoman(number - 900)
        If number >= 500 Then Return "D" & ToRoman(number - 500)
        If number >= 400 Then Return "CD" & ToRoman(number - 400)
        If number >= 100 Then Return "C" & ToRoman(number - 100)
        If number >= 90 Then Return "XC" & ToRoman(number - 90)
        If number >= 50 Then Return "L" & ToRoman(number - 50)
        If number >= 40 Then Return "XL" & ToRoman(number - 40)
        If number >= 10 Then Return "X" & ToRoman(number - 10)
        If number >= 9 Then Return "IX" & ToRoman(number - 9)
        If number >= 5 Then Return "V" & ToRoman(number - 5)
        If number >= 4 Then Return "IV" & ToRoman(number - 4)
        If number >= 1 Then Return "I" & ToRoman(number - 1)
        Return "unreachable"
    End Function

    Public Shared Function GetNewLines(count As Integer) As String
        ' A count of zero gives an empty string; a negative count makes Enumerable.Repeat throw.
        Return String.Join("", Enumerable.Repeat(Environment.NewLine, count))
    End Function

    Public Shared Function GetBold(text As String) As String
        Return String.Format("<b>{0}</b>", text)
    End Function
    Public Shared Function GetBold(values As IEnumerable(Of String)) As IEnumerable(Of String)
        ' The mapping is lazy, so each value is wrapped only when the result is enumerated.
        Return values.Select(Function(c) GetBold(c))
    End Function

    Public Shared Function GetItalic(text As String) As String
        Return String.Format("<i>{0}</i>", text)
    End Function

    Public Shared Function GetSuperScript(text As String) As String
        Return String.Format("<sup>{0}</sup>", text)
    End Function

    Public Shared Function GetSubScript(text As String) As String
        Return String.Format("<sub>{0}</sub>", text)
    End Function

End Class
