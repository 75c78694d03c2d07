' A dialog previews a floor plan drawing file in a drawing control and lets the user fix it before
' it is used: scale it from two picked points and a known length, move a picked point to the
' origin, hide layers, choose the entity colours and choose link or embed. The Load event, or the
' constructor under unit tests, runs LoadDrawing, which opens the file, explodes blocks, records
' the original colours and fills the layers and warnings grids. Mouse and draw events from the
' control go through a small state machine held in _ActionType and _Action. Most choices are
' written straight into the FloorPlan as they change. _Scale is written only when OK is clicked.
Imports System.Globalization
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Render
Imports VectorDraw.Serialize
Imports VelmeMex.Architectural.Elements.aPoint
Imports VelmeMex.Debugging.DrawingViewer
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.StringFunctions
Imports VelmeMex.WindowsForms

Namespace UI
Public Class frmPreviewFloorPlanDrawing
    ''' <summary>
    ''' The order matters here. _FloorPlan must be set before Localize, which reads its Filename.
    ''' Under unit tests ShowDialog never shows the form, so Load never fires; a standalone document
    ''' component is created and the drawing is loaded here instead. dc must exist before
    ''' ResetVDrawAction, because Document reads it in that mode.
    ''' </summary>
    Sub New(floorPlan As Elements.FloorPlan)

        ' This call is required by the designer.
        InitializeComponent()
        _FloorPlan = floorPlan
        ' The control list must exist before any Me("key") lookup, or the indexer returns the key
        ' followed by " not found".
        _Controls = New XControlList(Me, "Architectural\frmPreviewFloorPlan", False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
        Localize()
        SetIcons()
        AddHandlers()
        VelmeMex.Applications.WindowsForms.VdInit.SetGlobalProperties(vd)
        If VelmeMex.TSystem.UnitTestsUtil.InUnitTests Then
            dc = New vdDocumentComponent()
            ResetVDrawAction()
            LoadDrawing()
        End If
    End Sub


    ''' <summary>
    ''' These handlers are attached by hand because they belong to the inner base control or are
    ''' shared by two radios. RadioEmbed also has a Handles clause, so both of its handlers run.
    ''' </summary>
    Private Sub AddHandlers()
        AddHandler vd.BaseControl.MouseDown, AddressOf vdMouseDown
        AddHandler vd.BaseControl.MouseUp, AddressOf vdMouseUp
        AddHandler vd.BaseControl.ActionDraw, AddressOf vdActionDraw
        AddHandler radioChangeEntitiesColor.CheckedChanged, AddressOf radioColor_CheckedChanged
        AddHandler radioKeepEntitiesColor.CheckedChanged, AddressOf radioColor_CheckedChanged
        AddHandler RadioLink.CheckedChanged, AddressOf RadioAssociationType_CheckedChanged
        AddHandler RadioEmbed.CheckedChanged, AddressOf RadioAssociationType_CheckedChanged
    End Sub

    Private dc As vdDocumentComponent
    ''' <summary>
    ''' Every member reaches the drawing through this property: the test component's document under
    ''' unit tests, otherwise the framed control's active document.
    ''' </summary>
    Public ReadOnly Property Document As vdDocument
        Get
            If VelmeMex.TSystem.UnitTestsUtil.InUnitTests Then Return dc.Document Else Return vd.BaseControl.ActiveDocument
        End Get
    End Property

    ''' <summary>
    ''' True whenever the active action is not an ActionManager. The mouse and draw handlers return
    ''' early in that case, because they cast the action to ActionManager.
    ''' </summary>
    Private ReadOnly Property ViewAction As Boolean
        Get
            If TypeOf Document.ActiveLayOut.ActiveAction Is ActionManager Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Selects the tool in use. vdMouseUp and vdActionDraw dispatch only SetScale and SetPointZero.
    ''' </summary>
    Public Enum ActionTypes
        None
        SetScale
        RemoveFigures
        SetPointZero
    End Enum

    ''' <summary>
    ''' The step within the current tool. SetScale goes from WaitingFirstPoint to
    ''' WaitingSecondPoint, and SetPointZero waits in WaitingRefPoint.
    ''' </summary>
    Public Enum CurrentAction
        None
        WaitingFirstPoint
        WaitingSecondPoint
        Editing
        WaitingRefPoint
    End Enum

    ''' <summary>
    ''' A grid row wrapper for a drawing layer, whose Visible checkbox drives the layer's Frozen
    ''' flag.
    ''' </summary>
    Public Class Layer
        Public ReadOnly Property Name As String
        Public ReadOnly Property FiguresCount As Integer

        Private _visible As Boolean = True
        Private _layer As vdLayer

        Public Sub New(sourceLayer As vdLayer)
            Me._layer = sourceLayer
            Name = sourceLayer.Name
            Visible = True
            ' The count is taken once, at construction, by matching each model figure's layer by
            ' reference; it is not refreshed after later edits.
            FiguresCount = sourceLayer.Document.Model.Entities.OfType(Of vdFigure).Count(Function(f) f.Layer Is sourceLayer)
        End Sub

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get

            Set(value As Boolean)
                ' Layer "0" cannot be hidden: the setter is ignored, so it stays visible and
                ' always stays in the layers filter.
                If Name = "0" Then Exit Property
                _visible = value
                _layer.Frozen = Not _visible
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    ''' <summary>
    ''' _FirstPoint holds the first pick of the scale tool. _Scale is the factor currently applied
    ''' to the geometry and is 1 when unscaled. _HighLightedFigures lets the highlights be undone.
    ''' </summary>
    Private _ActionType As ActionTypes = ActionTypes.None
    Private _Action As CurrentAction = CurrentAction.None
    Private _FirstPoint As gPoint = Nothing
    Private _Pline As VelmeMex.Geometry.Polyline = Nothing
    Private _HighLightedFigures As New List(Of vdFigure)
    Private _FloorPlan As Elements.FloorPlan
    Private _Scale As Double = 1

    Private _Controls As XControlList
    Private Const GripSize As Integer = 5

    ''' <summary>
    ''' The default indexer lets Me("key", args) return the localized string with the args merged
    ''' in.
    ''' </summary>
    Default Public ReadOnly Property [Strings] _
       (p1 As String, ParamArray param As String()) As String

        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            End If
            Return p1 & " not found"
        End Get
    End Property

    ''' <summary>
    ''' Besides the label, the text is mirrored to the drawing tooltip, and an info icon is shown
    ''' only when the text is not blank. The setter calls Trim, so callers pass "" rather than
    ''' Nothing.
    ''' </summary>
    Private Property StatusText As String
        Get
            Return labelStatus.Text
        End Get
        Set(value As String)
            labelStatus.Text = value
            Document.ToolTipText = value
            If value.Trim = "" Then
                picStatus.Image = Nothing
            Else
                picStatus.Image = Imaging.Utils.GetImage("common\information_16.png")
            End If


        End Set
    End Property

    Private Sub Localize()
        Text = _FloorPlan.Filename
        VelmeMex.Applications.WindowsForms.Controls.AddToolTip(RadioEmbed, Me("Embed_Tooltip"), 5000, 1000, 500, True, True)
        VelmeMex.Applications.WindowsForms.Controls.AddToolTip(RadioLink, Me("Link_Tooltip"), 5000, 1000, 500, True, True)
        LabelInfo.Text = Me("Link_Info")

    End Sub

    Private Sub SetIcons()
        Icon = Imaging.Utils.GetIcon("Levels\ground_plan_16.png", -1)
    End Sub


    Private Sub frmPreviewFloorPlan_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ResetVDrawAction()
    End Sub

    ''' <summary>
    ''' The layers grid, bounding box and warnings all read the loaded geometry, so they must run
    ''' after InitializeDocument.
    ''' </summary>
    Private Sub LoadDrawing()
        ShowLoadingLabel()
        Document.Open(_FloorPlan.Filename)
        InitializeDocument()
        UpdateLayersGrid()
        UpdateBoundingBox()
        UpdateWarnings()
        HideLoadingLabel()
    End Sub

    Private Sub ShowLoadingLabel()
        LabelLoading.Visible = True
        LabelLoading.Text = Me("ReadingFile") & _FloorPlan.Filename & "..."
        LabelLoading.BringToFront()
        UseWaitCursor = True
    End Sub

    Private Sub HideLoadingLabel()
        LabelLoading.Visible = False
        UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' One cursor serves every drawing load, so its icon handle is made only once.
    ''' </summary>
    Private Shared _ArrowCursor As Cursor

    Private originalColors As Dictionary(Of vdFigure, Color)
    Private originalPenColors As Dictionary(Of vdFigure, vdColor)
    ''' <summary>
    ''' Clears the model, reopens the file and explodes blocks at full depth, so every model entity
    ''' is a plain figure. SetColors casts each entity to vdFigure and the colour maps are keyed by
    ''' figure.
    ''' </summary>
    Private Sub InitializeDocument()
        Document.Model.Entities.RemoveAll()
        Document.Open(_FloorPlan.Filename)
        Blocks.ExplodeFullDepth(Document)
        originalColors = Document.Model.Entities.OfType(Of vdFigure)().ToDictionary(Function(f) f, Function(f) f.PenColor.SystemColor)
        ' Clones are stored because change-colour mode edits PenColor.SystemColor in place; a
        ' shared object would lose the original.
        originalPenColors = Document.Model.Entities.OfType(Of vdFigure)().ToDictionary(Function(f) f, Function(f) CType(f.PenColor.Clone(), vdColor))
        SetColors()
        Document.ActiveLayOut = Document.Model
        Document.EnableAutoGripOn = False
        Document.ActiveLayOut.BkColorEx = Color.White
        Document.GridMeasure.TextColor = New vdColor(Color.LightGray)
        Document.GridMeasure.GridColor.SystemColor = Color.LightGray
        ' Grid lines closer than 10 apart are not drawn, keeping the background grid readable at
        ' any zoom.
        Document.GridMeasure.MinGridLineDistance = 10
        Document.GridMeasure.TextSize = 2

        Document.GridMeasure.Visible = True
        Document.ShowUCSAxis = True
        Document.ZoomExtents()
        Document.Redraw(True)
        ' Hides the property grid, command line, status bar and layout tabs, leaving only the
        ' scrollbars around the drawing.
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.PropertyGrid, False)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.ShowVertScrollbar, True)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.ShowHorizScrollbar, True)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.CommandLine, False)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.StatusBar, False)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.ShowLayoutsPanel, False)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.LayoutTab, False)


        If _ArrowCursor Is Nothing Then _ArrowCursor = New Cursor(Imaging.Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap.GetHicon)
        vd.BaseControl.SetCustomMousePointer(_ArrowCursor)
        vd.BringToFront()
    End Sub

    ''' <summary>
    ''' In keep mode each figure gets a fresh clone of its saved pen colour, so the saved copy is
    ''' never shared with the figure. In change mode every figure takes the colour panel's
    ''' BackColor. Update regenerates each figure after the change.
    ''' </summary>
    Private Sub SetColors()
        If radioKeepEntitiesColor.Checked Then
            For Each f In Document.Model.Entities.Cast(Of vdFigure)()
                f.PenColor = CType(originalPenColors(f).Clone(), vdColor)
                f.Update()
            Next
        Else
            For Each f In Document.Model.Entities.Cast(Of vdFigure)()
                f.PenColor.SystemColor = panelColor.BackColor
                f.Update()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Binds the warnings, shows their count in the caption and collapses the warnings panel when
    ''' the list is empty.
    ''' </summary>
    Private Sub UpdateWarnings()
        Dim w As List(Of String) = GetFloorplanWarnings()
        gridWarnings.DataSource = w
        gridWarnings.Text = String.Format("Παρατηρήσεις ({0})", w.Count)
        splitLayersWarnings.Panel2Collapsed = Not w.Any
    End Sub

    ''' <summary>
    ''' Heuristic checks on the loaded drawing in drawing units. A 1500 x 800 extent fails the 200
    ''' limit, and so does a 3 x 2 extent, which is under 5; both give the scale warning. A
    ''' bottom-left corner at (120, 10) exceeds 50 on X and suggests moving the origin. Fewer than 3
    ''' or more than 5000 entities also warn.
    ''' </summary>
    Public Function GetFloorplanWarnings() As List(Of String)
        Dim L As New List(Of String)()
        Dim boundingBox As VectorDraw.Geometry.Box = vdUtil.Documents.GetBoundingBox(Document, False)
        Dim unrealisticDims As Boolean = boundingBox.Width > 200 OrElse boundingBox.Height > 200 OrElse boundingBox.Width < 5 OrElse boundingBox.Height < 5
        If unrealisticDims Then
            L.Add(Me("FloorplanDims") & boundingBox.Width.ToString("N2") & "x" & boundingBox.Height.ToString("N2") & Me("ScalePossiblyWrong"))
        End If

        Dim p As New gPoint(boundingBox.Left, boundingBox.Bottom)
        ' The invariant culture keeps the decimal separator a period whatever the UI language.
        Dim pointStr As String = p.x.ToString("N3", CultureInfo.InvariantCulture) & ", " & p.y.ToString("N3", CultureInfo.InvariantCulture)
        If System.Math.Abs(p.x) > 50 OrElse System.Math.Abs(p.y) > 50 Then
            L.Add(Me("BottomLeft") & pointStr & Me("SuggestMove"))
        End If

        If Document.Model.Entities.Count < 3 Then L.Add(Me("FewFiguresWarning"))
        If Document.Model.Entities.Count > 5000 Then L.Add(Me("ManyFiguresWarning"))
        Return L
    End Function

    ''' <summary>
    ''' One row per document layer, all starting visible, so the layers filter is reset to every
    ''' layer name.
    ''' </summary>
    Private Sub UpdateLayersGrid()
        Dim layers As List(Of Layer) = (From l As vdLayer In Document.Layers.Cast(Of vdLayer)() Select New Layer(l)).ToList()
        GridLayers.DataSource = layers
        GridLayers.Text = String.Format("{0} layers, {1} figures", layers.Count, Document.Model.Entities.Count)
        _FloorPlan.LayersFilter.Clear()
        _FloorPlan.LayersFilter.AddRange(From l As Layer In layers Select l.Name)
    End Sub

    ''' <summary>
    ''' Scales every entity uniformly about the origin by the whole _Scale, not by a change.
    ''' ButtonScale_Click therefore undoes the previous scale before a new pick, so each run starts
    ''' from 1.
    ''' </summary>
    Private Sub UpdateScale()
        Dim t As New VectorDraw.Geometry.Matrix()
        t.ScaleMatrix(_Scale, _Scale, _Scale)
        For Each f As vdFigure In Document.Model.Entities
            f.Transformby(t)
        Next

        Document.ZoomExtents()
        Document.Redraw(True)
    End Sub

    ''' <summary>
    ''' Unhighlights and invalidates only the figures recorded here, then forgets them.
    ''' </summary>
    Private Sub ClearHighlightedFigures()
        For Each f In _HighLightedFigures
            f.HighLight = False
            f.Invalidate()
        Next

        _HighLightedFigures.Clear()
    End Sub

    ''' <summary>
    ''' Cancels any running command. Setting Capture to True and then False releases the mouse
    ''' capture on the action control. It then returns the state machine to None and clears the
    ''' status, the picks and the highlights.
    ''' </summary>
    Private Sub ResetVDrawAction()
        If Document IsNot Nothing Then
            Document.CommandAction.Cancel()

            If Document.ActionControl IsNot Nothing Then
                Document.ActionControl.Capture = True
                Document.ActionControl.Capture = False
            End If
        End If

        StatusText = ""
        _Action = CurrentAction.None
        _ActionType = ActionTypes.None
        _FirstPoint = Nothing
        _Pline = Nothing
        ClearHighlightedFigures()
    End Sub

    ''' <summary>
    ''' Set on left button down while a tool is active, and cleared on mouse up. It is the reference
    ''' for ruler snapping.
    ''' </summary>
    Private _MouseDownPoint As Elements.aPoint

    ''' <summary>
    ''' Starts from the ortho cursor point, so callers must already have checked that an
    ''' ActionManager is active. Only in Editing with a polyline does it snap. It first tries ruler
    ''' snapping against the mouse down point. Then it takes the first vertex within
    ''' ProximityOffset, and only then the first segment midpoint within it; the midpoint result
    ''' carries the segment in ExtraProperties. Otherwise the point is returned unchanged.
    ''' </summary>
    Private Function GetCurrentPoint() As Elements.aPoint
        Dim current As New Elements.aPoint(CType(Document.ActiveLayOut.ActiveAction, ActionManager).OrthoPoint, 801)
        Dim offset As Double = ProximityOffset

        If _Action = CurrentAction.Editing AndAlso _Pline IsNot Nothing Then
            If _MouseDownPoint IsNot Nothing Then
                current.TestSnapToRuler(_MouseDownPoint, offset)
            End If


            For Each v As VelmeMex.Geometry.Vertex In _Pline.Vertexes
                If v.Distance2D(current) <= offset Then
                    current.Type = PointType.PolylinePoint
                    current.SetPoint(v)
                    Return current
                End If
            Next

            For Each e As VelmeMex.Geometry.Line In _Pline.[LineSegments]
                If e.MidPoint.Distance2D(current) <= offset Then
                    current.SetPoint(e.MidPoint)
                    current.Type = PointType.PolylineEdgePoint
                    current.ExtraProperties = e
                    Return current
                End If
            Next

        End If
        Return current
    End Function

    ''' <summary>
    ''' The first click stores the point. The second asks for the real length and rescales by real
    ''' length over picked distance. Picks 500 units apart with a typed length of 5 give _Scale = 1
    ''' × 5 / 500 = 0.01, shrinking the drawing a hundredfold.
    ''' </summary>
    Private Sub SetScaleMouseUp(act As ActionManager)
        Select Case _Action
            Case CurrentAction.WaitingFirstPoint
                _FirstPoint = New gPoint(CType(act, BaseAction).OrthoPoint)
                _Action = CurrentAction.WaitingSecondPoint
                StatusText = Me("DistanceSecondPoint")
            Case CurrentAction.WaitingSecondPoint
                Dim p As New gPoint(CType(act, BaseAction).OrthoPoint)
                Dim f As New frmGetNumberDouble(Me("DistanceLength"), Me("Length"), 0, 200, 1, 10, 3)

                ' A positive length and a non-zero picked distance are both needed; the distance
                ' check avoids dividing by zero. Cancel or invalid input just resets the tool,
                ' with the geometry unchanged.
                If f.ShowDialog() = DialogResult.OK AndAlso f.Value > 0 AndAlso _FirstPoint.Distance2D(p) > 0 Then
                    Dim dist As Double = _FirstPoint.Distance2D(p)
                    Dim realDist As Double = f.Value
                    _Scale *= realDist / dist
                    UpdateScale()
                    UpdateBoundingBox()
                    UpdateWarnings()
                    ResetVDrawAction()
                    StatusText = Me("ScaleSet")
                    ButtonSetScale.Visible = True
                Else
                    ResetVDrawAction()
                End If
                ' Disposed in both branches, since the dialog is created anew on each second pick.
                f.Dispose()
            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' A single click finishes this tool. Each figure is translated by minus the picked point, so
    ''' picking (120, 35) moves everything by (-120, -35) and that point lands on the origin. The
    ''' same offset is stored as the InsertionPoint.
    ''' </summary>
    Private Sub SetPointZeroMouseUp(act As ActionManager)
        _Action = CurrentAction.None
        _ActionType = ActionTypes.None

        Dim c As gPoint = CType(act, BaseAction).OrthoPoint
        Dim d As gPoint = -1 * c
        _FloorPlan.InsertionPoint = New VelmeMex.Geometry.Point(d, 1, -1)
        Dim m As New VectorDraw.Geometry.Matrix()
        m.TranslateMatrix(d)

        For Each f As vdFigure In Document.Model.Entities
            f.Transformby(m)
        Next

        UpdateBoundingBox()
        UpdateWarnings()
        Document.ZoomExtents()
        ' Zooms out 10% past the extents, so geometry at the edges is not drawn against the view
        ' border.
        Document.ZoomScale(1.1)

        Document.Redraw(True)
    End Sub

    ''' <summary>
    ''' Stores the current extents in the building's length unit. It is called again after every
    ''' geometry change.
    ''' </summary>
    Private Sub UpdateBoundingBox()
        Dim box = vdUtil.Documents.GetBoundingBox(Document, False)
        _FloorPlan.LowerLeft = New VelmeMex.Geometry.Point(box.Left, box.Bottom, 0, _FloorPlan.Floor.Building.LengthUnit, -1)
        _FloorPlan.TopRight = New VelmeMex.Geometry.Point(box.Right, box.Top, 0, _FloorPlan.Floor.Building.LengthUnit, -1)
    End Sub

    ''' <summary>
    ''' A red rubber-band line from the first pick to the cursor, only while the second point is
    ''' awaited. It is drawn each frame through the render and never added to the document.
    ''' </summary>
    Private Function GetScaleActionFigures(act As ActionManager) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)()

        If _Action = CurrentAction.WaitingSecondPoint Then
            Dim line As New VelmeMex.Geometry.Line(New VelmeMex.Geometry.Point(_FirstPoint, 1, -1), New VelmeMex.Geometry.Point(act.OrthoPoint, 1, -1), "")
            figures.Add(line.ToVdline(Document, Color.Red, VdConstLineWeight.LW_0, Nothing, "", Nothing))
        End If

        Return figures
    End Function

    Private ReadOnly Property GripRadius() As [Double]
        Get
            Return Document.ActiveLayOut.PixelSize * 5
        End Get
    End Property

    ''' <summary>
    ''' Ten screen pixels converted to drawing units, so the snap tolerance stays the same on screen
    ''' at any zoom; a pixel size of 0.02 gives 0.2.
    ''' </summary>
    Private ReadOnly Property ProximityOffset() As [Double]
        Get
            Return Document.ActiveLayOut.PixelSize * 10
        End Get
    End Property


    ''' <summary>
    ''' Records a point only for a left press while a tool and an ActionManager are active.
    ''' </summary>
    Private Sub vdMouseDown(sender As Object, e As MouseEventArgs)
        If _ActionType = ActionTypes.None Then Return
        If ViewAction Then Return
        If e.Button <> MouseButtons.Left Then Return
        _MouseDownPoint = GetCurrentPoint()
    End Sub

    Private Sub vdMouseUp(sender As Object, e As MouseEventArgs)
        If _ActionType = ActionTypes.None Then Return
        If e.Button <> MouseButtons.Left Then Return
        If ViewAction Then Return
        Dim act As ActionManager = CType(Document.ActiveLayOut.ActiveAction, ActionManager)
        ' Cleared before dispatch, so each step's prompt replaces the previous one.
        StatusText = String.Empty

        Select Case _ActionType
            Case ActionTypes.SetScale
                SetScaleMouseUp(act)
            Case ActionTypes.SetPointZero
                SetPointZeroMouseUp(act)
        End Select

        _MouseDownPoint = Nothing
    End Sub

    ''' <summary>
    ''' Runs on every cursor redraw. It updates the coordinates readout and paints the current
    ''' tool's temporary figures; SetPointZero has none.
    ''' </summary>
    Private Sub vdActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef Cancel As Boolean)
        If ViewAction Then Return
        Dim act As ActionManager = CType(action, ActionManager)
        LabelCoordinates.Text = String.Format("X: {0}, Y: {1}", act.OrthoPoint.x.ToString("N3"), act.OrthoPoint.y.ToString("N3"))
        Dim figures As New List(Of vdFigure)()

        Select Case _ActionType
            Case ActionTypes.SetScale
                figures.AddRange(GetScaleActionFigures(act))
            Case ActionTypes.SetPointZero

            Case Else

        End Select

        For Each figure As vdFigure In figures
            figure.Draw(act.Render)
        Next
    End Sub

    ''' <summary>
    ''' Highlights every model figure whose layer name matches the activated row, after clearing the
    ''' earlier highlights.
    ''' </summary>
    Private Sub GridLayers_AfterRowActivate(sender As Object, e As EventArgs) Handles GridLayers.AfterRowActivate
        If GridLayers.ActiveRow Is Nothing OrElse Not GridLayers.ActiveRow.IsDataRow Then Return
        If Document Is Nothing Then Return
        Dim selectedLayer As Layer = CType(GridLayers.ActiveRow.ListObject, Layer)
        ClearHighlightedFigures()

        For Each f As vdFigure In Document.Model.Entities
            If selectedLayer.Name = f.Layer.Name Then
                _HighLightedFigures.Add(f)
                f.HighLight = True
                f.Invalidate()
            End If
        Next
    End Sub

    Private Sub GridLayers_CellChange(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles GridLayers.CellChange
        ' Committing the row pushes the checkbox into Layer.Visible, which freezes or thaws the
        ' layer before the redraw. The filter is then rebuilt from the visible rows.
        e.Cell.Row.Update()
        Document.Redraw(True)
        _FloorPlan.LayersFilter.Clear()
        Dim layers As List(Of Layer) = CType(GridLayers.DataSource, List(Of Layer))
        Dim enabledLayerNames As List(Of String) = (From l As Layer In layers Where l.Visible Select l.Name).ToList()
        _FloorPlan.LayersFilter.AddRange(enabledLayerNames)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Only the scale is written here; the other FloorPlan settings were already written as the
    ''' user changed them.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        _FloorPlan.Scale = _Scale
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub ButtonScale_Click(sender As Object, e As EventArgs) Handles ButtonSetScale.Click
        ' Needs the user to confirm before starting over.
        If MessageBox.Show(Me("SetCustomScaleMsg"), Me("SetCustomScaleTitle"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Return

        ' Applies the reciprocal to undo the previous scale, so 0.01 becomes 100 and the original
        ' size returns. The insertion point is then reset to the bottom-left of the restored
        ' extents.
        If _Scale <> 1 Then
            _Scale = 1 / _Scale
            UpdateScale()
            _Scale = 1
            Dim box = vdUtil.Documents.GetBoundingBox(Document, False)
            Dim p As New gPoint(box.Left, box.Bottom)
            _FloorPlan.InsertionPoint = New VelmeMex.Geometry.Point(p, _FloorPlan.Floor.Building.LengthUnit, -1)
        End If

        ResetVDrawAction()
        _ActionType = ActionTypes.SetScale
        _Action = CurrentAction.WaitingFirstPoint
        _FirstPoint = Nothing
        StatusText = Me("ClickFirstPoint")
    End Sub

    Private Sub RadioEmbed_CheckedChanged(sender As Object, e As EventArgs) Handles RadioEmbed.CheckedChanged
        vd.BringToFront()
    End Sub

    ''' <summary>
    ''' Shadows the base method. Under unit tests it returns OK without showing anything, because
    ''' the constructor has already loaded the drawing.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult
        If VelmeMex.TSystem.UnitTestsUtil.InUnitTests Then Return DialogResult.OK
        Return MyBase.ShowDialog()
    End Function

    Private Sub frmPreviewFloorPlan_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ResetVDrawAction()
        LoadDrawing()
    End Sub

    Private Sub ButtonSetPointZero_Click(sender As Object, e As EventArgs) Handles ButtonSetPointZero.Click
        ResetVDrawAction()
        _ActionType = ActionTypes.SetPointZero
        _Action = CurrentAction.WaitingRefPoint
        _FirstPoint = Nothing
        StatusText = Me("ClickSelectPointZero")
    End Sub

    Public ReadOnly Property KeepOriginalColors As Boolean
        Get
            Return radioKeepEntitiesColor.Checked
        End Get
    End Property

    Public ReadOnly Property FloorPlanColor As Color
        Get
            Return panelColor.BackColor
        End Get
    End Property

    ''' <summary>
    ''' The info key is built from the control name: RadioLink gives "Link_Info" and RadioEmbed
    ''' gives "Embed_Info". The association is taken from RadioEmbed.Checked, not from the sender,
    ''' so both firing radios set the same value.
    ''' </summary>
    Private Sub RadioAssociationType_CheckedChanged(sender As Object, e As EventArgs)
        Dim radio = CType(sender, RadioButton)
        Dim key = radio.Name.Replace("Radio", String.Empty) & "_Info"
        LabelInfo.Text = Me(key)
        _FloorPlan.AssociationType = If(RadioEmbed.Checked, Elements.FloorPlan.FloorPlanAssociationType.Embedded,
                                        Elements.FloorPlan.FloorPlanAssociationType.Linked)
    End Sub

    Private Sub radioColor_CheckedChanged(sender As Object, e As EventArgs)
        Dim radio = CType(sender, RadioButton)
        ' Both radios fire on a switch. Only the newly checked one continues, so recolouring
        ' happens once, and the colour panel is enabled only in change mode.
        If Not radio.Checked Then Return
        panelColor.Enabled = radioChangeEntitiesColor.Checked
        _FloorPlan.KeepOriginalColors = radioKeepEntitiesColor.Checked
        SetColors()
        Document.Redraw(True)
    End Sub

    ''' <summary>
    ''' The chosen colour is stored on the FloorPlan even in keep mode. SetColors then repaints
    ''' according to the selected radio.
    ''' </summary>
    Private Sub panelColor_Click(sender As Object, e As EventArgs) Handles panelColor.Click
        Dim d As New ColorDialog
        If d.ShowDialog() <> DialogResult.OK Then Return
        panelColor.BackColor = d.Color
        _FloorPlan.Color = d.Color
        SetColors()
        Document.Redraw(True)
    End Sub

    ''' <summary>
    ''' Columns are bound by property name. Name and FiguresCount are read-only, so only Visible can
    ''' be edited.
    ''' </summary>
    Private Sub GridLayers_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridLayers.InitializeLayout
        e.Layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        e.Layout.Bands(0).Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.ListIndex
        e.Layout.Bands(0).ColHeaderLines = 2
        e.Layout.Bands(0).Columns("Name").Header.Caption = VelmeMex.Applications.SimpleLocalization.L("Name", "Όνομα")
        e.Layout.Bands(0).Columns("Name").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        e.Layout.Bands(0).Columns("Visible").Header.Caption = VelmeMex.Applications.SimpleLocalization.L("Visible", "Ορατό")
        e.Layout.Bands(0).Columns("FiguresCount").Header.Caption = VelmeMex.Applications.SimpleLocalization.L("# of figures", "# αντικειμένων")
        e.Layout.Bands(0).Columns("FiguresCount").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
    End Sub

    ''' <summary>
    ''' Adds an unbound icon column in first position, hides the headers and makes every cell
    ''' read-only.
    ''' </summary>
    Private Sub gridWarnings_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gridWarnings.InitializeLayout
        If Not e.Layout.Bands(0).Columns.Exists("Icon") Then e.Layout.Bands(0).Columns.Add("Icon")
        e.Layout.Bands(0).Columns("Icon").Header.VisiblePosition = 0
        e.Layout.Bands(0).Columns("Icon").Width = 20
        e.Layout.Bands(0).Columns("Icon").Header.Caption = ""

        e.Layout.Bands(0).Columns("Value").Header.Caption = VelmeMex.Applications.SimpleLocalization.L("Warning", "Παρατήρηση")
        e.Layout.Bands(0).Columns("Value").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        For Each col As Infragistics.Win.UltraWinGrid.UltraGridColumn In e.Layout.Bands(0).Columns
            col.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        Next

        e.Layout.Bands(0).ColHeadersVisible = False
        e.Layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
    End Sub

    ''' <summary>
    ''' Each warning row gets the exclamation icon and a 40-pixel height for its multi-line text.
    ''' </summary>
    Private Sub gridWarnings_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles gridWarnings.InitializeRow
        Dim icon As String = "common\\exclamation_16.png"
        e.Row.Cells("Icon").Appearance.Image = Imaging.Utils.GetImage(icon)
        e.Row.Height = 40
    End Sub

    ''' <summary>
    ''' Opens the help video address with the shell's default handler.
    ''' </summary>
    Private Sub LinkVideo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkVideo.LinkClicked
        Process.Start("https://youtu.be/QIsPr6ct2N0?si=QxSqkbeXeFyjgOga")
    End Sub

    ''' <summary>
    ''' A copy of the layers filter, so callers cannot change the FloorPlan's list through it.
    ''' </summary>
    Public ReadOnly Property VisibleLayers As String()
        Get
            Return _FloorPlan.LayersFilter.ToArray()
        End Get
    End Property

    Public ReadOnly Property Warnings As String()
        Get
            ' The list bound by UpdateWarnings, returned as an array.
            Return CType(gridWarnings.DataSource, List(Of String)).ToArray()
        End Get
    End Property
End Class
End Namespace
