Imports System.Runtime.CompilerServices
Imports System.Linq
Imports System.Drawing
Imports System.Windows.Forms
Imports VelmeMex.Drawings
Imports VelmeMex.Documents
Imports System.IO
Imports VectorDraw.Professional
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Render
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Tests.Abbreviations
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.UI

Namespace SurfaceDiscovery
''' <summary>
''' What a scene does under the test bed (SceneTester): shown in the surface debugger, or written as a
''' document section. It drives the program's building model panel, so it stands with the tests.
''' </summary>
Public Module SceneTesting
    <Extension>
    Public Sub DebugView(scene As Scene)
        ClickBuildingModelRibbonTab
        ' Elements and 3-D figures left over from an earlier scene are removed first, so Build
        ' starts from an empty model and the debugger shows only this scene.
        prjb.Building.ClearAllElements()
        pnl.Doc3d.ClearAll()
        scene.Build.Invoke()
        ' The surface debugger draws the test bed's building model panel.
        If scene.BuildingModelPanel Is Nothing Then scene.BuildingModelPanel = pnl
        Dim f As frmSurfaceDebugger = New frmSurfaceDebugger(bld, scene)
        f.WindowState = FormWindowState.Maximized
        f.ShowDialog()
    End Sub
    <Extension>
    Public Function ToDocSection(scene As Scene, document As VelmeMex.Documents.Document) As Section
        Dim ret As New Section("Scene", Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1)
        ret.Content.Add(New Paragraph(scene.Name, document.GetStyle(VelmeMex.Documents.Style.StyleType.Heading1), Style.HorizontalAlignments.DoNotSet))
        ' GetBuilding3d returns the path of the PDF it saved, which is embedded here at 16 by 16.
        ret.Content.Add(New PDFPage(GetBuilding3d(scene), New System.Drawing.SizeF(16.0!, 16.0!), 1, 0.0!))
        ret.Content.Add(New PageBreak())

        Dim d As New RoomSurfaceDiscoverer(bld)
        ' Discovery runs on the building that Build left. Its result is kept in
        ' scene.FinalSurfaces because GetSurfaces3d and GetSurfacesTable both read it from there,
        ' so they must come after this line.
        scene.FinalSurfaces = d.Discover.Surfaces.ToArray
        ret.Content.Add(New PDFPage(GetSurfaces3d(scene), New System.Drawing.SizeF(16.0!, 16.0!), 1, 0.0!))
        ret.Content.Add(GetSurfacesTable(scene))
        Return ret
    End Function
    Private Function GetBuilding3d(scene As Scene) As String
        pnl.SetViewType3D(VelmeMex.Drawings.ViewTypes3D.SE_Iso)
        SetCameraPosition(pnl.Doc3d)

        ' A north angle sketch is added to the model before saving, so the PDF shows orientation
        ' along with the building.
        Dim northAngle = New NorthAngle(New VelmeMex.Geometry.Point(10, 10), 1, bld.ActiveFloor)
        Dim nas As Sketch = Sketcher2D.GetNorthAngleSketch(pnl.Doc3d, northAngle, False, "Greek")
        pnl.Doc3d.Model.Entities.AddItems(nas.Figures.ToArray)

        Dim path As String = IO.Path.GetTempFileName.Replace(".tmp", ".pdf")
        pnl.Doc3d.SaveAs(path)
        Return path
    End Function
    Private Function GetSurfaces3d(scene As Scene) As String
        Dim document As New vdDocumentComponent
        Dim sketcher As New SurfaceSketcher(document.Document, bld, SurfaceDomain.Heating)
        ' Each surface may give several figures, and SelectMany flattens them into one array for
        ' the new document.
        Dim figs() As vdPrimaries.vdFigure = scene.FinalSurfaces.SelectMany(Function(s) sketcher.Sketch(s)).ToArray
        document.Document.Model.Entities.AddItems(figs)
        SetCameraPosition(document.Document)
        document.Document.RenderMode = vdRender.Mode.Render

        Dim path As String = IO.Path.GetTempFileName.Replace(".tmp", ".pdf")
        document.Document.SaveAs(path)
        Return path
    End Function
    Private Sub SetCameraPosition(document As vdObjects.vdDocument)
        document.ActiveLayOut.BkColorEx = Color.White
        ' ZoomExtents runs first so the bounding box and view cover all entities. The camera is
        ' then set off the box's midpoint and 5 above it, looking at the midpoint, which gives a
        ' view from above.
        document.ZoomExtents
        Dim mp As VectorDraw.Geometry.gPoint = Drawings.Document.GetEntitiesBoundingBox(document).MidPoint
        Dim cameraPoint As VectorDraw.Geometry.gPoint = mp.Polar(5, 10)
        cameraPoint.z = mp.z + 5
        document.CommandAction.LookAt(cameraPoint, mp)
    End Sub
    Private Function GetSurfacesTable(scene As Scene) As Global.VelmeMex.Documents.Table
        ' The eight widths match the eight header captions and the eight cells added for each
        ' surface.
        Dim t As Global.VelmeMex.Documents.Table = New Global.VelmeMex.Documents.Table(New List(Of Single) From {1, 2.5, 1, 3, 3, 3, 2, 1.5})

        t.AddCells(New String() {"α/α", "Δωμάτιο", "Label", "Τύπος", "Στοιχείο", "Επιφάνεια", "Επαφή", "Προσ/μός"})

        For i As Integer = 0 To scene.FinalSurfaces.Length - 1 Step 1
            ' Rows are numbered from 1. Area is shown with two decimals and the angle with none.
            t.AddCell((i + 1).ToString)
            t.AddCell(scene.FinalSurfaces(i).Room.Name)
            t.AddCell(scene.FinalSurfaces(i).Label)
            t.AddCell(scene.FinalSurfaces(i).GetType.Name)
            t.AddCell(scene.FinalSurfaces(i).Element.Name)
            t.AddCell(scene.FinalSurfaces(i).Area.ToString("N2"))
            t.AddCell(scene.FinalSurfaces(i).ContactType.ToString)
            t.AddCell(scene.FinalSurfaces(i).AngleDegrees.ToString("N0"))
        Next
        Return t
    End Function
End Module
End Namespace
