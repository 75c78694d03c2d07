Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace vdUtil
''' <summary>
''' The block helpers of Drawings.Blocks under the name vdUtil.Blocks, with the ones that read a
''' block from a drawing file.
''' </summary>
Public Class Blocks
    Inherits Drawings.Blocks

    ''' <summary>
    ''' Reads the drawing file into a block of the document named after the file (without
    ''' extension) and returns it. A block of that name already there is returned as it is, unless
    ''' Reload, which reads the file again into it. Nothing when the file is missing or unreadable.
    ''' </summary>
    Public Shared Function AddBlockFromFile(Document As vdDocument, FileName As String, Optional Reload As Boolean = False) As vdBlock
        If String.IsNullOrEmpty(FileName) OrElse Not IO.File.Exists(FileName) Then Return Nothing
        Dim name As String = IO.Path.GetFileNameWithoutExtension(FileName)
        Dim block As vdBlock = Document.Blocks.FindName(name)
        If block IsNot Nothing AndAlso Not Reload Then Return block

        Dim source As New vdDocument()
        If Not source.Open(FileName) Then Return Nothing
        If block Is Nothing Then
            block = Document.Blocks.Add(name)
        Else
            block.Entities.RemoveAll()
        End If
        For Each f As vdFigure In source.Model.Entities
            block.Entities.AddItem(CType(f.Clone(Document), vdFigure))
        Next
        Return block
    End Function

    ''' <summary>
    ''' Reads the drawing file into a block (see AddBlockFromFile) and inserts it as
    ''' AddBlockAndInsert does. Nothing when the file cannot be read.
    ''' </summary>
    Public Shared Function AddBlockFromFileAndInsert(Document As vdDocument,
                                                     FileName As String,
                                                     InsertionPoint As gPoint,
                                                     Rotation As Double,
                                                     Scale As Single,
                                                     Optional sLayer As String = Nothing,
                                                     Optional Label As String = "",
                                                     Optional Attributes As Dictionary(Of String, String) = Nothing,
                                                     Optional Reload As Boolean = False) As VectorDraw.Professional.vdFigures.vdInsert
        Dim block As vdBlock = AddBlockFromFile(Document, FileName, Reload)
        If block Is Nothing Then Return Nothing
        Return AddBlockAndInsert(Document, block, InsertionPoint, Rotation, Scale, sLayer, Label, Attributes)
    End Function

End Class
End Namespace
