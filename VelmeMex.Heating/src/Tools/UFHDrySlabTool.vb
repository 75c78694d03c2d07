Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Products
Imports ToolSize = VelmeMex.WindowsForms.Toolsets.Tool.ToolSize

Namespace Tools
''' <summary>
''' Tool of the dry-type underfloor heating: it outlines dry slabs (from a room or a polyline),
''' lays plates (tiles) on a slab one click at a time, and deletes tiles. It also gives the
''' toolset, property grid, move preview and move changes of a selected slab.
''' </summary>
Public Class UFHDrySlabTool
    Inherits Architectural.Tools.PolylineAbstractTool

#Region "Fields"
    Dim _Project As HeatingProject
    Dim _Tooltip As Architectural.UI.Tooltip
    Dim _CreateMode As CreateMode = CreateMode.RoomPolyline

    ''' <summary>
    ''' Heating rooms and dry slabs of the active floor, buffered at activation.
    ''' </summary>
    Dim _Rooms As IList(Of Room)
    Dim _UfhSlabs As New List(Of Elements.UFHSlab)

    ''' <summary>
    ''' The tile copied by AddTiles; Nothing lays the project's default plate.
    ''' </summary>
    Dim _TemplateTile As Elements.UFHTile
    ''' <summary>
    ''' Rotation of new tiles, in degrees.
    ''' </summary>
    Dim _TileAngle As Double = 0
#End Region

