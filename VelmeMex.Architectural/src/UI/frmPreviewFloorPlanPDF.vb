' Previews one page of a PDF floor plan in a VectorDraw control and lets the user calibrate it,
' either by picking two points and typing their real distance (scale) or by picking a point that
' becomes the new origin. The constructor wires localization, the layer grid and the control's
' MouseUp and ActionDraw events, and Load starts in scale-picking mode and calls UpdateDrawing.
' UpdateDrawing reloads the page, applies the floor plan's Scale and InsertionPoint as a
' transform, zooms and rebuilds the layer list. Mouse-up clicks are dispatched by _CurrentAction
' to the scale or zero-point handler, and each handler writes into the FloorPlan object and
' redraws. The layer grid freezes layers whose Visible box is cleared and highlights the figures
' of the active row's layer.
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VelmeMex.WindowsForms.Infragistics.Grids
Namespace UI
Public Class frmPreviewFloorPlanPDF

    ''' <summary>
    ''' The caller's object, changed in place: SetScaleMouseUp writes Scale and SetPointZeroMouseUp
    ''' writes InsertionPoint, and ButtonCancel_Click does not restore either value.
    ''' </summary>
    Private _FloorPlan As Elements.FloorPlan

    Public Sub New(floorPlan As Elements.FloorPlan, language As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ClickedPoints.Clear()

        _FloorPlan = floorPlan
        _Strings = New Localization.LocalizedStrings("Architectural\frmPreviewFloorPlanImage_" & language)
        ButtonSetScale.Text = _Strings.LocalizedString("ButtonSetScale")
        Text = floorPlan.Filename

        Icon = Imaging.Utils.GetIcon("Levels\ground_plan_16.png", -1)
        ' Must be created before InitializeGrids runs, because InitializeGrids passes
        ' _Controls.Translations to the grid wrapper.
        _Controls = New WindowsForms.XControlList(Me, "Architectural\frmPreviewFloorPlan", False)
        _Controls.Localize(Applications.Application.Current.Language)

        ' Setup viewing
        InitializeGrids()

        ' Both handlers are attached to BaseControl, so they see every mouse-up and action redraw
        ' in the drawing area, not only those during a pick.
        AddHandler vd.BaseControl.MouseUp, AddressOf vdMouseUp
        AddHandler vd.BaseControl.ActionDraw, AddressOf vdActionDraw
        Applications.WindowsForms.VdInit.SetGlobalProperties(vd)
    End Sub

    Public ReadOnly Property Document As VectorDraw.Professional.vdObjects.vdDocument
        Get
            Return vd.BaseControl.ActiveDocument
        End Get
    End Property

#Region "UI loading"
    Private Sub frmPreviewFloorPlanPDF_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Show is called first so the form is on screen while the PDF loads; vd stays hidden until
        ' the page is drawn and the mode is set.
        Show()
        _ClickedPoints.Clear()
        vd.Visible = False

        UseWaitCursor = true
        UpdateDrawing()
        LabelNote.Text = Spaces & _Strings.LocalizedString("ScaleNotSet")
        LabelNote.Image = Imaging.Utils.GetImage("common\exclamation_16.png")
        LabelPageNo.Text = _Strings.LocalizedString("Page")

        ' The form opens in scale-picking mode, so the first left click in the drawing is taken as
        ' the first distance point.
        _CurrentAction = ActionType.SetScale
        Document.ToolTipText = _Strings.LocalizedString("DistanceFirstPoint")
        vd.Visible = True
        UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Full refresh used on open and after each calibration; it re-zooms to extents, unlike the
    ''' page buttons, which keep the current view.
    ''' </summary>
    Private Sub UpdateDrawing()
        UseWaitCursor = True
        LoadDocument()
        LoadVDrawSettings()
        Document.ZoomExtents()
        LoadLayers()
        Document.Redraw(True)
        UseWaitCursor = False
    End Sub

    Private Sub LoadDocument()
        Document.Model.Entities.RemoveAll()
        ' The page count is queried on every load; CurrentPage is 1-based for the label, while
        ' openpdf takes a 0-based page index, hence CurrentPage - 1.
        TotalPages = vdxFcnv.ConversionUtilities.PDFGetPageCount(Document, _FloorPlan.Filename)
        LabelPage.Text = CurrentPage.ToString & "/" & TotalPages.ToString
        vdxFcnv.ConversionUtilities.openpdf(Document, _FloorPlan.Filename, CurrentPage - 1)

        ' Scale
        Dim m = New VectorDraw.Geometry.Matrix
        ' Every figure of the freshly loaded page is scaled uniformly by the stored Scale and
        ' moved by the stored InsertionPoint, so a saved calibration is reapplied on each reload
        ' and page change.
        m.ScaleMatrix(_FloorPlan.Scale, _FloorPlan.Scale, _FloorPlan.Scale)
        m.TranslateMatrix(_FloorPlan.InsertionPoint.TogPoint)
        For Each fig As VectorDraw.Professional.vdPrimaries.vdFigure In Document.Model.Entities
            fig.Transformby(m)
        Next

        Document.ActiveLayOut = Document.Model
        Document.EnableAutoGripOn = False
        Document.ActiveLayOut.BkColorEx = Color.White
        Document.GridMeasure.TextColor = New VectorDraw.Professional.vdObjects.vdColor(Color.LightGray)
        Document.GridMeasure.GridColor.SystemColor = Color.LightGray
        Document.GridMeasure.MinGridLineDistance = CType(10, UInt16)
        Document.GridMeasure.TextSize = CType(2, UInt16)
        Document.GridMeasure.Visible = True
        Document.ShowUCSAxis = True
    End Sub

    Private Sub LoadVDrawSettings()
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.Ruler, False)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.Grid, True)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.UcsIcon, True)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.Menu, False)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.Layout, False)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.Cmdline, False)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.Properties, False)
        vd.BringToFront()
    End Sub

    Private Sub LoadLayers
        _layers.Clear
        ' Layers are unlocked first, then wrapped in Layer objects sorted by name; layers with no
        ' figures are dropped so the grid lists only layers that draw something.
        Dim vdLayers = (From ly As VectorDraw.Professional.vdPrimaries.vdLayer In Document.Layers).ToList()

        ' Set all layers not locked
        vdLayers.ForEach(Sub (l) l.Lock = False)

        Me._layers = (from docLayer in vdLayers
                     Select layer = New frmPreviewFloorPlanDrawing.Layer(docLayer) Order By layer.Name).ToList

        ' Remove empty layers
        Dim emptyLayers = _layers.Where(Function (l) l.FiguresCount = 0).ToList()
        ' The empty layers are collected with ToList before removal, so _layers is not changed
        ' while it is being enumerated.
        emptyLayers.ForEach(Sub (l) _layers.Remove(l))

        _XGridLayers.Datasource = _layers
        ' The figure count covers all model entities on the page, including any on layers hidden
        ' in the grid.
        GridLayers.Text = String.Format("{0} layers, {1} figures", _layers.Count, Document.Model.Entities.Count)
    End Sub

    ' ReSharper disable once InconsistentNaming
    Private _layers As New List(Of frmPreviewFloorPlanDrawing.Layer)

    Private Const DummyLayerName As String = "Dummy_Dummy_Dummy"

