' Lays out a set of blocks in rows no wider than a page. Each block's width and height come from
' its "Width" and "Height" XProperties and become a Tile, and TilingArea.Tile1Row splits these
' tiles into rows. Each row is then rebuilt either as its own new document with inserts or as a
' new block holding inserts. Each tile's Tag carries the block name, which is how a placed tile
' finds its block again. Both entry points first rename every block passed in to a new GUID, and
' the caller's block objects keep those new names.
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Geometry.Tiling

Namespace Drawings
Public Class Tiling

    ''' <summary>
    ''' One shared document is used by every call of TileInserts_1RowB as the document its inserts
    ''' are created against.
    ''' </summary>
    Private Shared DC As New VectorDraw.Professional.Components.vdDocumentComponent

    ''' <summary>
    ''' Returns one new document per row, each holding an insert of every block tiled into that row
    ''' at the tile's bottom-left point.
    ''' </summary>
    Public Shared Function TileInserts_1Row(Blocks As List(Of vdBlock), PageWidth As Double) As List(Of vdDocument)
        Dim ret As New List(Of vdDocument)

        Dim tiles As List(Of Tile) = TilesFromBlocks(Blocks)
        Dim rows As List(Of TilingArea) = TilingArea.Tile1Row(tiles, PageWidth)

        For Each row As TilingArea In rows
            Dim rowDC As New VectorDraw.Professional.Components.vdDocumentComponent
            ' The row document is reset with New before any block is added to it.
            rowDC.Document.[New]()
            For Each tl As Tile In row.Tiles
                Dim bl As vdBlock = GetBlockByName(Blocks, tl.Tag)
                Drawings.Blocks.AddBlockAndInsert(rowDC.Document, bl, New VectorDraw.Geometry.gPoint(tl.BottomLeftPoint.X, tl.BottomLeftPoint.Y), 0, 1, Nothing, "", Nothing)
            Next
            ret.Add(rowDC.Document)
        Next

        Return ret
    End Function


    ''' <summary>
    ''' Returns one new block per row instead of a document; the inserts are built against the
    ''' shared document DC.
    ''' </summary>
    Public Shared Function TileInserts_1RowB(Blocks As List(Of vdBlock), PageWidth As Double) As List(Of vdBlock)
        Dim ret As New List(Of vdBlock)

        Dim tiles As List(Of Tile) = TilesFromBlocks(Blocks)
        Dim rows As List(Of TilingArea) = TilingArea.Tile1Row(tiles, PageWidth)

        For Each row As TilingArea In rows
            Dim b1 As New vdBlock
            For Each tl As Tile In row.Tiles
                Dim bl As vdBlock = GetBlockByName(Blocks, tl.Tag)
                Drawings.Blocks.AddInsertIntoBlock(DC.Document, bl, b1, New VectorDraw.Geometry.gPoint(tl.BottomLeftPoint.X, tl.BottomLeftPoint.Y), 1, 1, 0)
            Next
            ret.Add(b1)
        Next

        Return ret
    End Function

    ''' <summary>
    ''' A linear search by exact name that returns Nothing when no block matches. Names are unique
    ''' here because TilesFromBlocks has just set a fresh GUID on each block.
    ''' </summary>
    Private Shared Function GetBlockByName(Blocks As List(Of vdBlock), Name As String) As vdBlock
        For Each b As vdBlock In Blocks
            If b.Name = Name Then Return b
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' The tile size is read from the block's XProperties, so each block must carry "Width" and
    ''' "Height" values that CDbl can convert.
    ''' </summary>
    Private Shared Function TileFromBlock(b As vdBlock) As Tile
        Dim w As Double = CDbl(b.XProperties.FindName("Width").PropValue)
        Dim h As Double = CDbl(b.XProperties.FindName("Height").PropValue)
        Dim ret As New Tile(w, h)
        ret.Tag = b.Name
        Return ret
    End Function
    Private Shared Function TilesFromBlocks(Blocks As List(Of vdBlock)) As List(Of Tile)
        Dim ret As New List(Of Tile)
        For Each b As vdBlock In Blocks
            ' The rename must come before TileFromBlock, because the tile's Tag copies the name
            ' set here; two blocks that shared a name would otherwise resolve to the same block.
            b.Name = System.Guid.NewGuid.ToString()
            ret.Add(TileFromBlock(b))
        Next
        Return ret
    End Function
End Class
End Namespace
