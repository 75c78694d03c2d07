Namespace Tests
''' <summary>
''' Saves a drawing (a floor of the 2D editor, or the 3D model) as a drawing file in the test
''' images folder, to open while debugging a test. Show opens it with the program the system
''' gives the file type.
''' </summary>
Public Class DrawingSnapshot
    Private ReadOnly filename As String

    Public Sub New(ByVal document As VectorDraw.Professional.vdObjects.vdDocument, ByVal nameWithoutDirAndExtensions As String)
        Dim folder = ImageSnapshot.ImagesFolder
        If Not IO.Directory.Exists(folder) Then IO.Directory.CreateDirectory(folder)
        ' Characters a file name cannot hold (a floor may be named "1/2") become underscores.
        Dim safeName = String.Concat(nameWithoutDirAndExtensions.Select(Function(c) If(IO.Path.GetInvalidFileNameChars.Contains(c), "_"c, c)))
        filename = IO.Path.Combine(folder, safeName) & ".vdml"
        If Not document.SaveAs(filename) Then
            Throw New Exception("Could not save the drawing snapshot " & filename)
        End If
    End Sub

    Public ReadOnly Property FilePath As String
        Get
            Return filename
        End Get
    End Property

    Public Sub Show()
        Process.Start(filename)
    End Sub
End Class
End Namespace
