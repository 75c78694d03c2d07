' A dialog for viewing and editing the vertex coordinates of a roof's faces, with a 3D preview of
' the result. The constructor clones the roof and binds its faces to the faces grid. Selecting a
' face binds that face's points to the vertex grid. Selecting a vertex, or committing a cell edit,
' calls Resketch, which rebuilds the whole scene and can re-aim the camera at the face. All edits
' go to the clone. After the dialog closes with OK, the caller reads the edited faces through
' ModifiedFaces.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Geometry
Imports VelmeMex.Applications
Imports VelmeMex.Applications.SimpleLocalization
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Geometry

Namespace UI
Public Class frmEditRoofFaces

    Private roofCopy As Roof
    Private ownerBuilding As Building

    Public Sub New(roof As Roof, building As Building)
        Me.InitializeComponent()
        ' Edits made in the grids reach only the object returned by Clone. The roof passed in is
        ' held by nothing else in this form.
        Me.roofCopy = roof.Clone
        ' The building is kept only for its NorthAngleDegrees, which the orientation columns of
        ' the faces grid need.
        Me.ownerBuilding = building
        ' Binding the Faces collection directly makes each grid row's ListObject a RoofFace.
        ' ActiveFace and InitializeRow rely on this when they cast it back.
        GridFaces.DataSource = Me.roofCopy.Faces
        GridFaces.Text = L("Roof faces", "Επιφάνειες στέγης")
        Me.Text = L("Edit roof faces", "Επεξεργασία επιφανειών στέγης")
    End Sub

    Private Sub frmEditRoofFaces_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Sets up a rendered perspective view on a white background, with grips and the UCS axis
        ' turned off, so the preview only displays the geometry.
        Me.vd.SetCursor(CursorType.NoActionCursor)
        vd.ActiveDocument.GlobalRenderProperties.CustomRenderTypeName = ""
        vd.ActiveDocument.RenderingQuality = VectorDraw.Render.vdRender.RenderingQualityMode.HighQuality
        vd.ActiveDocument.EnableAutoGripOn = False
        vd.ActiveDocument.ShowUCSAxis = False
        vd.ActiveDocument.ActiveLayOut.BkColorEx = System.Drawing.Color.White
        vd.ActiveDocument.PerspectiveMod = VectorDraw.Render.vdRender.VdConstPerspectiveMod.PerspectON
        vd.ActiveDocument.LensAngle = 40
        vd.ActiveDocument.RenderMode = VectorDraw.Render.vdRender.Mode.Render
        Dim lookAtPoint As Point = roofCopy.InputPolyline.Center()
        ' The camera is placed at a point derived by Spherical from the input polyline's centre
        ' and aimed back at that centre.
        Dim lookFrom As Point = roofCopy.InputPolyline.Center.Spherical(30, 1.5 * Math.PI + 0.2, 0.7)
        vd.ActiveDocument.CommandAction.LookAt(lookFrom.TogPoint, lookAtPoint.TogPoint)
    End Sub

    Private Sub Resketch(face As RoofFace, vertex As Point)
        ' Every call clears all model entities first, so highlights from the previously selected
        ' face and vertex do not build up.
        Me.vd.ActiveDocument.Model.Entities.RemoveAll()
        Dim roofSketch As Sketch = Me.roofCopy.GetSketch3D(Me.vd.ActiveDocument, False)
        Me.vd.ActiveDocument.Model.Entities.AddItems((roofSketch.Figures).ToArray)
        ' The face outline and the vertex sphere are added after the full roof sketch and are
        ' drawn over it.
        Me.vd.ActiveDocument.Model.Entities.AddItems(Me.GetFaceFigures(face))
        Me.vd.ActiveDocument.Model.Entities.AddItems(Me.GetPointFigures(vertex))

        If Me.CheckAutoFocus.Checked Then
            ' The view is taken from the ray's ToPoint looking toward its FromPoint.
            Dim rayface As Line = face.GetPlaneRay(20)
            Me.vd.ActiveDocument.CommandAction.LookAt(rayface.ToPoint.TogPoint, rayface.FromPoint.TogPoint)
        End If
        Me.vd.ActiveDocument.Redraw(True)
    End Sub

    Private Function GetFaceFigures(face As RoofFace) As vdFigure()
        Dim transl As New Matrix
        ' Raises the outline by 0.01 along Z so that it sits just above the face's own plane in
        ' the roof sketch and stays visible.
        transl.TranslateMatrix(New gPoint(0, 0, 0.01))

        Dim plOut As vdPolyline = face.ToPolyline.ToVdPolyline(Me.vd.ActiveDocument, System.Drawing.Color.FromArgb(0, 255, 0))
        plOut.Transformby(transl)

        Dim figures As vdFigure() = New vdPolyline() {plOut}
        Return figures
    End Function
    Private Function GetPointFigures(vertex As Point) As vdFigure()
        Dim sphere As New vdPolyface(Me.vd.ActiveDocument)
        ' A sphere of radius 0.1 built from 20 by 20 segments, centred on the selected vertex.
        sphere.CreateSphere(vertex.TogPoint, 0.1, 20, 20)
        sphere.PenColor.SystemColor = System.Drawing.Color.FromArgb(0, 255, 0)
        sphere.Update()

        Dim transl As New Matrix
        transl.TranslateMatrix(New gPoint(0, 0, 0.01))
        ' Applies the same 0.01 Z lift as the face outline, so the marker stays aligned with the
        ' highlighted edge.
        sphere.Transformby(transl)

        Dim figures As vdFigure() = New vdFigure() {sphere}
        Return figures
    End Function

    Private ReadOnly Property ActiveFace As RoofFace
        Get
            ' Returns Nothing when no face row is active.
            If Me.GridFaces.ActiveRow Is Nothing Then Return Nothing
            Return CType(Me.GridFaces.ActiveRow.ListObject, RoofFace)
        End Get
    End Property
    Private ReadOnly Property ActiveVertex As Point
        Get
            If Me.GridVertexes.ActiveRow Is Nothing Then Return Nothing
            Return CType(Me.GridVertexes.ActiveRow.ListObject, Point)
        End Get
    End Property

    Public ReadOnly Property ModifiedFaces As IEnumerable(Of RoofFace)
        Get
            ' Returns the clone's faces, including any coordinate changes made in the vertex grid.
            Return Me.roofCopy.Faces
        End Get
    End Property

    Private Sub GridFaces_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridFaces.InitializeLayout
        e.Layout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        e.Layout.Bands(0).ColHeaderLines = 2
        Dim colsEnumerator As Infragistics.Win.UltraWinGrid.ColumnEnumerator = e.Layout.Bands(0).Columns.GetEnumerator
        While colsEnumerator.MoveNext
            Dim col As Infragistics.Win.UltraWinGrid.UltraGridColumn = colsEnumerator.Current
            ' Every column generated from RoofFace starts hidden and read-only. Only the columns
            ' named below are shown again.
            col.Hidden = True
            col.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            col.Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
        End While

        With e.Layout.Bands(0)
            .Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
            .Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

            ' These unbound columns have no RoofFace property behind them. InitializeRow fills
            ' them for each row.
            .Columns.Add("Orientation")
            .Columns.Add("OrientationAngle")

            .Columns("Area").Hidden = False
            .Columns("BaseLength").Hidden = False
            .Columns("NoOfVertexes").Hidden = False
            .Columns("FaceSlope").Hidden = False

            ' VisiblePosition values 0 to 5 set the display order: Orientation, angle, base
            ' length, slope, area, vertex count.
            .Columns("Orientation").Header.VisiblePosition = 0
            .Columns("Orientation").Header.Caption = SimpleLocalization.L("Orienation", "Προσανατολισμός")

            .Columns("OrientationAngle").Header.Caption = SimpleLocalization.L("Orienation angle", "Γωνία προσανατολισμού") & vbCrLf & "[°]"
            .Columns("OrientationAngle").Header.VisiblePosition = 1

            .Columns("BaseLength").Header.Caption = SimpleLocalization.L("Base length", "Μήκος βάσης") & vbCrLf & "[m]"
            .Columns("BaseLength").Header.VisiblePosition = 2
            .Columns("BaseLength").Format = "N3"

            .Columns("FaceSlope").Header.Caption = SimpleLocalization.L("Slope", "Κλίση") & vbCrLf & "[°]"
            .Columns("FaceSlope").Header.VisiblePosition = 3
            .Columns("FaceSlope").Format = "N0"

            .Columns("Area").Header.Caption = SimpleLocalization.L("Area", "Επιφάνεια") & vbCrLf & "[m²]"
            .Columns("Area").Header.VisiblePosition = 4
            .Columns("Area").Format = "N3"

            .Columns("NoOfVertexes").Header.Caption = SimpleLocalization.L("No of vertexes", "Πλήθος κορυφών")
            .Columns("NoOfVertexes").Header.VisiblePosition = 5
        End With
    End Sub
    Private Sub GridFaces_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridFaces.InitializeRow
        ' Both values depend on the building's north angle, so the same face shows a different
        ' orientation in buildings that are rotated differently.
        e.Row.Cells("Orientation").Value = CType(e.Row.ListObject, RoofFace).GetNormalizedOrientation(Me.ownerBuilding.NorthAngleDegrees)
        ' Stored as text formatted with N0, for example 127.6 appears as "128". The column
        ' therefore holds a string, not a number.
        e.Row.Cells("OrientationAngle").Value = CType(e.Row.ListObject, RoofFace).GetOrientationAngle(Me.ownerBuilding.NorthAngleDegrees).ToString("N0")
    End Sub
    Private Sub GridFaces_AfterRowActivate(sender As Object, e As EventArgs) Handles GridFaces.AfterRowActivate
        ' The vertex grid binds to the active face's own Points collection, so edits to X, Y or Z
        ' write straight into the cloned roof.
        Me.GridVertexes.DataSource = Me.ActiveFace.Points
    End Sub

    Private Sub GridVertexes_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridVertexes.InitializeLayout
        Dim colsEnumerator As Infragistics.Win.UltraWinGrid.ColumnEnumerator = e.Layout.Bands(0).Columns.GetEnumerator
        While colsEnumerator.MoveNext
            Dim col As Infragistics.Win.UltraWinGrid.UltraGridColumn = colsEnumerator.Current
            col.Hidden = True
            ' Every column is set editable, but only X, Y and Z are shown below. Those three are
            ' the only ones the user can change.
            col.CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
        End While
        With e.Layout.Bands(0)
            .Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            'Alll cell activated are AllowEdit
            For Each s As String In {"X", "Y", "Z"}
                .Columns(s).Hidden = False
                .Columns(s).Format = "N3"
            Next
        End With

        e.Layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
    End Sub
    Private Sub GridVertexes_AfterRowActivate(sender As Object, e As EventArgs) Handles GridVertexes.AfterRowActivate
        ' Reassigns the active face's points, then redraws so that the sphere marks the newly
        ' selected vertex.
        Me.GridVertexes.DataSource = Me.ActiveFace.Points
        Me.Resketch(Me.ActiveFace, Me.ActiveVertex)
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' DialogResult is set before Close, so the code that opened the dialog sees OK and knows
        ' to read ModifiedFaces.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub GridVertexes_AfterCellUpdate(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles GridVertexes.AfterCellUpdate
        ' Runs after an edited coordinate is committed, so the preview shows the moved vertex and
        ' the reshaped face straight away.
        Me.Resketch(Me.ActiveFace, Me.ActiveVertex)
    End Sub
End Class
End Namespace
