' Writes a Document to an RTF file. WriteRTFI first fills deferred sections, then numbers every
' color, font and style into three dictionaries. It then streams FileStart's header, each
' section's page setup and headers and footers, and each content element to a StreamWriter, and
' closes with FileEnd. The dictionaries and _Document are instance state that StyleDefinition and
' TableRTF look values up in, so those work only after WriteRTFI has built them for the same
' document. All text goes through ToRTF, which escapes characters for code page 1253, turns inline
' tags into RTF groups and swaps symbol tags for embedded PNG pictures; Write turns failures into
' the ExceptionThrown event plus an empty return, and Cancel stops a run between sections.
Imports HtmlAgilityPack
Imports VelmeMex.TSystem

Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Text

Public Class RTFConverter
    Implements Converter
    Implements ProgressReporter
    Implements Cancellable

    ''' <summary>
    ''' A locked converter still runs verification in WriteRTFI but then returns an empty path
    ''' without writing anything.
    ''' </summary>
    Sub New(IsLocked As Boolean)
        _Locked = IsLocked
    End Sub
    ''' <summary>
    ''' Writes to a temporary path when none is given and, if Write returned a path, starts that
    ''' file with Process.Start; on failure Write returns an empty string, so nothing is opened.
    ''' </summary>
    Public Shared Sub ProduceAndShow(document As Document, Optional filename As String = "")
        Dim Converter As New RTFConverter(False)

        ' GetTempFileName creates an empty .tmp file and returns its name; swapping the extension
        ' gives a different path, which the StreamWriter later creates or overwrites. Every ".tmp"
        ' in the path is replaced, not only the extension.
        If String.IsNullOrWhiteSpace(filename) Then filename = System.IO.Path.GetTempFileName.Replace(".tmp", ".rtf")

        filename = Converter.Write(document, filename)

        If Not String.IsNullOrWhiteSpace(filename) Then Process.Start(filename)
    End Sub

    ''' <summary>
    ''' Raised once per section in WriteRTFI with the rounded share of sections started so far and
    ''' that section's title.
    ''' </summary>
    Public Event ProgressChanged As ProgressChangedEventHandler Implements ProgressReporter.ProgressChanged
    ''' <summary>
    ''' Raised by Write in place of letting an exception from production propagate to the caller.
    ''' </summary>
    Public Event ExceptionThrown As EventHandler(Of Exception) Implements ProgressReporter.ExceptionThrown
    ''' <summary>
    ''' Set by Cancel and read only at the top of each section in WriteRTFI; once set, every later
    ''' Write on this instance stops before its first section and returns an empty string.
    ''' </summary>
    Private cancellationPending As Boolean = False

    ''' <summary>
    ''' Returns the written path, or an empty string when the converter is locked, the run was
    ''' cancelled or an exception was caught; only the last case raises ExceptionThrown, so callers
    ''' who need the reason must handle that event.
    ''' </summary>
    Public Function Write(document As Document, Optional filepath As String = "") As String Implements Converter.Write
        Dim s As String
        Try
            s = WriteRTFI(document, filepath)
        Catch ex As Exception
            RaiseEvent ExceptionThrown(Me, ex)
            s = String.Empty
        End Try
        Return s
    End Function

    ''' <summary>
    ''' The name callers use for Write.
    ''' </summary>
    Public Function WriteRTF(document As Document, Optional filepath As String = "") As String
        Return Write(document, filepath)
    End Function
    ''' <summary>
    ''' The document being written; set by WriteRTFI and read by SectionDefinition, TableRTF and
    ''' FileStart, so it always refers to the last document passed to Write.
    ''' </summary>
    Private _Document As Document

    ''' <summary>
    ''' Verification runs before the lock check, so it also happens on a locked converter.
    ''' </summary>
    Property VerifyDocumentPriorToProduction As Boolean = True
    Private Function WriteRTFI(document As Document, Optional filepath As String = "") As String
        If VerifyDocumentPriorToProduction Then document.Verify()

        If _Locked Then Return String.Empty

        _Document = document
        ' Deferred sections are filled before colors, fonts and styles are gathered, so whatever
        ' FillContent adds is counted in the tables built below.
        For Each s In document.Sections
            If TypeOf s Is IDeferredProduction Then
                CType(s, IDeferredProduction).FillContent()
            End If
        Next
        ' Color numbers start at 1 to match the empty first entry ColorTable writes.
        ' StyleDefinition and TableRTF look colors up here and throw KeyNotFoundException for any
        ' color GetUniqueColors did not gather, which Write then reports.
        _Colors = GetColorDictionary(GetUniqueColors(_Document))
        ' Fonts come only from document styles, so every font StyleDefinition asks for must belong
        ' to a style in Document.Styles.
        _Fonts = GetFontDictionary(GetUniqueFonts(_Document.Styles))
        _Styles = GetStyleDictionary(_Document.Styles)

        ' Runs after the dictionaries are built and reaches only paragraphs directly in section
        ' content, not table cells, list items or header and footer elements.
        FixParagraphsWithoutStyle(_Document)

        ' Overwrites any existing file; an empty or invalid path makes the constructor throw,
        ' which Write catches.
        Dim sw As New StreamWriter(filepath, False)

        ' FileStart reads the dictionaries and _Document set above, so it has to come after them.
        sw.Write(FileStart())

        Dim counter As Integer = 1
        For Each Section In document.Sections
            ' Cancellation is checked only between sections; the file is closed with what was
            ' written so far and no closing brace, and an empty string is returned in place of the
            ' path.
            If cancellationPending Then
                sw.Close()
                Return String.Empty
            End If
            ' Counts sections started, not finished: with three sections the values are 33, 67 and
            ' 100, the last raised before the last section is written.
            Dim procentpagess As Integer = CInt((counter / document.Sections.Count) * 100)
            RaiseEvent ProgressChanged(procentpagess, Section.Title)
            counter += 1
            ' Page setup and headers and footers are written before the section's content so they
            ' apply to the text that follows.
            sw.WriteLine(SectionDefinition(Section))

            ' ελεγχος για το αν ειναι περιεχομενα (TOC) και τοτε
            ' δεν τα γραφω καταχευθείαν κειενο, αλλα αφηνω στο
            ' word να παράγει τα περιεχομενα αυτόματα
            'ii δες https://stackoverflow.com/questions/18343034/vsto-word-insert-toc

            If TypeOf Section Is TOC Then
                Dim s As String
                ' The placeholder text goes through ToRTF so its Greek letters are escaped for
                ' code page 1253.
                s = ToRTF("Για να δείτε τα περιεχόμενα: ανοίξτε το αρχείο στο MS Word, κάντε δεξί κλικ εδώ και επιλέξτε 'Update field'")
                ' \flddirty marks the field result as out of date so the reader recomputes it; the
                ' \fldrslt text is what shows until then.
                sw.WriteLine("{\field\flddirty\fldedit{\*\fldinst TOC}{\fldrslt " & s & "}}")
                Continue For
            End If

            ' Elements of any other type produce no output; each handled element is written on its
            ' own line.
            For Each Element In Section.Content.Elements
                If TypeOf Element Is Paragraph Then
                    sw.WriteLine(ParagraphRTF(CType(Element, Paragraph)))
                ElseIf TypeOf Element Is Table Then
                    sw.WriteLine(TableRTF(CType(Element, Table)))
                ElseIf TypeOf Element Is Image Then
                    Dim img As Image = Element
                    sw.WriteLine(ImageRTF(img))
                ElseIf TypeOf Element Is PageBreak Then
                    ' Writes a page break followed by a paragraph end.
                    sw.WriteLine("\page\par")
                ElseIf TypeOf Element Is List Then
                    Dim l As List = Element
                    sw.WriteLine(ListRTF(l))
                End If
            Next
        Next

        sw.WriteLine(FileEnd())
        sw.Close()
        Return filepath
    End Function

    ''' <summary>
    ''' Gives the Plain style to top-level paragraphs left without one, so ParagraphRTF can look the
    ''' style up; it changes the caller's paragraph objects.
    ''' </summary>
    Private Sub FixParagraphsWithoutStyle(document As Document)
        ' θα διορθώσω αυτόματα τα κείμενα στα οποία εχει ξεχάσει κανείς να τους αποδώσει στυλ
        Dim Paras As List(Of Paragraph) = document.Sections.SelectMany(Function(s) s.Content.Elements).OfType(Of Paragraph)().Where(Function(p) p.Style Is Nothing).ToList

        Paras.ForEach(Sub(p) p.Style = document.GetStyle(Style.StyleType.Plain))
    End Sub
    ''' <summary>
    ''' Font name to the number used by \f, filled by GetFontDictionary from 1 upward.
    ''' </summary>
    Private _Fonts As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Color to the color-table index used by \cf and \clcbpat.
    ''' </summary>
    Private _Colors As Dictionary(Of Color, Integer)
    ''' <summary>
    ''' Style to the style number used by \s, starting at 25.
    ''' </summary>
    Private _Styles As Dictionary(Of Style, Integer)
    ''' <summary>
    ''' Set once by the constructor; when True, WriteRTFI writes nothing.
    ''' </summary>
    Private _Locked As Boolean


    ''' <summary>
    ''' Builds a new list on every access; its 36 entries, unaccented and accented letters in the
    ''' order written, number list items, so item 1 gets α, item 2 ά and item 3 β. A list with more
    ''' than 36 items makes ListRTF index past the end and throw ArgumentOutOfRangeException.
    ''' </summary>
    Private Shared ReadOnly Property GreekLowerCaseCharacters As List(Of String)
        Get
            Dim s As String = "α ά β γ δ ε έ ζ η ή θ ι ί ϊ ΐ κ λ μ ν ξ ο ό π ρ σ τ υ ύ ϋ ΰ φ χ ψ ω ώ ς"
            Dim Numbers() As String =
                    Split(s, " ")
            Return New List(Of String)(Numbers)
        End Get
    End Property

    ''' <summary>
    ''' Writes the list style once without space before or after, then one line per item of marker,
    ''' tab and escaped text ending in \par. A closing \pard makes the following paragraph start
    ''' from default paragraph formatting. Numbers give "1. ", "2. " and so on, and a numbering
    ''' style not handled below leaves the marker empty, so the item starts with the tab.
    ''' </summary>
    Private Function ListRTF(List As List) As String
        Dim sb As New StringBuilder

        sb.AppendLine(StyleDefinition(List.Style, , , True))

        Dim counter As Integer = 1

        For Each item In List.Items
            Dim btext As String = ""
            Select Case List.NumberingStyle
                Case List.NumberingStyles.Bullets
                    btext = "\bullet"
                Case List.NumberingStyles.GreekLowerCaseLetters
                    ' The letter is escaped with ToRTF and followed by a period, with no trailing
                    ' space unlike the numeric form.
                    btext = ToRTF(GreekLowerCaseCharacters(counter - 1)) & "."
                Case List.NumberingStyles.Numbers
                    btext = counter.ToString & ". "
            End Select
            counter += 1
            sb.AppendLine(btext & "\tab " & ToRTF(item) & "\tx260\par ")
        Next
        sb.AppendLine("\pard")

        ' ToRTF already writes a • as \'95, the bullet of code page 1253, so none is left here.
        Return sb.ToString.Replace("•", "\bullet")
    End Function

    ''' <summary>
    ''' The first section gets no \sect because the document body already begins one; every later
    ''' section starts with \sect, found by its position in _Document.Sections. All measures go from
    ''' centimetres to twips through CmToTwip, e.g. a 21 cm page width gives \pgwsxn11906.
    ''' </summary>
    Private Function SectionDefinition(section As Section) As String
        Dim sb As New StringBuilder
        sb.AppendLine(RTFComment("Start of section definition " & Section.Title))
        If _Document.Sections.IndexOf(Section) > 0 Then sb.AppendLine("\sect")

        sb.AppendLine("\pgwsxn" & CmToTwip(Section.PageWidth))
        sb.AppendLine("\pghsxn" & CmToTwip(Section.PageHeight))
        sb.AppendLine("\marglsxn" & CmToTwip(Section.MarginLeft))
        sb.AppendLine("\margrsxn" & CmToTwip(Section.MarginRight))
        sb.AppendLine("\margtsxn" & CmToTwip(Section.MarginTop))
        sb.AppendLine("\margbsxn" & CmToTwip(Section.MarginBottom))

        sb.AppendLine("\headery" & CmToTwip(Section.HeaderHeight))
        sb.AppendLine("\footery" & CmToTwip(Section.FooterHeight))

        ' Only decimal and lowercase Roman formats emit a keyword; any other value leaves the
        ' reader's default.
        Select Case Section.PageNumberFormat
            Case Section.PageNumberFormats.Decimal_
                sb.AppendLine("\pgndec")
            Case Section.PageNumberFormats.LowercaseRoman
                sb.AppendLine("\pgnlcrm")
        End Select

        ' Headers and footers are written inside the section definition so they belong to this
        ' section.
        Dim s As String = SectionHeaderFooterRTF(Section)
        sb.AppendLine(s)
        sb.AppendLine(RTFComment("End of section definition - " & Section.Title))

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Each paragraph is its own group, so its character formatting ends at the closing brace. When
    ''' FontHeight differs from 1, an extra \fs scales the style size in half-points: FontSize 12
    ''' with FontHeight 1.5 gives \fs36, that is 18 points, which overrides the style's \fs because
    ''' it comes later.
    ''' </summary>
    Private Function ParagraphRTF(p As Paragraph) As String
        Dim sb As New StringBuilder

        sb.Append("{")
        sb.Append(StyleDefinition(p.Style, , p.OverrideStyleHorizontalAlignment))
        If p.FontHeight <> 1 Then sb.Append("\fs" & CInt(p.Style.FontSize * p.FontHeight * 2) & " ")
        Dim s As String = ToRTF(p.Text)
        sb.Append(s)
        sb.Append("\par")
        sb.Append("}")
        Return sb.ToString.Replace("•", "\bullet")
    End Function

    ''' <summary>
    ''' Each symbol known to SpecialCharacter is searched for as the tag
    ''' &lt;specialchar&gt;N&lt;/specialchar&gt;, N being its integer value. On a match, its image
    ''' is loaded from the Pictures folder beside the executing assembly, and every occurrence is
    ''' replaced by the same inline PNG, 0.3 cm wide. The tags survive ToRTF's character pass
    ''' because all their characters are ASCII; a missing image file makes Image.FromFile throw, so
    ''' Write fails and reports it through ExceptionThrown.
    ''' </summary>
    Private Shared Function ReplaceSpecialCharacters(s As String) As String
        Dim dic As Dictionary(Of Symbol, String) = SpecialCharacter.GetImagesDictionary

        Dim InputStringWithImages = s

        For Each i In dic
            Dim CharCode As String = String.Format("<specialchar>{0}</specialchar>", CInt(i.Key))
            If InputStringWithImages.Contains(CharCode) Then
                Dim AssemblyFolder As String =
                        Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)

                Dim PictureFolder = Path.Combine(AssemblyFolder, "Pictures")
                Dim ImagePath = Path.Combine(PictureFolder, i.Value)

                Dim img = Drawing.Image.FromFile(ImagePath)
                Dim m As New Image(img, -1, True, Style.HorizontalAlignments.Left)
                m.Width = 0.3
                ' No \par after the picture, so it stays inline with the surrounding text.
                m.NewLineAfter = False

                Dim rtf As String = ImageRTF(m)
                InputStringWithImages = InputStringWithImages.Replace(CharCode, rtf)
            End If
        Next


        Return InputStringWithImages
    End Function

    ''' <summary>
    ''' Maps the listed tags to RTF groups with the Visual Basic Replace in text compare mode, so
    ''' &lt;B&gt; matches as well as &lt;b&gt;. Each opening tag opens a group and each closing tag
    ''' closes one, so unbalanced tags leave unbalanced braces in the output.
    ''' </summary>
    Private Shared Function ReplaceInlineFormatting(s As String) As String
        Dim InputStringWithoutInlineFormatting As String = s

        Dim dic As New Dictionary(Of String, String)
        dic.Add("<bold>", "{\b ")
        dic.Add("<b>", "{\b ")
        dic.Add("<strong>", "{\b ")
        dic.Add("<em>", "{\b ")
        dic.Add("</bold>", "}")
        dic.Add("</b>", "}")
        dic.Add("</strong>", "}")
        dic.Add("</em>", "} ")

        dic.Add("<i>", "{\i ")
        dic.Add("</i>", "}")

        dic.Add("<subscript>", "{\sub ")
        dic.Add("<sub>", "{\sub ")
        dic.Add("</subscript>", "}")
        dic.Add("</sub>", "}")

        dic.Add("<sup>", "{\super ")
        dic.Add("<superscript>", "{\super ")
        dic.Add("</sup>", "}")
        dic.Add("</superscript>", "}")

        For Each j In dic
            Dim Start As String = j.Key
            Dim ReplaceWith As String = j.Value
            InputStringWithoutInlineFormatting =
                    Replace(InputStringWithoutInlineFormatting, Start, ReplaceWith, , , CompareMethod.Text)
        Next

        Return InputStringWithoutInlineFormatting
    End Function

    ''' <summary>
    ''' Writes the opening group with code page 1253, which CharToUnicode's \'hh escapes assume,
    ''' then the color, font and style tables and the document info. If called before WriteRTFI has
    ''' built the dictionaries, the tables fall back to black, Times New Roman and no stylesheet,
    ''' and no title is written.
    ''' </summary>
    Public Function FileStart() As String
        Dim sb As New StringBuilder
        sb.AppendLine("{\rtf1\ansi\ansicpg1253\deff0\deftab1250 ")
        sb.AppendLine(ColorTable(_Colors))
        sb.AppendLine(FontsTable(_Fonts))
        sb.AppendLine(StylesTable(_Styles))

        sb.AppendLine("{\info")
        If _Document IsNot Nothing Then sb.AppendLine("{\title " & ToRTF(_Document.Title) & "}")
        sb.AppendLine("{\author John Doe}")
        sb.AppendLine("{\operator John Doe}")
        sb.AppendLine("{\version1}")
        sb.AppendLine("{\vern1000}")
        sb.AppendLine("}")
        ' \facingp enables the separate odd and even headers written as headerr and headerl, and
        ' \titlepg requests the distinct first-page header written as headerf.
        sb.AppendLine("\widowctrl")
        sb.AppendLine("\viewkind1")
        sb.AppendLine("\viewscale100")
        sb.AppendLine("\facingp")
        sb.AppendLine("\titlepg")
        sb.AppendLine(RTFComment("End of RTF Header"))

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Wraps the text in a group tagged \comment between dashed rulers; the text is inserted as
    ''' given, without ToRTF.
    ''' </summary>
    Private Shared Function RTFComment(comment As String) As String
        Return "{\comment ----------------------------" & comment &
                "-------------------------------------}"
    End Function

    ''' <summary>
    ''' Closes the group opened by \rtf1 in FileStart.
    ''' </summary>
    Public Function FileEnd() As String
        Return Environment.NewLine & "}"
    End Function

    ''' <summary>
    ''' Writes one colortbl entry from the RGB channels, dropping alpha; Color.Red gives
    ''' \red255\green0\blue0;.
    ''' </summary>
    Private Shared Function ColorDefinition(c As Color) As String
        Dim s As String = "\red" & c.R & "\green" & c.G & "\blue" & c.B & ";"
        Return s
    End Function

    ''' <summary>
    ''' The ; right after \colortbl is the empty entry 0, so the n-th color written is index n.
    ''' GetColorDictionary numbers colors from 1 in list order, and this method writes keys in the
    ''' dictionary's enumeration order, so the two orders have to agree for \cf numbers to point at
    ''' the right color.
    ''' </summary>
    Private Shared Function ColorTable(colorDictionary As Dictionary(Of Color, Integer)) As String
        Dim sb As New StringBuilder
        sb.AppendLine(("{\colortbl ;"))
        If colorDictionary Is Nothing Then
            sb.AppendLine(ColorDefinition(Color.Black))
        Else
            For Each color In colorDictionary
                sb.AppendLine(ColorDefinition(color.Key))
            Next
        End If

        sb.AppendLine("}")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Collects style fore and back colors, then cell back colors, in first-seen order.
    ''' Color.Equals also compares the name, so a named color and the same RGB built with FromArgb
    ''' count as two entries; later lookups use the same rule. Only tables in document.Tables
    ''' contribute, so a non-white cell color in a header, footer or nested table must also occur in
    ''' a listed table or a style.
    ''' </summary>
    Private Shared Function GetUniqueColors(document As Document) As List(Of Color)
        Dim colorList As New List(Of Color)

        For Each Style In document.Styles
            If Not colorList.Contains(Style.ForeColor) Then colorList.Add(Style.ForeColor)
            If Not colorList.Contains(Style.BackColor) Then colorList.Add(Style.BackColor)
        Next

        For Each Table In document.Tables
            For Each Cell In Table.Cells
                If Not colorList.Contains(Cell.BackColor) Then colorList.Add(Cell.BackColor)
            Next
        Next
        Return colorList
    End Function

    ''' <summary>
    ''' Assigns 1, 2, 3 and so on in list order; the list is already free of duplicates, so Add does
    ''' not throw.
    ''' </summary>
    Private Shared Function GetColorDictionary(colors As List(Of Color)) As Dictionary(Of Color, Integer)
        Dim colorDictionary As New Dictionary(Of Color, Integer)
        Dim counter As Integer = 1
        For Each color In colors
            colorDictionary.Add(color, counter)
            counter += 1
        Next
        Return colorDictionary
    End Function
    'https://www.oreilly.com/library/view/rtf-pocket-guide/9781449302047/ch03.html
    private Shared Function FontDefinition(fontName As String, fontID As Integer) As String
        ' Each font is declared as roman family with variable pitch and character set 161, Greek,
        ' matching code page 1253; the name is written both as \*\fname and as the table name.
        Dim s As String = "{\f" & fontID & "\froman\fprq2\fcharset161{\*\fname " & fontName & ";}" & fontName & ";}"
        Return s
    End Function

    ''' <summary>
    ''' Writes each font with its own number, so the order of entries does not matter; with no
    ''' dictionary yet, a single Times New Roman entry numbered 1 is written.
    ''' </summary>
    Private Shared Function FontsTable(fontDictionary As Dictionary(Of String, Integer)) As String
        Dim sb As New StringBuilder
        sb.AppendLine("{\fonttbl")

        If fontDictionary Is Nothing Then
            sb.AppendLine(FontDefinition("Times New Roman", 1))
        Else
            For Each f In fontDictionary
                sb.AppendLine(FontDefinition(f.Key, f.Value))
            Next
        End If

        sb.AppendLine("}")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Distinct font names of all styles in first-seen order; the comparison is ordinal and
    ''' case-sensitive, so "Arial" and "arial" become two fonts.
    ''' </summary>
    Private Shared Function GetUniqueFonts(styles As List(Of Style)) As List(Of String)
        Dim fontList As New List(Of String)
        For Each s In styles
            If Not fontList.Contains(s.FontName) Then fontList.Add(s.FontName)
        Next
        Return fontList
    End Function

    ''' <summary>
    ''' Numbers fonts from 1 in list order for \f.
    ''' </summary>
    Private Shared Function GetFontDictionary(fonts As List(Of String)) As Dictionary(Of String, Integer)
        Dim fontDictionary As New Dictionary(Of String, Integer)

        Dim counter As Integer = 1
        For Each c In fonts
            fontDictionary.Add(c, counter)
            counter += 1
        Next
        Return fontDictionary
    End Function

    ''' <summary>
    ''' Numbers styles from 25 upward in list order; a style appearing twice in the list makes Add
    ''' throw ArgumentException.
    ''' </summary>
    Private Shared Function GetStyleDictionary(styles As List(Of Style)) As Dictionary(Of Style, Integer)
        Dim s As New Dictionary(Of Style, Integer)
        Dim Counter As Integer = 25
        For Each style In styles
            s.Add(style, Counter)
            Counter += 1
        Next

        Return s
    End Function

    ''' <summary>
    ''' Any value other than the four named alignments, such as Undefined or DoNotSet, yields no
    ''' keyword.
    ''' </summary>
    Private Shared Function GetAlignmentRTF(s As Style.HorizontalAlignments) As String
        Select Case s
            Case Style.HorizontalAlignments.Left : Return "\ql"
            Case Style.HorizontalAlignments.Center : Return "\qc"
            Case Style.HorizontalAlignments.Right : Return "\qr"
            Case Style.HorizontalAlignments.Justified : Return "\qj"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Builds the formatting run for a style: \s number, alignment, spacing, widow control,
    ''' explicit on or off for italic, bold and underline so nothing carries over from surrounding
    ''' text, then color, font and size. For the stylesheet it is wrapped in braces and ends with
    ''' the style name. The style, its ForeColor and its FontName must be in the dictionaries built
    ''' by WriteRTFI, or the lookups throw KeyNotFoundException; a Nothing style throws as well.
    ''' </summary>
    Private Function StyleDefinition(s As Style, Optional forStyleTable As Boolean = False,
                                     Optional OverrideHorizontalAlignment As Style.HorizontalAlignments =
                                             Style.HorizontalAlignments.Undefined,
                                     Optional noSpaceBeforeAndAfter As Boolean = False) As String
        Dim s1 As String = ""
        If forStyleTable Then s1 = "{"


        s1 &= ("\s" & _Styles(s))
        ' DoNotSet writes no alignment at all, Undefined means no override so the style's own
        ' alignment is used, and any other value replaces it.
        If Not OverrideHorizontalAlignment = Style.HorizontalAlignments.DoNotSet Then
            If Not OverrideHorizontalAlignment = Style.HorizontalAlignments.Undefined Then
                s1 &= GetAlignmentRTF(OverrideHorizontalAlignment)
            Else
                s1 &= GetAlignmentRTF(s.HorizontalAlignment)
            End If
        End If


        ' Lists and table cells pass True, so their lines have no extra spacing between them.
        If Not noSpaceBeforeAndAfter Then
            s1 &= ("\sb" & CmToTwip(s.SpaceBefore))
            s1 &= ("\sa" & CmToTwip(s.SpaceAfter))
        End If


        s1 &= "\widctlpar"

        If s.Italic Then
            s1 &= "\i" 'Italic
        Else
            s1 &= "\i0"
        End If

        If s.Bold Then
            s1 &= "\b" 'BOLD
        Else
            s1 &= "\b0"
        End If

        If s.Underline Then
            s1 &= "\ul" 'Underline
        Else
            s1 &= "\ul0"
        End If

        s1 &= ("\cf" & _Colors(s.ForeColor))
        ' RTF font sizes are in half-points, so 11 points gives \fs22 and 10.5 points gives \fs21.
        s1 &= ("\f" & _Fonts(s.FontName) & "\fs" & CInt(s.FontSize * 2))

        s1 &= "\sbasedon0\snext0 " 'No inheritance or inheritance for next style procedures


        If forStyleTable Then
            s1 &= (s.Name & ";}")
        End If

        Return s1
    End Function


    ''' <summary>
    ''' Returns an empty string before WriteRTFI has built the styles, so FileStart then writes no
    ''' stylesheet.
    ''' </summary>
    private Function StylesTable(stylesDictionary As Dictionary(Of Style, Integer)) As String
        If stylesDictionary Is Nothing Then Return ""
        Dim sb As New StringBuilder
        sb.AppendLine("{\stylesheet ")

        For Each style In stylesDictionary.Keys
            sb.AppendLine(StyleDefinition(style, True))
        Next
        sb.AppendLine("}")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Writes each row as \trowd and row height, then for each cell its borders, padding, vertical
    ''' alignment, shading, vertical merge flags and right edge, followed directly by its content
    ''' and \cell; \row ends the row. Outside headers and footers the table is wrapped in its own
    ''' \rtf1 group. Paragraph content gets the TableCell style when it has none, which changes the
    ''' caller's paragraph.
    ''' </summary>
    Public Function TableRTF(table As Table, Optional inHeaderFooter As Boolean = False) As String
        Dim sb As New StringBuilder
        sb.AppendLine(RTFComment("Start of table"))
        ' if we are inserting the table in a header-footer context,
        ' there is no need to include the font table.
        If Not inHeaderFooter Then sb.AppendLine("{\rtf1\ansi\deff0")
        For Each Row In table.Rows
            sb.AppendLine("\trowd")
            ' A positive \trrh value is a minimum row height in twips.
            sb.AppendLine(("\trrh" & CmToTwip(Row.MinimumHeight)))
            ' GetAllCells gives this row's cells as positioned in the table; their order fixes
            ' each cell's right edge in CellRightLimit.
            Dim r = Row.GetAllCells(table)

            For Each Cell In r
                sb.AppendLine("\intbl\itap1")

                ' Any positive border value writes a single-line border; the value itself is not
                ' written.
                If Cell.BorderTop > 0 Then sb.AppendLine("\clbrdrt\brdrs")
                If Cell.BorderLeft > 0 Then sb.AppendLine("\clbrdrl\brdrs")
                If Cell.BorderRight > 0 Then sb.AppendLine("\clbrdrr\brdrs")
                If Cell.BorderBottom > 0 Then sb.AppendLine("\clbrdrb\brdrs")

                sb.AppendLine(("\clpadt" & CmToTwip(Cell.PaddingLeft)))
                sb.AppendLine(("\clpadr" & CmToTwip(Cell.PaddingRight)))
                sb.AppendLine(("\clpadl" & CmToTwip(Cell.PaddingTop)))
                sb.AppendLine(("\clpadb" & CmToTwip(Cell.PaddingBottom)))
                ' The \clpadf flags with value 3 declare the padding values above as twips.
                sb.AppendLine("\clpadfl3\clpadfr3\clpadft3\clpadfb3")

                Select Case Cell.VerticalAlignment
                    Case Style.VerticalAlignments.Top
                        sb.AppendLine("\clvertalt")

                    Case Style.VerticalAlignments.Bottom
                        sb.AppendLine("\clvertalb")
                    Case Style.VerticalAlignments.Middle
                        sb.AppendLine("\clvertalc")
                End Select

                ' White cells get no shading; any other back color must be in _Colors.
                If Not Cell.BackColor = Color.White Then sb.AppendLine("\clcbpat" & _Colors(Cell.BackColor))

                ' \clvmgf marks the first cell of a vertical merge and is written only on the row
                ' that owns the cell; rows the merge covers carry RowSpanned and get \clvmrg
                ' instead.
                If Cell.RowSpan > 1 AndAlso table.Rows.IndexOf(Row) = table.Rows.IndexOf(Cell.Row) Then _
                        sb.AppendLine("\clvmgf")

                If Cell.RowSpanned Then sb.AppendLine("\clvmrg") ' = Continuation for a spanned row


                ' εδω θα τσεκαρω αν ειναι το ακρον σημειο κελιου, ανάλογα με το αν εχει
                ' collspan
                Dim rightLimit As Integer = CellRightLimit(table, r, Cell)

                ' \cellx is the cell's right edge measured from the table's left, so the column
                ' spans of all cells before this one and of this one count.
                sb.AppendLine("\cellx" & rightLimit)

                Dim cellContent As String = ""

                If TypeOf Cell.Content Is Paragraph Then

                    Dim p As Paragraph = CType(Cell.Content, Paragraph)
                    ' The TableCell style is stored back on the paragraph.
                    If p.Style Is Nothing Then p.Style = _Document.GetStyle(Style.StyleType.TableCell)
                    cellContent &= (StyleDefinition(p.Style, , Cell.HorizontalAlignment, True) & ToRTF(p.Text))

                    ' Line breaks from ToRTF become \line, so multi-line text stays a single
                    ' paragraph within the cell.
                    cellContent = cellContent.Replace("\par", "\line")

                ElseIf TypeOf Cell.Content Is Image Then
                    Dim idx As Integer = r.IndexOf(Cell)

                    Dim columnReducedWidth As Single = table.ColumnWidths(idx)


                    Dim m As Image = CType(Cell.Content, Image)


                    ' Set on the caller's image so ImageRTF adds no \par before \cell.
                    m.NewLineAfter = False
                    cellContent = ImageRTF(m, Cell.HorizontalAlignment)
                ElseIf TypeOf Cell.Content Is Table Then
                    ' A table inside a cell is written with the nested-table syntax at level 2.
                    cellContent = GetNestedTableRTF(CType(Cell.Content, Table))
                End If

                ' \itap1 returns to nesting level 1 before \cell, after any nested table content.
                sb.AppendLine(("" & cellContent & "\itap1\cell"))
            Next
            ' end of row
            sb.AppendLine("\row")
        Next

        ' Closes the \rtf1 group opened at the start.
        If Not inHeaderFooter Then sb.AppendLine("}")

        sb.AppendLine(RTFComment("End of table"))
        Return sb.ToString.Replace("•", "\bullet")
    End Function

    ''' <summary>
    ''' Writes a nested table one row at a time. Each cell's content is written at \itap2 and closed
    ''' by \nestcell. A \*\nesttableprops group then follows with \trowd, the cells' \cellx edges
    ''' and the row height, closed by \nestrow. Nested cells are written only for paragraph and
    ''' image content, so a table nested one level deeper gives an empty cell.
    ''' </summary>
    Private Function GetNestedTableRTF(table As Table) As String
        Dim rt As String = "" ' the return string, will be all the rows rtf strung together
        For Each row In table.Rows
            ' we will start writing the string, beginning with the individual cells.
            Dim cellsRTF As String = ""
            For Each cell In row.Cells
                Dim cellRTF As String = GetNestedCellRTF(cell, table)
                ' The {\nonesttables \par} group is the text meant for readers that do not handle
                ' nested tables.
                rt &= "\intbl\itap2 " & cellRTF & " {\nestcell{\nonesttables \par}}"
                ' Right edges follow the same CellRightLimit rule as top-level rows, within the
                ' nested table's own column widths.
                Dim r = row.GetAllCells(table)
                Dim rightLimit = CellRightLimit(table, r, cell)
                cellsRTF &= ("\cellx" & rightLimit)
            Next
            ' the row related properties are after the cells RTF
            Dim r1 As String = ("\trrh" & CmToTwip(row.MinimumHeight))
            rt &= "{\*\nesttableprops\trowd" & cellsRTF & r1 & "\nestrow}"
        Next

        Return rt
    End Function

    ''' <summary>
    ''' Same conversion as the cell branch of TableRTF, assigning the TableCell style when missing;
    ''' any other content type returns an empty string.
    ''' </summary>
    Private Function GetNestedCellRTF(cell As Table.Cell, table As Table) As String

        Dim s As String = ""

        If TypeOf cell.Content Is Paragraph Then
            Dim p As Paragraph = CType(cell.Content, Paragraph)
            If p.Style Is Nothing Then p.Style = _Document.GetStyle(Style.StyleType.TableCell)

            s = (StyleDefinition(p.Style, , cell.HorizontalAlignment, True) & ToRTF(p.Text))

            s = s.Replace("\par", "\line")
        ElseIf TypeOf cell.Content Is Image Then
            Dim idx As Integer = cell.Row.GetAllCells(table).IndexOf(cell)

            Dim columnReducedWidth As Single = table.ColumnWidths(idx)

            Dim m As Image = CType(cell.Content, Image)
            m.NewLineAfter = False
            s = ImageRTF(m, cell.HorizontalAlignment)
        End If
        Return s
    End Function

    ''' <summary>
    ''' Adds up the ColumnSpan of every cell from the start of the row through this one, sums that
    ''' many leading column widths and converts to twips. With widths 2, 3 and 4 cm and cells of
    ''' span 2 and 1, the first cell ends at 5 cm, 2835 twips, and the second at 9 cm, 5102 twips. A
    ''' cell not in the list adds every span, and more spans than column widths make the width
    ''' lookup throw.
    ''' </summary>
    Private Shared Function CellRightLimit(table As Table, rowAllCells As List(Of Table.Cell),
                                           cell As Table.Cell) As Integer
        ' αυτή η συνάρτηση κάνει δύο πράγματα
        ' α) Αν το κελι δεν έχει span, η δεξια κοπη ειναι η αθροιστική των πλατών ολων των
        '    στηλών τόσο δεξια του κελιού ωςαν το κελι είναι τελευταίου πλάτους.

        ' β) αν το κελι έχει span, τότε θα ενοποιήσει τα αμέσως επόμενα κελια που μπορεί να
        '    εχουν span ενος
        Dim i As Integer = rowAllCells.IndexOf(cell)
        Dim loopindex As Integer = 0

        Dim c As Integer = 0
        For Each cl In rowAllCells
            c += cl.ColumnSpan
            If rowAllCells.IndexOf(cell) = loopindex Then Exit For
            loopindex += 1
        Next

        ' Εδω είμαι ήδη στο σημείο στο οποίο τελειώνει το ενοποιημένο κελί

        Dim g As Double = 0

        ' Widths are summed in centimetres before a single rounding, so per-column rounding does
        ' not accumulate across the row.
        For t = 0 To c - 1
            g += table.ColumnWidths(t)
        Next

        Return CmToTwip(g)
    End Function

    ''' <summary>
    ''' Maps each present header and footer element to its RTF destination word, f for the first
    ''' page, r for odd right-hand pages and l for even left-hand ones, and writes each as a group.
    ''' Paragraphs are escaped and styled; tables go through TableRTF without their \rtf1 wrapper.
    ''' In both, &lt;PAGENR&gt; and &lt;PAGENUMBER&gt; become the page number \chpgn and
    ''' &lt;TOTALPAGES&gt; a NUMPAGES field, matched case-insensitively. Elements of other types are
    ''' dropped.
    ''' </summary>
    Private Function SectionHeaderFooterRTF(section As Section) As String
        ' δες footers στο
        'https://stackoverflow.com/questions/36458977/cannot-set-the-header-and-footer-content-in-vb-net
        Dim sb As New StringBuilder
        ' Keyed by element, so using the same object in two slots makes Add throw
        ' ArgumentException.
        Dim d As New Dictionary(Of Element, String)
        If section.FirstPageHeader IsNot Nothing Then d.Add(section.FirstPageHeader, "headerf")
        If section.OddPageHeader IsNot Nothing Then d.Add(section.OddPageHeader, "headerr")
        If section.EvenPageHeader IsNot Nothing Then d.Add(section.EvenPageHeader, "headerl")

        If section.FirstPageFooter IsNot Nothing Then d.Add(section.FirstPageFooter, "footerf")
        If section.OddPageFooter IsNot Nothing Then d.Add(section.OddPageFooter, "footerr")
        If section.EvenPageFooter IsNot Nothing Then d.Add(section.EvenPageFooter, "footerl")

        For Each kvp In d
            If TypeOf kvp.Key Is Paragraph Then
                Dim p As Paragraph = kvp.Key
                sb.AppendLine("{\" & kvp.Value & "\pard")

                ' The paragraph needs a style here, since FixParagraphsWithoutStyle does not reach
                ' headers and footers.
                sb.AppendLine(StyleDefinition(p.Style, , p.OverrideStyleHorizontalAlignment))
                Dim s As String = p.Text
                s = ToRTF(s)
                ' The tags pass through ToRTF unchanged because all their characters are ASCII.
                s = Replace(s, "<PAGENR>", "\chpgn ", , , CompareMethod.Text)
                s = Replace(s, "<PAGENUMBER>", "\chpgn ", , , CompareMethod.Text)
                s = Replace(s, "<TOTALPAGES>", "{\field{\*\fldinst  NUMPAGES }}", , , CompareMethod.Text)

                sb.AppendLine(s)

                sb.AppendLine("\par}")
            ElseIf TypeOf kvp.Key Is Table Then
                Dim t As Table = kvp.Key
                ' Σε ένα table, θα εμφανίσει τον αριθμό της σελίδας πχ σε μορφή "3 από 20".
                sb.AppendLine("{\" & kvp.Value & "\pard")

                ' Table text is already escaped inside TableRTF, so only the page tags are
                ' replaced here.
                Dim s As String = TableRTF(t, True)
                s = Replace(s, "<PAGENR>", "\chpgn ", , , CompareMethod.Text)
                s = Replace(s, "<PAGENUMBER>", "\chpgn ", , , CompareMethod.Text)
                s = Replace(s, "<TOTALPAGES>", "{\field{\*\fldinst  NUMPAGES }}", , , CompareMethod.Text)

                sb.AppendLine(s)
                sb.AppendLine("}")
            End If
        Next

        Return sb.ToString
    End Function


    ''' <summary>
    ''' Takes the image from bg, or loads it from URL when bg is Nothing and the file exists, and
    ''' returns an empty string when neither gives an image. It is re-encoded as PNG and written as
    ''' hex under \pngblip with its pixel size. When Width is not -1, a display size in twips is
    ''' added, its height kept to the image's aspect ratio. Alignment comes from the override unless
    ''' that is Undefined, and \par follows only when NewLineAfter is set.
    ''' </summary>
    Private Shared Function ImageRTF(m As Image,
                                     Optional overrideHorizontalAlignment As Style.HorizontalAlignments =
                                             Style.HorizontalAlignments.Undefined) As String
        Dim ms As New MemoryStream()

        Dim im As System.Drawing.Image = m.bg
        If im Is Nothing AndAlso Not m.URL.Trim = "" AndAlso System.IO.File.Exists(m.URL.Trim) Then
            im = Drawing.Image.FromFile(m.URL)
        End If

        If im Is Nothing Then Return ""

        im.Save(ms, Drawing.Imaging.ImageFormat.Png)

        Dim imageBytes As Byte() = ms.ToArray

        ' BitConverter writes each byte as two hex digits separated by dashes; dropping the dashes
        ' leaves the plain hex stream placed in the \pict group.
        Dim s1 As String = BitConverter.ToString(imageBytes, 0).Replace("-", String.Empty)

        Dim picwgoal As String = ""

        Dim ar As Double = im.Width / im.Height

        If m.Width > -1 Then
            Dim width = CmToTwip(m.Width)
            picwgoal = "\picwgoal" & width

            ' A 400 by 200 pixel image 5 cm wide gets \picwgoal2835\pichgoal1418, since 2835 / 2 =
            ' 1417.5 rounds to the even 1418.
            Dim height As Integer = CInt(width / ar)

            picwgoal &= ("\pichgoal" & height)
        End If


        Dim s12 As String = ""
        If Not overrideHorizontalAlignment = Style.HorizontalAlignments.Undefined Then
            s12 &= GetAlignmentRTF(overrideHorizontalAlignment)
        Else
            s12 &= GetAlignmentRTF(m.HorizontalAlignment)
        End If

        s12 &= "{\pict\pngblip\picw" & im.Width.ToString & "\pich" & im.Height.ToString & picwgoal & "\hex " & s1 & "}"


        If m.NewLineAfter Then s12 &= "\par"
        Return s12
    End Function

    ' C H A R   T O   R T F   C O N V E R S S I O N 

    Public Shared Function ToRTF(str As String) As String
        ' οι χαρακτήρες των ‘αλλων’ γλωσσών (πχ ς, χ, ψ) μετατρέπκονται
        ' χωρίς πρόβλημα σε ASC με την ToASC,
        ' αλλά οι χαρακτήρες που στο unicode απαιτούν περισσότερα απο 1 bytes 
        ' αντικαθίστανται με το ερωτημα
        ' https://stackoverflow.com/questions/13030960/

        Dim SingleCharString As String = ""

        ' Nothing also compares equal to "" in Visual Basic, so it returns an empty string too.
        If str = "" Then Return ""

        For i = 0 To str.Length - 1
            Dim s = str.Substring(i, 1)
            s = CharToUnicode(s)
            SingleCharString &= s
        Next

        ' εδώ θα αλλάξω το εσωτερικό html με το συνηθισμένο rtf
        SingleCharString = ReplaceInlineFormatting(SingleCharString)


        ' then check the special characters and if there are present
        ' put in the respective pictures
        If SpecialCharacter.ContainsSpecialCharacters(SingleCharString) Then _
                SingleCharString = ReplaceSpecialCharacters(SingleCharString)

        ' The placeholders become a backslash and braces again only after the inline tags and
        ' symbol images have been inserted. The per-character pass therefore never touches the
        ' control words those two steps add. Any ☺, ☻ or ☼ already in the input was escaped by
        ' CharToUnicode, so it stays that character.
        SingleCharString = Replace(SingleCharString, "☺", "\")
        ' Net effect: each backslash or brace in str comes out as the same character, not escaped,
        ' so text can carry raw RTF control words alongside the ones added above.
        SingleCharString = Replace(SingleCharString, "☻", "}")
        SingleCharString = Replace(SingleCharString, "☼", "{")

        Return SingleCharString
    End Function

    ''' <summary>
    ''' Backslash and braces come back as the placeholders ☺, ☻ and ☼ for ToRTF to restore later,
    ''' while CR yields \par directly.
    ''' </summary>
    Private Shared Function CharToUnicode(str As String) As String
        Dim s As String = str
        ' The characters listed get their RTF escape, any other character above 127 the one of
        ' Case Else; ASCII is returned unchanged.
        Select Case str
        'https://www.rapidtables.com/code/text/ascii-table.html
        'standard asc table                                                                                
            Case "Α" : s = ("\'" & "c1")
            Case "Β" : s = ("\'" & "c2")
            Case "Γ" : s = ("\'" & "c3")
            Case "Δ" : s = ("\'" & "c4")
            Case "Ε" : s = ("\'" & "c5")
            Case "Ζ" : s = ("\'" & "c6")
            Case "Η" : s = ("\'" & "c7")
            Case "Θ" : s = ("\'" & "c8")
            Case "Ι" : s = ("\'" & "c9")
            Case "Κ" : s = ("\'" & "ca")
            Case "Λ" : s = ("\'" & "cb")
            Case "Μ" : s = ("\'" & "cc")
            Case "Ν" : s = ("\'" & "cd")
            Case "Ξ" : s = ("\'" & "ce")
            Case "Ο" : s = ("\'" & "cf")
            Case "Π" : s = ("\'" & "d0")
            Case "Ρ" : s = ("\'" & "d1")
            Case "Σ" : s = ("\'" & "d3")
            Case "Τ" : s = ("\'" & "d4")
            Case "Υ" : s = ("\'" & "d5")
            Case "Φ" : s = ("\'" & "d6")
            Case "Χ" : s = ("\'" & "d7")
            Case "Ψ" : s = ("\'" & "d8")
            Case "Ω" : s = ("\'" & "d9")
            Case "α" : s = ("\'" & "e1")
            Case "β" : s = ("\'" & "e2")
            Case "γ" : s = ("\'" & "e3")
            Case "δ" : s = ("\'" & "e4")
            Case "ε" : s = ("\'" & "e5")
            Case "ζ" : s = ("\'" & "e6")
            Case "η" : s = ("\'" & "e7")
            Case "θ" : s = ("\'" & "e8")
            Case "ι" : s = ("\'" & "e9")
            Case "κ" : s = ("\'" & "ea")
            Case "λ" : s = ("\'" & "eb")
            Case "μ" : s = ("\'" & "ec")
            Case "ν" : s = ("\'" & "ed")
            Case "ξ" : s = ("\'" & "ee")
            Case "ο" : s = ("\'" & "ef")
            Case "π" : s = ("\'" & "f0")
            Case "ρ" : s = ("\'" & "f1")
            Case "ς" : s = ("\'" & "f2")
            Case "σ" : s = ("\'" & "f3")
            Case "τ" : s = ("\'" & "f4")
            Case "υ" : s = ("\'" & "f5")
            Case "φ" : s = ("\'" & "f6")
            Case "χ" : s = ("\'" & "f7")
            Case "ψ" : s = ("\'" & "f8")
            Case "ω" : s = ("\'" & "f9")

            ' Διευκρίνηση : Στο ανωτέρω rtf code, το Α το έχω μέσα στο αρχείο ως ‘Α’ ( με ονομαστικό)ενώ 
            ' σε ότι αφορά εκτός rtf απαιτείται και να αντιστοιχίσω σε άλλο χαρακτήρα οξεία για να γίνει ε(ντονο)
            ' οι παραπανω περιπτώσεις που τεχνικά έχουν οξεία και διαλυτικά

            Case "Ά" : s = ("\'" & "a2")
            Case "Έ" : s = ("\'" & "b8")
            Case "Ή" : s = ("\'" & "b9")
            Case "Ί" : s = ("\'" & "ba")
            Case "Ό" : s = ("\'" & "bc")
            Case "Ύ" : s = ("\'" & "be")
            Case "Ώ" : s = ("\'" & "bf")
            Case "Ϊ" : s = ("\'" & "da") ' Greek letter Iota with dialytika
            Case "ά" : s = ("\'" & "dc")
            Case "έ" : s = ("\'" & "dd")
            Case "ή" : s = ("\'" & "de")
            Case "ί" : s = ("\'" & "df")
            Case "ό" : s = ("\'" & "fc")
            Case "ύ" : s = ("\'" & "fd")
            Case "ώ" : s = ("\'" & "fe")
            Case "ϊ" : s = ("\'" & "fa") 'Greek small letter iota with dialytika
            Case "ϋ" : s = ("\'" & "fb") 'Greek small letter upsilon with dialytika
            Case "ΐ" : s = ("\'" & "c0") 'Greek small letter iota with dialytika and tonos
            Case "ΰ" : s = ("\'" & "e0") 'Greek small letter upsilon with dialytika and tonos

            Case "\" : s = "☺"
            Case "}" : s = "☻"
            Case "{" : s = "☼"

            Case vbCr
                s = "\par"
            Case vbLf
                ' A bare LF gives only a newline in the file, which RTF readers ignore, so lines
                ' separated by LF alone run together.
                s = Environment.NewLine

            'Special Characters (>127)
            Case "±"
                s = "\'b1" 'Plus or minus sign
            Case "²"
                s = "\'b2" 'Superscript two; Squared
            Case "³"
                s = "\'b3" 'Superscript three; Cubed
            Case "·"
                s = "\'b7" 'Middle dot
            Case "°"
                s = "\'b0" 'Degree sign
            Case "≥"
                s = "\u8805?" 'Greater-than-or-equal-to sign
            Case "»"
                s = "\'bb" 'Right-pointing double angle quotation mark; Right angle quote, guillemet right
            Case "«"
                s = "\'ab" 'Left-pointing double angle quotation mark; Left angle quote, guillemet left
            Case "§"
                s = "\'a7" 'Section sign
            Case "€"
                s = "\'80" 'Euro sign

            Case "∞"
                s = "\u8734?" '8734    221E    2236    54 66    &infin;    Infinity
            Case "≠"
                s = "\u8800?" '8800    2260    2260    54 60    &ne;    Not equal
            Case "√"
                s = "\u8730?" '8730    221A    221A    34 32    &radic;    Square root

            Case "↔"
                s = "\u8596?" ' 8596    2194    22A3    51 163    &harr;    Left right arrow
            Case "→"
                s = "\u8594?" '8594    2192    222A    51 142    &rarr;    Rightward arrow  / Right Join
            Case "←"
                s = "\u8592?" '8592    2190    2190    51 144    &larr;   Leftward arrow
            Case "≈"
                s = "\u8776?" '8776    2248    2245    120 155    &asymp;   Almost equal to  / Approximate equality"

            ' Any other character above 127 is written as \'hh in the code page 1253 declared in
            ' FileStart when that holds it, else as \uN? with N a signed 16-bit number.
            Case Else
                If AscW(str) > 127 Then
                    Dim b() As Byte = Encoding.GetEncoding(1253).GetBytes(str)
                    ' The round trip separates a real mapping from the ? that GetBytes substitutes
                    ' for characters the code page lacks; a ? in the input is ASCII and never
                    ' reaches this branch.
                    If Encoding.GetEncoding(1253).GetString(b) = str Then
                        s = "\'" & LCase(Hex(b(0)))
                    Else
                        s = "\u" & If(AscW(str) > 32767, AscW(str) - 65536, AscW(str)) & "?"
                    End If
                End If
        End Select
        Return s
    End Function

    ''' <summary>
    ''' 1440 twips per inch over 2.54 cm per inch gives about 566.93 twips per cm. The Double is
    ''' narrowed to Integer by rounding to nearest, halves to even, so 1 cm gives 567 and 2.54 cm
    ''' gives 1440.
    ''' </summary>
    Public Shared Function CmToTwip(cmValue As Double) As Integer
        Return cmValue * 566.9291338583
    End Function

    ''' <summary>
    ''' Inverse of CmToTwip without rounding, so 1440 gives 2.54.
    ''' </summary>
    Public Shared Function TwipToCm(twipValue As Double) As Double
        Return twipValue / 566.9291338583
    End Function

    ''' <summary>
    ''' Produces plain text with CR LF breaks, not RTF. Existing CR LF pairs are removed, closing p,
    ''' h1 to h3 and li tags become CR LF, each &lt;li&gt; becomes a dash, and a non-greedy pattern
    ''' strips every remaining tag. For example,
    ''' &lt;ul&gt;&lt;li&gt;a&lt;/li&gt;&lt;li&gt;b&lt;/li&gt;&lt;/ul&gt; gives -a, CR LF, -b, CR
    ''' LF. Entities such as &amp;amp; stay as they are, and lone LF characters are kept.
    ''' </summary>
    Public Shared Function HTMLToRTF(s As String) As String
        Dim rtf As String = s
        rtf = Replace(rtf, vbCrLf, "")

        rtf = Replace(rtf, "</p>", vbCrLf, , , CompareMethod.Text)
        rtf = Replace(rtf, "</h1>", vbCrLf, , , CompareMethod.Text)
        rtf = Replace(rtf, "</h2>", vbCrLf, , , CompareMethod.Text)
        rtf = Replace(rtf, "</h3>", vbCrLf, , , CompareMethod.Text)
        rtf = Replace(rtf, "</li>", vbCrLf, , , CompareMethod.Text)
        rtf = Replace(rtf, "<li>", "-", , , CompareMethod.Text)

        rtf = System.Text.RegularExpressions.Regex.Replace(rtf, "<.*?>", "")

        Return rtf
    End Function

    ''' <summary>
    ''' Only sets the flag; the run stops when WriteRTFI reaches the next section, so the section
    ''' being written finishes first.
    ''' </summary>
    Public Sub Cancel() Implements Cancellable.Cancel
        cancellationPending = True
    End Sub

End Class