#End Region

#Region "Button Click handlers"
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub
#End Region

#Region "Mouse & Action Handlers"
    ''' <summary>
    ''' Pick mode shared by the mouse and draw handlers; None makes vdMouseUp ignore clicks, and
    ''' every completed or cancelled pick returns it to None through ResetVDrawAction.
    ''' </summary>
    Private _CurrentAction As ActionType = ActionType.None
    ''' <summary>
    ''' Holds the first scale point between the two clicks; it has zero or one entry while waiting,
    ''' briefly two during the distance dialog, and is emptied by ResetVDrawAction.
    ''' </summary>
    Private _ClickedPoints As New List(Of VectorDraw.Geometry.gPoint)

    ''' <summary>
    ''' True while a view action such as pan or zoom is active; the handlers skip those, and
    ''' SetScaleMouseUp relies on this to treat ActiveAction as an ActionManager.
    ''' </summary>
    Private ReadOnly Property ViewAction As Boolean
        Get
            Return Not TypeOf Document.ActiveLayOut.ActiveAction Is VectorDraw.Professional.Actions.ActionManager
        End Get
    End Property

    ''' <summary>
    ''' Restarts scale picking and drops any first point already clicked.
    ''' </summary>
    Private Sub ButtonScale_Click(sender As Object, e As EventArgs) Handles ButtonSetScale.Click
        _CurrentAction = ActionType.SetScale
        _ClickedPoints.Clear()
        LabelNote.Text = _Strings.LocalizedString("ClickFirstPoint")
        LabelNote.Image = Nothing
        Document.ToolTipText = _Strings.LocalizedString("DistanceFirstPoint")
    End Sub

    ''' <summary>
    ''' Only left clicks in an active pick mode reach the handlers.
    ''' </summary>
    Private Sub vdMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If _CurrentAction = ActionType.None Then Exit Sub
        If e.Button <> MouseButtons.Left Then Exit Sub
        If ViewAction Then Exit Sub

        Dim a = GetMouseupHandler
        If a IsNot Nothing Then a()
    End Sub

    Private Function GetMouseupHandler As Action
        If _CurrentAction = ActionType.SetScale Then
            Return AddressOf SetScaleMouseUp
        ElseIf _CurrentAction = ActionType.SetPointZero Then
            Return AddressOf SetPointZeroMouseUp
        End If

        Return Nothing
    End Function

    Private Sub SetScaleMouseUp()
        Dim action As VectorDraw.Professional.Actions.ActionManager = Me.Document.ActiveLayOut.ActiveAction
        ' The first click only records the point; the second click asks for the real length
        ' between the two points.
        If Me._ClickedPoints.Count = 0 Then
            Me._ClickedPoints.Add(New gPoint(action.OrthoPoint))
            LabelNote.Text = _Strings.LocalizedString("DistanceSecondPoint")
            LabelNote.Image = Nothing
            Document.ToolTipText = _Strings.LocalizedString("SecondPoint")
        Else
            Dim frm As New WindowsForms.frmGetNumberDouble(_Strings.LocalizedString("DistanceLength"), _Strings.LocalizedString("Length"), 0.0, 200.0, 1.0, 10.0, 3)
            Me._ClickedPoints.Add(New gPoint(action.OrthoPoint))
            ' A cancelled dialog, a non-positive value or two identical points take the else
            ' branch, which also sets the mode to None, so the user must press the scale button
            ' again.
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso frm.Value > 0 AndAlso Me._ClickedPoints(0).Distance2D(Me._ClickedPoints(1)) > 0 Then
                Dim startDistance As Double = Me._ClickedPoints(0).Distance2D(Me._ClickedPoints(1))
                Dim targetDistance As Double = frm.Value
                ' The ratio is multiplied onto the existing Scale because the picked points are in
                ' already-scaled coordinates. Example: old Scale 0.5, points 50 apart, user enters
                ' 10, so new Scale = 10 / 50 × 0.5 = 0.1, and after reload the same two points are
                ' 10 apart.
                Me._FloorPlan.Scale = (targetDistance / startDistance) * _FloorPlan.Scale
                ' Reset runs before the reload so highlighted figures are cleared before
                ' UpdateDrawing removes all entities.
                ResetVDrawAction()
                Me.UpdateDrawing()
                LabelNote.Image = Imaging.Utils.GetImage("common\information_16.png")
                LabelNote.Text = Spaces & _Strings.LocalizedString("ScaleSet")
                _CurrentAction = ActionType.None
                Document.ToolTipText = ""
            Else
                ResetVDrawAction()
                LabelNote.Text = ""
            End If
            ' The dialog is disposed in both branches.
            frm.Dispose()
        End If
    End Sub

    Private Sub SetPointZeroMouseUp()
        Dim action As VectorDraw.Professional.Actions.ActionManager = Document.ActiveLayOut.ActiveAction
        Dim newPoint As gPoint = action.OrthoPoint
        ' Subtracting the picked point from the insertion point shifts the plan so the picked
        ' location sits at (0,0) after the reload.
        _FloorPlan.InsertionPoint = New VelmeMex.Geometry.Point(_FloorPlan.InsertionPoint.TogPoint - newPoint, 1, -1)
        UpdateDrawing()
        ' The mode returns to None, so each press of the zero-point button allows a single pick.
        ResetVDrawAction()
    End Sub

    ''' <summary>
    ''' Cancels the running command action; setting Capture on and then off releases any mouse
    ''' capture the control still holds.
    ''' </summary>
    Private Sub ResetVDrawAction()
        If Document IsNot Nothing Then
            Document.CommandAction.Cancel()
            If Document.ActionControl IsNot Nothing Then
                Document.ActionControl.Capture = True
                Document.ActionControl.Capture = False
            End If
        End If
        _CurrentAction = ActionType.None
        _ClickedPoints.Clear()
        ClearHighlightedFigures()
    End Sub

    Private Sub ClearHighlightedFigures()
        For Each f As VectorDraw.Professional.vdPrimaries.vdFigure In Me._HighLightedFigures
            f.HighLight = False
            f.Invalidate()
        Next
        Me._HighLightedFigures.Clear()
    End Sub
