' Lists room validation errors in a grid and, when a row becomes active, draws that room, the
' walls of its floor and the error's own figures in the drawing control, zoomed to the room. The
' constructor that takes errors binds the grid and stores the building taken from the first
' error's room; SketchError later uses that building to fetch walls. The Load handler sets the
' drawing's background, axis and grip settings before any row is sketched.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Namespace SurfaceDiscovery
Public Class frmRoomValidationErrors

    Private building As Building

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(errors As IEnumerable(Of RoomValidationError))

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' First throws on an empty sequence, so at least one error is required, and every error is
        ' treated as belonging to this same building.
        building = errors.First.Room.Floor.Building

        ' ToList enumerates the sequence into a fixed list for the grid, so each row's ListObject
        ' is one of these errors.
        Me.GridErrors.DataSource = errors.ToList
        Me.Text = SimpleLocalization.L(Of String)("Possible room geometry errors", "Πιθανά λάθη στη γεωμετρία των δωματίων")

        Dim info1 = "In order for room surfaces to be discovered, room boundaries must lie on walls. If this geometry is what you intended, leave the room as is. Otherwise delete and recreate the room."
        Dim info2 = "Για να ανακαλυφθούν σωστά οι επιφάνειες του δωματίου πρέπει οι άκρες του να ακουμπούν σε τοίχους. Αν η γεωμετρία του δωματίου είναι όντως αυτή που θέλετε τότε αφήστε το δωμάτιο ως έχει. Αν όχι τότε σβήστε και ξαναδημιουργήστε το δωμάτιο."
        LabelInfo.Text = SimpleLocalization.L(Of String)(info1, info2)

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub frmRoomValidationErrors_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitVdraw()
    End Sub

    Private Sub InitVdraw()
        Me.vd.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        Me.vd.ActiveDocument.ActiveLayOut.ShowUCSAxis = False
        Me.vd.ActiveDocument.EnableAutoGripOn = False
    End Sub

    ''' <summary>
    ''' Clearing all entities first means only the active row's error is ever on screen. The zoom
    ''' window is built from the room's figures alone, so walls outside that box may be cut off.
    ''' </summary>
    Private Sub SketchError(err As RoomValidationError)
        Me.vd.ActiveDocument.Model.Entities.RemoveAll()

        Dim roomFigures = err.Room.GetSketch(Me.vd.ActiveDocument, False, Sketches.Sketcher2D.SketchType.Normal, forFloor:=Nothing).Figures.ToArray
        Me.vd.ActiveDocument.Model.Entities.AddItems(roomFigures)

        Dim walls = Me.building.GetWalls(err.Room.Floor).Select(Function(w) w.GetSketch(Me.vd.ActiveDocument, False, Sketches.Sketcher2D.SketchType.Normal, Nothing))
        Dim wallFigures = walls.SelectMany(Function(s) s.Figures).ToArray
        Me.vd.ActiveDocument.Model.Entities.AddItems(wallFigures)

        Dim roomErrorFigures = err.GetFigures(Me.vd.ActiveDocument).ToArray
        Me.vd.ActiveDocument.Model.Entities.AddItems(roomErrorFigures)

        Dim box = vdUtil.Figures.GetBoundingBox(roomFigures)
        box.ExpandBy(2)
        Me.vd.ActiveDocument.ZoomWindow(box.BottomLeft.TogPoint, box.TopRight.TogPoint)
        Me.vd.ActiveDocument.Redraw(True)
    End Sub

    Private Sub GridErrors_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridErrors.InitializeLayout
        ' These column keys must match property names of RoomValidationError.
        e.Layout.Bands(0).Columns("FloorName").Header.VisiblePosition = 0
        e.Layout.Bands(0).Columns("RoomName").Header.VisiblePosition = 1
        e.Layout.Bands(0).Columns("Message").Header.VisiblePosition = 2

        e.Layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        e.Layout.Bands(0).Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.ListIndex

        e.Layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        ' A click on any cell selects and activates the whole row, which raises AfterRowActivate
        ' and redraws.
        e.Layout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
    End Sub

    Private Sub GridErrors_AfterRowActivate(sender As Object, e As EventArgs) Handles GridErrors.AfterRowActivate
        Dim err = CType(Me.GridErrors.ActiveRow.ListObject, RoomValidationError)
        SketchError(err)
    End Sub
End Class
End Namespace
