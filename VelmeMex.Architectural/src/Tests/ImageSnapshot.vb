' Renders a VectorDraw document to a PNG file in a BuildingSnapshots folder beside the test
' assembly. The constructor does all of the work, and Show and ToImage use the path it stored.
Namespace Tests
Public Class ImageSnapshot
    Dim filename As String

    Public Sub New(ByVal document As VectorDraw.Professional.vdObjects.vdDocument, ByVal nameWithoutDirAndExtensions As String)
        filename = IO.Path.Combine(ImagesFolder, nameWithoutDirAndExtensions) & ".png"
        If Not IO.Directory.Exists(ImagesFolder) Then
            IO.Directory.CreateDirectory(ImagesFolder)
        End If
        ' Sets a white background and zooms to the extents. The camera is then placed at 45° and
        ' distance 10 from the midpoint of the entities' bounding box, raised to z = 5. For a
        ' midpoint of (0,0), that gives about (7.07, 7.07, 5).
        document.ActiveLayOut.BkColorEx = Color.White
        document.ZoomExtents()
        Dim bb = Drawings.Document.GetEntitiesBoundingBox(document)
        Dim m = bb.MidPoint
        Dim p = m.Polar(Math.PI / 4.0, 10)
        p.z = 5.0
        document.CommandAction.LookAt(p, m)
        ' A failed save throws, so a constructed snapshot always has its file on disk.
        Dim succeded = document.SaveAs(filename)
        If Not succeded Then
            Throw New Exception("Could not take snapshot")
        End If
    End Sub

    ''' <summary>
    ''' The folder the snapshots are saved in: BuildingSnapshots beside the assemblies (under tests,
    ''' the test bed's images folder).
    ''' </summary>
    Public Shared ReadOnly Property ImagesFolder As String
        Get
            Return IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ImageSnapshot).Assembly.Location), "BuildingSnapshots")
        End Get
    End Property

    Public Sub Show()
        ' Process.Start opens the file with its associated application.
        Process.Start(filename)
    End Sub

    Public Function ToImage() As Image
        ' Image.FromFile keeps the file locked until the returned image is disposed.
        Return Image.FromFile(filename)
    End Function

End Class
End Namespace
