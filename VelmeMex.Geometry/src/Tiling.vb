''' <summary>
''' Packs rectangular tiles into rows of fixed width, left to right, in input order and without
''' rotation. Tile1Row walks the input list and appends each tile to the current TilingArea, first
''' asking FitsAtLeft whether the tile's width still fits past the right edge of the last tile, and
''' opens a new area when it does not. AddTile then writes the position into the tile's own
''' BottomLeftPoint, so the caller's Tile objects are moved in place, not copied. The nested Point
''' is a small mutable class of its own.
''' </summary>
Public Class Tiling
    Public Class Point
        Public Sub New(ByVal x As Double, ByVal y As Double)
            _x = x
            _y = y
        End Sub
        Dim _x As Double
        Dim _y As Double
        Public Property X As Double
            Set(value As Double)
                _x = value
            End Set
            Get
                Return _x
            End Get
        End Property
        Public Property Y As Double
            Set(value As Double)
                _y = value
            End Set
            Get
                Return _y
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Axis-aligned rectangle given by its size and its bottom-left corner. Left, Right, Bottom and
    ''' Top are computed from that corner on each read, so moving the corner moves all four.
    ''' </summary>
    Public Class Tile
        Public Sub New(ByVal Width As Double, ByVal Height As Double)
            _Width = Width
            _Height = Height
            ' Each new tile gets its own corner object at the origin until it is placed.
            _BottomLeftPoint = New Point(0, 0)
        End Sub
        Dim _Width As Double
        Dim _Height As Double
        Dim _BottomLeftPoint As Point
        Public ReadOnly Property Area() As Double
            Get
                Return _Width * _Height
            End Get
        End Property
        Public Property Width As Double
            Set(value As Double)
                _Width = value
            End Set
            Get
                Return _Width
            End Get
        End Property
        Public Property Height As Double
            Set(value As Double)
                _Height = value
            End Set
            Get
                Return _Height
            End Get
        End Property
        ''' <summary>
        ''' The corner is a reference to a mutable Point, and AddTile writes into its X and Y. A
        ''' Point assigned to several tiles would therefore move with each placement.
        ''' </summary>
        Public Property BottomLeftPoint As Point
            Set(value As Point)
                _BottomLeftPoint = value
            End Set
            Get
                Return _BottomLeftPoint
            End Get
        End Property
        Public ReadOnly Property Right As Double
            Get
                Return _BottomLeftPoint.X + Width
            End Get
        End Property
        Public ReadOnly Property Top As Double
            Get
                Return _BottomLeftPoint.Y + Height
            End Get
        End Property
        Public ReadOnly Property Left As Double
            Get
                Return _BottomLeftPoint.X
            End Get
        End Property
        Public ReadOnly Property Bottom As Double
            Get
                Return _BottomLeftPoint.Y
            End Get
        End Property
        Dim _Tag As String
        Public Property Tag() As String
            Set(ByVal Value As String)
                _Tag = Value
            End Set
            Get
                Return _Tag
            End Get
        End Property
    End Class
    ''' <summary>
    ''' One row of placed tiles with a fixed width. Tiles are kept in placement order, and the last
    ''' one decides where the next one goes.
    ''' </summary>
    Public Class TilingArea
        Public Sub New(ByVal Width As Double, ByVal Height As Double)
            _Width = Width
            _Height = Height
            _PlacedTiles = New List(Of Tile)
        End Sub
        Dim _Width As Double
        Dim _Height As Double
        Dim _PlacedTiles As List(Of Tile)
        Public ReadOnly Property Area() As Double
            Get
                Return _Width * _Height
            End Get
        End Property
        Public Property Width As Double
            Set(value As Double)
                _Width = value
            End Set
            Get
                Return _Width
            End Get
        End Property
        Public Property Height As Double
            Set(value As Double)
                _Height = value
            End Set
            Get
                Return _Height
            End Get
        End Property
        ''' <summary>
        ''' Setting Tiles replaces the list that LastTile and AddTile read, so placement continues
        ''' after the last tile of the new list.
        ''' </summary>
        Public Property Tiles As List(Of Tile)
            Set(value As List(Of Tile))
                _PlacedTiles = value
            End Set
            Get
                Return _PlacedTiles
            End Get
        End Property
        Public ReadOnly Property LastTile As Tile
            Get
                ' An empty row has no last tile, and callers treat that as a right edge of 0.
                If _PlacedTiles.Count = 0 Then Return Nothing
                Return _PlacedTiles(_PlacedTiles.Count - 1)
            End Get
        End Property

        Private Function FitsAtLeft(ByVal Tile As Tile) As Boolean
            Dim LastRightX As Double = 0
            If LastTile IsNot Nothing Then
                LastRightX = LastTile.Right
            End If
            ' A tile that would end exactly at Width still fits. With Width 10 and the last tile
            ' ending at 6, a tile 4 wide gives 10, which is not more
            ' than 10.
            If LastRightX + Tile.Width <= Width Then
                Return True
            End If
            Return False
        End Function
        Private Function FitsAtBottom(ByVal Tile As Tile) As Boolean
            If LastTile.Bottom - Tile.Height > 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Places the tile against the right edge of the last tile, or at x = 0 in an empty row,
        ''' with Y = Height - tile height so its top meets the row's Height. Tile1Row makes rows
        ''' with Height 0, so a tile 3 tall gets Y = -3 and its top at 0. It does not check width
        ''' and always returns True.
        ''' </summary>
        Public Function AddTile(ByRef Tile As Tile) As Boolean
            Dim LastRightX As Double = 0
            If LastTile IsNot Nothing Then
                LastRightX = LastTile.Right
            End If
            Tile.BottomLeftPoint.X = LastRightX
            Tile.BottomLeftPoint.Y = Height - Tile.Height
            Tiles.Add(Tile)
            Return True
        End Function
        ''' <summary>
        ''' With width 10 and tile widths 4, 4, 3, the first two go at x = 0 and x = 4, ending at 8.
        ''' Since 8 + 3 = 11 exceeds 10, a new row starts and the third tile goes at x = 0. The
        ''' Count check admits the first tile of a row whatever its width, so a tile wider than the
        ''' row gets a row of its own. An empty input returns one empty row.
        ''' </summary>
        Public Shared Function Tile1Row(ByVal Tiles As List(Of Tile), ByVal TilingAreaWidth As Double) As List(Of TilingArea)
            Dim Result As New List(Of TilingArea)
            Dim TilingArea As New TilingArea(TilingAreaWidth, 0)
            Result.Add(TilingArea)
            For Each Tile In Tiles
                If TilingArea.Tiles.Count > 0 AndAlso Not TilingArea.FitsAtLeft(Tile) Then
                    TilingArea = New TilingArea(TilingAreaWidth, 0)
                    Result.Add(TilingArea)
                End If
                TilingArea.AddTile(Tile)
            Next
            Return Result
        End Function
    End Class
End Class
