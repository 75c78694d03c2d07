' Loads the bundled TrueType fonts from the assembly's embedded resources and turns them into
' iText fonts. Every call reads the resource again and creates a new PdfFont.
Imports System.IO
Imports System.Reflection
Imports iText.IO.Font
Imports iText.Kernel.Font

Public Class iTextResource

    Friend Shared Function GetDefaultFont() As PdfFont
        Return ArialFont()
    End Function

    Friend Shared Function ArialFont() As PdfFont
        Return GetFont("arial.ttf")
    End Function

    Friend Shared Function TimesFont() As PdfFont
        Return GetFont("times.ttf")
    End Function

    Private Shared Function GetFont(fontName As String) As PdfFont
        Dim bytes = GetResource(fontName)
        ' IDENTITY_H encoding allows any glyph in the font, and the font is embedded in the PDF
        ' when possible.
        Return PdfFontFactory.CreateFont(bytes, PdfEncodings.IDENTITY_H, PdfFontFactory.EmbeddingStrategy.PREFER_EMBEDDED)
    End Function

    Private Shared Function GetResource(resourceName As String) As Byte()
        Dim memoryStream As New MemoryStream()
        ' The name is passed to GetManifestResourceStream as it is, so it must match the embedded
        ' resource name exactly.
        Using stream As Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName)
            stream.CopyTo(memoryStream)
        End Using
        Return memoryStream.ToArray()
    End Function

End Class
