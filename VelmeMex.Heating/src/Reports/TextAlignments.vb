Imports VelmeMex.Documents

Namespace Reports

    ''' <summary>
    ''' Cell alignments as the one-pipe reports pass them to Table.AddCell, for both its
    ''' horizontal and its vertical alignment: Left, Center and Right are the horizontal ones,
    ''' Middle the vertical centre, None leaves the style's own horizontal alignment.
    ''' </summary>
    Friend Enum TextAlignments
        None = Style.HorizontalAlignments.Undefined
        Left = Style.HorizontalAlignments.Left
        Center = Style.HorizontalAlignments.Center
        Right = Style.HorizontalAlignments.Right
        Middle = Style.VerticalAlignments.Middle
    End Enum

End Namespace
