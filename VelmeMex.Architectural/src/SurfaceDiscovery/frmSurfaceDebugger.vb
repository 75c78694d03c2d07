' Runs room surface discovery on a building and shows the results in three views: vd1 holds copies
' of the building model's entities plus a north-angle marker, vd2 the first-pass surfaces and vd3
' the final surfaces, each surface list also bound to a grid. Discover stores both surface arrays
' on the scene and binds them to the grids, and the draw methods read those arrays, so Discover
' has to run before they do. Activating a grid row outlines that surface in green in the matching
' view. Finishing a dynamic rotation in one view copies its view to the other two, and F5 reruns
' discovery and redraws both surface views.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Document = VectorDraw.Professional.vdObjects.vdDocument
Imports Point = VelmeMex.Geometry.Point

Namespace SurfaceDiscovery
Public Class frmSurfaceDebugger
    ''' <summary>
    ''' Holds the first-pass and final surface arrays that both the grids and the vd2/vd3 drawings
    ''' read.
    ''' </summary>
    Private scene As Scene
    Private building As Building

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(building As Building, Optional scene As Scene = Nothing)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.scene = scene
        ' When no scene is passed, a new one is created so that Discover has somewhere to store
        ' its results.
        If Me.scene Is Nothing Then Me.scene = New Scene(
                "test",
                Nothing
            )

        Me.building = building

        ' Discovery runs in the constructor, before Load, so the surface arrays that the draw
        ' methods enumerate already exist when the form is shown.
        Discover()
    End Sub

    Private Sub Discover()
        Dim discoverer = New RoomSurfaceDiscoverer(building)
        ' The first-pass list is read from the same discoverer only after its Discover call has
        ' returned, so both arrays come from one run.
        scene.FinalSurfaces = discoverer.Discover().Surfaces.ToArray()
        scene.FirstPassSurfaces = discoverer.firstPassSurfaces.ToArray()

        ' Binding the arrays makes each grid raise InitializeLayout and then InitializeRow, where
        ' the unbound columns are added and filled.
        gridFirstPassSurfaces.DataSource = scene.FirstPassSurfaces
        gridFinalSurfaces.DataSource = scene.FinalSurfaces
    End Sub

    ''' <summary>
    ''' Each document gets its render mode and camera from Init after its entities are drawn into it.
    ''' </summary>
    Private Sub frmSurfaceViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DrawBuilding()
        DrawFirstPassSurfaces()
        DrawFinalSurfaces()

        ' ZoomExtents and the camera midpoint inside Init are taken from the entities already in
        ' the document, so these calls must come after the three draw calls.
        Init(vd1.ActiveDocument)
        Init(vd2.ActiveDocument)
        Init(vd3.ActiveDocument)
    End Sub

    Private Sub DrawBuilding()
        ' When the scene carries no panel, the building model panel of the main form that owns this one is used.
        Dim buildingModelPanel = If(scene.BuildingModelPanel IsNot Nothing, scene.BuildingModelPanel,
                                    TryCast(Owner, Global.VelmeMex.Applications.MainForms.frmProjectMain)?.GetPanel(Of pnlBuildingModel)())

        'add copies of floors to document
        For Each f As VectorDraw.Professional.vdPrimaries.vdFigure In
            buildingModelPanel.Doc3d.Model.Entities
            ' Each entity is cloned into vd1's document rather than added as is, so vd1 holds its
            ' own copy tied to its own document.
            Dim v As VectorDraw.Professional.vdObjects.vdPrimary = DirectCast(f, VectorDraw.Professional.vdObjects.vdPrimary).Clone(vd1.ActiveDocument)
            vd1.ActiveDocument.Model.Entities.Add(v)
        Next

        ' The north-angle marker is placed at (10, 10) on the floor of the panel's active floor
        ' sketch, and its figures are drawn into vd1.
        Dim northAngle As New NorthAngle(New Point(10, 10), 1, buildingModelPanel.ActiveFloorSketch.Floor)
        Dim s As Sketches.Sketch = Sketcher2D.GetNorthAngleSketch(vd1.ActiveDocument, northAngle, False, Applications.Application.Current.Language)
        vd1.ActiveDocument.Model.Entities.AddItems(s.Figures.ToArray())
    End Sub

    Dim activeFinalSurfaceFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
    Dim activeFirstPassSurfaceFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

    Private Sub DrawFirstPassSurfaces()
        ' Clearing vd2 first means that an F5 redraw replaces the old figures instead of adding a
        ' second set.
        vd2.ActiveDocument.Model.Entities.RemoveAll()
        Dim sketcher As New SurfaceSketcher(vd2.ActiveDocument, building, SurfaceDomain.Heating)
        Dim figures As List(Of vdFigure)

        ' One surface can produce several figures, so SelectMany flattens them into a single list
        ' that is added in one call.
        figures = scene.FirstPassSurfaces.SelectMany(
                Function(s As Surface)
                    Return sketcher.Sketch(s)
                End Function) _
            .ToList()

        vd2.ActiveDocument.Model.Entities.AddItems(figures.ToArray())
        vd2.ActiveDocument.Redraw(True)
    End Sub

    Private Sub DrawFinalSurfaces()
        ' Same steps as DrawFirstPassSurfaces, applied to the final surfaces in vd3.
        vd3.ActiveDocument.Model.Entities.RemoveAll()
        Dim sketcher As New SurfaceSketcher(vd3.ActiveDocument, building, SurfaceDomain.Heating)
        Dim figures As List(Of vdFigure)

        figures = scene.FinalSurfaces.SelectMany(
                Function(s As Surface)
                    Return sketcher.Sketch(s)
                End Function) _
            .ToList()

        vd3.ActiveDocument.Model.Entities.AddItems(figures.ToArray())
        vd3.ActiveDocument.Redraw(True)
    End Sub

    Private Sub Init(document As Document)
        'set rendering
        document.RenderMode = VectorDraw.Render.vdRender.Mode.ShadeEdge
        document.ActiveLayOut.BkColorEx = Color.White
        document.ZoomExtents()
        Dim mp = Drawings.Document.GetEntitiesBoundingBox(document).MidPoint
        ' Polar gives a point 10 units from the midpoint at -36 degrees (about -0.628 radians) in
        ' plan. For a midpoint at (0, 0, 0) the eye is about (8.09, -5.88), and the next line sets
        ' its height to an absolute 5.
        Dim lookfrom = mp.Polar(-36 / 180 * Math.PI, 10)
        lookfrom.z = 5
        document.CommandAction.LookAt(lookfrom, mp)
    End Sub

    Private Sub vd1_Load(sender As Object, e As EventArgs)

    End Sub

    Private Sub vd_ActionEnd(sender As Object, actionName As String) Handles vd1.ActionEnd, vd2.ActionEnd, vd3.ActionEnd
        ' The sender is the document whose action ended, and the reference comparison keeps only
        ' the two other documents.
        Dim other = {vd1.ActiveDocument, vd2.ActiveDocument, vd3.ActiveDocument}.Where(Function(v) v IsNot sender).ToList()

        Dim sourceDocument = DirectCast(sender, vdDocument)
        ' Only a dynamic rotation is mirrored. Copying the view matrix, view size and center
        ' together gives the other views exactly the same viewpoint.
        If actionName = "BaseAction_ActionDynamicRot" Then
            other.ForEach(
                Sub(vd)
                    vd.ActiveLayOut.World2ViewMatrix = sourceDocument.ActiveLayOut.World2ViewMatrix
                    vd.ActiveLayOut.ViewSize = sourceDocument.ActiveLayOut.ViewSize
                    vd.ActiveLayOut.ViewCenter = sourceDocument.ActiveLayOut.ViewCenter
                    vd.Redraw(True)
                End Sub)
        End If
    End Sub

    Private Sub GridSurfaces_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gridFinalSurfaces.InitializeLayout, gridFirstPassSurfaces.InitializeLayout
        ' Object-valued columns are hidden. The element is shown by name through the unbound
        ' ElementName column.
        e.Layout.Bands(0).Columns("Element").Hidden = True
        e.Layout.Bands(0).Columns("OuterPolyline").Hidden = True
        e.Layout.Bands(0).Columns("OutVector").Hidden = True

        Dim cols = e.Layout.Bands(0).Columns.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridColumn)().ToList()
        ' All columns are made read-only, because the grids only display discovery output.
        cols.ForEach(Sub(c) c.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit)

        e.Layout.Bands(0).Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
        e.Layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

        e.Layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

        e.Layout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect

        e.Layout.Bands(0).Columns("Label").Header.VisiblePosition = 1
        e.Layout.Bands(0).Columns("Room").Header.VisiblePosition = 2

        Dim columnNames = (From c As Infragistics.Win.UltraWinGrid.UltraGridColumn In e.Layout.Bands(0).Columns
         Select c.Key).ToList()
        ' Type and ElementName are unbound columns. The key check keeps a repeated layout pass, or
        ' the shared handler, from adding them a second time.
        If Not columnNames.Contains("Type") Then e.Layout.Bands(0).Columns.Add("Type")
        If Not columnNames.Contains("ElementName") Then e.Layout.Bands(0).Columns.Add("ElementName")

        e.Layout.Bands(0).Columns("Type").Header.VisiblePosition = 3
        e.Layout.Bands(0).Columns("ElementName").Header.VisiblePosition = 4
        e.Layout.Bands(0).Columns("Area").Header.VisiblePosition = 5
        e.Layout.Bands(0).Columns("Area").Format = "N2"
        e.Layout.Bands(0).Columns("ContactType").Header.VisiblePosition = 6

        e.Layout.Bands(0).Columns("OrientationAngleDegrees").Header.VisiblePosition = 7
        e.Layout.Bands(0).Columns("OrientationAngleDegrees").Format = "N0"

    End Sub

    Private Sub GridFirstPassSurfaces_AfterRowActivate(sender As Object, e As EventArgs) Handles gridFirstPassSurfaces.AfterRowActivate
        If gridFirstPassSurfaces.ActiveRow Is Nothing Then Return
        Dim s = CType(gridFirstPassSurfaces.ActiveRow.ListObject, Surface)

        ' Every outline recorded earlier is removed from vd2 before the new one is drawn. A copy
        ' of the list is iterated.
        activeFirstPassSurfaceFigures.ToList().ForEach(Sub(f) vd2.ActiveDocument.Model.Entities.RemoveItem(f))

        ' The active surface's outer polyline is drawn over the sketch in green with a heavy line
        ' weight, so it stands out.
        Dim p = s.OuterPolyline.ToVdPolyline(vd2.ActiveDocument, PenColor:=Color.FromArgb(0, 255, 0),
                                        LineWeight:=VdConstLineWeight.vdLw_100,
                                        lineType:=""
        )

        activeFirstPassSurfaceFigures.Add(DirectCast(p, vdFigure))
        vd2.ActiveDocument.Model.Entities.Add(p)
        vd2.ActiveDocument.Redraw(True)
    End Sub

    Private Sub GridFinalSurfaces_AfterRowActivate(sender As Object, e As EventArgs) Handles gridFinalSurfaces.AfterRowActivate
        If gridFinalSurfaces.ActiveRow Is Nothing Then Return
        Dim s = CType(gridFinalSurfaces.ActiveRow.ListObject, Surface)

        ' Same highlight handling as the first-pass grid, applied to vd3.
        activeFinalSurfaceFigures.ToList().ForEach(Sub(f) vd3.ActiveDocument.Model.Entities.RemoveItem(f))

        Dim p = s.OuterPolyline.ToVdPolyline(vd3.ActiveDocument, PenColor:=Color.FromArgb(0, 255, 0),
                                        LineWeight:=VdConstLineWeight.vdLw_100,
                                        lineType:=""
        )
        activeFinalSurfaceFigures.Add(DirectCast(p, vdFigure))
        vd3.ActiveDocument.Model.Entities.Add(p)
        vd3.ActiveDocument.Redraw(True)
    End Sub

    Private Sub GridSurfaces_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles gridFinalSurfaces.InitializeRow, gridFirstPassSurfaces.InitializeRow
        ' The unbound cells are filled from the row's Surface. Type repeats ContactType as text,
        ' and ElementName comes from the hidden Element column.
        e.Row.Cells("Type").Value = DirectCast(e.Row.ListObject, Surface).ContactType.ToString()
        e.Row.Cells("ElementName").Value = DirectCast(e.Row.ListObject, Surface).Element.Name
    End Sub

    Private Sub frmSurfaceViewer_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' F5 rebuilds both surface arrays from the same building, rebinds the grids and redraws
        ' vd2 and vd3. vd1 and the cameras are left as they are.
        If e.KeyCode = Keys.F5 Then
            Discover()
            DrawFirstPassSurfaces()
            DrawFinalSurfaces()

        End If
    End Sub
End Class
End Namespace
