' Lets a user view and edit the pipe paths of a plate model on a VectorDraw canvas, with
' Infragistics grids that list path vertices, entry points, junctions and inner snaps. Assigning
' CurrentModel stores the model and picks its first path. It then refreshes the grids through
' Update and rebuilds the canvas through UpdateDrawing, which draws nothing until Me_Load has
' initialised the document. Toolbar clicks go through ToolBarAction to set _ActiveTool. ActionDraw
' previews the active tool's result at the snapped cursor from TestSnapPoint, and VDMouseDown and
' VDMouseUp commit it, either by editing a working copy of a selected path or by raising
' DataChanged with an undoable Command for preshaped path sets. Edit mode keeps three pieces of
' shared state in step: _GeneratingPolyline (the model's path), _ActionDrawPolyline (its working
' copy) and _PathsDictionary, which maps drawn figures back to model paths and is rebuilt on every
' redraw.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Projects
Imports VelmeMex.Serialization.Serialization
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VectorDraw.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Render
Imports System.Threading

Namespace Products.UI
Partial Public Class pnlUFHPlateSpecificForDeveloper
    Inherits System.Windows.Forms.UserControl
    Implements IModelSpecificPanel, IPanelWithVdraw, ILocalizable, IDataChanger


    ''' <summary>
    ''' Cancels whatever VectorDraw command action is running in the active document. Setting
    ''' Capture on and then off leaves the action control without mouse capture, whatever state it
    ''' had before. Any exception is swallowed, so callers can invoke this at any time, even before
    ''' a document exists.
    ''' </summary>
    Public Sub EndVDAction() Implements IPanelWithVdraw.EndVDAction
        Try
            If Not vd.ActiveDocument Is Nothing Then
                vd.ActiveDocument.CommandAction.Cancel()
                vd.ActiveDocument.ActionControl.Capture = True
                vd.ActiveDocument.ActionControl.Capture = False
            End If
        Catch ex As Exception
        End Try
    End Sub



#Region "IModelSpecificPanel"

    ''' <summary>
    ''' Read-only flag shared by the drawing and mouse handlers. While it is True, ActionDraw,
    ''' VDMouseDown and VDMouseUp return at once, UpdateDrawing skips the snap markers, and
    ''' SetFormEditModel hides the edit controls and disables the toolbar.
    ''' </summary>
    Private _locked As Boolean

    ''' <summary>
    ''' The locked argument is stored in _locked and also passed to LockControls for the panel's
    ''' child controls. Update then refreshes the grids from _currentModel, so a model must already
    ''' be assigned when this setter runs.
    ''' </summary>
    Public Property CurrentModelTable(Optional locked As Boolean = False) As ModelTable Implements IModelSpecificPanel.CurrentModelTable
        Get
            Return _currentTable
        End Get
        Set(value As ModelTable)
            _currentTable = value
            Me._locked = locked
            VelmeMex.Applications.WindowsForms.Controls.LockControls(Me, locked, True, Nothing)
            Update()
        End Set
    End Property

    ''' <summary>
    ''' Assigning a model always shows it read-only, because the setter sets _locked to True
    ''' whatever the argument. Editing starts only when the edit-mode button clears the flag and
    ''' calls SetFormEditModel.
    ''' </summary>
    Public Property CurrentModel(Optional locked As Boolean = False) As Model Implements IModelSpecificPanel.CurrentModel
        Get
            Return _currentModel
        End Get
        Set(value As Model)
            _currentModel = value
            ' A model without paths gets a fresh empty polyline, so Update and path navigation
            ' always have a non-null current path. That polyline is not added to Paths, so the
            ' label then reads "Path 0/0".
            _currentPath = If(_currentModel.Paths.Count > 0, _currentModel.Paths(0), New Geometry.Polyline)
            _locked = True
            Update()
            UpdateDrawing()
            If Not _locked Then
                UpdateTemporaryBoundSnapPoints()
            End If
            SetFormEditModel()
        End Set
    End Property

    ''' <summary>
    ''' Applies _locked to the UI: the edit panel and every toolbar item follow it. When unlocked,
    ''' it recomputes the edge snap points before redrawing, because UpdateDrawing draws the snap
    ''' markers from those lists.
    ''' </summary>
    Private Sub SetFormEditModel()
        PanelEditControls.Visible = Not _locked
        For Each t As System.Windows.Forms.ToolStripItem In vdToolstrip.Items
            t.Enabled = Not _locked
        Next
        If Not _locked Then
            UpdateTemporaryBoundSnapPoints()
            UpdateDrawing()
        End If
    End Sub

    Public ReadOnly Property HasNavigator As Boolean Implements IModelSpecificPanel.HasNavigator
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property Title As String Implements IModelSpecificPanel.Title
        Get
            Return _Strings("Title")
        End Get
    End Property

    Public ReadOnly Property Icon As String Implements IModelSpecificPanel.Icon
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Pushes the current model into the four grids and the labels. Grid captions carry item
    ''' counts, so a model with three junctions shows "Junctions (3)". Both property setters call
    ''' this method.
    ''' </summary>
    Public Sub Update() Implements IModelSpecificPanel.Update
        GridEntryPoints.Text = String.Format("EntryPoints ({0})", _currentModel.EntryPoints.Count)
        GridJunctions.Text = String.Format("Junctions ({0})", _currentModel.Junctions.Count)
        GridInnerSnaps.Text = String.Format("InnerSnaps ({0})", _currentModel.InnerSnaps.Count)
        _xGridPaths.Datasource = If(_currentPath Is Nothing, Nothing, _currentPath.Vertexes)
        _xGridEntryPoints.Datasource = _currentModel.EntryPoints
        _xGridJunctions.Datasource = _currentModel.Junctions
        _xGridInnerSnaps.Datasource = _currentModel.InnerSnaps
        ' IndexOf is zero-based and returns -1 for a path that is not in the model. The +1
        ' therefore turns the second path into "Path 2/n" and a detached current path into "Path
        ' 0/n".
        Dim pathIndex As Integer = _currentModel.Paths.IndexOf(_currentPath) + 1
        LabelPathIndex.Text = String.Format("Path {0}/{1}", pathIndex, _currentModel.Paths.Count)
        LabelModelIndex.Text = _currentModel.Name
        GridPaths.Text = LabelPathIndex.Text
    End Sub

    Public Sub UpdateUnits(Units As Units) Implements IModelSpecificPanel.UpdateUnits

    End Sub

    Public Sub Localize(Language As String) Implements ILocalizable.Localize

    End Sub

    Public ReadOnly Property ResxFiles() As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

    ''' <summary>
    ''' Looks up localized text by resource key, with optional merge parameters. Before the
    ''' constructor creates _xControls, it returns an empty string instead of failing.
    ''' </summary>
    Private ReadOnly Property _Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If _xControls IsNot Nothing Then
                Return _xControls.GetMergedString(p1, param)
            Else
                Return ""
            End If
        End Get
    End Property

#End Region

#Region "Vd init"

    ''' <summary>
    ''' Set only at the end of Me_Load. UpdateDrawing exits while this is False, so model
    ''' assignments made before the control loads draw nothing, and Me_Load draws them instead.
    ''' </summary>
    Private lVdInitialized As Boolean = False
    ''' <summary>
    ''' Wrapper around the vd control, created in Me_Load. GripRadius, grip figures, figure
    ''' conversion and background loading all go through it, so none of them can run before the
    ''' load.
    ''' </summary>
    Private _doc As Document

    Private toolVD As ToolStrip

#End Region

#Region "Fields"

    Private _units As Units
    Private _currentTable As UFHPlateTable
    Private _currentModel As UFHPlateModel
    Private _currentPath As Geometry.Polyline

    Private _ActiveTool As ToolEnum
    Private _ActiveFigure As vdFigure
    ''' <summary>
    ''' Maps each path figure currently on the canvas to the model polyline it was drawn from.
    ''' UpdateDrawing clears and refills it, so figure references do not survive a redraw. Code that
    ''' redraws keeps the polyline and looks up the new figure afterwards.
    ''' </summary>
    Private _PathsDictionary As Dictionary(Of vdFigure, Geometry.Polyline) = New Dictionary(Of vdFigure, Geometry.Polyline)
    ''' <summary>
    ''' Snap candidates on the left and right plate edges, filled by UpdateTemporaryBoundSnapPoints.
    ''' The line and semicircle tools use them, and so does vertex editing.
    ''' </summary>
    Private _SideEntrySnapPoints As List(Of VelmeMex.Geometry.Point) = New List(Of Geometry.Point)
    ''' <summary>
    ''' Snap candidates on the bottom and top edges, one pair per vertical pipe position.
    ''' </summary>
    Private _TopBottomEntrySnapPoints As List(Of VelmeMex.Geometry.Point) = New List(Of Geometry.Point)
    Private _MouseDownPoint As VelmeMex.Geometry.Point
    ''' <summary>
    ''' The model's own polyline that is in edit. It stays in Paths until a move or bulge edit
    ''' replaces it with the working copy.
    ''' </summary>
    Private _GeneratingPolyline As Geometry.Polyline
    ''' <summary>
    ''' Working copy that the edit tools change and preview. For CreateLine it is the new path,
    ''' built one vertex at a time.
    ''' </summary>
    Private _ActionDrawPolyline As Geometry.Polyline
    ''' <summary>
    ''' Vertex of _ActionDrawPolyline that ActionDraw moves or re-bulges live while the mouse button
    ''' is down.
    ''' </summary>
    Private _VertexInEdit As VelmeMex.Geometry.Vertex
    ''' <summary>
    ''' Segment whose midpoint grip was grabbed for ChangeBulge. ActionDraw measures the cursor
    ''' against its chord, and TestSnapPoint offers bulge snaps on it.
    ''' </summary>
    Private _BulgeLineSegment As Geometry.Polyline.PolySegment
    ''' <summary>
    ''' Set for the whole of VDMouseUp so that VDMouseDown ignores clicks that arrive while the
    ''' scene is being rebuilt.
    ''' </summary>
    Private _ProcessingMouseUp As Boolean

    ''' <summary>
    ''' Background drawing or image figures. They are kept here because UpdateDrawing wipes the
    ''' model entities and re-adds these on every redraw.
    ''' </summary>
    Private _BackgroundFigs As List(Of vdFigure) = New List(Of vdFigure)
    Private _arrowCursor As Cursor

#End Region

    ''' <summary>
    ''' Builds the toolbar first, then binds each grid to its column list. The layout callbacks set
    ''' captions, widths and colours when each grid is initialised.
    ''' </summary>
    Public Sub New(Units As Units, Language As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Fonts.SetFont(Me)

        _xControls = New XControlList(Me, "pnlUFHPlateGeometry")
        _xControls.Localize(VelmeMex.Applications.Application.Current.Language)

        FillToolbar()

        _xGridPaths = New XGrid(GridPaths, GridMode.adding, VelmeMex.Applications.Application.Current.Language, _xControls.ResourceManager, New String() {"X", "Y", "Bulge"}, 1)
        _xGridPaths.SetInitiateGridMethod(AddressOf InitiateGridPaths)

        _xGridEntryPoints = New XGrid(GridEntryPoints, GridMode.adding, VelmeMex.Applications.Application.Current.Language, _xControls.ResourceManager, New String() {"X", "Y"}, 1)
        _xGridEntryPoints.SetInitiateGridMethod(AddressOf InitiateGridEntryPoints)

        _xGridJunctions = New XGrid(GridJunctions, GridMode.adding, VelmeMex.Applications.Application.Current.Language, _xControls.ResourceManager, New String() {"X", "Y"}, 1)
        _xGridJunctions.SetInitiateGridMethod(AddressOf InitiateGridJunctions)

        _xGridInnerSnaps = New XGrid(GridInnerSnaps, GridMode.adding, VelmeMex.Applications.Application.Current.Language, _xControls.ResourceManager, New String() {"X", "Y"}, 1)
        _xGridInnerSnaps.SetInitiateGridMethod(AddressOf InitiateGridInnerSnaps)

        _units = Units
        VdInit.SetGlobalProperties(vd)
    End Sub

    ''' <summary>
    ''' Grip size in screen pixels; GripRadius converts it to drawing units at the current zoom.
    ''' </summary>
    Private Const GripSize As Integer = 5
    ''' <summary>
    ''' Hit and snap tolerance, in drawing units, for every pick and snap test. Me_Load also uses it
    ''' as the dimension arrow size and text height.
    ''' </summary>
    Private Const SnapDistance As Double = 0.02
    ''' <summary>
    ''' Radius of the entry point and junction markers.
    ''' </summary>
    Private Const CircleRadius As Double = 0.005

    ''' <summary>
    ''' The tools from ClusterOfVerticalLines to UpperSemiCircle place preshaped path sets; the rest
    ''' create, select or edit single paths. Where an enum name equals a toolbar button name,
    ''' UpdateToolBar shows that button as checked while the tool is active.
    ''' </summary>
    Private Enum ToolEnum
        SelectElement

        ClusterOfVerticalLines
        ClusterOfHorizontalLines
        ClusterOfVerticalAndHorizontalLines
        GridCircles
        OneHorizontalLine
        LowerSemiCircle
        UpperSemiCircle

        CreateLine
        EditLine
        AddVertex
        DeleteVertex
        CloneFigure
        MoveVertex
        ChangeBulge
        PickFigure
        AddBackground
    End Enum

    ''' <summary>
    ''' Tool states that show extra toolbar items. FillToolbar fills it and SetActiveTool reads it.
    ''' </summary>
    Private _ToolSetsDictionary As Dictionary(Of ToolEnum, List(Of ToolStripItem)) = New Dictionary(Of ToolEnum, List(Of ToolStripItem))

#Region "Private properties"

    ''' <summary>
    ''' True only for the exact spacing and diameter pair 0.1 and 0.016. When it holds, the upper
    ''' semicircle tool uses the special looped builder instead of the plain one.
    ''' </summary>
    Private ReadOnly Property isKILMAwithPipeSpacing100mm As Boolean
        Get
            Return _currentModel.UFHPlateTable.PipeSpacing = 0.1# AndAlso
                _currentModel.UFHPlateTable.PipeDiameter = 0.016
        End Get
    End Property

    ''' <summary>
    ''' Snap switches, toggled by their toolbar buttons. TestSnapPoint returns the raw point when
    ''' all three are off.
    ''' </summary>
    Private JunctionSnap As Boolean = True
    Private BoundarySnap As Boolean = True
    Private BulgeSnap As Boolean = False

#End Region

#Region "Toolbar"

    ''' <summary>
    ''' Maps a toolbar button name, compared case-insensitively, to a tool change or an immediate
    ''' action. It then refreshes the button states and returns the resulting tool.
    ''' </summary>
    Private Function ToolBarAction(Command As String, Document As vdDocument, Optional value As Object = Nothing) As Object

        Select Case Command.ToLowerInvariant
            Case "selectelement"    'meaning: no tool active
                SetActiveTool(ToolEnum.SelectElement)
            Case "createline"       'start new shape
                SetActiveTool(ToolEnum.CreateLine)
                ' CreateLine starts from an empty working path. VDMouseUp appends one snapped
                ' vertex per left click, and a right click commits the path if it has at least two
                ' vertices.
                _ActionDrawPolyline = New Geometry.Polyline
            Case "editline"
                SetActiveTool(ToolEnum.EditLine)
                'certain toolbar items are only active in Edit mode
            Case "pickfigure"
                SetActiveTool(ToolEnum.PickFigure)
            Case "addvertex"
                SetActiveTool(ToolEnum.AddVertex)
            Case "deletevertex"
                SetActiveTool(ToolEnum.DeleteVertex)
            Case "deleteline"
                ' Removes the path in edit straight from Paths, without building a Command, then
                ' leaves edit mode and redraws.
                If _GeneratingPolyline IsNot Nothing Then
                    _currentModel.Paths.Remove(_GeneratingPolyline)
                    ResetTools()
                    UpdateDrawing()
                End If
            Case "clonefigure"
                SetActiveTool(ToolEnum.CloneFigure)
            Case "zoomextends"
                ' Zooms to the drawing extents, then applies the same 1.05 scale that
                ' UpdateDrawing applies after every rebuild.
                VectorDraw.Professional.ActionUtilities.vdCommandAction.ZoomE_Ex(Document)
                vd.ActiveDocument.ZoomScale(1.05)

            ' Both names select the vertical cluster tool.
            Case "verticallines", "horizontallines"
                SetActiveTool(ToolEnum.ClusterOfVerticalLines)
            Case "gridlines"
                SetActiveTool(ToolEnum.ClusterOfVerticalAndHorizontalLines)
            Case "gridcircles"
                SetActiveTool(ToolEnum.GridCircles)
            Case "horizontalline"
                SetActiveTool(ToolEnum.OneHorizontalLine)
            Case "lowerhalfcircle"
                SetActiveTool(ToolEnum.LowerSemiCircle)
            Case "upperhalfcircle"
                SetActiveTool(ToolEnum.UpperSemiCircle)
            Case "addbackground"
                ' The chosen file path is stored on the model first, so loading the figures and
                ' rebuilding the scene both read it from there.
                AddBackground()
                LoadBackgroundFigures()
                UpdateDrawing()
            Case "mirrorhorizontal"
                ' With Yes, unchanged copies of every path are taken before the flip, so the
                ' result holds both the original and the mirrored shapes. With No, the list stays
                ' empty and the AddRange below adds nothing.
                Dim mirroredPolylines As List(Of Geometry.Polyline) = New List(Of Geometry.Polyline)
                If MsgBox("Do you want to apply mirror on cloned figures", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    For Each l As Geometry.Polyline In _currentModel.Paths
                        mirroredPolylines.Add(New Geometry.Polyline(l))
                    Next
                End If
                ' Mirrors about the X axis in place. Flipping Y reverses the turning direction of
                ' every arc, so the bulge sign flips too: a vertex (0.2, 0.1) with bulge 0.4142
                ' becomes (0.2, -0.1) with bulge -0.4142.
                For Each pl As Geometry.Polyline In _currentModel.Paths
                    For Each v As VelmeMex.Geometry.Vertex In pl.VertexesEditable
                        v.Y = v.Y * -1
                        v.Bulge = v.Bulge * -1
                    Next
                Next
                _currentModel.Paths.AddRange(mirroredPolylines)
                UpdateDrawing()

            Case "mirrorvertical"
                Dim mirroredPolylines As List(Of Geometry.Polyline) = New List(Of Geometry.Polyline)
                If MsgBox("Do you want to apply mirror on cloned figures", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    For Each l As Geometry.Polyline In _currentModel.Paths
                        mirroredPolylines.Add(New Geometry.Polyline(l))
                    Next
                End If
                ' Same as the horizontal mirror but about the Y axis: X and the bulge change sign.
                For Each pl As Geometry.Polyline In _currentModel.Paths
                    For Each v As VelmeMex.Geometry.Vertex In pl.VertexesEditable
                        v.X = v.X * -1
                        v.Bulge = v.Bulge * -1
                    Next
                Next
                _currentModel.Paths.AddRange(mirroredPolylines)
                UpdateDrawing()

            Case "junctionsnap"
                JunctionSnap = Not JunctionSnap
            Case "boundarysnap"
                BoundarySnap = Not BoundarySnap
            Case "bulgesnap"
                BulgeSnap = Not BulgeSnap

            Case Else

                ' Unrecognised names fall back to plain selection.
                SetActiveTool(ToolEnum.SelectElement)
        End Select
        UpdateToolBar()
        Return _ActiveTool
    End Function

    ''' <summary>
    ''' A button is checked when its name matches the active tool's enum name, ignoring case. The
    ''' three snap buttons show their own toggle state instead.
    ''' </summary>
    Private Sub UpdateToolBar()
        For Each oItem As ToolStripItem In vdToolstrip.Items
            Dim button As System.Windows.Forms.ToolStripButton = TryCast(oItem, System.Windows.Forms.ToolStripButton)
            If button IsNot Nothing Then
                button.Checked = button.Name.ToLowerInvariant = _ActiveTool.ToString.ToLowerInvariant
                If button.Name.ToLowerInvariant = "junctionsnap" Then button.Checked = JunctionSnap
                If button.Name.ToLowerInvariant = "boundarysnap" Then button.Checked = BoundarySnap
                If button.Name.ToLowerInvariant = "bulgesnap" Then button.Checked = BulgeSnap
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the active tool's extra buttons and hides the others. The three sets share the same
    ''' four buttons, so the loop stops at the first set that matches the tool; without the Exit
    ''' For, a later set would hide those buttons again. A tool with no set, such as SelectElement,
    ''' hides all of them.
    ''' </summary>
    Private Sub SetActiveTool(newTool As ToolEnum)
        _ActiveTool = newTool
        UpdateToolBar()

        For Each kvp As KeyValuePair(Of ToolEnum, List(Of ToolStripItem)) In _ToolSetsDictionary
            For Each t As ToolStripItem In kvp.Value
                t.Visible = _ActiveTool = kvp.Key
            Next
            If _ActiveTool = kvp.Key Then
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns to selection with no path in edit, no working copy and no grabbed vertex or segment.
    ''' Callers usually follow it with UpdateDrawing so the canvas matches the cleared state.
    ''' </summary>
    Private Sub ResetTools()
        SetActiveTool(ToolEnum.SelectElement)
        _GeneratingPolyline = Nothing
        _ActionDrawPolyline = Nothing
        _VertexInEdit = Nothing
        _BulgeLineSegment = Nothing
    End Sub

#End Region

#Region "Geometry input functions"

    ''' <summary>
    ''' Returns the point a tool should use for the cursor position pt. Boundary snap is applied
    ''' first: it projects the point onto the plate outline when it is within SnapDistance. The
    ''' tool-specific rules below may then replace that result, but they run only when the original
    ''' point lies inside or on the outline.
    ''' </summary>
    Private Function TestSnapPoint(pt As VelmeMex.Geometry.Point) As VelmeMex.Geometry.Point
        Dim newPoint As VelmeMex.Geometry.Point = pt
        If Not BulgeSnap AndAlso Not BoundarySnap AndAlso Not JunctionSnap Then Return newPoint

        Dim border As Geometry.Polyline = _currentModel.GetRectangle.ToPolyline
        If BoundarySnap Then
            If pt.DistanceFromPolyline(border, False) < SnapDistance Then
                Dim prj As VelmeMex.Geometry.Point = pt.GetProjection(border, False)
                If prj IsNot Nothing Then
                    newPoint = prj
                End If
            End If
        End If

        ' Points outside the plate keep only the boundary projection, or stay raw if no projection
        ' applied.
        If Not border.Includes(pt) AndAlso Not border.IsPointOnPolyline(pt, 0.0001) Then
            Return newPoint
        End If

        Select Case _ActiveTool

            Case ToolEnum.ClusterOfVerticalLines, ToolEnum.ClusterOfHorizontalLines, ToolEnum.ClusterOfVerticalAndHorizontalLines, ToolEnum.GridCircles
                ' Cluster and grid tools snap their reference point to the model centre when it is
                ' within SnapDistance.
                If JunctionSnap AndAlso pt.Distance2D(_currentModel.Center) < SnapDistance Then
                    newPoint = New VelmeMex.Geometry.Point(_currentModel.Center)
                End If
            Case ToolEnum.OneHorizontalLine, ToolEnum.LowerSemiCircle, ToolEnum.UpperSemiCircle
                If JunctionSnap Then
                    ' Shifts the cursor left by half the plate width, to where the shape's left
                    ' end would be. It snaps that end to the nearest side entry point, with no
                    ' distance limit, and shifts back. Example: width 0.8 and cursor (0.1, 0.04)
                    ' give a left end of (-0.3, 0.04); if the nearest side point is (-0.4, 0.05),
                    ' the result is (0, 0.05).
                    Dim semi_center As VelmeMex.Geometry.Point = pt.Polar(0, -_currentModel.Width / 2)
                    newPoint = New Geometry.Point(semi_center.GetClosest(_SideEntrySnapPoints).Polar(0, _currentModel.Width / 2))
                End If
            Case ToolEnum.CreateLine, ToolEnum.DeleteVertex, ToolEnum.MoveVertex, ToolEnum.ChangeBulge

                Dim possibleSnapPoints As List(Of VelmeMex.Geometry.Point) = New List(Of Geometry.Point)
                possibleSnapPoints.AddRange(_SideEntrySnapPoints)
                possibleSnapPoints.AddRange(_TopBottomEntrySnapPoints)
                possibleSnapPoints.AddRange(_currentModel.EntryPoints)
                possibleSnapPoints.AddRange(_currentModel.Junctions)

                ' Finds the nearest of all edge snap points, entry points and junctions. It wins
                ' when JunctionSnap is on and it lies within SnapDistance; otherwise bulge
                ' snapping may apply to a grabbed segment.
                Dim newSnap As VelmeMex.Geometry.Point = pt.GetClosest(possibleSnapPoints)
                If JunctionSnap AndAlso newSnap.Distance2D(pt) < SnapDistance Then
                    newPoint = New Geometry.Point(newSnap)
                ElseIf _BulgeLineSegment IsNot Nothing Then
                    If BulgeSnap Then
                        ' Tries the bulges 0, ±0.4142 and ±1 on a copy of the grabbed segment, and
                        ' snaps to that arc's midpoint when the cursor is near it; a later match
                        ' overrides an earlier one. ActionDraw turns the cursor's distance from
                        ' the chord into the bulge, so snapping to such a midpoint yields that
                        ' bulge.
                        Dim seg As Geometry.Polyline.PolySegment = New Geometry.Polyline.PolySegment(_BulgeLineSegment)
                        seg.StartVertex.Bulge = 0
                        If seg.MidPoint.Distance2D(pt) < SnapDistance Then newPoint = New Geometry.Point(seg.MidPoint)
                        seg.StartVertex.Bulge = 0.4142
                        If seg.MidPoint.Distance2D(pt) < SnapDistance Then newPoint = New Geometry.Point(seg.MidPoint)
                        seg.StartVertex.Bulge = -0.4142
                        If seg.MidPoint.Distance2D(pt) < SnapDistance Then newPoint = New Geometry.Point(seg.MidPoint)
                        seg.StartVertex.Bulge = 1
                        If seg.MidPoint.Distance2D(pt) < SnapDistance Then newPoint = New Geometry.Point(seg.MidPoint)
                        seg.StartVertex.Bulge = -1
                        If seg.MidPoint.Distance2D(pt) < SnapDistance Then newPoint = New Geometry.Point(seg.MidPoint)
                    End If
                End If
            Case ToolEnum.AddVertex
                If JunctionSnap Then
                    If _ActionDrawPolyline IsNot Nothing Then
                        ' Projects the point onto any segment of the working path within
                        ' SnapDistance; when several segments are near, the last one wins.
                        ' VDMouseDown then finds the segment holding the projected point and
                        ' inserts the vertex there.
                        For Each l As Line In _ActionDrawPolyline.LineSegments
                            If pt.DistanceFromLine(l, True) < SnapDistance Then
                                newPoint = pt.GetProjection(l, False)
                            End If
                        Next
                    End If
                End If
        End Select

        Return newPoint
    End Function

    Private Function TestGripPointSnap(pt As VelmeMex.Geometry.Point) As aPoint
        'when selection icon is active and mouse is moving over un-grabbed "grip points" -> mouse pointer changes to "hand" icon

        Return Nothing
    End Function

    ''' <summary>
    ''' Hit test that returns the path figure whose closest point is nearest to pt, provided that
    ''' distance is under SnapDistance. The 999999 only serves as the starting "nothing found yet"
    ''' distance. Returns Nothing when no path is close enough.
    ''' </summary>
    Private Function ElementUnderPoint(pt As Geometry.Point) As vdFigure
        Dim dist As Double = 999999
        Dim element As vdFigure = Nothing

        For Each kvp As KeyValuePair(Of vdFigure, Geometry.Polyline) In _PathsDictionary
            Dim testPoint As VectorDraw.Geometry.gPoint = kvp.Key.getClosestPointTo(pt.TogPoint)
            If testPoint Is Nothing Then Continue For
            Dim d2D As Double = testPoint.Distance2D(pt.TogPoint)

            If d2D < SnapDistance AndAlso d2D < dist Then
                dist = d2D
                element = kvp.Key
            End If
        Next

        Return element
    End Function

    ''' <summary>
    ''' Rebuilds both edge snap lists from the model's rectangle, pipe spacing and pipe counts. It
    ''' must run again whenever those change, because UpdateDrawing and TestSnapPoint read the lists
    ''' as they stand.
    ''' </summary>
    Private Sub UpdateTemporaryBoundSnapPoints()
        _SideEntrySnapPoints.Clear()
        _TopBottomEntrySnapPoints.Clear()
        Dim cornerLL As VelmeMex.Geometry.Point = _currentModel.GetRectangle.LowerLeftPoint
        Dim sp As Double = _currentModel.UFHPlateTable.PipeSpacing

        Dim depth As Double = _currentModel.Depth
        Dim width As Double = _currentModel.Width

        Dim topBtn As VelmeMex.Geometry.Point = cornerLL.PolarRight(sp / 2)
        Dim topBtn2 As VelmeMex.Geometry.Point = topBtn.PolarUp(depth)

        ' Adds one bottom/top pair per vertical pipe at x = left edge + sp/2 + k·sp. Example: sp
        ' 0.1 and three pipes give offsets 0.05, 0.15 and 0.25, six points in all.
        For i As Integer = 1 To _currentModel.MaxVerticalPipes
            _TopBottomEntrySnapPoints.Add(topBtn)
            _TopBottomEntrySnapPoints.Add(topBtn2)
            topBtn = topBtn.PolarRight(sp)
            topBtn2 = topBtn2.PolarRight(sp)
        Next

        ' One manufacturer, matched by exact name, uses a denser side pattern; every other
        ' manufacturer gets one level per horizontal pipe.
        If _currentModel.UFHPlateTable.Manufacturer.Name = "RBM" Then
            Dim sideBtn As VelmeMex.Geometry.Point = cornerLL.PolarUp(depth)
            Dim sideBtn2 As VelmeMex.Geometry.Point = sideBtn.PolarDown(sp / 4)     'snapping starts a quarter spacing below the top edge, then every half spacing downwards
            Dim sideBtn22 As VelmeMex.Geometry.Point = sideBtn2.PolarRight(width)
            _SideEntrySnapPoints.Add(sideBtn2)
            _SideEntrySnapPoints.Add(sideBtn22)
            sideBtn2 = sideBtn2.PolarDown(sp / 4)
            sideBtn22 = sideBtn22.PolarDown(sp / 4)

            ' The pair added before the loop plus these 20 gives 21 levels per edge. With sp 0.1
            ' they lie 0.025, 0.05, 0.10, 0.15 and so on down to 1.0 below the top edge, 42 points
            ' in all, whatever the plate depth.
            For i As Integer = 1 To 20
                _SideEntrySnapPoints.Add(sideBtn2)
                _SideEntrySnapPoints.Add(sideBtn22)
                sideBtn2 = sideBtn2.PolarDown(sp / 2)
                sideBtn22 = sideBtn22.PolarDown(sp / 2)
            Next
        Else

            Dim sideBtn As VelmeMex.Geometry.Point = cornerLL.PolarUp(sp / 2)       'middle for rest of manufacturers
            Dim sideBtn2 As VelmeMex.Geometry.Point = sideBtn.PolarRight(width)

            ' Places levels at sp/2 + k·sp above the bottom edge, the same rows the horizontal
            ' line and circle tools use.
            For i As Integer = 1 To _currentModel.MaxHorizontalPipes
                _SideEntrySnapPoints.Add(sideBtn)
                _SideEntrySnapPoints.Add(sideBtn2)
                sideBtn = sideBtn.PolarUp(sp)
                sideBtn2 = sideBtn2.PolarUp(sp)
            Next


        End If

    End Sub

    ''' <summary>
    ''' Overload used after a redraw, when the old figure is gone. It finds the new figure for the
    ''' polyline and enters edit mode on it, or drops all tool state if the polyline is no longer
    ''' drawn.
    ''' </summary>
    Private Sub EnterPolylineEditMode(line As Geometry.Polyline)
        Dim fig As vdFigure = GetVdFigureFromPolyLine(line)
        If fig Is Nothing Then
            ResetTools()
        Else
            EnterPolylineEditMode(fig)
        End If
    End Sub

    ''' <summary>
    ''' Puts one path into edit mode. The tool becomes EditLine, the model polyline is looked up
    ''' through the figure, and a working copy is made for all edits to act on. The figure is
    ''' replaced by a light green one, and grips are added: a square for each vertex and an arc pair
    ''' with a dot at each segment midpoint.
    ''' </summary>
    Private Sub EnterPolylineEditMode(line As vdFigure)
        SetActiveTool(ToolEnum.EditLine)
        _ActiveFigure = line
        _GeneratingPolyline = _PathsDictionary(line)

        _ActionDrawPolyline = New Geometry.Polyline(_GeneratingPolyline)

        Dim fig As vdPolyline = _GeneratingPolyline.ToVdPolyline(_doc.vdDoc, Color.LightGreen)
        ' Swaps the blue figure for the highlighted one and moves the dictionary entry with it, so
        ' ElementUnderPoint and GetVdFigureFromPolyLine only see figures that are drawn.
        _PathsDictionary.Remove(line)
        vd.ActiveDocument.Model.Entities.RemoveItem(line)
        vd.ActiveDocument.Model.Entities.Add(fig)
        _PathsDictionary.Add(fig, _GeneratingPolyline)

        For Each v As VectorDraw.Geometry.Vertex In fig.VertexList
            Dim ap As New aPoint(New Geometry.Point(v, 1))
            ap.Type = aPoint.PointType.PolylinePoint
            AddGripFigure(ap)
        Next

        For Each ps As Geometry.Polyline.PolySegment In _GeneratingPolyline.PolySegments
            Dim ap As New aPoint(ps.MidPoint)
            ap.Type = aPoint.PointType.PolylineEdgePoint
            ' A copy of the segment travels with the grip so that AddGripFigure can orient the
            ' arcs along it.
            ap.ExtraProperties = New Geometry.Polyline.PolySegment(New VelmeMex.Geometry.Vertex(ps.StartVertex), New VelmeMex.Geometry.Vertex(ps.EndVertex))
            AddGripFigure(ap)
        Next

        vd.ActiveDocument.Redraw(True)
    End Sub

    ''' <summary>
    ''' Reverse lookup by reference identity (Is), not by equal geometry. Returns Nothing when the
    ''' polyline has no figure in the current drawing.
    ''' </summary>
    Private Function GetVdFigureFromPolyLine(PolyLine As Geometry.Polyline) As vdFigure
        For Each kvp As KeyValuePair(Of vdFigure, Geometry.Polyline) In _PathsDictionary
            If kvp.Value Is PolyLine Then Return kvp.Key
        Next
        Return Nothing
    End Function

    Private ReadOnly Property ActiveSnapPolylineVertex As VelmeMex.Geometry.Point
        Get
            If _ActiveFigure Is Nothing OrElse _MouseDownPoint Is Nothing Then Return Nothing
            Dim vertexIndex As Integer = 0

            Return Nothing
        End Get
    End Property

#End Region

#Region "Background"

    ''' <summary>
    ''' Asks for a floor plan file, either a drawing or an image, and stores the chosen path on the
    ''' model. Cancelling leaves PatternFilepath unchanged.
    ''' </summary>
    Private Sub AddBackground()
        Dim openBackgroundFile As OpenFileDialog = New OpenFileDialog
        openBackgroundFile.Filter = _Strings("FloorPlanFiles") & "|*.dwg;*.dxf;*.png;*.bmp;*.jpg;*.tif|" &
                                    _Strings("Drawings") & "|*.dwg;*.dxf|" &
                                    _Strings("Images") & "|*.png;*.bmp;*.jpg;*.tif"

        If openBackgroundFile.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            _currentModel.PatternFilepath = openBackgroundFile.FileName
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Builds the paths the active placement tool would create at pt. ActionDraw draws them as a
    ''' grey preview, and VDMouseUp commits the same result. Other tools get an empty list, so
    ''' nothing is previewed or committed.
    ''' </summary>
    Private Function GetPreshapedPaths(pt As VelmeMex.Geometry.Point) As List(Of Geometry.Polyline)
        Select Case _ActiveTool
            Case ToolEnum.ClusterOfVerticalLines
                Return GetClusterOfVerticalPathLines(pt)
            Case ToolEnum.ClusterOfHorizontalLines
                Return GetClusterOfHorizontalLines(pt)
            Case ToolEnum.ClusterOfVerticalAndHorizontalLines
                Return GetClusterOfVerticalAndHorizontalLines(pt)
            Case ToolEnum.GridCircles
                Return GetClusterOfSemiCirclesPaths(pt)
            Case ToolEnum.OneHorizontalLine
                Return GetHorizontalLine(pt)
            Case ToolEnum.LowerSemiCircle
                Return GetLowerSemiCirclePolyline(pt)
            Case ToolEnum.UpperSemiCircle
                ' The special spacing and diameter pair swaps the plain upper semicircle for the
                ' looped variant.
                If isKILMAwithPipeSpacing100mm Then
                    Return GetUpperSemiCircleKILMA_FUTURAPaths(pt)
                Else
                    Return GetUpperSemiCirclePolyline(pt)
                End If
            Case Else
                Return New List(Of Geometry.Polyline)
        End Select
    End Function

    ''' <summary>
    ''' Creates one straight line per vertical pipe, from the bottom to the top edge of the
    ''' rectangle the model gives for pt. The lines sit at x offsets sp/2 + k·sp from its left side,
    ''' the same positions as the bottom/top snap points.
    ''' </summary>
    Private Function GetClusterOfVerticalPathLines(pt As VelmeMex.Geometry.Point) As List(Of Geometry.Polyline)
        Dim newShapes As List(Of Geometry.Polyline) = New List(Of Geometry.Polyline)

        Dim rect As Geometry.Rectangle = _currentModel.GetRectangle(pt)
        Dim cornerLL As VelmeMex.Geometry.Point = rect.LowerLeftPoint
        Dim sp As Double = _currentModel.UFHPlateTable.PipeSpacing

        Dim topBtn As VelmeMex.Geometry.Point = cornerLL.PolarRight(sp / 2)
        Dim topBtn2 As VelmeMex.Geometry.Point = topBtn.PolarUp(_currentModel.Depth)

        For i As Integer = 1 To _currentModel.MaxVerticalPipes
            newShapes.Add(New Geometry.Polyline({topBtn, topBtn2}))

            topBtn = topBtn.PolarRight(sp)
            topBtn2 = topBtn2.PolarRight(sp)
        Next

        Return newShapes
    End Function

#Region "ClasterOfHorizonalLInes"

    ''' <summary>
    ''' Horizontal counterpart: one full-width line per horizontal pipe, at y offsets sp/2 + k·sp
    ''' above the rectangle's bottom edge.
    ''' </summary>
    Private Function GetClusterOfHorizontalLines(pt As VelmeMex.Geometry.Point) As List(Of Geometry.Polyline)
        Dim newShapes As List(Of Geometry.Polyline) = New List(Of Geometry.Polyline)

        Dim rect As Geometry.Rectangle = _currentModel.GetRectangle(pt)
        Dim cornerLL As VelmeMex.Geometry.Point = rect.LowerLeftPoint
        Dim sp As Double = _currentModel.UFHPlateTable.PipeSpacing

        Dim side As VelmeMex.Geometry.Point = cornerLL.PolarUp(sp / 2)       'middle 
        Dim side2 As VelmeMex.Geometry.Point = side.PolarRight(_currentModel.Width)

        For i As Integer = 1 To _currentModel.MaxHorizontalPipes
            newShapes.Add(New Geometry.Polyline({side, side2}))

            side = side.PolarUp(sp)
            side2 = side2.PolarUp(sp)
        Next

        Return newShapes
    End Function
#End Region

    ''' <summary>
    ''' Combines the vertical and horizontal clusters, so the grid tool commits both sets in one
    ''' Command.
    ''' </summary>
    Private Function GetClusterOfVerticalAndHorizontalLines(pt As VelmeMex.Geometry.Point) As List(Of Geometry.Polyline)
        Dim newShapes As List(Of Geometry.Polyline) = New List(Of Geometry.Polyline)
        newShapes.AddRange(GetClusterOfVerticalPathLines(pt))
        newShapes.AddRange(GetClusterOfHorizontalLines(pt))
        Return newShapes
    End Function

#Region "ClusterOfSemiCircles"

    ''' <summary>
    ''' Builds rows of half-circle chains on the picked x. Example: depth 0.6, sp 0.1 and a picked y
    ''' of 0 put the rows at y = -0.25, -0.15, -0.05 and so on, with two chains per row.
    ''' </summary>
    Private Function GetClusterOfSemiCirclesPaths(center As VelmeMex.Geometry.Point) As List(Of Geometry.Polyline)
        Dim newShapes As List(Of Geometry.Polyline) = New List(Of Geometry.Polyline)

        Dim sp As Double = _currentModel.UFHPlateTable.PipeSpacing

        Dim semiCentreX As Double = center.X
        ' Rows start half a spacing above center.Y - Depth/2 and step by one spacing. Each row
        ' adds a lower and an upper half-circle chain around the same centre.
        Dim semiCentreY As Double = center.Y - _currentModel.Depth / 2 + sp / 2

        For i As Integer = 1 To _currentModel.MaxHorizontalPipes
            Dim currentCenter As Geometry.Point = New Geometry.Point(semiCentreX, semiCentreY)
            newShapes.AddRange(GetLowerSemiCirclePolyline(currentCenter))
            newShapes.AddRange(GetUpperSemiCirclePolyline(currentCenter))
            semiCentreY += sp
        Next

        Return newShapes
    End Function

#End Region

    ''' <summary>
    ''' Creates a single straight line as wide as the plate, centred on the picked point.
    ''' </summary>
    Private Function GetHorizontalLine(center As VelmeMex.Geometry.Point) As List(Of Geometry.Polyline)
        Dim newShapes As List(Of Geometry.Polyline) = New List(Of Geometry.Polyline)

        Dim sp As Double = _currentModel.UFHPlateTable.PipeSpacing

        Dim x1 As Double = center.X - _currentModel.Width / 2
        Dim x2 As Double = center.X + _currentModel.Width / 2
        Dim y As Double = center.Y

        Dim p1 As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(x1, y)          'left point 
        Dim p2 As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(x2, y)          'right point

        Dim line As Geometry.Polyline = New VelmeMex.Geometry.Polyline({p1, p2})

        newShapes.Add(line)

        Return newShapes
    End Function

    ''' <summary>
    ''' Builds one polyline of half circles along a row. From the left end at centre − W/2, it steps
    ''' to a point sp/2 right and sp/2 up, then one point every sp, and ends at the right end at
    ''' centre + W/2 on the original y. Spacing, width and pipe count set the shape; the picked
    ''' point only moves it.
    ''' </summary>
    Private Function GetLowerSemiCirclePolyline(center As VelmeMex.Geometry.Point) As List(Of Geometry.Polyline)
        Dim newShapes As List(Of Geometry.Polyline) = New List(Of Geometry.Polyline)

        Dim sp As Double = _currentModel.UFHPlateTable.PipeSpacing
        Dim width As Double = _currentModel.Width

        Dim semiLeftPoint As VelmeMex.Geometry.Point = center.PolarLeft(width / 2)             'left point of lower first semi circle 
        Dim semiRightPoint As VelmeMex.Geometry.Point = semiLeftPoint.PolarRight(width)        'right point of lower first semi circle

        Dim bottomBtn2 As VelmeMex.Geometry.Point = semiLeftPoint.PolarRight(sp / 2).PolarUp(sp / 2)   'lower left/first center of a half circle-> middle point -bulge

        Dim pl As Geometry.Polyline = New Geometry.Polyline({semiLeftPoint})

        For i As Integer = 1 To _currentModel.MaxVerticalPipes
            pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(bottomBtn2, 0))

            bottomBtn2 = bottomBtn2.PolarRight(sp)
        Next
        pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(semiRightPoint, 0))

        ' A vertex's bulge shapes the segment that starts at it. By the ChangeBulge formula, bulge
        ' is 2·sagitta/chord, so 1 gives a half circle and 0.4142 a quarter arc. Example with
        ' three pipes, sp 0.1, W 0.3 and centre (0,0): (-0.15,0) 0.4142, (-0.1,0.05) 1, (0,0.05)
        ' 1, (0.1,0.05) 0.4142, (0.15,0) 0.4142; the last vertex's bulge starts no segment.
        For Each v As VelmeMex.Geometry.Vertex In pl.Vertexes
            If pl.Vertexes.IndexOf(v) = 0 OrElse pl.Vertexes.IndexOf(v) >= pl.Vertexes.Count - 2 Then
                v.Bulge = 0.4142
            Else
                v.Bulge = 1
            End If
        Next

        newShapes.Add(pl)

        Return newShapes
    End Function

    ''' <summary>
    ''' Looped upper path for the special spacing/diameter case, built as one polyline. It starts
    ''' above the first column and runs down to the bottom. For each vertical pipe but one, it
    ''' climbs to between 2 and 2.5 spacings above the bottom, crosses 1.5 spacings with a half
    ''' circle, and comes back down one spacing further right. It ends with a quarter arc.
    ''' </summary>
    Private Function GetUpperSemiCircleKILMA_FUTURAPaths(pt As VelmeMex.Geometry.Point) As List(Of Geometry.Polyline)
        Dim newSemiCircle As List(Of Geometry.Polyline) = New List(Of Geometry.Polyline)

        Dim sp As Double = _currentModel.UFHPlateTable.PipeSpacing
        Dim width As Double = _currentModel.Width

        ' Example with pt (0,0), W 0.8 and sp 0.1: p01 (-0.35,0), p1 (-0.375,0.2), p2
        ' (-0.375,0.25), p3 (-0.225,0.25), p4 (-0.225,0.2), p5 (-0.25,0), p6 (-0.4,0.325), p7
        ' (-0.325,0.25), p8 (-0.325,0.2).
        Dim p01 As VelmeMex.Geometry.Point = pt.PolarLeft(width / 2 - sp / 2)                'first bottom point 
        Dim p1 As VelmeMex.Geometry.Point = p01.PolarLeft(sp / 4).PolarUp(2 * sp)              'first top point -p1
        Dim p2 As VelmeMex.Geometry.Point = p1.PolarUp(sp / 2)                  'first top point -p2
        Dim p3 As VelmeMex.Geometry.Point = p2.PolarRight(1.5 * sp)           'second top point - p3
        Dim p4 As VelmeMex.Geometry.Point = p1.PolarRight(1.5 * sp)

        Dim p5 As VelmeMex.Geometry.Point = p01.PolarRight(sp)
        Dim p6 As VelmeMex.Geometry.Point = p2.PolarLeft(sp / 4).PolarUp(0.75 * sp)
        Dim p7 As VelmeMex.Geometry.Point = p2.PolarRight(sp / 2)
        Dim p8 As VelmeMex.Geometry.Point = p1.PolarRight(sp / 2)

        Dim pl As Geometry.Polyline = New Geometry.Polyline({p6})

        ' The first vertex gets a reversed quarter bulge, so the path enters with a quarter arc
        ' from p6 to p7.
        Dim lastV As VelmeMex.Geometry.Vertex = pl.Vertexes.ToList().First
        lastV.Bulge = -0.4142

        pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(p7))
        pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(p8))
        pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(p01))

        ' Each pass adds six vertices and then shifts every loop point right by sp. The bulge of
        ' -1 on the p2 vertex makes the p2 to p3 segment a half circle of diameter 1.5 sp. The
        ' first vertex of each pass repeats the point where the previous pass ended.
        For i As Integer = 1 To _currentModel.MaxVerticalPipes - 1
            pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(p01))
            pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(p1))
            pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(p2))

            lastV = pl.Vertexes.ToList.Last
            lastV.Bulge = -1

            pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(p3))
            pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(p4))
            pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(p5))

            p01 = p01.PolarRight(sp)
            p1 = p1.PolarRight(sp)
            p2 = p2.PolarRight(sp)
            p3 = p3.PolarRight(sp)
            p4 = p4.PolarRight(sp)
            p5 = p5.PolarRight(sp)
        Next

        ' After the loop, p3 and p4 sit one spacing past the last loop, so stepping back sp and
        ' then sp/2 places the closing points. This mirrors the entry points p8, p7 and p6 at the
        ' right end.
        Dim pp01 As VelmeMex.Geometry.Point = p3.PolarLeft(sp).PolarRight(sp / 4).PolarUp(0.75 * sp)
        Dim pp1 As VelmeMex.Geometry.Point = p3.PolarLeft(sp).PolarLeft(sp / 2)
        Dim pp2 As VelmeMex.Geometry.Point = p4.PolarLeft(sp).PolarLeft(sp / 2)

        pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(pp2))
        pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(pp1))
        lastV = pl.Vertexes.ToList.Last
        lastV.Bulge = -0.4142
        pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(pp01))

        newSemiCircle.Add(pl)
        Return newSemiCircle
    End Function

