' Holds one table cell: a content element (a Paragraph when built from text) together with the
' alignment, padding, borders, spans, background colour and text orientation used to lay it out.
' Both constructors set every formatting field and turn an unset (Empty) colour into white.
' Table.AddCell and Row.GetAllCells fill in the Row, Index and RowSpanned fields afterwards. Copy
' rebuilds a cell with copied content and the same formatting. WithRowSpan and WithColumnSpan
' change this instance and return it, so they can be chained after construction.
Imports System.Drawing
Imports VelmeMex.TSystem.String

Partial Class Table
    ''' <summary>
    ''' This class is used to store a cell along with all of its properties.
    ''' </summary>
    Public Class Cell
        Inherits Element

        ''' <summary>
        ''' Copy starts a new cell from these values and then overwrites each side with the source
        ''' cell's own value, so they only matter until that overwrite.
        ''' </summary>
        Public Const DEFAULT_BORDER_WIDTH As Double = 0.02
        Public Const DEFAULT_CELL_PADDING As Double = 0.05

        ''' <summary>
        ''' Each value maps to a rotation angle in GetTextRotationAngleRad; Horizontal is the
        ''' default of the TextOrientation field.
        ''' </summary>
        Enum TextOrientations
            Horizontal = 0
            VerticalBottomTop = 1
            VerticalTopBottom = 2
        End Enum

        Public Class IndexComparer
            Implements IComparer(Of Cell)

            ''' <summary>
            ''' The arguments are compared as y against x, so sorting with this comparer puts the
            ''' higher Index first: indices 1, 3, 2 sort to 3, 2, 1.
            ''' </summary>
            Public Function Compare(x As Cell, y As Cell) As Integer Implements IComparer(Of Cell).Compare
                Return y.Index.CompareTo(x.Index)
            End Function
        End Class
        ''' <summary>
        ''' Nothing for a Color parameter is Color.Empty, and the check below replaces it with
        ''' white, so a cell built here never keeps an Empty background. Span and border arguments
        ''' are stored as given with no range check; Table.AddCell is where a ColumnSpan larger than
        ''' the table is refused.
        ''' </summary>
        Public Sub New(ByVal cContent As Element, Optional ByVal cBackColor As Color = Nothing, Optional ByVal aHorizontalAlignment As Style.HorizontalAlignments = Style.HorizontalAlignments.Left, Optional ByVal aVerticalAlignment As Style.VerticalAlignments = Style.VerticalAlignments.Top, Optional ByVal nColumnSpan As Integer = 1, Optional ByVal nRowSpan As Integer = 1, Optional ByVal nBorderTop As Single = 0.02, Optional ByVal nBorderBottom As Single = 0.02, Optional ByVal nBorderLeft As Single = 0.02, Optional ByVal nBorderRight As Single = 0.02, Optional ByVal nPaddingTop As Single = 0.05, Optional ByVal nPaddingBottom As Single = 0.05, Optional ByVal nPaddingLeft As Single = 0.05, Optional ByVal nPaddingRight As Single = 0.05)
            Me.Content = cContent
            Me.BackColor = cBackColor
            If Me.BackColor = Nothing Then Me.BackColor = Color.White
            Me.HorizontalAlignment = aHorizontalAlignment
            Me.VerticalAlignment = aVerticalAlignment
            Me.PaddingTop = nPaddingTop
            Me.PaddingBottom = nPaddingBottom
            Me.PaddingLeft = nPaddingLeft
            Me.PaddingRight = nPaddingRight
            Me.BorderTop = nBorderTop
            Me.BorderBottom = nBorderBottom
            Me.BorderLeft = nBorderLeft
            Me.BorderRight = nBorderRight

            Me.ColumnSpan = nColumnSpan
            ' Writes the backing field directly; the RowSpan property only wraps this field, so
            ' the effect is the same as setting the property.
            Me._RowSpan = nRowSpan
        End Sub

        Public Sub New(ByVal Text As String, ByVal Style As Style, Optional ByVal cBackColor As Color = Nothing, Optional ByVal aHorizontalAlignment As Style.HorizontalAlignments = Style.HorizontalAlignments.Left, Optional ByVal aVerticalAlignment As Style.VerticalAlignments = Style.VerticalAlignments.Top, Optional ByVal nColumnSpan As Integer = 1, Optional ByVal nRowSpan As Integer = 1, Optional ByVal nBorderTop As Single = 0.02, Optional ByVal nBorderBottom As Single = 0.02, Optional ByVal nBorderLeft As Single = 0.02, Optional ByVal nBorderRight As Single = 0.02, Optional ByVal nPaddingTop As Single = 0.05, Optional ByVal nPaddingBottom As Single = 0.05, Optional ByVal nPaddingLeft As Single = 0.05, Optional ByVal nPaddingRight As Single = 0.05)

            ' Verification runs before any field is set. The text then becomes a new Paragraph
            ' with Undefined alignment and the given Style, which may be Nothing because
            ' Table.AddCell passes Cell_ActiveStyle through.
            TextContent.Verify(Text)
            Me.Content = New Paragraph(Text, Style, Style.HorizontalAlignments.Undefined)
            Me.BackColor = cBackColor
            If Me.BackColor = Nothing Then Me.BackColor = Color.White
            Me.HorizontalAlignment = aHorizontalAlignment
            Me.VerticalAlignment = aVerticalAlignment
            Me.PaddingTop = nPaddingTop
            Me.PaddingBottom = nPaddingBottom
            Me.PaddingLeft = nPaddingLeft
            Me.PaddingRight = nPaddingRight
            Me.ColumnSpan = nColumnSpan
            Me._RowSpan = nRowSpan
            Me.BorderTop = nBorderTop
            Me.BorderBottom = nBorderBottom
            Me.BorderLeft = nBorderLeft
            Me.BorderRight = nBorderRight
        End Sub

        ''' <summary>
        ''' The content of the cell
        ''' </summary>
        Public Content As Element

        ''' <summary>
        ''' The alignment of the content of the cell
        ''' </summary>
        Public HorizontalAlignment As Style.HorizontalAlignments = Style.HorizontalAlignments.Left

        Public VerticalAlignment As Style.VerticalAlignments = Style.VerticalAlignments.Top

        Public PaddingTop As Single = 0.05

        Public PaddingBottom As Single = 0.05

        Public PaddingLeft As Single = 0.05

        Public PaddingRight As Single = 0.05


        ''' <summary>
        ''' Sets all four padding sides to one value; Padding below has the same effect and only
        ''' assigns the sides in a different order.
        ''' </summary>
        Public WriteOnly Property PaddingAll As Single
            Set(ByVal value As Single)
                Me.PaddingBottom = value
                Me.PaddingTop = value
                Me.PaddingLeft = value
                Me.PaddingRight = value
            End Set
        End Property


        ''' <summary>
        ''' Same effect as Border: every side gets the value.
        ''' </summary>
        Public WriteOnly Property BorderAll As Single
            Set(ByVal value As Single)
                Me.BorderBottom = value
                Me.BorderTop = value
                Me.BorderLeft = value
                Me.BorderRight = value
            End Set
        End Property

        Public WriteOnly Property Border As Single
            Set(ByVal value As Single)
                Me.BorderLeft = value
                Me.BorderTop = value
                Me.BorderRight = value
                Me.BorderBottom = value
            End Set
        End Property

        Public WriteOnly Property Padding As Single
            Set(ByVal value As Single)
                Me.PaddingLeft = value
                Me.PaddingTop = value
                Me.PaddingRight = value
                Me.PaddingBottom = value
            End Set
        End Property

        ''' <summary>
        ''' The index within table
        ''' </summary>
        Public Index As Integer

        ''' <summary>
        ''' Number of table columns the cell covers. Row.ColumnSpanCount and Table.AddCell add these
        ''' up to decide when a row is full.
        ''' </summary>
        Public ColumnSpan As Integer = 1
        Private _RowSpan As Integer = 1
        ''' <summary>
        ''' Set to True only on the copies that Row.GetAllCells inserts for cells spanning down from
        ''' earlier rows.
        ''' </summary>
        Public RowSpanned As Boolean

        Public Bold As Boolean
        Public Undeline As Boolean

        Public Property RowSpan As Integer
            Get
                Return _RowSpan
            End Get
            Set(ByVal value As Integer)
                _RowSpan = value
            End Set
        End Property
        Public Overrides Function ToString() As String
            If TypeOf Content Is Paragraph Then
                Return CType(Content, Paragraph).Text
            ElseIf TypeOf Content Is Image Then
                Return "Image " & CType(Content, Image).URL
            Else
                Return "Cell"
            End If
        End Function

        Public HeightForVerticalText As Double?

        ''' <summary>
        ''' Angles are in radians. VerticalTopBottom gives 3π/2 (about 4.712, a 270° turn),
        ''' VerticalBottomTop gives π/2 (about 1.571), and Horizontal or any other value gives 0.
        ''' </summary>
        Public Function GetTextRotationAngleRad() As Double
            Select Case TextOrientation
                Case Cell.TextOrientations.VerticalTopBottom : Return 3 * Math.PI / 2
                Case Cell.TextOrientations.VerticalBottomTop : Return Math.PI / 2
                Case Else : Return 0
            End Select
        End Function

        Public Overrides Function Copy() As Element
            ' The constructor call only creates the instance around the copied content; Nothing
            ' becomes white there, and the lines that follow overwrite every formatting field with
            ' this cell's values. Index, Row, RowSpanned, Bold, Undeline and HeightForVerticalText
            ' are not carried over, so a copy belongs to no row until it is added to one.
            Dim newCell As New Cell(Content.Copy, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Top, 1, 1, DEFAULT_BORDER_WIDTH, DEFAULT_BORDER_WIDTH, DEFAULT_BORDER_WIDTH, DEFAULT_BORDER_WIDTH, DEFAULT_CELL_PADDING, DEFAULT_CELL_PADDING, DEFAULT_CELL_PADDING, DEFAULT_CELL_PADDING)
            newCell.BackColor = BackColor
            newCell.BorderBottom = BorderBottom
            newCell.BorderTop = BorderTop
            newCell.BorderLeft = BorderLeft
            newCell.BorderRight = BorderRight
            newCell.PaddingBottom = PaddingBottom
            newCell.PaddingTop = PaddingTop
            newCell.PaddingLeft = PaddingLeft
            newCell.PaddingRight = PaddingRight
            newCell.HorizontalAlignment = HorizontalAlignment
            newCell.VerticalAlignment = VerticalAlignment
            newCell.ColumnSpan = ColumnSpan
            newCell._RowSpan = RowSpan
            newCell.TextOrientation = TextOrientation
            newCell.FixedHeight = FixedHeight
            newCell.NoWrap = NoWrap
            Return newCell
        End Function

        ''' <summary>
        ''' Changes this cell rather than a copy and returns it, so a call such as New
        ''' Cell(...).WithRowSpan(2) can be passed straight to Table.AddCell.
        ''' </summary>
        Public Function WithRowSpan(rowSpan As Integer) As Cell
            _RowSpan = rowSpan
            Return Me
        End Function
        Public Function WithColumnSpan(columnSpan As Integer) As Cell
            Me.ColumnSpan = columnSpan
            Return Me
        End Function



        ''' <summary>
        ''' The text orientation inside the cell
        ''' </summary>
        Public TextOrientation As TextOrientations = TextOrientations.Horizontal

        ''' <summary>
        ''' Zero by default; Table.AddCell(text) sets it only when its nFixedHeight argument is not
        ''' -1.
        ''' </summary>
        Public Property FixedHeight As Single = 0
        ''' <summary>
        ''' Adds to each side instead of replacing it: a cell with 0.02 on every side and extraWidth
        ''' 0.03 ends with 0.05 on every side, and a negative value narrows the borders.
        ''' </summary>
        Public Sub AddBorderWidth(extraWidth As Single)
            BorderLeft += extraWidth
            BorderRight += extraWidth
            BorderBottom += extraWidth
            BorderTop += extraWidth
        End Sub

        ''' <summary>
        ''' The <c>Row</c> object to which the cell belongs to.
        ''' </summary>
        Public Row As Row
        ''' <summary>
        ''' The cell's top border. This is declared as single because text renderer need it that way
        ''' </summary>
        Public BorderTop As Single = 0.02
        ''' <summary>
        ''' The cell's bottom border. This is declared as single because text renderer need it that way
        ''' </summary>
        Public BorderBottom As Single = 0.05
        ''' <summary>
        ''' The cell's left border. This is declared as single because text renderer need it that way
        ''' </summary>
        Public BorderLeft As Single = 0.05
        ''' <summary>
        ''' The cell's right border. This is declared as single because text renderer need it that way
        ''' </summary>
        Public BorderRight As Single = 0.05

        ''' <summary>
        ''' The cell's background color.
        ''' </summary>
        Public BackColor As System.Drawing.Color = System.Drawing.Color.White

        ''' <summary>
        ''' A flag to indicate that the content paragraph has to be rendered as No Wrapped
        ''' </summary>
        Public Property NoWrap As Boolean = False
    End Class

End Class