#End Region

#Region "VdControl Handlers"
    ''' <summary>
    ''' Raised as the cursor moves during an action. It shows the cursor coordinates and, after the
    ''' first scale point, draws a red rubber-band line from that point to the cursor.
    ''' </summary>
    Private Sub vdActionDraw(ByVal sender As Object, ByVal action As Object, ByVal isHideMode As Boolean, ByRef Cancel As Boolean)
        If ViewAction Then Exit Sub
        Dim _VdAction = CType(action, VectorDraw.Professional.Actions.ActionManager)
        LabelCoordinates.Text = $"X: {_VdAction.OrthoPoint.x.ToString("N3")}, Y: {_VdAction.OrthoPoint.y.ToString("N3")}"

        If _CurrentAction = Architectural.UI.frmPreviewFloorPlanPDF.ActionType.SetScale AndAlso _ClickedPoints.Count = 0 Then Exit Sub
        If _CurrentAction = ActionType.SetScale AndAlso _ClickedPoints.Count = 1 Then
            Dim l As New VectorDraw.Professional.vdFigures.vdLine
            ' The line is unregistered from the document, so it is only rendered for this frame
            ' and never added to the model.
            l.SetUnRegisterDocument(Document)
            l.setDocumentDefaults()
            l.StartPoint = _ClickedPoints.First
            l.EndPoint = _VdAction.OrthoPoint
            l.PenColor.SystemColor = Color.Red
            l.Draw(_VdAction.Render)
        ElseIf _CurrentAction = ActionType.SetPointZero Then
            Document.ToolTipText = Applications.SimpleLocalization.L("Select the new point (0,0)", "Επιλέξτε το νέο σημείο (0,0)")
        Else
            Document.ToolTipText = String.Empty
        End If
    End Sub
