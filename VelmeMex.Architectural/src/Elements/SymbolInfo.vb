Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Elements
''' <summary>
''' A symbol drawing file of the symbols library: its name (the file name), its title (the folder
''' it lies in), its figures and a thumbnail of them.
''' </summary>
Public Class SymbolInfo

    Private ReadOnly _FileInfo As System.IO.FileInfo

    Public Sub New(fileInfo As System.IO.FileInfo)
        _FileInfo = fileInfo
    End Sub

    Public ReadOnly Property FileInfo As System.IO.FileInfo
        Get
            Return _FileInfo
        End Get
    End Property

    ''' <summary>
    ''' The file name without its extension.
    ''' </summary>
    Public ReadOnly Property Name As String
        Get
            If _FileInfo Is Nothing Then Return ""
            Return System.IO.Path.GetFileNameWithoutExtension(_FileInfo.Name)
        End Get
    End Property

    ''' <summary>
    ''' The name of the folder that holds the symbol, which groups it in the library.
    ''' </summary>
    Public ReadOnly Property Title As String
        Get
            If _FileInfo Is Nothing OrElse _FileInfo.Directory Is Nothing Then Return ""
            Return _FileInfo.Directory.Name
        End Get
    End Property

    ''' <summary>
    ''' The figures of the symbol drawing's model, untransformed; none when the file cannot be read.
    ''' </summary>
    Public Function LoadFigures() As List(Of vdFigure)
        Dim doc = LoadDocument()
        If doc Is Nothing Then Return New List(Of vdFigure)
        Return doc.Model.Entities.Cast(Of vdFigure).ToList()
    End Function

    ''' <summary>
    ''' A 32 x 32 picture of the symbol (blank when the file cannot be read).
    ''' </summary>
    Public Function GetThumb32() As Image
        Dim doc = LoadDocument()
        If doc Is Nothing Then Return Imaging.Utils.GetEmptyImage(32, 32, Drawing.Color.White)
        Return vdUtil.Documents.DocumentToImage(doc, Drawing.Color.White, 32, 32, False, False, 0.05)
    End Function

    Private Function LoadDocument() As vdDocument
        If _FileInfo Is Nothing OrElse Not _FileInfo.Exists Then Return Nothing
        Dim doc As New vdDocument()
        If Not doc.Open(_FileInfo.FullName) Then Return Nothing
        Return doc
    End Function

End Class
End Namespace
