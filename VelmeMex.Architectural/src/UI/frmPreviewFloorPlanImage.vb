' A preview dialog that shows a floor-plan image in a drawing control and lets the user calibrate
' its scale and move its origin. The load handler starts in scale mode, so the first click is a
' measuring point. Mouse-up events go to a handler chosen by the current mode. Scale mode takes
' two points and a real length, then multiplies the image scale by their ratio. Origin mode shifts
' the insertion point by the clicked point. Each change rebuilds the image through UpdateImage,
' which also writes the image bounds back to the floor plan.
Imports VelmeMex.WindowsForms
Imports VelmeMex.Localization
Imports VelmeMex.Applications.WindowsForms
Imports VectorDraw.Actions
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Geometry

Namespace UI
Public Class frmPreviewFloorPlanImage

    ''' <summary>
    ''' The floor plan shown here; the form writes its bounds, insertion point and, on OK, its
    ''' scale.
    ''' </summary>
    Private _FloorPlan As FloorPlan

    Public Sub New(ByRef floorPlan As FloorPlan, language As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _FloorPlan = floorPlan
        ' This runs before Load because Load and every click handler read prompts from _Strings.
        Localize(language)
        Me.Text = floorPlan.Filename
        Icon = VelmeMex.Imaging.Utils.GetIcon("Levels\ground_plan_16.png", -1)


        ' The mouse-up handler runs a click for the current mode; the draw handler paints the
        ' rubber-band line.
        AddHandler vd.BaseControl.MouseUp, AddressOf vdMouseUp
        AddHandler vd.BaseControl.ActionDraw, AddressOf vdActionDraw

        Call VelmeMex.Applications.WindowsForms.VdInit.SetGlobalProperties(vd)

    End Sub
    Private Sub Localize(language As String)
        ' The resource name is built from the language code.
        _Strings = New LocalizedStrings("Architectural\frmPreviewFloorPlanImage_" & language)
        ButtonSetScale.Text = _Strings.LocalizedString("ButtonSetScale")
        RadioLink.Text = _Strings.LocalizedString("RadioLink")
        RadioEmbed.Text = _Strings.LocalizedString("RadioEmbed")
        VelmeMex.Applications.WindowsForms.Controls.AddToolTip(RadioEmbed, _Strings.LocalizedString("Embed_Tooltip"), 5000, 1000, 500, True, True)
        VelmeMex.Applications.WindowsForms.Controls.AddToolTip(RadioLink, _Strings.LocalizedString("Link_Tooltip"), 5000, 1000, 500, True, True)
    End Sub
    Private ReadOnly Property Document() As vdDocument
        Get
            Return vd.BaseControl.ActiveDocument
        End Get
    End Property
    ''' <summary>
    ''' The current mode decides what a left click in the drawing does and what the draw handler
    ''' paints.
    ''' </summary>
    Private _CurrentAction As ActionType = ActionType.None
    Private _ClickedPoints As List(Of gPoint) = New List(Of gPoint)
    Private Const InitialScaleValue As Double = 10
    ''' <summary>
    ''' This starts at InitialScaleValue, and OK compares against that value to tell whether a scale
    ''' was ever measured.
    ''' </summary>
    Private _scale As Double = InitialScaleValue
    Public Enum ActionType
        None
        SetScale
        SetPointZero
    End Enum
    Private _Strings As LocalizedStrings
    ''' <summary>
    ''' The form is shown and the control hidden first, and DoEvents lets the wait cursor appear
    ''' before the image loads.
    ''' </summary>
    Private Sub frmPreviewFloorPlan_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Open the form.
        MyBase.Show()

        ' Hide the drawing control.
        vd.Visible = False

        Me.UseWaitCursor = True
        Application.DoEvents()

        LabelNote.Text = "     " & _Strings.LocalizedString("ScaleNotSet")
        LabelNote.Image = VelmeMex.Imaging.Utils.GetImage("common\exclamation_16.png")
        ' The dialog opens already waiting for the first scale point.
        _CurrentAction = ActionType.SetScale
        Document.ToolTipText = _Strings.LocalizedString("DistanceFirstPoint")

        InitVdraw()
        UpdateImage()

        vd.Visible = True
        Me.UseWaitCursor = False


    End Sub
    ''' <summary>
    ''' Sets up the drawing control: turns off grips and selection preview, sets a white background,
    ''' and shows a grid that is only drawn when zoomed in.
    ''' </summary>
    Private Sub InitVdraw()

        'this function in framed control set the visibility and the dock state only for the command line
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.OpenSaveSQL, False)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.CommandLine, True)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.PropertyGrid, True)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.Ruler, False)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.FullScreen, False)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.StatusBar, False)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.Toolbar, False)

        vd.BaseControl.ActiveDocument.EnableAutoGripOn = False

        vd.BaseControl.ActiveDocument.ActiveLayOut.BkColorEx = System.Drawing.Color.White

        'set the color to the grid
        vd.BaseControl.ActiveDocument.GridMeasure.GridColor.SystemColor = Color.LightGray

        'set the min distance between two lines to show in the screen only
        'this is ment to hide the lines when the  distance between them is less than 10 pixels
        'just to show the point when you zoom in 
        vd.BaseControl.ActiveDocument.GridMeasure.MinGridLineDistance = 10
        vd.BaseControl.ActiveDocument.GridMeasure.TextSize = 2

        vd.BaseControl.ActiveDocument.GridMeasure.Visible = True

        vd.BaseControl.ActiveDocument.ShowUCSAxis = True

        vd.BaseControl.ActiveDocument.GlobalRenderProperties.SelectionPreview = 0

    End Sub
    ''' <summary>
    ''' Clears the model and inserts the floor-plan file as one image, using the current insertion
    ''' point and _scale. The view is zoomed to fit with a 1.2 margin factor. The image bounds are
    ''' then stored on the floor plan.
    ''' </summary>
    Private Sub UpdateImage()
        Document.Model.Entities.RemoveAll()

        ' Create the ImageDef.
        Dim imgdef As vdImageDef = New vdImageDef
        imgdef.FileName = _FloorPlan.Filename
        imgdef.SetUnRegisterDocument(Document)
        imgdef.setDocumentDefaults()
        Document.Images.AddItem(imgdef)

        ' Create the Image.
        Dim img As vdImage = New vdImage
        img.ImageDefinition = imgdef
        img.SetUnRegisterDocument(Document)
        img.setDocumentDefaults()
        img.InsertionPoint = _FloorPlan.InsertionPoint.TogPoint()
        img.ImageScale = _scale
        Document.Model.Entities.AddItem(img)

        Document.ZoomExtents()
        Document.ZoomScale(1.2)
        Document.Redraw(True)

        ' Set the floor plan bounding box.
        Dim bbox = VelmeMex.vdUtil.Documents.GetBoundingBox(Document, False)
        ' The bounds come from every entity in the model, which at this point is only the image.
        _FloorPlan.LowerLeft = New VelmeMex.Geometry.Point(bbox.Left, bbox.Bottom, 0, -1, -1)
        _FloorPlan.TopRight = New VelmeMex.Geometry.Point(bbox.Right, bbox.Top, 0, -1, -1)
    End Sub
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' If the scale still has its starting value, the user is asked to confirm. Yes closes with
        ' that value, and No leaves the form open.
        If _scale = InitialScaleValue Then
            ' ERROR!!
            If MsgBox(_Strings.LocalizedString("NoScaleSet"), vbYesNo) = vbYes Then
                _scale = InitialScaleValue
            Else
                Exit Sub
            End If
        End If

        _FloorPlan.Scale = _scale
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
    Public ReadOnly Property InsertionPoint As VelmeMex.Geometry.Point
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ImageScale() As Double
        Get
            Return _scale
        End Get
    End Property
    ''' <summary>
    ''' Returns the combined bounds of every entity in the model, which after UpdateImage is just
    ''' the image.
    ''' </summary>
    Public ReadOnly Property BoundingBox() As Global.VelmeMex.Geometry.Box
        Get
            Dim selection As vdSelection = New vdSelection
            For Each entity As vdFigure In Document.Model.Entities
                selection.AddItem(entity)
            Next
            Return New Global.VelmeMex.Geometry.Box(selection.GetBoundingBox)
        End Get
    End Property
    ''' <summary>
    ''' True when the layout's active action is not the ActionManager, for example while another
    ''' command is running; click and draw handlers then do nothing.
    ''' </summary>
    Private ReadOnly Property ViewAction() As Boolean
        Get
            Dim activeAction As Object = Document.ActiveLayOut.ActiveAction
            If TypeOf activeAction Is ActionManager Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    ''' <summary>
    ''' Restarts the two-point scale measurement and drops any point already picked.
    ''' </summary>
    Private Sub ButtonScale_Click(sender As Object, e As EventArgs) Handles ButtonSetScale.Click

        _CurrentAction = ActionType.SetScale
        _ClickedPoints.Clear()
        LabelNote.Text = _Strings.LocalizedString("ClickFirstPoint")
        LabelNote.Image = Nothing
        Document.ToolTipText = _Strings.LocalizedString("DistanceFirstPoint")

    End Sub
    Private Sub vdMouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        ' Only left clicks that reach the ActionManager are handled.
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        If ViewAction Then Exit Sub

        Dim h As System.Action = GetMouseupHandler()
        If h Is Nothing Then Exit Sub
        h.Invoke()

    End Sub
    ''' <summary>
    ''' Maps the current mode to its click handler; in None mode it returns Nothing, so clicks are
    ''' ignored.
    ''' </summary>
    Private Function GetMouseupHandler() As System.Action

        If _CurrentAction = ActionType.SetScale Then
            Return AddressOf SetScaleMouseUp
        ElseIf _CurrentAction = ActionType.SetPointZero Then
            Return AddressOf SetPointZeroMouseUp
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' The first click stores a point. The second click asks for the real length between the two
    ''' points.
    ''' </summary>
    Private Sub SetScaleMouseUp()
        Dim manager As ActionManager = CType(Document.ActiveLayOut.ActiveAction, ActionManager)

        If _ClickedPoints.Count = 0 Then
            ' First point clicked.
            _ClickedPoints.Add(New gPoint(manager.OrthoPoint))

            LabelNote.Text = _Strings.LocalizedString("DistanceSecondPoint")
            LabelNote.Image = Nothing
            Document.ToolTipText = _Strings.LocalizedString("SecondPoint")
        Else
            ' Second point clicked.
            Dim p As gPoint = New gPoint(manager.OrthoPoint)

            ' Resize the image so that the length of the distance is as given by the user.
            Dim frmDist As frmGetNumberDouble = New frmGetNumberDouble(_Strings.LocalizedString("DistanceLength"), _Strings.LocalizedString("Length"), 0, 200, 1, 10, 3)
            If frmDist.ShowDialog = Windows.Forms.DialogResult.OK Then

                Dim imageLength As Double = _ClickedPoints.First.Distance2D(p)
                Dim userLength As Double = frmDist.Value
                ' A zero length would make the ratio undefined or the scale zero, so nothing
                ' changes. The first point stays stored, and the next click again counts as the
                ' second point.
                If imageLength = 0 OrElse userLength = 0 Then
                    LabelNote.Text = ""
                    frmDist.Dispose()
                    Exit Sub
                End If

                ' The image scales about its insertion point, so distances scale with _scale. For
                ' example, _scale 10 with points 50 apart and a user length of 5 gives 10 * 5 / 50
                ' = 1. After the redraw, the same two spots are 5 apart.
                _scale *= userLength / imageLength

                ' Rebuilding the image also updates the floor plan bounds to the new size.
                UpdateImage()

                _CurrentAction = ActionType.None
                _ClickedPoints.Clear()
                LabelNote.Text = "    " & _Strings.LocalizedString("ScaleSet")
                LabelNote.Image = VelmeMex.Imaging.Utils.GetImage("common\information_16.png")
                Document.ToolTipText = ""
                ButtonSetScale.Visible = True
            Else
                ' On cancel the first point stays stored and the mode stays SetScale, so the next
                ' click again asks for a length.
                LabelNote.Text = ""
            End If
            frmDist.Dispose()

        End If

    End Sub
    ''' <summary>
    ''' Subtracting the clicked point from the insertion point moves that spot to the origin. For
    ''' example, insertion (0,0) and a click at (30,20) give an insertion of (-30,-20).
    ''' </summary>
    Private Sub SetPointZeroMouseUp()
        Dim manager As ActionManager = CType(Document.ActiveLayOut.ActiveAction, ActionManager)
        Dim p As gPoint = manager.OrthoPoint
        _FloorPlan.InsertionPoint = New VelmeMex.Geometry.Point(_FloorPlan.InsertionPoint.TogPoint - p, 1, -1)

        UpdateImage()
        ' After one origin click the mode returns to None.
        ResetVDrawAction()
    End Sub
    Private Sub vdActionDraw(sender As Object, ByVal action As Object, ByVal isHideMode As Boolean, ByRef Cancel As Boolean)
        If ViewAction Then Exit Sub
        Dim manager As ActionManager = action
        ' While one scale point is picked, a red line is drawn from it to the cursor. It is drawn
        ' straight with the action's render and is never added to the document.
        If _CurrentAction = ActionType.SetScale AndAlso _ClickedPoints.Count = 1 Then
            Dim l As vdLine = New vdLine
            l.SetUnRegisterDocument(Document)
            l.setDocumentDefaults()
            l.StartPoint = _ClickedPoints.First
            l.EndPoint = manager.OrthoPoint
            l.PenColor.SystemColor = Color.Red
            l.Draw(manager.Render)
        ElseIf _CurrentAction = ActionType.SetPointZero Then
            Document.ToolTipText = VelmeMex.Applications.SimpleLocalization.L("Select the new point (0,0)", "Επιλέξτε το νέο σημείο (0,0)")
        Else
            Document.ToolTipText = String.Empty
        End If
    End Sub
    Private Sub ButtonSetPointZero_Click(sender As Object, e As EventArgs) Handles ButtonSetPointZero.Click

        ResetVDrawAction()
        _CurrentAction = ActionType.SetPointZero

    End Sub
    ''' <summary>
    ''' Cancels any running drawing command, and toggles mouse capture so it ends released. It then
    ''' clears the mode and stored points, so no half-finished scale measurement survives.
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
    End Sub

End Class
End Namespace
