Imports System.Drawing
Imports System.Text

''' <summary>
''' Represents a style.
''' </summary>
Public Class Style

    ''' <summary>
    ''' The font size, in points, of the plain text and table cells of the standard template.
    ''' </summary>
    Public Const StandardFontSizeInPoints As Single = 9

    Private _Name As String
    Private _Type As StyleType
    Private _FontName As String
    Private _FontSize As Single
    Private _Bold, _Italic, _Underline As Boolean
    ''' <summary>
    ''' These initial values are always overwritten by the constructor.
    ''' </summary>
    Private _ForeColor As Color = Color.Black
    Private _BackColor As Color = Color.White
    Private _SpaceBefore As Single
    Private _SpaceAfter As Single
    Private _IndentLeft As Single
    Private _IndentRight As Single
    Private _HorizontalAlignment As HorizontalAlignments

    ''' <summary>
    ''' Colors left out arrive as Color.Empty and become black text on white. An explicit
    ''' Color.Empty is treated the same way.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal type As StyleType, ByVal fontName As String,
                   ByVal fontSize As Single,
                   Optional ByVal alignment As HorizontalAlignments = HorizontalAlignments.Left,
                   Optional ByVal bold As Boolean = False, Optional ByVal italic As Boolean = False,
                   Optional ByVal Underline As Boolean = False, Optional ByVal SpaceBefore As Single = 0,
                   Optional ByVal spaceAfter As Single = 0, Optional ByVal foreColor As Color = Nothing,
                   Optional ByVal backColor As Color = Nothing)

        _Name = name
        _Type = type
        _FontName = fontName
        _FontSize = fontSize
        _HorizontalAlignment = alignment
        _Bold = bold
        _Italic = italic
        _Underline = Underline
        _SpaceBefore = SpaceBefore
        _SpaceAfter = spaceAfter
        If foreColor = Nothing Then
            _ForeColor = Color.Black
        Else
            _ForeColor = foreColor
        End If
        If backColor = Nothing Then
            _BackColor = Color.White
        Else
            _BackColor = backColor
        End If

    End Sub

    ''' <summary>
    ''' Members after an explicit value count up from it. For example, Footer = 10, PageNumber =
    ''' 11, TableCell = 21 and TocEntryLevel3 = 33.
    ''' </summary>
    Public Enum StyleType
        Heading1 = 1
        Heading2
        Heading3
        Plain
        Title
        Subtitle
        Caption
        Header = 9
        Footer
        PageNumber
        TableHeader = 20
        TableCell
        TocEntryLevel1 = 31
        TocEntryLevel2
        TocEntryLevel3
        ''' <summary>The bookmarks a report puts before each of its parts: styled as the first level of the table of contents.</summary>
        Index = TocEntryLevel1

        ''' <summary>
        ''' The headings of the electrical reports, each a style of its own in the report templates
        ''' (Template.ReportHeadingStyles), from the document title down to a drawing page's heading.
        ''' </summary>
        DocumentTitle = 40
        Title1
        H1
        SectionTitle
        HeaderMedium
        SubHeaderLevel1
        isHeading3
        Text_Header
        ListItem
        pdf_Page

        Custom = 100
        ''' <summary>Other names the reports use: a heading, a third-level caption, an anchor (bookmark) line, a table title.</summary>
        Heading = Heading1
        Caption3 = Heading3
        Anchor = Heading3
        Table = TableHeader
        ''' <summary>More names the heating reports use for the same styles.</summary>
        Bookmark = Index
        BookmarkHeading1 = Index
        BookmarkSmallFont = Index
        Chapter = Heading1
        ChapterHeading2 = Heading2
        Heading01 = Heading1
        H2 = Heading2
        H3 = Heading3
        Header2 = Heading2
        Header3 = Heading3
        Heading_3 = Heading3
        Title3 = Heading3
        SubSectionTitle = Subtitle
        Normal = Plain
        Paragraph = Plain
        Text = Plain
        TableHeading = TableHeader
        TableTotal = TableCell
    End Enum

    Public Enum HorizontalAlignments
        Left = 1
        Center
        Right
        Justified
        ''' <summary>
        ''' The two negative values lie outside the range 1 to 4 of the actual alignments.
        ''' </summary>
        Undefined = -1
        DoNotSet = -2
        ''' <summary>Other names the reports use: Default leaves the style's alignment (Undefined), Inherit/NotSet/None set none.</summary>
        [Default] = Undefined
        Inherit = DoNotSet
        NotSet = DoNotSet
        None = DoNotSet
        Centered = Center
        Centre = Center
        Justify = Justified
        ''' <summary>Text stretched (expanded) to both margins: justified.</summary>
        Stretch = Justified
        Expanded = Justified
    End Enum

    ''' <summary>
    ''' The text sizes of the report templates' size-named styles ("ExtraSmall" is 7.5 pt); see
    ''' Document.GetStyle(StyleSize, StyleTint).
    ''' </summary>
    Public Enum StyleSize
        ExtraSmall
    End Enum

    ''' <summary>
    ''' A variant of a size-named style: Headers is its bold header form ("HeaderExtraSmall").
    ''' </summary>
    Public Enum StyleTint
        Headers
    End Enum

    Public Enum VerticalAlignments
        Top = 1
        Middle
        Bottom
        ''' <summary>Centred on the cell's contents.</summary>
        CellContents = Middle
        ''' <summary>Other names the reports use; Default is the cell's default, Top.</summary>
        Center = Middle
        Centered = Middle
        [Default] = Top
    End Enum

    Public ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property
    Public ReadOnly Property Type() As StyleType
        Get
            Return _Type
        End Get
    End Property

    Public ReadOnly Property FontName() As String
        Get
            Return _FontName
        End Get
    End Property
    Public ReadOnly Property FontSize() As Single
        Get
            Return _FontSize
        End Get
    End Property
    Public Property Bold() As Boolean
        Get
            Return _Bold
        End Get
        Set(ByVal Value As Boolean)
            _Bold = Value
        End Set
    End Property
    Public ReadOnly Property Italic() As Boolean
        Get
            Return _Italic
        End Get
    End Property
    Public ReadOnly Property Underline() As Boolean
        Get
            Return _Underline
        End Get
    End Property
    Public ReadOnly Property HorizontalAlignment() As HorizontalAlignments
        Get
            Return _HorizontalAlignment
        End Get
    End Property
    Public Property SpaceBefore() As Single
        Get
            Return _SpaceBefore
        End Get
        Set(ByVal Value As Single)
            _SpaceBefore = Value
        End Set
    End Property

    Public Property SpaceAfter() As Single
        Get
            Return _SpaceAfter
        End Get
        Set(ByVal Value As Single)
            _SpaceAfter = Value
        End Set
    End Property
    Public ReadOnly Property IndentLeft() As Single
        Get
            Return _IndentLeft
        End Get
    End Property
    Public ReadOnly Property IndentRight() As Single
        Get
            Return _IndentRight
        End Get
    End Property
    ''' <summary>
    ''' Width (cm) of the borders of table cells written in this style, for tables that take their
    ''' borders from the style (Table.Cell_ActiveBorderWidth).
    ''' </summary>
    Public Property BorderWidth As Single = 0.02F
    ''' <summary>
    ''' Colour of those borders (Table.Cell_ActiveBorderColor); the converters draw borders black.
    ''' </summary>
    Public Property BorderColor As Color = Color.Black
    Public Property ForeColor() As Color
        Get
            Return _ForeColor
        End Get
        Set(ByVal value As Color)
            _ForeColor = value
        End Set

    End Property
    Public ReadOnly Property BackColor() As Color
        Get
            Return _BackColor
        End Get
    End Property

    ''' <summary>
    ''' For a style named Body in font Serif at size 10 and bold, this gives "Body, Serif 10pt,
    ''' Color [Black] bold ".
    ''' </summary>
    Public Overrides Function ToString() As String

        Dim s As New StringBuilder
        s.Append(_Name & ", " & _FontName & " " & _FontSize & "pt, ")
        s.Append(Me.ForeColor.ToString)
        If Me.Bold Then s.Append(" bold ")
        If Me.Italic Then s.Append(" italic ")
        If Me.Underline Then s.Append(" underline ")

        Return s.ToString

    End Function

    ''' <summary>
    ''' The constructor takes no indents, so a copy has none.
    ''' </summary>
    Public Function Copy() As Style
        Return (New Style(_Name, _Type, _FontName, _FontSize, _HorizontalAlignment, _Bold, _Italic, _Underline,
                  _SpaceBefore, _SpaceAfter, _ForeColor, _BackColor))
    End Function

    ''' <summary>
    ''' Same as Copy, but with a new name.
    ''' </summary>
    Public Function CopyWith(ByVal name As String) As Style
        Return (New Style(name, _Type, _FontName, _FontSize, _HorizontalAlignment, _Bold, _Italic, _Underline,
                  _SpaceBefore, _SpaceAfter, _ForeColor, _BackColor))
    End Function

    ''' <summary>
    ''' Returns a new style and leaves this one unchanged. The copy keeps the same name.
    ''' </summary>
    Public Function ToBold() As Style
        Return (New Style(_Name, _Type, _FontName, _FontSize, _HorizontalAlignment, True, _Italic, _Underline,
                  _SpaceBefore, _SpaceAfter, _ForeColor, _BackColor))
    End Function

End Class
