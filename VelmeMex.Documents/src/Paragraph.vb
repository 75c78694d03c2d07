Option Strict On
Option Explicit On

Imports System.Text.RegularExpressions

Public Class Paragraph
    Inherits Element
    Public Property Text As String
    Public Property Style As Style
    ''' Override alignment from the Justification of the Paragraph style clause
    ''' It has meaning only for elements inside tables. Otherwise ignored 
    Public Property OverrideStyleHorizontalAlignment As Style.HorizontalAlignments

    Public Property LineSpacing As Single = 1
    ''' <summary>
    ''' The text's size as a multiple of its style's font size: 1.5 sets 7 pt text at 10.5 pt.
    ''' </summary>
    Public Property FontHeight As Single = 1
    ''' <summary>
    ''' The text's opacity, from 0 (unseen) to 1 (opaque, the default): below 1 the text is faded.
    ''' </summary>
    Public Property TextAlpha As Single = 1
    Public Sub New(sText As String, sStyle As Style, Optional oOverrideStyleHorizontalAlignment As Style.HorizontalAlignments = Style.HorizontalAlignments.Undefined)
        TextContent.Verify(sText)
        Text = sText
        ' For strings, = Nothing is also true for "", so Nothing becomes "" and Text is never
        ' Nothing after construction.
        If Text = Nothing Then
            Text = ""
        End If
        Style = sStyle
        OverrideStyleHorizontalAlignment = oOverrideStyleHorizontalAlignment
    End Sub
    Public Overrides Function ToString() As String
        ' _Text is the backing field of Text and holds the same value.
        Return _Text
    End Function

    Public Overrides Function Copy() As Element
        Return New Paragraph(Text, Style, OverrideStyleHorizontalAlignment)
    End Function

    Public Shared Function HTMLToPlainText(s As String) As String
        Dim p As String = s
        ' Source line breaks are removed first, so the only breaks in the result come from closing
        ' tags. It also joins tags split over lines for the regex below, whose dot does not cross
        ' line breaks.
        p = Replace(p, System.Environment.NewLine, "", , , CompareMethod.Binary)
        ' The tag replacements ignore case; the line-break removal above is exact.
        p = Replace(p, "</p>", System.Environment.NewLine, , , CompareMethod.Text)
        p = Replace(p, "</h1>", System.Environment.NewLine, , , CompareMethod.Text)
        p = Replace(p, "</h2>", System.Environment.NewLine, , , CompareMethod.Text)
        p = Replace(p, "</h3>", System.Environment.NewLine, , , CompareMethod.Text)
        p = Replace(p, "</li>", System.Environment.NewLine, , , CompareMethod.Text)
        p = Replace(p, "<li>", "-", , , CompareMethod.Text)
        ' Non-greedy, so each tag is removed on its own. Example: "<ul><li>A</li><li>B</li></ul>"
        ' gives "-A" and "-B", each followed by a line break.
        p = Regex.Replace(p, "<.*?>", "")
        Return p
    End Function
    Public ReadOnly Property ContainsSpecialCharacters As Boolean
        Get
            ' Case-sensitive match on the literal marker.
            Return Me.Text.Contains("<specialchar>")
        End Get
    End Property
End Class