#Region "Upper semi circle paths"

    ''' <summary>
    ''' Upper counterpart of GetLowerSemiCirclePolyline. The row sits sp/2 below the picked point's
    ''' y, and every bulge sign is reversed.
    ''' </summary>
    Private Function GetUpperSemiCirclePolyline(pt As VelmeMex.Geometry.Point) As List(Of Geometry.Polyline)
        Dim newShapes As List(Of Geometry.Polyline) = New List(Of Geometry.Polyline)

        Dim sp As Double = _currentModel.UFHPlateTable.PipeSpacing
        Dim width As Double = _currentModel.Width

        Dim cornerUL As VelmeMex.Geometry.Point = pt.PolarLeft(width / 2)                  'up left corner of first semi circle in the row
        Dim cornerUR As VelmeMex.Geometry.Point = cornerUL.PolarRight(width)               'up right corner of first semi circle in the row
        Dim semiCentreFirst As VelmeMex.Geometry.Point = cornerUL.PolarRight(sp / 2).PolarDown(sp / 2)

        Dim pl As Geometry.Polyline = New Geometry.Polyline({cornerUL})

        For i As Integer = 1 To _currentModel.MaxVerticalPipes
            pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(semiCentreFirst, 0))
            semiCentreFirst = semiCentreFirst.PolarRight(sp)
        Next
        pl.Vertexes.Add(New VelmeMex.Geometry.Vertex(cornerUR, 0))

        For Each v As VelmeMex.Geometry.Vertex In pl.Vertexes
            If pl.Vertexes.IndexOf(v) = 0 OrElse pl.Vertexes.IndexOf(v) >= pl.Vertexes.Count - 2 Then
                v.Bulge = -0.4142
            Else
                v.Bulge = -1
            End If
        Next

        newShapes.Add(pl)

        Return newShapes
    End Function

