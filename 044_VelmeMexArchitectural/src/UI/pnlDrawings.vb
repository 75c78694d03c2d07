Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Drawings

Namespace UI
''' <summary>
''' The project's drawings (a folder tree of drawings, each a document with its print settings).
''' Other panels hand their documents to it, to keep them as project drawings.
''' </summary>
Public Class pnlDrawings
    Inherits UserControl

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
            Dim drawing As New DrawingsFolder.Drawing(name)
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
