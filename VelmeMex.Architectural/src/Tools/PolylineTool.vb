' Provides an interactive polyline tool that draws new polylines from clicks and adds or removes
' vertices on polylines of the active floor. The tool's mode, set by Activate or by the ribbon
' popup in UpdateMyToolset, decides how MouseUp uses the point that GetCurrentPoint has snapped.
' In the vertex modes the polylines of the active floor are cached in _Plines, and the snapping
' routine reads only that cache. Every edit is packed into UndoableChange lists and raised as an
' undoable command rather than written to the model directly. Shared helpers for the property
' grid, move previews and move changes work on a given Polyline without needing a tool instance.
Imports System.ComponentModel
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Compression
Imports VelmeMex.Drawings
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Undo
Imports VelmeMex.Libraries
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.Architectural.UndoCommands
Imports VectorDraw.Professional.Control

Namespace Tools
    Public Class PolylineTool
        Inherits PolylineAbstractTool
        ''' <summary>
        ''' Selects what a click does; the mode is kept in _mode and also decides the cursor, the
        ''' snapping rule and whether the context menu opens.
        ''' </summary>
        Public Enum Modes
            CreatePline = 0
            AddVertex = 1
            DeleteVertex = 2
        End Enum

#Region "Fields"
        ''' <summary>
        ''' Hatch picker kept between clicks and rebuilt only once it has been disposed, so a single
        ''' dialog instance is reused.
        ''' </summary>
        Private _frmHatches As frmSelectLibHatch
        ''' <summary>
        ''' Snapshot of the active floor's polylines, filled only in the vertex modes;
        ''' TestPointForSnapToPline searches only this list, so it must be refreshed after the
        ''' floor's polylines change.
        ''' </summary>
        Private _Plines As New List(Of Polyline)

        Private _mode As Modes = Modes.CreatePline

#End Region

#Region "Properties"

        Public Overrides ReadOnly Property Name As String
            Get
                Return "PolylineTool"
            End Get
        End Property

        ''' <summary>
        ''' Builds a separate toolset with Add and Delete vertex buttons for a selected element; its
        ''' keys end in "Btn" and differ from the popup option keys used by UpdateMyToolset.
        ''' </summary>
        Public Function SelectedToolset(element As Elements.Element) As Toolset
            Dim ts As New Toolset(Name)
            Dim t As RibbonTab
            t = New RibbonTab("TabModel", _Strings.LocalizedString("Model"))
            ts.Ribbon.Tabs.Add(t)

            ' Ribbon Selection Group ----------------------------------------------------------------------------------------
            Dim g As New RibbonGroup("GroupEditPline", _Strings.LocalizedString("GroupEditPline"))
            t.Groups.Add(g)
            g.AddTool("PlineAddVertexBtn", _Strings.LocalizedString("Tool_AddVertex"), _Strings.LocalizedString("Tooltip_AddVertex"), Tool.ToolType.Button, "drawings\pline-vertex_add-16.png", "drawings\pline-vertex_add-32.png", Tool.ToolSize.Large, True)
            g.AddTool("PlineDeleteVertexBtn", _Strings.LocalizedString("Tool_DeleteVertex"), _Strings.LocalizedString("Tooltip_DeleteVertex"), Tool.ToolType.Button, "drawings\pline-vertex_delete-16.png", "drawings\pline-vertex_delete-32.png", Tool.ToolSize.Large, True)
            Return ts
        End Function


#End Region

#Region "Constructor"

        Public Sub New(vd As VectorDraw.Professional.Control.VectorDrawBaseControl, building As Building, StatusLabel As System.Windows.Forms.Label)
            MyBase.New(vd, building, StatusLabel, True, True)
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' The mode comes from args only when args is boxed as a Modes value; any other argument,
        ''' Nothing included, falls back to CreatePline.
        ''' </summary>
        Public Overrides Sub Activate(Optional args As Object = Nothing)
            MyBase.Activate(args)
            If args IsNot Nothing AndAlso args.GetType Is GetType(Modes) Then
                _mode = CType(args, Modes)
            Else
                _mode = Modes.CreatePline
            End If
            ' Vertex modes need the current polylines for snapping, so the cache is rebuilt on
            ' each activation.
            If _mode <> Modes.CreatePline Then
                _Plines.Clear()
                For Each Pline As Polyline In Building.GetElements(GetType(Polyline), Building.ActiveFloor)
                    _Plines.Add(Pline)
                Next
            End If
            ' False keeps the toolset-update event from being raised during activation; only a
            ' mode switch from the ribbon raises it.
            UpdatePlineTools(False)
        End Sub

        ''' <summary>
        ''' Rebuilds the polyline cache after the base reset, so polylines added or changed by
        ''' earlier edits are found by snapping in the vertex modes.
        ''' </summary>
        Public Overrides Sub Reset()
            MyBase.Reset()
            If _mode <> Modes.CreatePline Then
                _Plines.Clear()
                For Each Pline As Polyline In Building.GetElements(GetType(Polyline), Building.ActiveFloor)
                    _Plines.Add(Pline)
                Next
            End If
        End Sub

        ''' <summary>
        ''' The three option keys built here are the ones matched, in lower case, in UpdateMyToolset
        ''' and looked up in UpdatePlineTools, so renaming one means changing all three places.
        ''' </summary>
        Protected Overrides Sub InitializeToolset()
            MyToolset = New Toolset(Name)
            Dim t As RibbonTab
            t = New RibbonTab("TabModel", _Strings.LocalizedString("Model"))
            MyToolset.Ribbon.Tabs.Add(t)

            ' Ribbon Selection Group ----------------------------------------------------------------------------------------
            Dim g As New RibbonGroup("GroupPLine", _Strings.LocalizedString("GroupPline"))
            t.Groups.Add(g)
            Dim pm As New PopupMenu("PlineToolMode", _Strings.LocalizedString("Tool_CreatePline"), _Strings.LocalizedString("Tooltip_CreatePline"), "drawings\pline-16.png", "drawings\pline-32.png")
            ' All three options share the group key "PipeMode".
            pm.Tools.Add(New OptionButton("CreatePline", _Strings.LocalizedString("Tool_CreatePline"), _Strings.LocalizedString("Tooltip_CreatePline"), "drawings\pline-16.png", "drawings\pline-32.png", "PipeMode", Tool.ToolSize.Large))
            pm.Tools.Add(New OptionButton("PlineAddVertex", _Strings.LocalizedString("Tool_AddVertex"), _Strings.LocalizedString("Tooltip_AddVertex"), "drawings\pline-vertex_add-16.png", "drawings\pline-vertex_add-32.png", "PipeMode", Tool.ToolSize.Large))
            pm.Tools.Add(New OptionButton("PlineDeleteVertex", _Strings.LocalizedString("Tool_DeleteVertex"), _Strings.LocalizedString("Tooltip_DeleteVertex"), "drawings\pline-vertex_delete-16.png", "drawings\pline-vertex_delete-32.png", "PipeMode", Tool.ToolSize.Large))
            g.AddTool(pm)
        End Sub

        ''' <summary>
        ''' Name and the vertex list are offered only for a single selection; the shared properties
        ''' are listed for any selection size.
        ''' </summary>
        Public Overrides Sub InitializePropertyGrid(proGrid As VelmeMex.WindowsForms.XPropertyGrid, sel As List(Of Element))
            Dim lProps As New List(Of String)
            If sel.Count = 1 Then lProps.Add("Name")
            lProps.Add("Polyline.IsClosed")
            ' The vertex list editor is set up below only under the same single-selection
            ' condition, because its property exists only then.
            If sel.Count = 1 Then lProps.Add("Polyline.Vertexes")
            lProps.AddRange({"LineColor", "LineWidth", "LineType", "LineTypeScale", "HatchPattern", "HatchScale", "HatchBackColor", "HatchFillColor", "Transparency", "Area"})

            proGrid.Initialize(lProps, True, False)

            proGrid.Properties("LineWidth").ButtonImage = VelmeMex.Imaging.Utils.GetImage("Common\binoculars_16.png")
            proGrid.Properties("HatchPattern").ButtonImage = VelmeMex.Imaging.Utils.GetImage("Common\binoculars_16.png")

            With proGrid.Properties("LineType")
                ' LineType Styles
                .ComboBoxStyle = ComboBoxStyle.DropDownList
                .ComboBoxItems.Clear()
                ' The line type dropdown is limited to these five named line types, each shown
                ' with its preview image.
                For Each LineType As KeyValuePair(Of String, Image) In General.LineTypesImages({"SOLID", "DASHED0", "DOT0", "DASHDOT0", "DASHDOTDOT0"})
                    .ComboBoxItems.Add(New WindowsForms.XComboItem(LineType.Key, LineType.Key, LineType.Value))
                Next
            End With

            proGrid.Properties("Polyline.IsClosed").Category = "Cat_Geometry"
            If sel.Count = 1 Then
                With proGrid.Properties("Polyline.Vertexes")
                    .EditorType = EditorTypes.ObjectList
                    .Name = _Strings.LocalizedString("pGrid_Vertex")
                    .Category = "Cat_Geometry"
                    ' X and Y start read-only; PropertyGridListIndexChanged re-enables them for
                    ' inner vertices when a row is chosen.
                    .AddSubProperties({"X", "Y", "Bulge"})
                    .SubProperty("X").AllowEdit = False
                    .SubProperty("Y").AllowEdit = False
                    .SubProperty("Bulge").Name = _Strings.LocalizedString("pGrid_Bulge")
                End With
            End If
        End Sub

        ''' <summary>
        ''' In the vertex modes the right-click menu is suppressed entirely, so only drawing mode
        ''' offers its commands.
        ''' </summary>
        Protected Overrides Sub ContextMenu_Opening(sender As Object, e As CancelEventArgs)
            If _mode = Modes.CreatePline Then
                MyBase.ContextMenu_Opening(sender, e)
            Else
                e.Cancel = True
            End If
        End Sub

        ''' <summary>
        ''' Restores the mode's cursor once the menu closes; drawing mode gets the crosshair here,
        ''' while UpdatePlineTools sets the polyline cursor.
        ''' </summary>
        Protected Overrides Sub ContextMenu_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs)
            Select Case _mode
                Case Modes.CreatePline
                    SetCursor(CursorType.Crosshair)
                Case Modes.AddVertex
                    SetCursor(CursorType.AddPlineVertex)
                Case Modes.DeleteVertex
                    SetCursor(CursorType.DeletePlineVertex)
            End Select
        End Sub

        ''' <summary>
        ''' Returns the changes for the caller to apply as one undoable step; the method itself
        ''' writes only the new value into the grid.
        ''' </summary>
        Public Function PropertyGridButtonClicked(pg As WindowsForms.XPropertyGrid, propertyPath As String, pl As Polyline) As List(Of UndoableChange)
            Dim lret As New List(Of UndoableChange)
            Select Case propertyPath.ToLowerInvariant
                Case "linewidth"
                    Dim lwt As Double = pl.LineWidth
                    ' LineWidth is scaled by 10 to pick the line weight the dialog opens on.
                    Dim vdlw As VectorDraw.Professional.Constants.VdConstLineWeight = vdUtil.Lines.GetVDLineWeight(lwt * 10)
                    Dim dlg As VectorDraw.Professional.Dialogs.GetLineWeightDialog = VectorDraw.Professional.Dialogs.GetLineWeightDialog.Show(document, Nothing, vdlw, False)
                    If dlg.DialogResult = DialogResult.OK Then
                        If dlg.finalSelected >= 0 Then
                            ' The dialog's selection is divided by 1000 and rounded to three
                            ' places, e.g. a selection of 50 gives a width of 0.05; a negative
                            ' selection leaves the width as it is.
                            Dim newlw As Double = Math.Round(dlg.finalSelected / 1000, 3)
                            lret.Add(New UndoableChange(pl, "LineWidth", newlw, lwt))
                            pg.SetPropertyValue(propertyPath, newlw)
                        End If
                    End If
                Case "hatchpattern"
                    If _frmHatches Is Nothing OrElse _frmHatches.IsDisposed Then _frmHatches = New frmSelectLibHatch(True, True)
                    If _frmHatches.ShowDialog() = DialogResult.OK Then
                        Dim hp As HatchPattern = _frmHatches.SelectedHatch
                        If hp IsNot Nothing Then
                            ' A pattern is applied only if the drawing already has a hatch pattern
                            ' of that name; otherwise nothing changes.
                            Dim vdhp As VectorDraw.Professional.vdPrimaries.vdHatchPattern = document.HatchPatterns.FindName(hp.Name)
                            If vdhp IsNot Nothing Then
                                lret.Add(New UndoableChange(pl, "HatchPattern", hp.Name, pl.HatchPattern))
                                ' Choosing a pattern also resets HatchScale to that pattern's
                                ' default scale, recorded as a second change so undo restores both
                                ' values.
                                lret.Add(New UndoableChange(pl, "HatchScale", hp.DefaultScale, pl.HatchScale))
                                pg.SetPropertyValue(propertyPath, hp.Name)
                            End If
                        Else
                            ' Confirming with no pattern selected clears the pattern name.
                            lret.Add(New UndoableChange(pl, "HatchPattern", "", pl.HatchPattern))
                            pg.SetPropertyValue(propertyPath, "")
                        End If
                    End If
            End Select

            Return lret
        End Function

        ''' <summary>
        ''' Runs when a row of the vertex list is chosen; the source may be a list of selected
        ''' objects, in which case its first entry is used.
        ''' </summary>
        Public Shared Sub PropertyGridListIndexChanged(sender As VelmeMex.WindowsForms.XPropertyGrid, listprodata As PropData, ActiveObject As Object, ActiveIndex As Integer)
            Dim pl As Polyline
            If TypeOf sender.Source Is IList(Of Object) AndAlso DirectCast(sender.Source, IList(Of Object)).Count > 0 Then
                pl = DirectCast(CType(sender.Source, IList(Of Object))(0), Polyline)
            Else
                pl = DirectCast(sender.Source, Polyline)
            End If
            ' Only inner vertices may be moved, e.g. with 4 vertices indices 1 and 2 are editable
            ' while 0 and 3 stay locked.
            Dim CanEdit As Boolean = ActiveIndex > 0 And ActiveIndex < pl.Polyline.Vertexes.Count - 1
            sender.Properties("Polyline.Vertexes").SubProperty("X").AllowEdit = CanEdit
            sender.Properties("Polyline.Vertexes").SubProperty("Y").AllowEdit = CanEdit
            sender.UpdateProperties(False, False)
            ' Records the chosen row as the polyline's active vertex after the grid has been
            ' refreshed.
            pl.ActiveVertex = ActiveIndex
        End Sub

        ''' <summary>
        ''' Builds a red preview of the polyline during a drag; which vertices move depends on the
        ''' type of the point where the drag began.
        ''' </summary>
        Public Shared Function GetPreview(vd As Global.vdControls.vdFramedControl, DownPoint As Elements.aPoint, CurrentPoint As Elements.aPoint, Pline As Polyline, MovingGrip As Boolean) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim lret As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim q As New VectorDraw.Professional.vdFigures.vdPolyline
            ' The preview figure is tied to the active document for its defaults but is not
            ' registered in it.
            q.SetUnRegisterDocument(vd.BaseControl.ActiveDocument)
            q.setDocumentDefaults()
            ' Copies the closed or open state so the preview draws the closing segment exactly
            ' when the polyline has one.
            q.Flag = IIf(Pline.Polyline.IsClosed, VdConstPlineFlag.VD_CLOSED, VdConstPlineFlag.VD_OPEN)
            q.PenColor.SystemColor = Color.Red
            ' Dragging a vertex: every vertex equal to the down point is drawn at the current
            ' point and the rest stay put.
            If DownPoint.Type = aPoint.PointType.PolylinePoint Then
                For Each vt As Geometry.Vertex In Pline.Polyline.Vertexes
                    If vt = DownPoint Then
                        q.VertexList.Add(CurrentPoint.X, CurrentPoint.Y, 0, 0)
                    Else
                        q.VertexList.Add(vt.X, vt.Y, 0, 0)
                    End If
                Next
            ElseIf DownPoint.Type = aPoint.PointType.PolylineEdgePoint Then
                Dim ln As Geometry.Line = DownPoint.ExtraProperties
                Dim nln As Geometry.Line = ln.GetDisplaced(DownPoint.GetAngle(CurrentPoint), DownPoint.Distance2D(CurrentPoint))
                For Each vt As Geometry.Vertex In Pline.Polyline.Vertexes
                    If vt = ln.FromPoint Then
                        q.VertexList.Add(nln.FromPoint.X, nln.FromPoint.Y, 0, 0)
                    ElseIf vt = ln.ToPoint Then
                        q.VertexList.Add(nln.ToPoint.X, nln.ToPoint.Y, 0, 0)
                    Else
                        q.VertexList.Add(vt.X, vt.Y, 0, 0)
                    End If
                Next
            Else
                ' Any other drag translates every vertex by the offset from the down point to the
                ' current point.
                For Each vt As Geometry.Vertex In Pline.Polyline.Vertexes
                    Dim d As Geometry.Point = vt.GetDisplaced(DownPoint, CurrentPoint)
                    ' Preview vertices are added with a bulge of 0.
                    q.VertexList.Add(d.X, d.Y, 0, 0)
                Next
            End If

            lret.Add(q)

            Return lret
        End Function

        ''' <summary>
        ''' Applies the same three cases as GetPreview but returns undoable X and Y changes instead
        ''' of a figure, so the preview and the committed move agree.
        ''' </summary>
        Public Shared Function GetMoveChanges(FromPoint As aPoint, CurrentPoint As aPoint, pline As Polyline) As List(Of UndoableChange)
            Dim lret As New List(Of UndoableChange)

            If FromPoint.Type = aPoint.PointType.PolylinePoint Then
                ' Every vertex equal to FromPoint gets a pair of changes, so several vertices that
                ' coincide move together.
                For Each vt As Geometry.Point In pline.Polyline.Vertexes
                    If vt = FromPoint Then
                        lret.Add(New UndoableChange(vt, "X", CurrentPoint.X, vt.X, Nothing, ""))
                        ' Only the Y change of each pair names the polyline as the modified
                        ' element.
                        lret.Add(New UndoableChange(vt, "Y", CurrentPoint.Y, vt.Y, Nothing, "") With {.ElementModified = pline})
                    End If
                Next
            ElseIf FromPoint.Type = aPoint.PointType.PolylineEdgePoint Then
                ' The edge is read from the point's extra data, and its ends are matched to
                ' vertices by equality.
                Dim ln As Geometry.Line = CType(FromPoint.ExtraProperties, Geometry.Line)
                Dim nln As Geometry.Line = ln.GetDisplaced(FromPoint.GetAngle(CurrentPoint), FromPoint.Distance2D(CurrentPoint))
                For Each vt As Geometry.Point In pline.Polyline.Vertexes
                    If vt = ln.FromPoint Then
                        lret.Add(New UndoableChange(vt, "X", nln.FromPoint.X, vt.X, Nothing, ""))
                        lret.Add(New UndoableChange(vt, "Y", nln.FromPoint.Y, vt.Y, Nothing, "") With {.ElementModified = pline})
                    ElseIf vt = ln.ToPoint Then
                        lret.Add(New UndoableChange(vt, "X", nln.ToPoint.X, vt.X, Nothing, ""))
                        lret.Add(New UndoableChange(vt, "Y", nln.ToPoint.Y, vt.Y, Nothing, "") With {.ElementModified = pline})
                    End If
                Next
            Else
                ' For a whole-polyline move each vertex adds an X and a Y change, so n vertices
                ' give 2n changes.
                For Each vt As Geometry.Point In pline.Polyline.Vertexes
                    Dim d As Geometry.Point = vt.GetDisplaced(FromPoint, CurrentPoint)
                    lret.Add(New UndoableChange(vt, "X", d.X, vt.X, Nothing, ""))
                    lret.Add(New UndoableChange(vt, "Y", d.Y, vt.Y, Nothing, "") With {.ElementModified = pline})
                Next
            End If
            Return lret
        End Function

        Public Shared Function GetChanges(Toolset As Toolset, toolkey As String, e As ToolStateChangedEventArgs, Text As Annotation) As List(Of UndoableChange)
            Dim lret As New List(Of UndoableChange)

            Return lret
        End Function

        ''' <summary>
        ''' Runs the base handling first, then switches mode for the three popup keys; other keys
        ''' leave the mode untouched.
        ''' </summary>
        Public Overrides Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs)
            MyBase.UpdateMyToolset(toolkey, e)
            Dim SetTool As Boolean = False
            Select Case toolkey.ToLowerInvariant
                Case "createpline"
                    _mode = Modes.CreatePline
                    SetTool = True
                Case "plineaddvertex"
                    _mode = Modes.AddVertex
                    SetTool = True
                    ' Reset runs after _mode is assigned, because it refills the polyline cache
                    ' only when the mode is already a vertex mode.
                    Reset()
                Case "plinedeletevertex"
                    _mode = Modes.DeleteVertex
                    SetTool = True
                    Reset()
            End Select

            ' The toolset display is refreshed only when one of the mode keys was handled.
            If SetTool Then UpdatePlineTools(True)
        End Sub

        ''' <summary>
        ''' Sets the mode's cursor and makes the popup button show the icons, tooltip and caption of
        ''' the checked option, so the popup face reflects the current mode.
        ''' </summary>
        Private Sub UpdatePlineTools(lRaiseEvent As Boolean)
            Dim ob As OptionButton = Nothing
            Select Case _mode
                Case Modes.CreatePline
                    SetCursor(CursorType.Polyline)
                    ob = CType(Toolset.GetTool("CreatePline"), OptionButton)
                Case Modes.AddVertex
                    SetCursor(CursorType.AddPlineVertex)
                    ob = CType(Toolset.GetTool("PlineAddVertex"), OptionButton)
                Case Modes.DeleteVertex
                    SetCursor(CursorType.DeletePlineVertex)
                    ob = CType(Toolset.GetTool("PlineDeleteVertex"), OptionButton)
            End Select

            If ob IsNot Nothing Then
                Dim pop As PopupMenu = CType(Toolset.GetTool("PlineToolMode"), PopupMenu)
                ob.Checked = True
                pop.IconLarge = ob.IconLarge
                pop.IconSmall = ob.IconSmall
                pop.Tooltip = ob.Tooltip
                pop.Caption = ob.Caption
                ' The group-update event is raised only on request; Activate passes False and a
                ' ribbon mode switch passes True.
                If lRaiseEvent Then RaiseUpdateVisualisedToolset(Toolset.GetGroup("GroupPLine"), False)
            End If
        End Sub

        ''' <summary>
        ''' A polyline needs at least two points; with fewer the points are dropped, and in every
        ''' case the tool is reset and the menu hidden.
        ''' </summary>
        Protected Overrides Sub Finish()
            If _Points.Count > 1 Then
                AddPolyline(_Points)
            End If
            Reset()
            _ContextMenu.Visible = False
        End Sub

        ''' <summary>
        ''' Drops the points collected so far but keeps the tool active.
        ''' </summary>
        Protected Overrides Sub CancelCurrent()
            _Points.Clear()
            _ContextMenu.Visible = False
        End Sub

        Protected Overrides Sub CancelAndExit()
            DeactivateTool()
            _ContextMenu.Visible = False
        End Sub

        Public Overrides Sub Action(cmd As String, arg As Object)
            Select Case cmd.ToLowerInvariant
            End Select

            MyBase.Action(cmd, arg)
        End Sub

        ''' <summary>
        ''' The rubber-band figures for the point under the cursor are drawn with line weight LW_0.
        ''' </summary>
        Protected Overrides Function GetActionDrawFigures(pt As Elements.aPoint) As List(Of vdFigure)
            Return GetPolylineFigures(pt, 0, Nothing, True, True, VdConstLineWeight.LW_0)
        End Function

        Public Overrides Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean)
            MyBase.MouseUp(e, cancel)
            ' A click the base class cancelled (the right click that opens the menu, or the click
            ' that closes it) adds, deletes or places no vertex.
            If ViewAction OrElse cancel Then Exit Sub
            ' The point returned here has already been snapped for the current mode, so vertex
            ' edits act on positions on a polyline.
            Dim pt As Elements.aPoint = GetCurrentPoint()
            Select Case _mode
                Case Modes.AddVertex
                    Me.AddVertex(pt)
                Case Modes.DeleteVertex
                    Me.DeleteVertex(pt)
                Case Modes.CreatePline
                    ' In drawing mode each click only collects a point; the polyline is created
                    ' when the shape closes or when Finish runs.
                    _Points.Add(pt)
                    ' Is pline closed ?
                    If _Points.Count > 2 Then
                        ' Clicking the first point again after at least two others closes the
                        ' shape, e.g. clicks A, B, C, A give four points and create the polyline
                        ' at once.
                        If _Points(0) = _Points(_Points.Count - 1) Then
                            Me.AddPolyline(_Points)
                        End If
                    End If
            End Select

            ' The view is redrawn after every click, including clicks that changed nothing.
            document.Redraw(True)
        End Sub

        ''' <summary>
        ''' Creates the polyline element from the collected points and raises its creation as one
        ''' undoable command.
        ''' </summary>
        Private Sub AddPolyline(Points As List(Of aPoint))
            Dim lclosed As Boolean = False
            If Points.Count > 2 Then
                ' The trailing point is removed and the polyline marked closed only when the last
                ' entry is the very same object as the first, not merely an equal point.
                If Points(0) Is Points(Points.Count - 1) Then
                    Points.RemoveAt(Points.Count - 1)
                    lclosed = True
                End If
            End If
            Dim pl As New Polyline(New Geometry.Polyline, Building.ActiveFloor)
            ' The default name counts the existing polylines, e.g. with 3 already in the building
            ' the new one gets number 4.
            pl.Name = _Strings.LocalizedString("Polyline") & " " & (Building.CountElements(GetType(Polyline)) + 1).ToString
            pl.Polyline.IsClosed = lclosed
            For Each p As aPoint In Points
                ' Each vertex starts with a bulge of 0, so every segment is straight until a bulge
                ' is edited.
                pl.Polyline.Vertexes.Add(New Geometry.Vertex(p, 0))
            Next

            Dim lChanges As New List(Of UndoableChange)
            ' The element is added through an undoable list change, so undo removes it from
            ' Building.Elements again.
            lChanges.Add(UndoableChange.AddToList(pl, Building.Elements))
            Dim cmd As New AddElementsCommand(lChanges, _Strings.LocalizedString("AddPolyline") & pl.Name)
            RaiseUndoableCommand(cmd)

            Reset()
        End Sub

        ''' <summary>
        ''' Inserts a vertex where the snapped point lies on a segment; the point must already carry
        ''' the polyline as its topmost element, which TestPointForSnapToPline sets.
        ''' </summary>
        Private Sub AddVertex(pt As Elements.aPoint)
            If TypeOf pt.TopMostElement Is Polyline Then
                Dim pl As Polyline = CType(pt.TopMostElement, Polyline)

                Dim lChanges As New List(Of UndoableChange)
                ' pos ends one past the index of the first segment that contains the point, e.g. a
                ' hit on segment 1 gives 2, placing the new vertex between vertices 1 and 2.
                Dim pos As Integer = 1
                For Each lseg As Geometry.Line In pl.Polyline.LineSegments
                    If lseg.PointOnLine(pt, 0.000001) Then
                        Exit For
                    End If
                    pos += 1
                Next
                ' If no segment matched, or the match lies past the last vertex index, the vertex
                ' is inserted at the start instead.
                If pos > pl.Polyline.Vertexes.Count - 1 Then
                    pos = 0
                End If
                lChanges.Add(UndoableChange.AddToList(New Geometry.Vertex(pt.X, pt.Y, 0, 0, Building.LengthUnit), pl.Polyline.Vertexes, Nothing, "", pos))
                ' Marking the polyline as modified on the change lets it be refreshed when the
                ' command runs or is undone.
                lChanges(0).ElementModified = pl

                ' The edited polyline becomes the only selection, so the property grid shows it.
                Building.ActiveFloor.SetSelected(New List(Of Element) From {pl}, SelectionModifier.ReplaceCurrentSelection, False)

                Dim cmd As New ArchElementCommand(lChanges, "")
                RaiseUndoableCommand(cmd)
            End If
        End Sub

        Private Sub DeleteVertex(pt As Elements.aPoint)
            If TypeOf pt.TopMostElement Is Polyline Then
                Dim pl As Polyline = CType(pt.TopMostElement, Polyline)
                ' A polyline with two vertices is left unchanged, so a deletion never leaves fewer
                ' than two.
                If pl.Polyline.Vertexes.Count = 2 Then Exit Sub
                Dim lChanges As New List(Of UndoableChange)
                Dim pos As Integer = 0
                For Each vt As Geometry.Vertex In pl.Polyline.Vertexes
                    ' The snapped point is compared with each vertex, and only the first match is
                    ' removed.
                    If vt = pt Then
                        lChanges.Add(UndoableChange.RemoveFromList(vt, pl.Polyline.Vertexes, Nothing, "", -1))
                        ' Removing one of three vertices leaves a single segment, so the polyline
                        ' is also set to open within the same undo step.
                        If pl.Polyline.Vertexes.Count = 3 Then lChanges.Add(New UndoableChange(pl.Polyline, "IsClosed", False, pl.Polyline.IsClosed, Nothing, ""))
                        Exit For
                    End If
                    pos += 1
                Next
                ' A click that matched no vertex raises no command and leaves the selection as it
                ' was.
                If lChanges.Count > 0 Then
                    lChanges(0).ElementModified = pl
                    Building.ActiveFloor.SetSelected(New List(Of Element) From {pl}, SelectionModifier.ReplaceCurrentSelection, False)
                    Dim cmd As New ArchElementCommand(lChanges, "")
                    RaiseUndoableCommand(cmd)
                End If
            End If
        End Sub

        Public Overrides Function GetCurrentPoint() As Elements.aPoint
            Dim ret As aPoint = MyBase.GetCurrentPoint
            If ret Is Nothing Then Return ret
            ' The snap tolerance turns a pixel threshold into drawing units, e.g. 5 pixels at 0.02
            ' units per pixel gives 0.1.
            Dim tl As Double = Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize
            Select Case _mode
                Case Modes.CreatePline
                    ' Drawing mode uses the polyline snap; both vertex modes snap to the cached
                    ' polylines instead.
                    PolylineSnap(ret, tl, True, True)
                Case Else
                    TestPointForSnapToPline(ret, tl)
            End Select

            Return ret
        End Function

        ''' <summary>
        ''' Rewrites ret in place so MouseUp gets the exact vertex or on-curve position; the first
        ''' cached polyline that matches wins, and a point with no match keeps its original values.
        ''' </summary>
        Protected Sub TestPointForSnapToPline(ByRef ret As Elements.aPoint, off As Double)
            For Each Pline As Polyline In _Plines
                If Pline.IsPointInside(ret, off) Then
                    ' Delete mode snaps to the first vertex closer than the tolerance and tags the
                    ' point as PolylineEdgePoint with this polyline as its topmost element.
                    If _mode = Modes.DeleteVertex Then
                        For Each v As Geometry.Vertex In Pline.Polyline.Vertexes
                            If v.Distance2D(ret) < off Then
                                ret.Type = aPoint.PointType.PolylineEdgePoint
                                ret.TopMostElement = Pline
                                ret.X = v.X
                                ret.Y = v.Y
                                Exit Sub
                            End If
                        Next
                    ElseIf _mode = Modes.AddVertex Then
                        ' Add mode projects the point onto the polyline and tags it PolylinePoint;
                        ' if no projection exists, the search moves on to the next polyline.
                        Dim p2 As Geometry.Point = ret.GetProjection(Pline.Polyline, True)
                        If p2 IsNot Nothing Then
                            ret.Type = aPoint.PointType.PolylinePoint
                            ret.TopMostElement = Pline
                            ret.X = p2.X
                            ret.Y = p2.Y
                            Exit Sub
                        End If
                    End If
                End If
            Next
        End Sub

#End Region

    End Class
End Namespace