#End Region

#Region "Working drawing"

    ''' <summary>
    ''' Five screen pixels expressed in drawing units at the current zoom; for example, a pixel size
    ''' of 0.001 gives 0.005. Grips therefore keep the same on-screen size when zooming.
    ''' </summary>
    Private ReadOnly Property GripRadius As Double
        Get
            Return _doc.vdDoc.ActiveLayOut.PixelSize * GripSize
        End Get
    End Property

    ''' <summary>
    ''' Draws one grip straight into the active layout. Midpoint grips get two arcs of radius
    ''' 1.5·GripRadius, one spanning 45°–135° and one 225°–315° relative to the segment angle, plus
    ''' a small dot. All other grips get a filled square of side GripRadius centred on the point.
    ''' </summary>
    Private Sub AddGripFigure(grip As aPoint)
        Dim shapesAdded As List(Of vdFigure) = New List(Of vdFigure)

        Select Case grip.Type
            Case aPoint.PointType.PolylineEdgePoint
                Dim angle As Double = 0
                If TypeOf grip.ExtraProperties Is Geometry.Polyline.PolySegment Then
                    angle = DirectCast(grip.ExtraProperties, Geometry.Polyline.PolySegment).Angle
                End If
                Dim arcUp As vdArc = New VectorDraw.Professional.vdFigures.vdArc(_doc.vdDoc, grip.TogPoint, GripRadius * 1.5, angle + Math.PI / 4, angle + Math.PI * 3 / 4)
                arcUp.PenColor.IsForGround = True
                _doc.vdDoc.ActiveLayOut.Entities.Add(arcUp)
                Dim arcDown As vdArc = New VectorDraw.Professional.vdFigures.vdArc(_doc.vdDoc, grip.TogPoint, GripRadius * 1.5, angle + Math.PI * 5 / 4, angle - Math.PI / 4)
                arcDown.PenColor.IsForGround = True
                _doc.vdDoc.ActiveLayOut.Entities.Add(arcDown)

                Dim centralCircle As vdCircle = New VectorDraw.Professional.vdFigures.vdCircle(_doc.vdDoc, grip.TogPoint, GripRadius / 2)
                centralCircle.PenColor.IsForGround = True
                _doc.vdDoc.ActiveLayOut.Entities.Add(centralCircle)
            Case Else
                Dim rect As vdRect = New vdRect
                rect.SetUnRegisterDocument(_doc.vdDoc)
                rect.setDocumentDefaults()
                With rect
                    .Width = GripRadius
                    .Height = GripRadius
                    .InsertionPoint = New VectorDraw.Geometry.gPoint(grip.X - GripRadius / 2, grip.Y - GripRadius / 2)
                    .PenColor.IsForGround = True
                    .HatchProperties = New vdHatchProperties
                    .HatchProperties.FillMode = VdConstFill.VdFillModeSolid
                    .HatchProperties.FillColor.SystemColor = Color.White
                    ' Vertex grips use the background colour as fill; other square grips keep
                    ' white.
                    If grip.Type = aPoint.PointType.PolylinePoint Then .HatchProperties.FillColor.IsBackGround = True

                End With

                _doc.vdDoc.ActiveLayOut.Entities.Add(rect)
        End Select
    End Sub

    ''' <summary>
    ''' Draws a marker circle into the action's render only. It is never added to the document, so
    ''' it exists only in that render pass.
    ''' </summary>
    Private Sub NewVertexActionDraw(point As VelmeMex.Geometry.Point, act As BaseAction)
        Dim vertexRendered As vdCircle = New vdCircle
        vertexRendered.SetUnRegisterDocument(_doc.vdDoc)
        vertexRendered.setDocumentDefaults()
        vertexRendered.Center = point.TogPoint
        vertexRendered.Radius = GripRadius / 2
        vertexRendered.PenColor.SystemColor = Color.Green
        vertexRendered.HatchProperties = New vdHatchProperties
        vertexRendered.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
        vertexRendered.HatchProperties.FillColor.SystemColor = Color.White
        vertexRendered.Draw(act.Render)
    End Sub

    ''' <summary>
    ''' Loads the model's background into _BackgroundFigs, choosing by file extension. A .dwg or
    ''' .dxf file is exploded into separate figures; anything else becomes an image definition plus
    ''' one image sized to the plate's width and depth. Both kinds are placed at (-Width/2,
    ''' -Depth/2). The figures are only collected here; UpdateDrawing adds them to the canvas.
    ''' </summary>
    Private Sub LoadBackgroundFigures()
        _BackgroundFigs.Clear()

        If _currentModel.PatternFilepath.ToLowerInvariant.EndsWith(".dwg") OrElse _currentModel.PatternFilepath.ToLowerInvariant.EndsWith(".dxf") Then
            Dim newFigs As List(Of vdFigure) = vdUtil.Documents.DocumentToExplodedFigures(_doc.vdDoc, _currentModel.PatternFilepath, Nothing, New VectorDraw.Geometry.gPoint(-_currentModel.Width / 2, -_currentModel.Depth / 2), True, True)
            _BackgroundFigs.AddRange(newFigs)
        Else
            Dim il = New vdImageDef(_doc.vdDoc, "BackgroundImg")
            il.FileName = _currentModel.PatternFilepath
            _doc.Entities.AddItem(il)
            Dim im = New vdImage(_doc.vdDoc, il, New VectorDraw.Geometry.gPoint(-_currentModel.Width / 2, -_currentModel.Depth / 2), 1, 0)
            im.Width = _currentModel.Width
            im.Height = _currentModel.Depth
            im.ImageDefinition = il
            _BackgroundFigs.Add(im)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole canvas from the model. It removes every model-space entity, then redraws
    ''' the outline, dimensions, background, paths, entry points, junctions and inner snaps, plus
    ''' the edge snap markers when unlocked, and finally zooms to extents. Every call replaces all
    ''' path figures, so any vdFigure held from before is stale afterwards.
    ''' </summary>
    Private Sub UpdateDrawing()
        If Not lVdInitialized Then Exit Sub

        ' The dictionary is refilled below, in step with the new path figures.
        _PathsDictionary.Clear()
        vd.ActiveDocument.Model.Entities.RemoveAll()

        vd.ActiveDocument.EnableAutoGripOn = False
        vd.ActiveDocument.ActiveLayOut.BkColorEx = Color.White

        vd.ActiveDocument.ShowUCSAxis = False

        ' The cursor is created on the first redraw and reused after that.
        If _arrowCursor Is Nothing Then _arrowCursor = New Cursor(Utils.GetIcon("cursors\black_arrow.png").ToBitmap.GetHicon)
        vd.SetCustomMousePointer(_arrowCursor)


        'lines for model
        Dim modelW As Double = _currentModel.Width
        Dim modelH As Double = _currentModel.Depth
        Dim sp As Double = _currentModel.UFHPlateTable.PipeSpacing

        ' The outline rectangle is built from width, depth and an origin point; the dimension
        ' points below are taken from its lower-left corner.
        Dim r = New Geometry.Rectangle(modelW, modelH, New Geometry.Point(0, 0, 0), 0)
        Dim bPl = r.ToVdPolyline(_doc.vdDoc, Color.LightGray, , Color.LightGray)

        vd.ActiveDocument.Model.Entities.Add(bPl)

        'Main dimensions here representation of total measures (Width and Depth)
        Dim cornerLL As VelmeMex.Geometry.Point = r.LowerLeftPoint
        Dim cornerLR As VelmeMex.Geometry.Point = cornerLL.PolarRight(modelW)
        Dim cornerUR As VelmeMex.Geometry.Point = cornerLR.PolarUp(modelH)

        Dim startInsertionPoint As VelmeMex.Geometry.Point = cornerLL.PolarRight(sp / 2)     'start insertion point -> first pipe from left
        Dim endInsertionPoint As VelmeMex.Geometry.Point = startInsertionPoint.PolarRight(sp)     'end insertion point -> second pipe from left

        ' Labels show model values times 1000 with no decimals: a width of 0.8 shows as 800. With
        ' sp 0.1, the two spacing dimensions show 50 (left edge to first pipe) and 100 (first pipe
        ' to second).
        vdUtil.Documents.AddDimensionToDocument(vd.ActiveDocument, cornerLL.TogPoint, cornerLR.TogPoint, 0.12F, CSng(Math.PI * 3 / 2), $"{modelW * 1000:N0}", VdConstDimType.dim_Aligned)
        vdUtil.Documents.AddDimensionToDocument(vd.ActiveDocument, cornerLL.TogPoint, startInsertionPoint.TogPoint, 0.07F, CSng(Math.PI * 3 / 2), $"{sp / 2 * 1000:N0}", VdConstDimType.dim_Aligned)
        vdUtil.Documents.AddDimensionToDocument(vd.ActiveDocument, startInsertionPoint.TogPoint, endInsertionPoint.TogPoint, 0.07F, CSng(Math.PI * 3 / 2), $"{sp * 1000:N0}", VdConstDimType.dim_Aligned)
        vdUtil.Documents.AddDimensionToDocument(vd.ActiveDocument, cornerLR.TogPoint, cornerUR.TogPoint, 0.07F, 0, $"{modelH * 1000:N0}", VdConstDimType.dim_Aligned)

        For Each f In _BackgroundFigs
            vd.ActiveDocument.Model.Entities.Add(f)
        Next

        _currentModel.CurveResolution = 12
        Dim vectorDrawfig As vdPolyline

        For Each p As Geometry.Polyline In _currentModel.Paths

            vectorDrawfig = p.ToVdPolyline(_doc.vdDoc, Color.Blue)
            vd.ActiveDocument.Model.Entities.Add(vectorDrawfig)
            _PathsDictionary.Add(vectorDrawfig, p)
        Next

        For Each ep As Geometry.Point In _currentModel.EntryPoints
            vdUtil.Documents.AddCircleToDocument(vd.ActiveDocument, Drawings.Constants.PenColors.Yellow, 0, "", ep.TogPoint, CircleRadius)
        Next

        For Each jp As Geometry.Point In _currentModel.Junctions
            vdUtil.Documents.AddCircleToDocument(vd.ActiveDocument, Drawings.Constants.PenColors.Red, 0, "", jp.TogPoint, CircleRadius)
        Next

        For Each jp As Geometry.Point In _currentModel.InnerSnaps
            vdUtil.Documents.AddXMark(vd.ActiveDocument, jp.TogPoint, 0.01, Color.Red)
        Next

        ' Snap markers are drawn only while editing, which is the only state in which the tools
        ' use them.
        If Not _locked Then
            For Each btmSnap As VelmeMex.Geometry.Point In _TopBottomEntrySnapPoints
                vdUtil.Documents.AddCircleToDocument(vd.ActiveDocument, Drawings.Constants.PenColors.Cyan, 0, "", btmSnap.TogPoint, 0.01, False)
            Next
            For Each sideSnap As VelmeMex.Geometry.Point In _SideEntrySnapPoints
                vdUtil.Documents.AddCircleToDocument(vd.ActiveDocument, Drawings.Constants.PenColors.Green, 0, "", sideSnap.TogPoint, 0.01, False)

            Next


        End If

        vd.ActiveDocument.Redraw(True)

        ' Every rebuild zooms to extents and applies the 1.05 scale also used by the zoom button,
        ' so the view resets after each edit.
        vd.ActiveDocument.ZoomExtents()
        vd.ActiveDocument.ZoomScale(1.05)
    End Sub

#End Region

#Region "Grids and infrastructure"

    ''' <summary>
    ''' Layout callback for the vertex grid: one header line, list-index row numbers, X, Y and Bulge
    ''' columns of width 50, and blue headers. The column keys must match the names given to the
    ''' XGrid in the constructor.
    ''' </summary>
    Private Sub InitiateGridPaths(layout As UltraGridLayout)

        'Set ColumnHeader Caption
        layout.CaptionVisible = DefaultableBoolean.True
        layout.Bands(0).ColHeaderLines = 1
        layout.Override.RowSelectors = DefaultableBoolean.True
        layout.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.ListIndex

        layout.Bands(0).Columns("X").Width = 50
        layout.Bands(0).Columns("Y").Width = 50
        layout.Bands(0).Columns("Bulge").Width = 50

        layout.Bands(0).Columns("X").Header.Caption = "X"
        layout.Bands(0).Columns("Y").Header.Caption = "Y"
        layout.Bands(0).Columns("Bulge").Header.Caption = "Bulge"

        layout.Bands(0).Columns("X").Header.Appearance.TextVAlign = VAlign.Middle
        layout.Bands(0).Columns("X").Header.Appearance.BackColor = Color.Blue
        layout.Bands(0).Columns("X").Header.Appearance.ForeColor = Color.Yellow
        layout.Bands(0).Columns("Y").Header.Appearance.BackColor = Color.Blue
        layout.Bands(0).Columns("Y").Header.Appearance.ForeColor = Color.Yellow
        layout.Bands(0).Columns("Bulge").Header.Appearance.BackColor = Color.Blue
        layout.Bands(0).Columns("Bulge").Header.Appearance.ForeColor = Color.Yellow

    End Sub

    ''' <summary>
    ''' Entry point grid: the same layout with only X and Y, and cyan headers. The junction and
    ''' inner snap grids below differ only in header colour.
    ''' </summary>
    Private Sub InitiateGridEntryPoints(layout As UltraGridLayout)

        'Set ColumnHeader Caption
        layout.CaptionVisible = DefaultableBoolean.True
        layout.Bands(0).ColHeaderLines = 1
        layout.Override.RowSelectors = DefaultableBoolean.True
        layout.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.ListIndex

        layout.Bands(0).Columns("X").Width = 50
        layout.Bands(0).Columns("Y").Width = 50

        layout.Bands(0).Columns("X").Header.Caption = "X"
        layout.Bands(0).Columns("Y").Header.Caption = "Y"

        layout.Bands(0).Columns("X").Header.Appearance.BackColor = Color.Cyan
        layout.Bands(0).Columns("X").Header.Appearance.ForeColor = Color.White
        layout.Bands(0).Columns("Y").Header.Appearance.BackColor = Color.Cyan
        layout.Bands(0).Columns("Y").Header.Appearance.ForeColor = Color.White

    End Sub


    Private Sub InitiateGridJunctions(layout As UltraGridLayout)

        'Set ColumnHeader Caption
        layout.CaptionVisible = DefaultableBoolean.True
        layout.Bands(0).ColHeaderLines = 1
        layout.Override.RowSelectors = DefaultableBoolean.True
        layout.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.ListIndex


        layout.Bands(0).Columns("X").Width = 50
        layout.Bands(0).Columns("Y").Width = 50

        layout.Bands(0).Columns("X").Header.Caption = "X"
        layout.Bands(0).Columns("Y").Header.Caption = "Y"

        layout.Bands(0).Columns("X").Header.Appearance.BackColor = Color.Green
        layout.Bands(0).Columns("X").Header.Appearance.ForeColor = Color.White
        layout.Bands(0).Columns("Y").Header.Appearance.BackColor = Color.Green
        layout.Bands(0).Columns("Y").Header.Appearance.ForeColor = Color.White

    End Sub

    Private Sub InitiateGridInnerSnaps(layout As UltraGridLayout)

        'Set ColumnHeader Caption
        layout.CaptionVisible = DefaultableBoolean.True
        layout.Bands(0).ColHeaderLines = 1
        layout.Override.RowSelectors = DefaultableBoolean.True
        layout.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.ListIndex


        layout.Bands(0).Columns("X").Width = 50
        layout.Bands(0).Columns("Y").Width = 50

        layout.Bands(0).Columns("X").Header.Caption = "X"
        layout.Bands(0).Columns("Y").Header.Caption = "Y"

        layout.Bands(0).Columns("X").Header.Appearance.BackColor = Color.Red
        layout.Bands(0).Columns("X").Header.Appearance.ForeColor = Color.White
        layout.Bands(0).Columns("Y").Header.Appearance.BackColor = Color.Red
        layout.Bands(0).Columns("Y").Header.Appearance.ForeColor = Color.White

    End Sub

