' Edits either the primary or the secondary ports of a manifold model and shows the manifold as a
' 3D VectorDraw preview beside the editor. An embedded port editor fills the split's first half
' and receives forwarded actions, localization and toolset calls. Setting the model, the table or
' the units calls Update, which gives the editor the port list matching the panel's port type,
' rebuilds the drawing and enables or disables the tools from the lock state. When the editor
' changes data, the event is re-raised and the preview is redrawn. Nothing is drawn until the
' VectorDraw document has been initialized, because UpdateDrawing exits while Document is Nothing.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Localization
Imports VectorDraw.Professional.Control
Imports VectorDraw.Actions
Imports VelmeMex.Math
Imports VelmeMex.StringFunctions
Imports VelmeMex.Applications.Extensions
Imports VectorDraw.Render
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Applications
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Applications.WindowsForms

Namespace Products.UI
Partial Public Class pnlManifoldPorts

    Implements IPanelWithVdraw
    Implements IModelSpecificPanel

    Implements ILocalizable

    Implements IDataChanger

    Implements Toolsets.IHasToolSet
    Implements IReceivesActions


    ''' <summary>
    ''' Fixed per panel instance at construction; selects which port collection Update hands to the
    ''' editor and which icon Icon returns.
    ''' </summary>
    Enum PortTypes
        Primary
        Secondary
    End Enum

    Private _units As Units
    Private _currentTable As ManifoldTable
    ''' <summary>
    ''' Written only by the CurrentModel setter and read by EnableDisableTools, so a table-only
    ''' assignment keeps the previous lock state.
    ''' </summary>
    Private _locked As Boolean = False
    Private _currentModel As ManifoldModel
    Private _Strings As Localization.LocalizedStrings
    Private _title As String = ""
    Private _toolsetTab As String = "TabLibProducts"
    Private _portType As PortTypes = PortTypes.Primary
    Public Event DataChanged(ByVal cmd As Undo.Command, ByVal sender As Object) Implements Undo.IDataChanger.DataChanged
    Event DeleteRibbonGroupTools As Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements Toolsets.IHasToolSet.DeleteRibbonGroupTools
    Event FocusRibbonTab As Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements Toolsets.IHasToolSet.FocusRibbonTab
    Event GetTool As Toolsets.IHasToolSet.GetToolEventHandler Implements Toolsets.IHasToolSet.GetTool
    Event UpdateVisualisedToolset As Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements Toolsets.IHasToolSet.UpdateVisualisedToolset
    Public ReadOnly Property ResxFiles() As System.Collections.Generic.List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    ''' <summary>
    ''' CType raises InvalidCastException if the value is a ModelTable that is not a ManifoldTable;
    ''' a Nothing value is stored but skips the refresh.
    ''' </summary>
    Public Property CurrentModelTable(Optional locked As Boolean = False) As ModelTable Implements IModelSpecificPanel.CurrentModelTable
        Get
            Return _currentTable
        End Get
        Set(ByVal Value As ModelTable)
            _currentTable = CType(Value, ManifoldTable)
            If _currentTable Is Nothing Then Exit Property
            Update()
        End Set
    End Property

    ''' <summary>
    ''' The lock flag is stored before the Nothing check, so clearing the model still records it;
    ''' the table is then replaced by the model's own ManifoldTable before controls are locked and
    ''' Update runs.
    ''' </summary>
    Public Property CurrentModel(Optional locked As Boolean = False) As Model Implements IModelSpecificPanel.CurrentModel
        Get
            Return _currentModel
        End Get
        Set(ByVal Value As Model)
            _currentModel = CType(Value, ManifoldModel)
            _locked = locked
            If _currentModel Is Nothing Then Exit Property
            _currentTable = _currentModel.ManifoldTable
            Applications.WindowsForms.Controls.LockControls(Me, locked, False, Nothing)
            Update()
        End Set
    End Property
    Public ReadOnly Property Title As String Implements IModelSpecificPanel.Title
        Get
            Return _title
        End Get
    End Property

    Public ReadOnly Property Icon As String Implements IModelSpecificPanel.Icon
        Get
            Dim s As String = ""
            Select Case _portType
                Case PortTypes.Primary
                    s = "Products/ports_16.png"
                Case PortTypes.Secondary
                    s = "Products/ports_vertical_16.png"
            End Select
            Return s
        End Get
    End Property

    Public ReadOnly Property HasNavigator() As Boolean Implements IModelSpecificPanel.HasNavigator
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The new units matter through Unit_Length, which UpdateDrawing passes when generating the
    ''' model figures.
    ''' </summary>
    Public Sub UpdateUnits(ByVal Units As Units) Implements IModelSpecificPanel.UpdateUnits
        _units = Units
        Update()
    End Sub

    Public ReadOnly Property ToolSet() As Toolsets.Toolset Implements Toolsets.IHasToolSet.ToolSet
        Get
            ' Comes from the embedded editor, so it is only available after the constructor has
            ' created _pnlPortEditor.
            Return _pnlPortEditor.ToolSet
        End Get
    End Property
    WithEvents _pnlPortEditor As pnlPortEditor
    ''' <summary>
    ''' Kept in step with the VectorDraw render mode by ToolstripClick, because figures are
    ''' generated differently for each view type.
    ''' </summary>
    Private _RenderMode As ViewTypes3D = ViewTypes3D.Shaded

    ''' <summary>
    ''' InitializeComponent must run first so that pnlSplit and VDPorts exist before the editor is
    ''' added and global VectorDraw properties are applied.
    ''' </summary>
    Sub New(ByVal title As String, ByVal portType As PortTypes, ByVal toolsetTab As String, ByVal Units As Units)
        InitializeComponent()

        Fonts.SetFont(Me, True)

        ' The resource key joins the control's Name and the application language with an
        ' underscore.
        _Strings = New LocalizedStrings(Name & "_" & Applications.Application.Current.Language)

        _title = title
        _portType = portType
        _toolsetTab = toolsetTab

        _units = Units

        _pnlPortEditor = New pnlPortEditor(title, _toolsetTab, Units)
        _pnlPortEditor.Dock = DockStyle.Fill
        pnlSplit.Panel1.Controls.Add(_pnlPortEditor)

        VdInit.SetGlobalProperties(VDPorts)

    End Sub

    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize

        _pnlPortEditor.Localize(Language)

    End Sub

    ''' <summary>
    ''' Runs when VectorDraw creates its document; only here is Document assigned, so earlier Update
    ''' calls skip drawing. If a model is already set, it draws it, applies the "VDVIEWSE" tool and
    ''' zooms to the extents.
    ''' </summary>
    Private Sub InitializeVDraw(ByVal vdDoc As vdDocument) Handles VDPorts.InitializeDocument
        If vdDoc Is Nothing Then Exit Sub
        ToolsHandler.AddViewButtons(vdToolstrip, vdDoc, AddressOf ToolstripClick)
        vdDoc.EnableAutoGripOn = False
        vdDoc.ActiveLayOut.BkColorEx = Color.White
        vdDoc.RenderMode = vdRender.Mode.Hide
        VDPorts.SetCustomMousePointer(New Cursor(Imaging.Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap.GetHicon))
        Document = New Drawings.Document(VDPorts)

        If CurrentModel() IsNot Nothing Then
            UpdateDrawing()
            ToolsHandler.VDrawToolAction("VDVIEWSE", vdDoc, Nothing)
            vdDoc.ZoomExtents()
        End If
    End Sub

    Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action

        Return _pnlPortEditor.Action(cmd, arg)

    End Function
    ''' <summary>
    ''' Does nothing until a model is set; the table field is not consulted here, only the model's
    ''' port lists.
    ''' </summary>
    Public Sub Update() Implements IModelSpecificPanel.Update

        If _currentModel Is Nothing Then Exit Sub

        Select Case _portType

            Case PortTypes.Primary
                _pnlPortEditor.CurrentPorts = _currentModel.PrimaryPorts

            Case PortTypes.Secondary
                _pnlPortEditor.CurrentPorts = _currentModel.SecondaryPorts

        End Select

        UpdateDrawing()
        EnableDisableTools()

    End Sub

    Private Sub EnableDisableTools()

        If _locked Then
            _pnlPortEditor.ToolSet.Disable()
        Else
            _pnlPortEditor.ToolSet.Enable()
        End If

    End Sub

    ''' <summary>
    ''' Remains Nothing until InitializeVDraw runs; UpdateDrawing and the mouse handlers depend on
    ''' it.
    ''' </summary>
    Private Document As Drawings.Document
    Private lChangeByCode As Boolean = False
    Public Sub UpdateDrawing()

        If Document Is Nothing OrElse _currentModel Is Nothing Then Exit Sub

        ' Only the length unit and render mode vary between calls; the other arguments are
        ' constants, including both headers.
        Dim Figures = _currentModel.GetModel3DFigures(Document.vdDoc, _units.Unit_Length, _RenderMode, 0, ManifoldNoOfHeaders.Both, True, 12, False)

        ' Clearing before adding means each redraw replaces every entity, including any normal
        ' lines added by vdMouseUp.
        Document.ClearEntities(False)
        Document.AddFigures(Figures, "")
        Document.Redraw(True)

    End Sub

    Public Sub UpdateMyToolset(ByVal ToolKey As String, ByVal e As ToolStateChangedEventArgs) Implements Toolsets.IHasToolSet.UpdateMyToolset

        _pnlPortEditor.UpdateMyToolset(ToolKey, e)

    End Sub

    ''' <summary>
    ''' Cancels any running VectorDraw command, and toggling Capture releases the mouse; all
    ''' exceptions are swallowed so ending an action never fails the caller.
    ''' </summary>
    Public Sub EndVDAction() Implements IPanelWithVdraw.EndVDAction

        Try
            If VDPorts.ActiveDocument Is Nothing Then Exit Sub

            VDPorts.ActiveDocument.CommandAction.Cancel()
            VDPorts.ActiveDocument.ActionControl.Capture = True
            VDPorts.ActiveDocument.ActionControl.Capture = False
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Listeners receive the command before the preview is rebuilt from the changed ports.
    ''' </summary>
    Private Sub _pnlPortEditor_DataChanged(cmd As Command, sender As Object) Handles _pnlPortEditor.DataChanged

        RaiseEvent DataChanged(cmd, sender)
        UpdateDrawing()

    End Sub

    ''' <summary>
    ''' The exact type comparison ignores senders derived from ToolStripButton. The three render
    ''' buttons update both the VectorDraw render mode and _RenderMode and then regenerate the
    ''' figures; any other button name is passed on as a VectorDraw tool action on the document
    ''' stored in the button's Tag.
    ''' </summary>
    Private Sub ToolstripClick(ByVal sender As Object, ByVal e As EventArgs)

        If sender.GetType Is GetType(System.Windows.Forms.ToolStripButton) Then
            Dim btn As System.Windows.Forms.ToolStripButton = sender
            Dim vdraw As vdDocument = btn.Tag
            Select Case btn.Name.ToLowerInvariant
                Case "wireframe"
                    VDPorts.ActiveDocument.RenderMode = vdRender.Mode.Wire2d
                    _RenderMode = ViewTypes3D.Wireframe
                    UpdateDrawing()
                Case "hide"
                    VDPorts.ActiveDocument.RenderMode = vdRender.Mode.Hide
                    _RenderMode = ViewTypes3D.Shaded
                    UpdateDrawing()
                Case "render"
                    VDPorts.ActiveDocument.RenderMode = vdRender.Mode.Render
                    _RenderMode = ViewTypes3D.Rendered
                    UpdateDrawing()
                Case Else
                    ToolsHandler.VDrawToolAction(btn.Name, vdraw, Nothing)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Keystrokes are accepted and ignored by this panel.
    ''' </summary>
    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

    ''' <summary>
    ''' True whenever the active action is not an ActionManager; the mouse handlers then do nothing,
    ''' since they need its render and ortho point.
    ''' </summary>
    Private ReadOnly Property ViewAction As Boolean
        Get
            If Not TypeOf Document.ActiveLayout.ActiveAction Is VectorDraw.Professional.Actions.ActionManager Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property



    ''' <summary>
    ''' Projects the clicked pixel onto a 3D point and, for each 3D face whose plane contains that
    ''' point, adds a line from the point along the face normal, then redraws once after the loop.
    ''' </summary>
    Private Sub vdMouseUp(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean)
        If ViewAction Then Exit Sub

        Dim a As VectorDraw.Actions.BaseAction = DirectCast(Document.ActiveLayout.ActiveAction, VectorDraw.Professional.Actions.ActionManager)
        Dim b = a.OrthoPoint
        Dim c = DirectCast(a.Render, VectorDraw.Render.vdRender).GetPixel3dProjection(e.Location, -1)
        If c IsNot Nothing Then


            For Each fig As vdFigure In Document.vdDoc.Model.Entities
                If TypeOf (fig) Is VectorDraw.Professional.vdFigures.vd3DFace Then
                    Dim pFace As VectorDraw.Professional.vdFigures.vd3DFace = CType(fig, VectorDraw.Professional.vdFigures.vd3DFace)
                    If isPointOnSurface(c, pFace) Then
                        Dim normal = CType(fig, VectorDraw.Professional.vdFigures.vd3DFace).VertexList.GetNormal()
                        Dim p = New VectorDraw.Geometry.gPoint()
                        ' The offset has length 1, so with c at (0,0,0) and normal (0,0,1), p
                        ' becomes (0,0,1).
                        p.SetOffsetFrom(c, normal, 1)
                        Dim nline = New Geometry.Line(New Geometry.Point(c, 1, -1), New Geometry.Point(p, 1, -1), "")
                        Document.AddFigure(nline.ToVdline(VDPorts.ActiveDocument, Color.Black, VdConstLineWeight.LW_0, Nothing, "", Nothing), "")
                    End If
                End If
            Next
            Document.Redraw(True)
        End If
    End Sub

    ''' <summary>
    ''' The 4x4 determinant of the homogeneous coordinates is six times the signed volume of the
    ''' tetrahedron formed by the first three vertices and the point, so it is zero when all four
    ''' are coplanar. Only the plane is tested, not whether the point lies inside the face. For
    ''' example, vertices (0,0,0), (1,0,0), (0,1,0) with point (2,3,0) give 0 and return True, while
    ''' point (0,0,1) gives a nonzero value and returns False. Faces with fewer than three vertices
    ''' return False.
    ''' </summary>
    Private Function isPointOnSurface(point As VectorDraw.Geometry.gPoint, face As vd3DFace) As Boolean
        Dim result As Boolean = False
        If face.VertexList.Count > 2 Then
            Dim p1 As gPoint = face.VertexList.Item(0)
            Dim p2 As gPoint = face.VertexList.Item(1)
            Dim p3 As gPoint = face.VertexList.Item(2)
            Dim p4 As gPoint = point
            Dim matrix As New VelmeMex.Geometry.StraightSkeleton.Matrix(New Double(,) {{p1.x, p2.x, p3.x, p4.x}, {p1.y, p2.y, p3.y, p4.y}, {p1.z, p2.z, p3.z, p4.z}, {1, 1, 1, 1}})
            Dim det As Double = matrix.det()
            ' Rounding to five decimals accepts any determinant whose magnitude is below 0.000005.
            result = System.Math.Round(det, 5) = 0
        End If
        Return result
    End Function

    ''' <summary>
    ''' Shows the ortho point as WCS and, when the pixel projects onto geometry, also the projected
    ''' point as SCS, with four decimals each; Update forces an immediate repaint of the label.
    ''' </summary>
    Private Sub vdMouseMove(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean)
        If ViewAction Then Exit Sub

        Dim a As VectorDraw.Actions.BaseAction = DirectCast(Document.ActiveLayout.ActiveAction, VectorDraw.Professional.Actions.ActionManager)
        Dim b = a.OrthoPoint
        Dim c = DirectCast(a.Render, VectorDraw.Render.vdRender).GetPixel3dProjection(e.Location, -1)
        labelCoord.Text = $"WCS: X:{b.x:0.0000} Y:{b.y:0.0000} Z:{b.z:0.0000} | "

        If c IsNot Nothing Then
            labelCoord.Text += $"| SCS: X:{c.x:0.0000} Y:{c.y:0.0000} Z:{c.z:0.0000}"
        End If

        labelCoord.Update()

    End Sub

    Private Sub ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef Cancel As Boolean)
    End Sub

End Class
End Namespace
