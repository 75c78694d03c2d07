Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Drawings

Namespace UI
''' <summary>
''' The project's drawings (a folder tree of drawings, each a document with its print settings).
''' Other panels hand their documents to it, to keep them as project drawings.
''' </summary>
Public Class pnlDrawings
    Inherits UserControl

    Private ReadOnly _Drawings As DrawingsFolder
    Private ReadOnly _Tree As New TreeView With {.Dock = DockStyle.Fill, .Name = "DrawingsTree", .HideSelection = False}

    ''' <summary>
    ''' Shows the project's drawings folder as a tree of its subfolders and drawings. The extra
    ''' tools are the program's; the panel draws nothing itself.
    ''' </summary>
    Public Sub New(drawings As DrawingsFolder, extraTools As Tools.IEditingTools)
        _Drawings = drawings
        Name = "pnlDrawings"
        Controls.Add(_Tree)
        If drawings IsNot Nothing Then _Tree.Nodes.Add(FolderNode(drawings))
        _Tree.ExpandAll()
    End Sub

    Private Shared Function FolderNode(folder As DrawingsFolder) As TreeNode
        Dim node As New TreeNode(folder.Name) With {.Tag = folder}
        For Each f In folder.Folders
            node.Nodes.Add(FolderNode(f))
        Next
        For Each d In folder.Drawings
            node.Nodes.Add(New TreeNode(d.Name) With {.Tag = d})
        Next
        Return node
    End Function

    ''' <summary>
    ''' Adds each document as a new drawing of the folder, named by its key. A name the folder
    ''' already holds gets a number, "Floor 1 (2)", so no drawing is replaced. The documents are
    ''' stored as they are now (later changes to them are not seen).
    ''' </summary>
    Public Shared Sub AddDocumentsToDrawings(documents As Dictionary(Of String, vdDocument), folder As DrawingsFolder)
        If documents Is Nothing OrElse folder Is Nothing Then Exit Sub
        For Each pair In documents
            If pair.Value Is Nothing Then Continue For
            Dim name = UniqueName(folder, If(String.IsNullOrWhiteSpace(pair.Key), "Drawing", pair.Key))
            Dim drawing As New Drawing(name)
            drawing.Document = pair.Value
            folder.Drawings.Add(drawing)
        Next
    End Sub

    Private Shared Function UniqueName(folder As DrawingsFolder, name As String) As String
        Dim taken = New HashSet(Of String)(folder.Drawings.Select(Function(d) d.Name), StringComparer.CurrentCultureIgnoreCase)
        If Not taken.Contains(name) Then Return name
        Dim n = 2
        While taken.Contains($"{name} ({n})")
            n += 1
        End While
        Return $"{name} ({n})"
    End Function
End Class
End Namespace
