' Shows one construction type as a dialog with two drawing views: a rendered 3D model and a 2D
' cross-section. The constructor localizes the form, sets its title and tab icons, and applies
' shared settings to both drawing controls. On Load, InitializeVdraw creates custom arrow cursors,
' configures both documents and calls UpdateDrawing, which rebuilds and frames both views. The
' cursors are disposed whenever they are recreated and when the form is disposed.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches

Namespace UI.ConstructionTypes
Public Class frmShowConTypeSketch
    Private WithEvents _Controls As VelmeMex.WindowsForms.XControlList

    Private _units As Units
    Private _ActiveConstructionType As ConstructionType

    Private _cursor3D As Cursor
    Private _cursor2D As Cursor

    Public Sub New(conType As ConstructionType, units As Units)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The control list is created before anything else reads strings, because both Localize
        ' and the _Strings indexer depend on it.
        _Controls = New VelmeMex.WindowsForms.XControlList(Me, "ConstructionTypes\pnlEditConType", False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)
        'Add any initialization after the InitializeComponent() call.
        _units = units
        _ActiveConstructionType = conType

        Me.Icon = VelmeMex.Imaging.Utils.GetIcon("ConstructionTypes\construction_type_16c.png", -1)
        ' The null-conditional operators keep a missing construction type from throwing, and the
        ' title then becomes just ", ".
        Me.Text = String.Format("{0}, {1}", conType?.Code, conType?.Name)

        SetIcons()

        VelmeMex.Applications.WindowsForms.VdInit.SetGlobalProperties(vd2d)
        VelmeMex.Applications.WindowsForms.VdInit.SetGlobalProperties(vd3d)
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub SetIcons()
        Me.tab2D.Tab.Appearance.Image = VelmeMex.Imaging.Utils.GetImage("ConstructionTypes\cross_section_16.png")
        Me.tab3D.Tab.Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Common\box3d.png")

    End Sub

    Private Sub frmShowSketch_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeVdraw
    End Sub

    Public Sub InitializeVdraw()

        ' Both tabs are selected in turn, which leaves the 3D tab in front when the dialog opens.
        Me.tabControlDrawings.SelectedTab = Me.tab2D.Tab
        Me.tabControlDrawings.SelectedTab = Me.tab3D.Tab


        ' InitializeVdraw is public and may run more than once, so the previous cursors are
        ' disposed before new ones replace them.
        ReleaseCursors()
        ' Each cursor owns the icon handle it is made from and destroys it when disposed.
        Using arrowBitmap = VelmeMex.Imaging.Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap
            _cursor3D = New Cursor(arrowBitmap.GetHicon)
            _cursor2D = New Cursor(arrowBitmap.GetHicon)
        End Using
        Me.vd3d.SetCustomMousePointer(_cursor3D)
        Me.vd2d.SetCustomMousePointer(_cursor2D)

        ' tool tips
        Document3D.ToolTipDispProps.ToolTipAligment = StringAlignment.Near
        ' An alpha of 180 out of 255 gives a partly transparent AliceBlue tooltip background.
        Dim backColor = Color.FromArgb(180, Color.AliceBlue.R, Color.AliceBlue.G, Color.AliceBlue.B)
        Document3D.ToolTipDispProps.BkColor = backColor
        Document3D.ToolTipDispProps.FrameColor = Color.Blue

        Document3D.EnableAutoGripOn = False
        Document3D.ActiveLayOut.BkColorEx = Color.White
        Document3D.ShowUCSAxis = False

        Document2D.EnableAutoGripOn = False
        Document2D.ActiveLayOut.BkColorEx = Color.White
        Document2D.ShowUCSAxis = False


        UpdateDrawing
    End Sub

    Private Sub UpdateDrawing()
        ' Without an active 3D document there is nothing to draw into, so the update stops here.
        If Document3D Is Nothing Then Return

        ' The 3D model is cleared on every update so that entities from an earlier call do not
        ' pile up.
        Document3D.Model.Entities.RemoveAll
        If Not _ActiveConstructionType Is Nothing Then
            ConstructionTypeSketcher.AddConstructionType3D(Document3D, _ActiveConstructionType, False)
            VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Render(Document3D)
            ' Only the viewing direction matters here, from the eye (1.5, -1.5, 1.5) toward (-0.5,
            ' 0, 0.4), which looks down at an angle; ZoomExtents on the next line then fits the
            ' model to the view.
            Document3D.CommandAction.LookAt(New VectorDraw.Geometry.gPoint(1.5, -1.5, 1.5), New VectorDraw.Geometry.gPoint(-0.5, 0, 0.4))
            Document3D.ZoomExtents

            ConstructionTypeSketcher.AddConstructionTypeCrossSection(Document2D, _units, _ActiveConstructionType, True, 0.1)
            VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VTop(Document2D)
            VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Wire2d(Document2D)
            Document2D.ZoomExtents
            Document2D.ZoomScale(1.1)
        End If

        ' Both views are redrawn even when there is no construction type, so the cleared 3D model
        ' shows up empty.
        Document3D.Redraw(True)
        Document2D.Redraw(True)
    End Sub

    ''' <summary>
    ''' Acts as the form's default indexer. It merges the parameters into the localized string; if
    ''' no control list exists it returns, for example, "abc not found" for the key "abc".
    ''' </summary>
    Default Friend ReadOnly Property _Strings(p1 As String, ParamArray param As String()) As String
        Get
            If Not _Controls Is Nothing Then
                Return _Controls.GetMergedString(p1, param)
            End If
            Return String.Format("{0} not found", p1)
        End Get
    End Property

    Private ReadOnly Property Document3D As VectorDraw.Professional.vdObjects.vdDocument
        Get
            Return Me.vd3d.ActiveDocument
        End Get
    End Property

    Private ReadOnly Property Document2D As VectorDraw.Professional.vdObjects.vdDocument
        Get
            Return Me.vd2d.ActiveDocument
        End Get
    End Property

    ''' <summary>
    ''' Disposing the form also frees the cursors, along with the icon handles they own.
    ''' </summary>
    Private Sub frmShowSketch_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ReleaseCursors()
    End Sub

    Private Sub ReleaseCursors()
        _cursor3D?.Dispose()
        _cursor3D = Nothing
        _cursor2D?.Dispose()
        _cursor2D = Nothing
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
End Namespace
