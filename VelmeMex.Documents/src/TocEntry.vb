''' <summary>
''' Paragraph for one TOC line that keeps its section, nesting level, title and page number beside
''' the rendered title text.
''' </summary>
Public Class TocEntry
    Inherits Paragraph

    Public Title As String
    Public PageNumber As Integer
    Public NestLevel As Integer
    Public Section As Section

    Public Sub New(section As Section, nestLevel As Integer, title As String, pageNumber As Integer, style As Style)
        MyBase.New(title, style)
        Me.Section = section
        Me.NestLevel = nestLevel
        Me.Title = title
        Me.PageNumber = pageNumber
    End Sub
End Class