#End Region

#Region "XControl"

    ''' <summary>
    ''' Localization helper created in the constructor; _Strings reads from it.
    ''' </summary>
    Private WithEvents _xControls As XControlList

    ''' <summary>
    ''' Grid wrappers, one for each list that Update binds.
    ''' </summary>
    Private WithEvents _xGridPaths As XGrid
    Private WithEvents _xGridEntryPoints As XGrid
    Private WithEvents _xGridJunctions As XGrid
    Private WithEvents _xGridInnerSnaps As XGrid


#End Region

#Region "Events"

#Region "vd control"

    ''' <summary>
    ''' Prepares the VectorDraw document once the control exists: a new drawing, white background, a
    ''' line grid, and a STANDARD dimension style sized from SnapDistance (arrow and text height
    ''' 0.02). Only after that does it create _doc, attach the action and mouse handlers and set
    ''' lVdInitialized, so that the first UpdateDrawing can draw.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        vd.ActiveDocument.New()
        vd.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        vd.ActiveDocument.GridStyle = vdRender.GridDrawingStyle.Lines
        vd.ActiveDocument.ActiveLayOut.GridStyle = vdRender.GridDrawingStyle.Lines
        vd.ActiveDocument.GridMode = True
        vd.ActiveDocument.ActiveLayOut.GridMode = True
        vd.ActiveDocument.GridMeasure.GridColor.SystemColor = Color.LightGray
        vd.ActiveDocument.GridMeasure.MinGridLineDistance = 1
        vd.ActiveDocument.GridMeasure.Visible = False
        vd.ActiveDocument.ShowUCSAxis = False
        Dim style As vdDimstyle = vd.ActiveDocument.DimStyles.FindName("STANDARD")
        With style
            .ArrowSize = SnapDistance
            .DecimalPrecision = 2
            .ExtLineDist1 = 0.01
            .ExtLineDist2 = 0.01
            .ExtLineVisible = True
            .ScaleFactor = 1
            .TextVerJust = VdConstDimTextVerJust.VdTextVerTop
            .TextDist = 0.01
            .TextHeight = SnapDistance
            .DimAdec = 0
            .DimAunit = VectorDraw.Geometry.AUnits.AUnitType.DU_Degrees

        End With
        vd.ActiveDocument.ActiveDimStyle = style

        _doc = New Document(vd)

        AddHandler _vd.ActionDraw, AddressOf ActionDraw
        AddHandler _vd.vdMouseDown, AddressOf VDMouseDown
        AddHandler _vd.vdMouseUp, AddressOf VDMouseUp

        lVdInitialized = True

        UpdateDrawing()

        vd.ActiveDocument.ZoomExtents()
        vd.ActiveDocument.ZoomScale(1.05)

        ' Starts in selection mode with no edit state.
        ResetTools()
    End Sub

    ''' <summary>
    ''' Only ToolStripButtons are routed. The button's Name is the command string that ToolBarAction
    ''' matches.
    ''' </summary>
    Private Sub toolBarClick(sender As Object, e As System.EventArgs)
        If sender.GetType Is GetType(System.Windows.Forms.ToolStripButton) Then
            Dim tb As System.Windows.Forms.ToolStripButton = CType(sender, System.Windows.Forms.ToolStripButton)
            ToolBarAction(tb.Name, _doc.vdDoc, tb.Checked)
        End If
    End Sub

    ''' <summary>
    ''' Preview handler for the canvas's ActionDraw event. It snaps the cursor first and draws the
    ''' active placement tool's paths in grey. The editing tools then draw their own feedback into
    ''' the same render. Only MoveVertex and ChangeBulge change data here, and only the working
    ''' copy.
    ''' </summary>
    Private Sub ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean)
        If _locked OrElse _ActiveTool = ToolEnum.SelectElement Then Return
        Dim act As BaseAction = CType(action, ActionManager)

        ' Takes the active action's ortho-constrained cursor point and snaps it before any preview
        ' uses it.
        Dim point As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(CType(_doc.vdDoc.ActiveLayOut.ActiveAction, ActionManager).OrthoPoint)
        point = TestSnapPoint(point)

        For Each p In GetPreshapedPaths(point)
            Dim fig As vdPolyline = p.ToVdPolyline(_doc.vdDoc, Color.DarkGray)
            fig.Draw(act.Render)
        Next

        Select Case _ActiveTool
            Case ToolEnum.CreateLine
                ' A temporary copy plus the cursor point shows the next segment without changing
                ' the path being built.
                Dim ap As Geometry.Polyline = New Geometry.Polyline(_ActionDrawPolyline)
                ap.VertexesEditable.Add(New VelmeMex.Geometry.Vertex(point))
                ap.ToVdPolyline(_doc.vdDoc, Color.Red).Draw(act.Render)
                NewVertexActionDraw(point, act)

            Case ToolEnum.ChangeBulge
                If _VertexInEdit IsNot Nothing Then
                    ' Derives the bulge from the cursor. l runs from the segment start to the
                    ' cursor, and ll is the chord. f is +1 when the normalised chord angle minus
                    ' the cursor angle is under π, so one side of the chord gives +1 and the other
                    ' -1. The magnitude is 2·distance/chord length: with a chord of 0.2, a cursor
                    ' 0.1 away gives ±1 (half circle) and one 0.0414 away gives ±0.4142.
                    Dim l As Line = New VelmeMex.Geometry.Line(_BulgeLineSegment.StartVertex, point)
                    Dim ll As Line = _BulgeLineSegment.ToLine
                    Dim f As Integer = IIf(Angle.NormalizeAngle(ll.Angle - l.Angle) < Math.PI, 1, -1)
                    _VertexInEdit.Bulge = f * 2 * point.DistanceFromLine(ll, False) / ll.Length
                    _ActionDrawPolyline.ToVdPolyline(_doc.vdDoc, Color.Red).Draw(act.Render)
                End If

            Case ToolEnum.MoveVertex
                If _VertexInEdit IsNot Nothing Then
                    ' Moves the grabbed vertex of the working copy live; VDMouseUp then swaps that
                    ' copy into the model.
                    _VertexInEdit.X = point.X
                    _VertexInEdit.Y = point.Y
                    _ActionDrawPolyline.ToVdPolyline(_doc.vdDoc, Color.Red).Draw(act.Render)
                End If

            Case ToolEnum.AddVertex
                If _ActionDrawPolyline IsNot Nothing Then
                    ' Marks the insertion point only when the snapped cursor lies on the path.
                    If _ActionDrawPolyline.IsPointOnPolyline(point, 0.0001) Then
                        NewVertexActionDraw(point, act)
                    End If
                End If

            Case ToolEnum.DeleteVertex
                If _ActionDrawPolyline IsNot Nothing Then
                    If _ActionDrawPolyline.IsPointOnPolyline(point, 0.0001) Then

                        ' Draws an X whose arms are the diagonals of a square of side 2·GripRadius
                        ' centred on the cursor.
                        Dim leftLowerPoint As VelmeMex.Geometry.Point = point.Polar(Math.PI / 2, GripRadius).Polar(0, -GripRadius)
                        Dim leftupperPoint As VelmeMex.Geometry.Point = leftLowerPoint.Polar(0, 2 * GripRadius)
                        Dim rightUpperPoint As VelmeMex.Geometry.Point = leftLowerPoint.Polar(Math.PI / 2, -2 * GripRadius)
                        Dim rightLowerPoint As VelmeMex.Geometry.Point = leftupperPoint.Polar(Math.PI / 2, -2 * GripRadius)

                        Dim p1 As VelmeMex.Geometry.Line = New VelmeMex.Geometry.Line(leftLowerPoint, rightLowerPoint)
                        Dim p2 As VelmeMex.Geometry.Line = New VelmeMex.Geometry.Line(rightUpperPoint, leftupperPoint)

                        p1.ToVdline(_doc.vdDoc, Color.Red).Draw(act.Render)
                        p2.ToVdline(_doc.vdDoc, Color.Red).Draw(act.Render)
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Starts selection and edit gestures. In selection mode, a hit on a path enters edit mode.
    ''' That sets the working copy and EditLine, so the same click goes on to grab a vertex or
    ''' segment midpoint if one is under the cursor.
    ''' </summary>
    Private Sub VDMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef Cancel As Boolean)
        ' Skipped when locked, and while VDMouseUp is still rebuilding.
        If _locked OrElse _ProcessingMouseUp Then Exit Sub

        _MouseDownPoint = New VelmeMex.Geometry.Point(CType(_vd.ActiveDocument.ActiveLayOut.ActiveAction, ActionManager).OrthoPoint)
        Dim closestSelectedElement As vdFigure
        If _ActiveTool = ToolEnum.SelectElement Then
            closestSelectedElement = ElementUnderPoint(_MouseDownPoint)
            If closestSelectedElement IsNot Nothing Then
                EnterPolylineEditMode(closestSelectedElement)
            End If
        End If

        If _ActionDrawPolyline IsNot Nothing Then
            Select Case _ActiveTool
                Case ToolEnum.EditLine, ToolEnum.MoveVertex, ToolEnum.ChangeBulge
                    'allow changing line to edit mode
                    _VertexInEdit = Nothing
                    ' A vertex within SnapDistance is grabbed for moving; the first match wins.
                    For Each v As VelmeMex.Geometry.Vertex In _ActionDrawPolyline.VertexesEditable
                        If _MouseDownPoint.DistanceFromPoint(New VelmeMex.Geometry.Point(v)) < SnapDistance Then
                            _VertexInEdit = v
                            _BulgeLineSegment = Nothing
                            SetActiveTool(ToolEnum.MoveVertex)
                            Exit For
                        End If
                    Next

                    ' When no vertex was hit, it looks for a segment midpoint. vertexIndex counts
                    ' the segments before the hit, so it names the segment's start vertex, which
                    ' holds that segment's bulge; for example, the second segment's midpoint
                    ' selects vertex 1.
                    If _ActiveTool = ToolEnum.EditLine Then
                        Dim vertexIndex As Integer = 0
                        For Each ls As Geometry.Polyline.PolySegment In _ActionDrawPolyline.PolySegments
                            If _MouseDownPoint.DistanceFromPoint(ls.MidPoint) < SnapDistance Then
                                _VertexInEdit = _ActionDrawPolyline.VertexesEditable.Item(vertexIndex)
                                _BulgeLineSegment = New Geometry.Polyline.PolySegment(ls)
                                SetActiveTool(ToolEnum.ChangeBulge)
                                Exit For
                            Else
                                vertexIndex += 1
                            End If
                        Next
                    End If

                Case ToolEnum.CreateLine
                    'nothing for now

                Case ToolEnum.AddVertex
                    'always works on the primary snap points
                    Dim pt As VelmeMex.Geometry.Point = TestSnapPoint(_MouseDownPoint)
                    ' Walks the segments of the working copy, one fewer than its vertices. It
                    ' inserts the snapped point after the start vertex of the segment the point
                    ' lies on, in both the model path and the working copy, so the two keep the
                    ' same vertex indexes.
                    For i As Integer = 0 To _ActionDrawPolyline.VertexesEditable.Count - 2
                        Dim ls As Line = _ActionDrawPolyline.LineSegments.Item(i)
                        If ls.PointOnLine(pt, 0.000001) Then
                            _GeneratingPolyline.VertexesEditable.Insert(i + 1, New VelmeMex.Geometry.Vertex(pt))
                            _ActionDrawPolyline.VertexesEditable.Insert(i + 1, New VelmeMex.Geometry.Vertex(pt))
                            ' The polyline is kept before the reset and redraw, which replace all
                            ' figures. Edit mode is re-entered from it, and AddVertex is restored
                            ' so more vertices can be added.
                            Dim ln As Geometry.Polyline = _GeneratingPolyline
                            ResetTools()
                            UpdateDrawing()
                            EnterPolylineEditMode(ln)
                            SetActiveTool(ToolEnum.AddVertex)
                            Exit For
                        End If
                    Next

                Case ToolEnum.DeleteVertex
                    For Each v As VelmeMex.Geometry.Vertex In _ActionDrawPolyline.VertexesEditable
                        If _MouseDownPoint.DistanceFromPoint(New VelmeMex.Geometry.Point(v)) < SnapDistance Then
                            ' The index is taken in the working copy and used on the model path,
                            ' which works because AddVertex and DeleteVertex keep both in the same
                            ' vertex order. The Exit For after the removal stops the loop from
                            ' going on over the changed list.
                            _GeneratingPolyline.VertexesEditable.RemoveAt(_ActionDrawPolyline.VertexesEditable.IndexOf(v))
                            _ActionDrawPolyline.VertexesEditable.Remove(v)
                            Dim ln As Geometry.Polyline = _GeneratingPolyline
                            ResetTools()
                            UpdateDrawing()
                            EnterPolylineEditMode(ln)
                            SetActiveTool(ToolEnum.DeleteVertex)
                            Exit For
                        End If
                    Next
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Completes gestures. A right click ends the current tool, committing a CreateLine path that
    ''' has at least two vertices; a left click is handled per tool.
    ''' </summary>
    Private Sub VDMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef Cancel As Boolean)
        If _locked OrElse Not TypeOf (_vd.ActiveDocument.ActiveLayOut.ActiveAction) Is VectorDraw.Professional.Actions.ActionManager Then Exit Sub

        _ProcessingMouseUp = True

        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            If _ActiveTool = ToolEnum.CreateLine AndAlso _ActionDrawPolyline IsNot Nothing AndAlso _ActionDrawPolyline.VertexesEditable.Count > 1 Then
                _currentModel.Paths.Add(_ActionDrawPolyline)
            End If
            ResetTools()
            UpdateDrawing()
            _MouseDownPoint = Nothing       'allow mousedown processing again
            _ProcessingMouseUp = False
            Return
        End If

        Dim p As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(CType(_vd.ActiveDocument.ActiveLayOut.ActiveAction, ActionManager).OrthoPoint)
        Select Case _ActiveTool
            Case ToolEnum.CreateLine
                ' Each left click appends the snapped point, the same point ActionDraw previewed.
                _ActionDrawPolyline.VertexesEditable.Add(New VelmeMex.Geometry.Vertex(TestSnapPoint(p)))

            Case ToolEnum.MoveVertex, ToolEnum.ChangeBulge 'all changes have already been applied while drawing; the edited copy replaces the original here
                ' The model path is replaced by the edited working copy, which then goes back into
                ' edit mode.
                _currentModel.Paths.Remove(_GeneratingPolyline)
                _currentModel.Paths.Add(_ActionDrawPolyline)
                Dim ln As Geometry.Polyline = _ActionDrawPolyline
                ResetTools()
                UpdateDrawing()
                EnterPolylineEditMode(ln)

            ' Clicking empty space leaves edit mode, and clicking another path switches edit mode
            ' to it. The polyline is read from the dictionary before UpdateDrawing, because the
            ' rebuild replaces that figure.
            Case ToolEnum.EditLine
                Dim element As vdFigure = ElementUnderPoint(p)
                If element Is Nothing Then
                    ResetTools()
                    UpdateDrawing()
                ElseIf element IsNot _ActiveFigure Then
                    Dim lineUnderPoint As Geometry.Polyline = _PathsDictionary.Item(element)
                    ResetTools()
                    UpdateDrawing()
                    EnterPolylineEditMode(GetVdFigureFromPolyLine(lineUnderPoint))
                End If

            Case ToolEnum.AddVertex
            Case ToolEnum.DeleteVertex
            Case Else
                'preshaped toolsets (lines, clusters, grid circles):
                'the new paths are added through a datachanged event
                Dim cmd As Command = New Command()
                ' Preshaped tools are committed through a Command of undoable additions raised
                ' with DataChanged, not added to Paths here. UpdateDrawing then draws whatever
                ' Paths holds once the handlers return. Tools without a preshape send a Command
                ' with no changes.
                Dim pathFinder As VelmeMex.Geometry.Point = TestSnapPoint(p)
                cmd.Changes.AddRange(UndoableChange.AddRangeChanges(_currentModel.Paths, GetPreshapedPaths(pathFinder), ""))
                RaiseEvent DataChanged(cmd, Me)

                ' Cluster and grid tools drop back to selection after one placement. The single
                ' line and semicircle tools stay active so they can be placed repeatedly.
                If (_ActiveTool = ToolEnum.GridCircles OrElse
                   _ActiveTool = ToolEnum.ClusterOfVerticalAndHorizontalLines OrElse
                   _ActiveTool = ToolEnum.ClusterOfHorizontalLines) OrElse _ActiveTool = ToolEnum.ClusterOfVerticalLines Then
                    ResetTools()
                End If
                UpdateDrawing()
                GridPaths.Refresh()

        End Select
        _MouseDownPoint = Nothing       'allow mousedown processing again
        _ProcessingMouseUp = False
    End Sub

