Imports System.Drawing

''' <summary>
''' One page of a PDF, taken from Filepath or FileContents. SizeMode picks whether ScalePercentage
''' or RectangleToFit sizes it.
''' </summary>
Public Class PDFPage
    Inherits Element
    Public Enum SizeModes
        Percent
        FitInSize
        ''' <summary>The page set inside the report page's net area (PDFConverter), as large as fits.</summary>
        FitToPage
        ''' <summary>The page scaled to the width of the report page's net area.</summary>
        FitWidth
        ''' <summary>The page at its own size, or as large as fits when it is larger than the net area.</summary>
        ShrinkToFit
    End Enum
    Public Property Filepath As String
    Public Property FileContents As Byte()
    Public Property PageNo As Integer
    Public Property Rotation As Single
    Public Property ScalePercentage As Single
    Public Property RectangleToFit As New SizeF(0, 0)
    Public Property SizeMode As SizeModes
    ''' <summary>
    ''' Percent mode; RectangleToFit stays 0 by 0.
    ''' </summary>
    Public Sub New(ByVal filepath As String, Optional ByVal pageNo As Integer = 1, Optional ByVal rotation As Single = 0, Optional ByVal scalePercentage As Single = 100)
        Me.Filepath = filepath
        Me.PageNo = pageNo
        Me.Rotation = rotation
        Me.ScalePercentage = scalePercentage
        Me.SizeMode = SizeModes.Percent
    End Sub
    ''' <summary>
    ''' FitInSize mode; ScalePercentage stays 0.
    ''' </summary>
    Public Sub New(ByVal filepath As String, ByVal size As SizeF, Optional ByVal pageNo As Integer = 1, Optional ByVal rotation As Single = 0)
        Me.Filepath = filepath
        Me.PageNo = pageNo
        Me.Rotation = rotation
        Me.RectangleToFit = size
        Me.SizeMode = SizeModes.FitInSize
    End Sub
    ''' <summary>
    ''' Built from bytes: Filepath stays Nothing, the page is always 1 and the rotation 0.
    ''' </summary>
    Public Sub New(ByVal fileContents As Byte(), ByVal containerArea As SizeF)
        Me.FileContents = fileContents
        Me.PageNo = 1
        Me.ScalePercentage = 100
        Me.SizeMode = SizeModes.FitInSize
        Me.RectangleToFit = containerArea
    End Sub

    Public Overrides Function Copy() As Element
        Return Nothing
    End Function
End Class