#Region "Activation"
    Class ActivationArgs
        Public CreateMode As CreateMode = CreateMode.RoomPolyline
        Public SelectedTile As Elements.UFHTile

        Public Sub New(cMode As CreateMode)
            CreateMode = cMode
        End Sub
    End Class

    Public Enum CreateMode
        ''' <summary>
        ''' A click in a room makes a slab of the room's outline; other clicks draw a polyline.
        ''' </summary>
        RoomPolyline = 0
        ''' <summary>
        ''' Each click on a slab lays one tile there.
        ''' </summary>
        AddTiles = 1
        ''' <summary>
        ''' Each click on a tile deletes it.
        ''' </summary>
        DeleteTile = 2
    End Enum
#End Region

    Public Sub New(vd As VectorDraw.Professional.Control.VectorDrawBaseControl, project As HeatingProject, mode As CreateMode, statusLabel As Label, ToolTip As Architectural.UI.Tooltip)
        MyBase.New(vd, project.Building, statusLabel, False, False)
        _Project = project
        _CreateMode = mode
        _Tooltip = ToolTip
        InitializeToolset()
        InitializeContextMenu()
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "UFHDrySlabTool"
        End Get
    End Property

    Private Shared Function L(en As String, gr As String) As String
        Return SimpleLocalization.L(en, gr)
    End Function

    ''' <summary>
    ''' Buffers the rooms and slabs of the active floor and takes the mode and template tile
    ''' passed in ActivationArgs.
    ''' </summary>
    Public Overrides Sub Activate(Optional ByVal args As Object = Nothing)
        MyBase.Activate(args)
        _Rooms = _Project.Rooms(Nothing, _Project.Building.ActiveFloor)
        _UfhSlabs.Clear()
        For Each e As Elements.UFHSlab In _Project.Building.GetElements(GetType(Elements.UFHSlab), Building.ActiveFloor)
            _UfhSlabs.Add(e)
        Next
        _TemplateTile = Nothing
        If TypeOf args Is ActivationArgs Then
            Dim a = DirectCast(args, ActivationArgs)
            _CreateMode = a.CreateMode
            _TemplateTile = a.SelectedTile
            If _TemplateTile IsNot Nothing Then _TileAngle = _TemplateTile.Angle
        End If
    End Sub

#Region "Abstract tool"
    Protected Overrides Sub CancelCurrent()
        _Points.Clear()
        document.Redraw(True)
    End Sub

    Protected Overrides Sub Finish()
        If _CreateMode = CreateMode.RoomPolyline AndAlso _Points.Count >= 3 Then
            Dim pline As New Geometry.Polyline With {.IsClosed = True}
            For Each p In _Points
                pline.Vertexes.Add(New Geometry.Vertex(p))
            Next
            AddSlab(pline, _Points(0))
        End If
        _Points.Clear()
    End Sub

    Protected Overrides Sub CancelAndExit()
        _Points.Clear()
        DeactivateTool()
    End Sub

    Protected Overrides Sub InitializeToolset()
        MyToolset = New WindowsForms.Toolsets.Toolset("UFHDrySlabTool")
        Dim modelTab As New WindowsForms.Toolsets.RibbonTab("TabModel", "Model")
        MyToolset.Ribbon.Tabs.Add(modelTab)
        Dim group As New WindowsForms.Toolsets.RibbonGroup("GroupUFHDry", L("Dry type underfloor heating", "Ξηρού τύπου ενδοδαπέδια"))
        modelTab.AddGroups({group})
        group.AddTool(New WindowsForms.Toolsets.NumericUpDown("UFHDryTileAngle", L("Angle", "Γωνία"), CDec(_TileAngle), 90, 270, 0, 50, HorizontalAlignment.Right, 0, "UFHDryTileAngle", ""))
    End Sub

    Public Overrides Sub UpdateMyToolset(toolkey As String, e As WindowsForms.Toolsets.ToolStateChangedEventArgs)
        MyBase.UpdateMyToolset(toolkey, e)
        If toolkey.Equals("UFHDryTileAngle", StringComparison.OrdinalIgnoreCase) Then
            _TileAngle = CDbl(Toolset.GetToolValue(toolkey, e))
        End If
    End Sub
#End Region

#Region "Mouse"
    Public Overrides Sub MouseUp(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean)
        MyBase.MouseUp(e, cancel)
        If cancel OrElse e.Button <> MouseButtons.Left Then Return
        Dim pt = GetCurrentPoint()
        If pt Is Nothing Then Return
        Select Case _CreateMode
            Case CreateMode.RoomPolyline
                RoomPolylineMouseUp(pt)
            Case CreateMode.AddTiles
                AddTileAt(pt)
            Case CreateMode.DeleteTile
                DeleteTileAt(pt)
        End Select
        document.Redraw(True)
    End Sub

    ''' <summary>
    ''' The first click inside a room without a slab makes the room's slab; other clicks add
    ''' polyline points, and a click on the first point closes the outline.
    ''' </summary>
    Private Sub RoomPolylineMouseUp(pt As aPoint)
        If _Points.Count = 0 Then
            Dim room = _Rooms.FirstOrDefault(Function(r) r.ArchRoom.Polyline IsNot Nothing AndAlso r.ArchRoom.Polyline.Includes(pt))
            If room IsNot Nothing AndAlso Not _UfhSlabs.Any(Function(s) s.IsPointInside(pt)) Then
                AddSlab(New Geometry.Polyline(room.ArchRoom.Polyline), pt)
                Return
            End If
        ElseIf _Points.Count >= 3 AndAlso _Points(0).Distance2D(pt) < 10 * PixelSize Then
            Finish()
            Return
        End If
        _Points.Add(pt)
    End Sub

    Private Sub AddSlab(pline As Geometry.Polyline, entryPoint As Geometry.Point)
        Dim labeler As New ElementLabeler(Building)
        Dim slab As New Elements.UFHSlab(_Project, labeler.GetNewName(GetType(Elements.UFHSlab)), _Project.HeatingSettings.Default_FFL_UFH, New Geometry.Point(entryPoint), pline, Building.ActiveFloor)
        Dim cmd As New Architectural.UndoCommands.ArchElementCommand(Undo.UndoableChange.AddToList(slab, Building.Elements), L("Dry underfloor slab", "Πλάκα ξηρής ενδοδαπέδιας"))
        RaiseUndoableCommand(cmd)
        _UfhSlabs.Add(slab)
        _Points.Clear()
    End Sub

    ''' <summary>
    ''' Lays a tile of the template's (or the project's first) plate model where the point snaps
    ''' on a slab, unless it would overlap a tile already there.
    ''' </summary>
    Private Sub AddTileAt(pt As aPoint)
        Dim slab = _UfhSlabs.FirstOrDefault(Function(s) s.IsPointInside(pt))
        If slab Is Nothing Then Return
        Dim model = If(_TemplateTile?.Model, DefaultPlateModel())
        If model Is Nothing Then
            MessageBox.Show(L("The project has no underfloor heating plates.", "Το έργο δεν έχει πλάκες ενδοδαπέδιας θέρμανσης."), Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Dim tile As New Elements.UFHTile(New Geometry.Point(pt), _TileAngle, model)
        slab.TestSnapTile(tile, pt, PixelSize * 10)
        tile = New Elements.UFHTile(New Geometry.Point(pt), _TileAngle, model) With {.Slab = slab}
        tile.UpdateGeometry()
        If Not slab.IsTileInside(tile, True) Then Return
        If slab.Tiles.Any(Function(t) t.TileOverlaps(tile)) Then Return
        Dim change = Undo.UndoableChange.AddToList(tile, slab.Tiles)
        change.ElementModified = slab
        RaiseUndoableCommand(New Architectural.UndoCommands.ArchElementCommand(change, L("Add tile", "Προσθήκη πλάκας")))
    End Sub

    Private Sub DeleteTileAt(pt As aPoint)
        For Each slab In _UfhSlabs
            Dim tile = slab.Tiles.FirstOrDefault(Function(t) t.PerimeterPline.Includes(pt))
            If tile IsNot Nothing Then
                Dim change = Undo.UndoableChange.RemoveFromList(tile, slab.Tiles)
                change.ElementModified = slab
                RaiseUndoableCommand(New Architectural.UndoCommands.ArchElementCommand(change, L("Delete tile", "Διαγραφή πλάκας")))
                Return
            End If
        Next
    End Sub

    Private Function DefaultPlateModel() As UFHPlateModel
        Return _Project.UFHPlates.SelectMany(Function(t) t.Models.OfType(Of UFHPlateModel)).FirstOrDefault
    End Function
#End Region

#Region "Sketches"
    ''' <summary>
    ''' The outline drawn so far to the current point, or the tile that a click would lay.
    ''' </summary>
    Protected Overrides Function GetActionDrawFigures(pt As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        If pt Is Nothing Then Return figures
        Select Case _CreateMode
            Case CreateMode.RoomPolyline
                If _Points.Count > 0 Then
                    Dim pline As New Geometry.Polyline
                    For Each p In _Points
                        pline.Vertexes.Add(New Geometry.Vertex(p))
                    Next
                    pline.Vertexes.Add(New Geometry.Vertex(pt))
                    figures.Add(pline.ToVdPolyline(document, Color.Blue))
                End If
            Case CreateMode.AddTiles
                Dim model = If(_TemplateTile?.Model, DefaultPlateModel())
                Dim slab = _UfhSlabs.FirstOrDefault(Function(s) s.IsPointInside(pt))
                If model IsNot Nothing AndAlso slab IsNot Nothing Then
                    Dim tile As New Elements.UFHTile(New Geometry.Point(pt), _TileAngle, model)
                    slab.TestSnapTile(tile, pt, PixelSize * 10)
                    tile = New Elements.UFHTile(New Geometry.Point(pt), _TileAngle, model) With {.Slab = slab}
                    tile.UpdateGeometry()
                    figures.Add(tile.PerimeterPline.ToVdPolyline(document, Color.Green))
                End If
        End Select
        Return figures
    End Function
#End Region

#Region "Selected slab"
    ''' <summary>
    ''' The ribbon of a selected slab: fill with tiles, copy, refresh, delete one or all tiles,
    ''' change the model of the selected tile, and show the tile paths.
    ''' </summary>
    Public Function SelectedElementToolset(element As Element) As WindowsForms.Toolsets.Toolset
        Dim slab = TryCast(element, Elements.UFHSlab)
        Dim toolset As New WindowsForms.Toolsets.Toolset("UFHDrySlabTool")
        Dim tabModel As New WindowsForms.Toolsets.RibbonTab("TabModel", "TabModel")
        toolset.Ribbon.Tabs.Add(tabModel)
        Dim group As New WindowsForms.Toolsets.RibbonGroup("GroupEditUFHDry", L("Dry underfloor slab", "Πλάκα ξηρής ενδοδαπέδιας"))
        tabModel.AddGroups({group})

        Dim hasTile = slab IsNot Nothing AndAlso slab.SelectedTile IsNot Nothing
        group.AddTool(New WindowsForms.Toolsets.Button("FHeatFillTiles", L("Add tiles", "Προσθήκη πλακών"), "", "Heating\fheat_fromroom_16.png", "Heating\fheat_fromroom_32.png", ToolSize.Large))
        group.AddTool(New WindowsForms.Toolsets.Button("FHeatCopyTile", L("Copy tile", "Αντιγραφή πλάκας"), "", "Common\copy_16.png", "Common\copy_32.png", ToolSize.Large, "", hasTile))
        group.AddTool(New WindowsForms.Toolsets.Button("FHeatDeleteTile", L("Delete tile", "Διαγραφή πλάκας"), "", "Common\delete_16.png", "Common\delete_32.png", ToolSize.Large))
        group.AddTool(New WindowsForms.Toolsets.Button("FHeatDeleteAllTiles", L("Delete all tiles", "Διαγραφή όλων"), "", "Common\delete_16.png", "Common\delete_32.png", ToolSize.Large, "", slab IsNot Nothing AndAlso slab.Tiles.Count > 0))
        group.AddTool(New WindowsForms.Toolsets.Button("FHeatRefresh", L("Refresh", "Ανανέωση"), "", "Common\refresh_16.png", "Common\refresh_32.png", ToolSize.Large))

        Dim items = _Project.UFHPlates.SelectMany(Function(t) t.Models.OfType(Of UFHPlateModel)).Select(Function(m) New WindowsForms.Toolsets.ComboboxItem(m, m.ToString)).ToList
        Dim combo As New WindowsForms.Toolsets.Combobox("FHeatTiles_Change", WindowsForms.Toolsets.Combobox.ComboboxStyle.DropDownList, items, 200) With {.Enabled = hasTile}
        If hasTile Then combo.Value = slab.SelectedTile.Model
        group.AddTool(combo)

        group.AddTool(New WindowsForms.Toolsets.StateButton("FHeatShowTilePaths", L("Tile paths", "Διαδρομές πλακών"), "", "Heating\floor-heating.png", "Heating\floor-heating_32.png", ToolSize.Large, "", Nothing, _Project.FloorHeatingSettings.ShowSlabTiles))
        Return toolset
    End Function

    ''' <summary>
    ''' Gives the tile another plate model, as an undoable command that resketches its slab.
    ''' </summary>
    Public Sub ChangeTileModel(tile As Elements.UFHTile, model As UFHPlateModel)
        If tile Is Nothing OrElse model Is Nothing OrElse tile.Model Is model Then Return
        Dim change As New Undo.UndoableChange(tile, "Model", model, tile.Model, Nothing, "")
        change.ElementModified = tile.Slab
        RaiseUndoableCommand(New Architectural.UndoCommands.ArchElementCommand(change, L("Tile model", "Μοντέλο πλάκας")))
    End Sub

    Public Overrides Sub InitializePropertyGrid(ByVal proGrid As WindowsForms.XPropertyGrid, ByVal Selection As List(Of Element))
        If Selection.Count = 0 OrElse Not TypeOf Selection(0) Is Elements.UFHSlab Then Return
        proGrid.Initialize(New String() {})
        If Selection.Count = 1 Then proGrid.AddProperties({"Name"}, True, False)
        proGrid.AddProperties({"Elevation", "TileColor", "MaxCircuitLength"}, True, True)
        If Selection.Count = 1 Then proGrid.AddProperties({"Area", "Height", "RecommendedCircuits"}, True, False)
    End Sub
#End Region

#Region "Move"
    ''' <summary>
    ''' The slab's outline and tiles displaced from the down point to the current point.
    ''' </summary>
    Public Shared Function GetMovePreview(document As Drawings.Document, downPoint As aPoint, currentPoint As aPoint, slab As Elements.UFHSlab) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        If slab Is Nothing Then Return figures
        Dim vector As New Geometry.Line(downPoint, currentPoint)
        figures.Add(slab.PerimeterPline.GetDisplaced(vector).ToVdPolyline(document.vdDoc, Color.Blue))
        For Each tile In slab.Tiles
            figures.Add(tile.PerimeterPline.GetDisplaced(vector).ToVdPolyline(document.vdDoc, Color.Green))
        Next
        Return figures
    End Function

    ''' <summary>
    ''' Moves the slab's outline and each tile by the same vector.
    ''' </summary>
    Public Shared Function GetMoveChanges(fromPoint As aPoint, toPoint As aPoint, element As Element) As List(Of Undo.UndoableChange)
        Dim changes As New List(Of Undo.UndoableChange)
        Dim slab = TryCast(element, Elements.UFHSlab)
        If slab Is Nothing Then Return changes
        Dim vector As New Geometry.Line(fromPoint, toPoint)
        changes.Add(New Undo.UndoableChange(slab, "PerimeterPline", slab.PerimeterPline.GetDisplaced(vector), slab.PerimeterPline, Nothing, ""))
        For Each tile In slab.Tiles
            changes.Add(New Undo.UndoableChange(tile, "Pt", tile.Pt.GetDisplaced(vector), tile.Pt, Nothing, ""))
        Next
        changes(0).ElementModified = slab
        Return changes
    End Function
#End Region

End Class
End Namespace