#End Region

#Region "command buttons"

    ''' <summary>
    ''' Escape in the canvas, the toolbar or the panel drops all tool state and rebuilds the canvas,
    ''' discarding the uncommitted working copy.
    ''' </summary>
    Private Sub pnlUFHPlateGeometry_KeyUp(sender As Object, e As KeyEventArgs) Handles vd.KeyUp, vdToolstrip.KeyUp, Me.KeyUp
        If e.KeyCode = Keys.Escape Then
            ResetTools()
            UpdateDrawing()
        End If
    End Sub

    ''' <summary>
    ''' Clearing goes through a Command of undoable list changes raised with DataChanged. The vertex
    ''' grid is then unbound and the current path becomes a fresh empty polyline.
    ''' </summary>
    Private Sub ButtonClearPlate_Click(sender As Object, e As EventArgs) Handles ButtonClearPlate.Click
        Dim cmd As Command = New Command()
        Dim pathFinder As VelmeMex.Geometry.Point = TestSnapPoint(New VelmeMex.Geometry.Point(CType(_vd.ActiveDocument.ActiveLayOut.ActiveAction, ActionManager).OrthoPoint))
        cmd.Changes.AddRange(UndoableChange.ClearListChanges(_currentModel.Paths, ""))
        RaiseEvent DataChanged(cmd, Me)

        GridPaths.DataSource = Nothing
        _currentPath = New VelmeMex.Geometry.Polyline
        UpdateDrawing()
    End Sub

    Private Sub ButtonUpdateJunctions_Click(sender As Object, e As EventArgs) Handles ButtonUpdateJunctions.Click
        UpdateGeometry()

        ResetTools()
        ' UpdateGeometry waits for the geometry thread, so UpdateDrawing shows the updated
        ' junctions.
        UpdateDrawing()
    End Sub

    ''' <summary>
    ''' Steps through the table's models and stays put at either end. Reassigning CurrentModel
    ''' refreshes the grids and canvas and returns the panel to read-only.
    ''' </summary>
    Private Sub ButtonCurrentModelChange_Click(sender As Object, e As EventArgs) Handles ButtonNextModel.Click, ButtonPreviousModel.Click
        If _currentModel Is Nothing Then Exit Sub

        Dim modelIndex As Integer = _currentTable.Models.IndexOf(_currentModel)

        Select Case sender Is ButtonNextModel
            Case True
                If modelIndex < _currentTable.Models.Count - 1 Then
                    _currentModel = _currentTable.Models(modelIndex + 1)
                End If
            Case False
                If modelIndex > 0 Then
                    _currentModel = _currentTable.Models(modelIndex - 1)
                End If
        End Select

        CurrentModel(True) = _currentModel
        LabelModelIndex.Text = _currentModel.Name
    End Sub

    ''' <summary>
    ''' Shared handler for the next, previous and edit-mode buttons, told apart by sender identity.
    ''' Next and previous stop at the ends. Edit mode clears _locked, applies it, and returns before
    ''' the grid and label refresh.
    ''' </summary>
    Private Sub ButtonPathChange_Click(sender As Object, e As EventArgs) Handles ButtonNextPath.Click, ButtonPreviousPath.Click, ButtonEditMode.Click
        If _currentPath Is Nothing Then Exit Sub

        Dim pathIndex As Integer = _currentModel.Paths.IndexOf(_currentPath)

        Select Case sender Is ButtonNextPath
            Case True
                If pathIndex < _currentModel.Paths.Count - 1 Then
                    _currentPath = _currentModel.Paths(pathIndex + 1)
                End If
            Case False
                Select Case sender Is ButtonPreviousPath
                    Case True
                        If pathIndex > 0 Then
                            _currentPath = _currentModel.Paths(pathIndex - 1)
                        End If
                    Case False
                        Select Case sender Is ButtonEditMode
                            Case True
                                _locked = False
                                SetFormEditModel()
                                Exit Sub
                        End Select
                End Select
        End Select

        ' Rebinds the vertex grid and rewrites the 1-based label, so the third of five paths reads
        ' "Path 3/5".
        _xGridPaths.Datasource = _currentPath.Vertexes

        pathIndex = _currentModel.Paths.IndexOf(_currentPath)
        LabelPathIndex.Text = String.Format("Path {0}/{1}", pathIndex + 1, _currentModel.Paths.Count)
        GridPaths.Text = LabelPathIndex.Text
    End Sub

#End Region

#End Region

#Region "Fillig toolbar"

    ''' <summary>
    ''' Creates every toolbar button with toolBarClick as its handler; each button's Name is the
    ''' command string ToolBarAction receives. The four path-edit buttons are kept in variables so
    ''' they can be registered as the extra items of the edit tools.
    ''' </summary>
    Private Sub FillToolbar()

        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Drawings\osnap_apparent_intersection.png"), New EventHandler(AddressOf toolBarClick), "JunctionSnap"))
        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Drawings\osnap_perpendicular.png"), New EventHandler(AddressOf toolBarClick), "BoundarySnap"))
        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Drawings\osnap_tangent.png"), New EventHandler(AddressOf toolBarClick), "BulgeSnap"))
        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripSeparator())

        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Cursors\black_arrow_16.png"), New EventHandler(AddressOf toolBarClick), "SelectElement"))
        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Drawings\zoom-extends-16.png"), New EventHandler(AddressOf toolBarClick), "ZoomExtends"))
        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Architectural\mirror_horizontal_axis_16.png"), New EventHandler(AddressOf toolBarClick), "MirrorHorizontal"))
        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Architectural\mirror_vertical_axis_16.png"), New EventHandler(AddressOf toolBarClick), "MirrorVertical"))


        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripSeparator())
        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Products\UFHPlateVerticalLines.png"), New EventHandler(AddressOf toolBarClick), "VerticalLines"))
        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Products\UFHPlateGridLines.png"), New EventHandler(AddressOf toolBarClick), "GridLines"))
        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Products\UFHPlateGridCircles.png"), New EventHandler(AddressOf toolBarClick), "GridCircles"))
        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Products\UFHPlateHorizontalLine.png"), New EventHandler(AddressOf toolBarClick), "HorizontalLine"))
        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Products\UFHPlateLowerHalfCircle.png"), New EventHandler(AddressOf toolBarClick), "LowerHalfCircle"))
        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Products\UFHPlateUpperHalfCircle.png"), New EventHandler(AddressOf toolBarClick), "UpperHalfCircle"))
        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Products\UFHPlatePolyLine.png"), New EventHandler(AddressOf toolBarClick), "CreateLine"))

        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Products\UFHPlatePickFigure.png"), New EventHandler(AddressOf toolBarClick), "PickFigure"))

        vdToolstrip.Items.Add(New System.Windows.Forms.ToolStripSeparator())

        Dim delBtn As ToolStripButton = New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Common\Delete.png"), New EventHandler(AddressOf toolBarClick), "DeleteLine")
        vdToolstrip.Items.Add(delBtn)

        Dim copyBtn As ToolStripButton = New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Drawings\vd_copy_entity.png"), New EventHandler(AddressOf toolBarClick), "CloneFigure")
        vdToolstrip.Items.Add(copyBtn)

        Dim addVertexBtn As ToolStripButton = New System.Windows.Forms.ToolStripButton(
                              "", Utils.GetImage("Drawings\VertexAdd16.png"), New EventHandler(AddressOf toolBarClick), "AddVertex")
        vdToolstrip.Items.Add(addVertexBtn)

        Dim delVertexBtn As ToolStripButton = New System.Windows.Forms.ToolStripButton(
                          "", Utils.GetImage("Drawings\VertexDelete16.png"), New EventHandler(AddressOf toolBarClick), "DeleteVertex")
        vdToolstrip.Items.Add(delVertexBtn)

        Dim separatorBtn As System.Windows.Forms.ToolStripSeparator = New System.Windows.Forms.ToolStripSeparator
        vdToolstrip.Items.Add(separatorBtn)

        ' EditLine, MoveVertex and ChangeBulge all show the same four buttons, so those buttons
        ' stay visible while a path is in edit, whichever edit step is active.
        _ToolSetsDictionary.Add(ToolEnum.EditLine, New List(Of ToolStripItem))
        _ToolSetsDictionary.Add(ToolEnum.MoveVertex, New List(Of ToolStripItem))
        _ToolSetsDictionary.Add(ToolEnum.ChangeBulge, New List(Of ToolStripItem))

        _ToolSetsDictionary(ToolEnum.EditLine).AddRange({delBtn, copyBtn, addVertexBtn, delVertexBtn})
        _ToolSetsDictionary(ToolEnum.MoveVertex).AddRange({delBtn, copyBtn, addVertexBtn, delVertexBtn})
        _ToolSetsDictionary(ToolEnum.ChangeBulge).AddRange({delBtn, copyBtn, addVertexBtn, delVertexBtn})

    End Sub

