' Shows a wall's left and right ground elevations in two numeric boxes and redraws a preview of
' the wall and ground in the vd drawing control whenever either box changes. The constructor fills
' the boxes from the wall before attaching the change handlers. The Load handler then creates the
' sketcher and draws the first preview. Every redraw asks the sketcher for fresh figures from the
' current box values.
Imports VelmeMex.Architectural.Sketches

Namespace UI
Public Class frmEditWallGroundSettings

    Private wall As Elements.Wall
    Private changeByCode As Boolean = False
    Private sketcher As GroundWallSketcher

    Public Sub New(wall As Elements.Wall)

        ' This call is required by the designer.
        InitializeComponent()

        ' Handlers are attached only after the boxes are filled, because the sketcher does not
        ' exist until Load; a ValueChanged raised by these assignments would call GetFigures on
        ' Nothing.
        Me.wall = wall
        SetValuesToControls()
        AddHandlers()
    End Sub

    Private Sub frmEditWallGroundSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitializeVd()

        ' The sketcher must be created before UpdateDrawing runs, since every preview redraw goes
        ' through it.
        sketcher = New GroundWallSketcher(wall, vd.ActiveDocument, 2.0, 1.0)
        ' The shared hatch library is loaded into the document before the first figures are added.
        Libraries.Hatches.SharedLib.LoadAllInto(vd.ActiveDocument)
        UpdateDrawing()

        ' Zooming happens after the first drawing so the extents include the wall figures; the 1.1
        ' scale adds a margin around them.
        vd.ActiveDocument.ZoomExtents()
        vd.ActiveDocument.ZoomScale(1.1)
        vd.ActiveDocument.GlobalRenderProperties.SelectionPreview = VectorDraw.Render.vdRenderGlobalProperties.SelectionPreviewFlags.None

        vd.ActiveDocument.Redraw(True)
    End Sub

    Private Sub AddHandlers()
        ' Control.Controls holds only direct children, so a NumericUpDown placed inside a panel or
        ' group box would not refresh the preview.
        Me.Controls.OfType(Of NumericUpDown).ToList().ForEach(Sub(nm) AddHandler nm.ValueChanged, AddressOf ValueChanged)
    End Sub

    Private Sub ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateDrawing()
    End Sub

    Private Sub SetValuesToControls()
        nmGroundLeft.Value = wall.GroundElevationLeft
        nmGroundRight.Value = wall.GroundElevationRight
    End Sub

    Private Sub UpdateDrawing()
        ' The model is cleared and fully rebuilt on each change, so no figures from earlier
        ' elevation values remain.
        vd.ActiveDocument.Model.Entities.RemoveAll()
        Dim figures = sketcher.GetFigures(nmGroundLeft.Value, nmGroundRight.Value).ToArray()
        vd.ActiveDocument.Model.Entities.AddItems(figures)
        vd.ActiveDocument.Redraw(True)
    End Sub

    Private Sub InitializeVd()
        vd.ActiveDocument.ShowUCSAxis = False
        vd.ActiveDocument.Background = Color.White
        vd.ActiveDocument.Document.EnableAutoGripOn = False
        vd.SetCustomMousePointer(Cursors.Arrow)
        vd.ActiveDocument.Redraw(True)
    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub


End Class
End Namespace
