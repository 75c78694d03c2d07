' Displays a slab's perimeter in the vd drawing control without editing anything. Exposed segments
' are drawn black and heavy, adjacent segments red and thin, and other perimeters gray with their
' labels. Every segment of the slab gets a dimension. A legend with the summed lengths goes below
' the drawing. The Load handler draws the geometry before the legend because the legend is
' positioned from the bounding box of what is already in the document.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.vdUtil

Namespace UI
Public Class frmSlabExposedPerimeter

    Private surface As Elements.Surface
    Private exposed, adjacent As List(Of Line)
    Private otherPerimeters As List(Of Tuple(Of Geometry.Polyline, String))

    ''' <summary>
    ''' This overload leaves the segment lists unset, and the Load handler needs the data-taking
    ''' overload to have filled them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal surface As Elements.Surface,
                   exposedSegments As IEnumerable(Of Line),
                   adjacentSegments As IEnumerable(Of Line),
                   otherPerimeters As IEnumerable(Of Tuple(Of Geometry.Polyline, String)))
        InitializeComponent()

        Me.surface = surface
        Me.Text = "Slab Exposed Perimeter" & " - " & surface.Label
        ' Each input sequence is copied to a list once, so the Load handler reads fixed lists and
        ' does not re-run the caller's queries.
        exposed = exposedSegments.ToList()
        adjacent = adjacentSegments.ToList()
        Me.otherPerimeters = otherPerimeters.ToList()
    End Sub

    Private Sub frmSlabExposedPerimeter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddOtherPerimeters()
        AddSurfacePerimeterSegments()
        AddLegend()

        InitializeVd()
        ' Zooming comes last so the extents include the legend rows below the drawing.
        vd.ActiveDocument.ZoomExtents()
    End Sub

    Private Sub AddOtherPerimeters()
        For Each perimeter In otherPerimeters
            vd.ActiveDocument.Model.Entities.Add(perimeter.Item1.ToVdPolyline(vd.ActiveDocument, Color.Gray))

            ' The label is placed at the perimeter's centroid with text height 0.5, in the same
            ' gray as the outline.
            vdUtil.Documents.AddTextToDocument(vd.ActiveDocument, perimeter.Item2, perimeter.Item1.Centroid().TogPoint, 0.5, , Color.Gray)
        Next
    End Sub

    Private Sub AddSurfacePerimeterSegments()
        vd.ActiveDocument.Model.Entities.AddItems(exposed.Select(Function(s) s.ToVdline(vd.ActiveDocument, Color.Black, VectorDraw.Professional.Constants.VdConstLineWeight.WD_100mm)).ToArray())
        vd.ActiveDocument.Model.Entities.AddItems(adjacent.Select(Function(s) s.ToVdline(vd.ActiveDocument, Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.WD_000mm)).ToArray())

        vdUtil.Documents.AddTextToDocument(vd.ActiveDocument, surface.Label, surface.OuterPolyline.Centroid().TogPoint, 0.5, , Color.Black)

        ' Every exposed and adjacent segment gets its own dimension from its FromPoint to its
        ' ToPoint on the surface's floor. The sketch figures of all the dimensions are then
        ' flattened into one array and added in a single call.
        Dim sketches = (From e In exposed.Concat(adjacent)
                        Select New Elements.Dimension("", surface.Element.Floor, e.FromPoint, e.ToPoint, 1.0, Nothing, "", 2, 0.3, True)
                        ).Select(Function(d) d.GetSketch(vd.ActiveDocument, False, Global.VelmeMex.Architectural.Sketches.Sketcher2D.SketchType.Normal))
        Dim figures = sketches.SelectMany(Function(s)
                                              Return s.Figures
                                          End Function).ToArray()
        vd.ActiveDocument.Model.Entities.AddItems(figures)
    End Sub

    Private Sub AddLegend()
        Dim bb As New Box(vdUtil.Documents.GetBoundingBox(vd.ActiveDocument, False))
        ' The first legend row starts 1 unit below the bottom-left corner of everything drawn so
        ' far, so it never overlaps the slab.
        Dim currentpt = bb.BottomLeft.PolarDown(1)

        ' Each row has a 2-unit sample line in the same colour and weight as its segments, with
        ' the text starting 3 units right of the row start.
        vd.ActiveDocument.Model.Entities.AddItem(New Line(currentpt, currentpt.PolarRight(2)).ToVdline(vd.ActiveDocument, Color.Black, VectorDraw.Professional.Constants.VdConstLineWeight.WD_100mm))
        ' The N2 format rounds the summed 2D lengths to two decimals. For example, segments of
        ' 4.125 and 8.2 give 12.325, shown as "12.33" with the current culture's separators.
        Dim totalExposed = exposed.Sum(Function(x) x.Length2D).ToString("N2")
        vdUtil.Documents.AddTextToDocument(vd.ActiveDocument, $"Εκτεθειμένη περίμετρος {totalExposed} m", currentpt.PolarRight(3).TogPoint())
        currentpt = currentpt.PolarDown(1)
        Dim totalAdjacent = adjacent.Sum(Function(x) x.Length2D).ToString("N2")
        vd.ActiveDocument.Model.Entities.AddItem(New Line(currentpt, currentpt.PolarRight(2)).ToVdline(vd.ActiveDocument, Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.WD_000mm))
        vdUtil.Documents.AddTextToDocument(vd.ActiveDocument, $"Περίμετρος σε επαφή με θερμαινόμενο χώρο {totalAdjacent} m", currentpt.PolarRight(3).TogPoint())
    End Sub


    Private Sub InitializeVd()
        vd.ActiveDocument.ShowUCSAxis = False
        vd.ActiveDocument.Background = Color.White
        vd.ActiveDocument.Document.EnableAutoGripOn = False
        vd.SetCustomMousePointer(Cursors.Arrow)
        vd.ActiveDocument.Redraw(True)
        vd.ActiveDocument.GlobalRenderProperties.SelectionPreview = VectorDraw.Render.vdRenderGlobalProperties.SelectionPreviewFlags.None
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub
End Class
End Namespace