#End Region


    Enum ActionType
        None
        SetScale
        SetPointZero
    End Enum

#Region "Grids Layers"
    Private Sub InitiateGridLayers(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        layout.Bands(0).Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
        layout.Bands(0).ColHeaderLines = 2
        ' Text and FiguresCount are locked; Visible is left out of the lock list.
        _XGridLayers.LockColumns({"Text", "FiguresCount"}, True)
        layout.Bands(0).Columns("FiguresCount").Header.Caption = Applications.SimpleLocalization.L("# of figures", "# αντικειμένων")
        layout.Bands(0).Columns("Visible").Header.Caption = Applications.SimpleLocalization.L("Visible", "Ορατό")
    End Sub

    Private Sub GridLayers_AfterCellUpdate(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles GridLayers.AfterCellUpdate
        Dim visibles = VisibleLayers
        If e.Cell.Column.Key.ToLowerInvariant = "visible" Then
            ' Each layer is frozen when its Visible box is cleared and unfrozen otherwise, which
            ' hides or shows its figures; each name is looked up again in Document.Layers.
            _layers.ForEach(Sub (l) Document.Layers.FindName(l.Name).Frozen = Not l.Visible)
            Document.Redraw(True)
        End If
    End Sub

    ''' <summary>
    ''' The figures of the active row's layer are highlighted, and the previous row's highlights are
    ''' cleared first.
    ''' </summary>
    Private Sub GridLayers_AfterRowActivate(sender As Object, e As EventArgs) Handles GridLayers.AfterRowActivate
        If GridLayers.ActiveRow Is Nothing Then Exit Sub
        If Not GridLayers.ActiveRow.IsDataRow Then Exit Sub
        If Document Is Nothing Then Exit Sub

        Dim l As frmPreviewFloorPlanDrawing.Layer = GridLayers.ActiveRow.ListObject
        ClearHighlightedFigures()
        For Each f As VectorDraw.Professional.vdPrimaries.vdFigure In Document.Model.Entities
            If l.Name = f.Layer.Name Then
                _HighLightedFigures.Add(f)
                f.HighLight = True
                f.Invalidate()
            End If
        Next
    End Sub

    Private Sub GridLayers_CellChange(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles GridLayers.CellChange
        ' Commits the row as soon as the Visible checkbox changes, so AfterCellUpdate applies the
        ' freeze at once rather than when the cell is left.
        If e.Cell.Column.Key.ToLowerInvariant = "visible" Then e.Cell.Row.Update
    End Sub

    Private Sub InitializeGrids()
        _XGridLayers = New WindowsForms.XGrid(Me.GridLayers, GridMode.SingleRow, Applications.Application.Current.Language, _Controls.Translations, Name, {"Text", "FiguresCount", "Visible"}, 1)
        _XGridLayers.SetInitiateGridMethod(AddressOf InitiateGridLayers)
    End Sub

    Public ReadOnly Property VisibleLayers As List(Of frmPreviewFloorPlanDrawing.Layer)
        Get
            Return _layers.Where(Function (l) l.Visible).ToList()
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Tracks highlighted figures so ClearHighlightedFigures can switch them off again.
    ''' </summary>
    Private _HighLightedFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

    Private _XGridLayers As WindowsForms.XGrid

    Private _Controls As WindowsForms.XControlList

    ''' <summary>
    ''' Pads label text so it starts after the icon set on LabelNote.
    ''' </summary>
    Private Const Spaces As String = "      "
    Private _Strings As Localization.LocalizedStrings
    Private TotalPages As Integer
    ''' <summary>
    ''' 1-based page index, public so a caller can set it before the form is shown.
    ''' </summary>
    Public CurrentPage As Integer = 1

    ''' <summary>
    ''' Changes page without re-zooming or reapplying the control settings; LoadDocument reapplies
    ''' the stored scale and insertion point.
    ''' </summary>
    Private Sub ButtonPreviewsPage_Click(sender As Object, e As EventArgs) Handles ButtonPreviewsPage.Click
        If CurrentPage = 1 Then Exit sub
        CurrentPage -= 1
        LoadDocument()
        LoadLayers()
        Document.Redraw(True)
    End Sub

    Private Sub ButtonNextPage_Click(sender As Object, e As EventArgs) Handles ButtonNextPage.Click
        ' Stops at the last page reported by the PDF.
        If CurrentPage = TotalPages Then Exit sub
        CurrentPage += 1
        LoadDocument()
        LoadLayers()
        Document.Redraw(True)
    End Sub

    ''' <summary>
    ''' Resetting first drops any half-finished scale pick before switching modes.
    ''' </summary>
    Private Sub ButtonSetPointZero_Click(sender As Object, e As EventArgs) Handles ButtonSetPointZero.Click
        ResetVDrawAction()
        _CurrentAction = ActionType.SetPointZero
    End Sub
End Class
End Namespace