#End Region

#Region "IDataChanger"

    ''' <summary>
    ''' Raised with a Command of undoable changes to Paths; the panel redraws after raising it.
    ''' </summary>
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged

#End Region

#Region "Updating Model"

    ''' <summary>
    ''' Runs the model's UpdateGeometry on a new foreground thread and waits for it with Join, so
    ''' the call blocks until that work finishes. A still-running earlier thread for the same model
    ''' is aborted first and its entry replaced, so the dictionary holds at most one thread per
    ''' model.
    ''' </summary>
    Private Sub UpdateGeometry()
        Dim bgr As Thread
        If _GeometryThreads.ContainsKey(_currentModel) Then
            bgr = _GeometryThreads(_currentModel)
            If bgr.IsAlive Then
                bgr.Abort()
            End If
            _GeometryThreads.Remove(_currentModel)
        End If
        bgr = New Thread(AddressOf _currentModel.UpdateGeometry)
        bgr.IsBackground = False
        _GeometryThreads.Add(_currentModel, bgr)
        bgr.Start()
        bgr.Join()
    End Sub

    ''' <summary>
    ''' The last geometry thread started for each model.
    ''' </summary>
    Private _GeometryThreads As Dictionary(Of UFHPlateModel, Thread) = New Dictionary(Of UFHPlateModel, Thread)

#End Region

End Class
End Namespace
