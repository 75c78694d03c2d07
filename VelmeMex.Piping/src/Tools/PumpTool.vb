' Places circulator pumps on rigid pipes of the active floor, and supplies shared helpers for
' moving, previewing and editing pumps that already exist. While the cursor hovers, ActionDraw
' calls GetCurrentPoint, which snaps to the nearest pipe cached in _Pipes, and then draws the
' default pump model turned to match that pipe. On mouse release MouseUp calls AddPump, which
' splits the pipe in two. The original pipe is cut back to end at the pump inlet, and a new pipe
' from GetNewConnectionPipe runs from the pump outlet to the old end. Union, valve and coupling
' accessories are put on both sides, and every edit goes out as one undoable command. The shared
' functions build the move range, the move preview and the undo changes that move a pump and drag
' its two pipe ends with it, and they set up and react to the property grid.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Piping.UI
Imports VelmeMex.Reflection.CopyUtil
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Actions
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Render
Imports Tooltip = VelmeMex.Architectural.UI.Tooltip

Namespace Tools
''' <summary>
''' Derived classes supply only GetNewConnectionPipe, which AddPump uses to build the outbound pipe;
''' the shared members work on any Pump without needing a tool instance.
''' </summary>
Public MustInherit Class PumpTool : Implements ITool

    Public Event Deactivate(ElementsCreated As List(Of Element)) Implements ITool.Deactivate
    Public Event UndoableCommand(cmd As Undo.Command) Implements ITool.UndoableCommand
    Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset

    Private _vd As vdControls.vdFramedControl
    Private document As vdDocument
    Private _Project As IProjectWithPiping
    Private _Building As Building
    Private _StatusLabel As System.Windows.Forms.Label
    Private _ToolTip As Tooltip
    Private _MouseCursor As CursorType = CursorType.Cross
    Private _ContextMenu As System.Windows.Forms.ContextMenuStrip
    Private _CMArrow As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Set when a right click opens the context menu, so that the next MouseUp, the one that
    ''' dismisses the menu, is swallowed instead of placing a pump.
    ''' </summary>
    Private _ContextMenuIsVisible As Boolean
    Private MyToolset As Toolset
    ''' <summary>
    ''' Snap candidates for GetCurrentPoint: only rigid pipes of the active floor. Activate and
    ''' Reset clear and refill the list, so the pipes created by AddPump, which ends with Reset,
    ''' become targets at once.
    ''' </summary>
    Private _Pipes As New List(Of ConnectionPipe)
    ''' <summary>
    ''' Accessory families filled lazily by InitiateDefalultAccessories on the first placement and
    ''' kept for the tool's lifetime; each stays Nothing while the library has no match.
    ''' </summary>
    Private _DefaultUnionFamily As PipeAccessoryTable = Nothing
    Private _DefaultValveFamily As PipeAccessoryTable = Nothing
    Private _DefaultCouplingFamily As PipeAccessoryTable = Nothing
    Private Const PreveiwVPipeLength As Integer = 1
    ''' <summary>
    ''' Gap in drawing length units kept between the pump with its accessories and the pipe ends;
    ''' both PumpMovementRange and the fit check in AddPump use it.
    ''' </summary>
    Private Const PumpClearanceFromEdge As Double = 0.01

    Public ReadOnly Property Name As String Implements ITool.Name
        Get
            Return "PumpTool"
        End Get
    End Property

    Public ReadOnly Property ContextMenu As System.Windows.Forms.ContextMenuStrip Implements ITool.ContextMenu
        Get
            Return _ContextMenu
        End Get
    End Property

    Public ReadOnly Property Toolset As Toolset Implements ITool.Toolset
        Get
            Return MyToolset
        End Get
    End Property

    ''' <summary>
    ''' Collects the key of each tool returned by Toolset.GetTools, lowercased with the invariant
    ''' culture.
    ''' </summary>
    Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
        Get
            Dim sl As New List(Of String)
            For Each t In Toolset.GetTools(True, True, True)
                sl.Add(t.Key.ToLowerInvariant)
            Next
            Return sl
        End Get
    End Property

    Private Sub SetCursor(Cursor As CursorType)
        _vd.SetCursor(Cursor)
    End Sub

    ''' <summary>
    ''' While Util.IsInViewAction reports a view action for the document, ActionDraw, MouseDown and
    ''' MouseUp do nothing.
    ''' </summary>
    Private ReadOnly Property ViewAction As Boolean
        Get
            Return Architectural.Tools.Util.IsInViewAction(document)
        End Get
    End Property

    ''' <summary>
    ''' Rotation in degrees taken from the PumpAngle spinner; the preview uses it only while the
    ''' cursor is not over a pipe.
    ''' </summary>
    Private ReadOnly Property AngleInDegrees As Double
        Get
            Return CDbl(CType(Toolset.GetTool("PumpAngle"), NumericUpDown).Value)
        End Get
    End Property

    Private ReadOnly Property Elevation As Double
        Get
            Return CDbl(CType(Toolset.GetTool("PumpElevation"), NumericUpDown).Value)
        End Get
    End Property

    Private ReadOnly Property DefaultCirculatorPumpTable As PumpTable
        Get
            Return _Project.DefaultValues.CirculatorPumpTable
        End Get
    End Property

    ''' <summary>
    ''' First model of the project's default circulator table, or Nothing when the table is empty.
    ''' With Nothing no preview figures are drawn, and AddPump passes Nothing as the model.
    ''' </summary>
    Private ReadOnly Property DefaultPumpModel As PumpModel
        Get
            If DefaultCirculatorPumpTable.Models.Count > 0 Then
                Return DefaultCirculatorPumpTable.Models(0)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Caches the active document of the control, then builds the toolset and the context menu
    ''' once.
    ''' </summary>
    Sub New(vd As vdControls.vdFramedControl, project As IProjectWithPiping, statusLabel As System.Windows.Forms.Label, Tooltip As Tooltip)
        _vd = vd
        document = vd.BaseControl.ActiveDocument
        _Project = project
        _Building = project.Building
        _StatusLabel = statusLabel
        _ToolTip = Tooltip
        InitializeToolset()
        InitializeContextMenu()
    End Sub

    ''' <summary>
    ''' Rebuilds the pipe cache on every activation so that the snap targets match the current
    ''' floor.
    ''' </summary>
    Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements ITool.Activate
        SetCursor(CursorType.Arrow)
        FillMatchingPipes(True)
    End Sub

    Private Sub InitializeToolset()
        If MyToolset Is Nothing Then
            MyToolset = New Toolset("PumpTool")
            Dim tab1 As New RibbonTab("TabModel", "Model", "")
            MyToolset.Ribbon.Tabs.Add(tab1)
            Dim t As Tool = Nothing

            Dim g1 As New RibbonGroup("GroupPump", Strings("GroupPump"))
            tab1.Groups.Add(g1)

            ' Angle spinner in degrees, read back through AngleInDegrees.
            t = New NumericUpDown("PumpAngle", "", 0D, 5D, 360D, -360D, 50, Windows.Forms.HorizontalAlignment.Right, 1, "", "Architectural\compass_16.png")
            g1.Tools.Add(t)

            ' Elevation spinner, read back through the Elevation property.
            t = New NumericUpDown("PumpElevation", "", 0D, 0.1D, 100D, 0D, 50, Windows.Forms.HorizontalAlignment.Right, 3, "", "Architectural\wall_elevation_16.png")
            t.Tooltip = Strings("Tool_Elevation")
            g1.Tools.Add(t)

        End If
    End Sub

    ''' <summary>
    ''' Clearing and refilling _Pipes here is what makes freshly split pipes snappable after
    ''' AddPump.
    ''' </summary>
    Public Sub Reset() Implements ITool.Reset
        FillMatchingPipes(True)
        SetCursor(CursorType.Cross)
    End Sub

    ''' <summary>
    ''' Redraws so that the last preview is erased, then tells the host the tool is done; no element
    ''' list is passed with the event.
    ''' </summary>
    Public Sub DeactivateTool() Implements ITool.DeactivateTool
        Reset()
        document.Redraw(True)
        RaiseEvent Deactivate(Nothing)
    End Sub


    Private Sub ArrowClick(sender As Object, e As EventArgs)
        DeactivateTool()
    End Sub

    ''' <summary>
    ''' The menu holds a single Finish item, which deactivates the tool through ArrowClick.
    ''' </summary>
    Private Sub InitializeContextMenu()
        _ContextMenu = New System.Windows.Forms.ContextMenuStrip
        _CMArrow = New System.Windows.Forms.ToolStripMenuItem(Strings("cmnuFinish"), Utils.GetImage("Cursors\black_arrow_16.png"))
        _ContextMenu.Items.Add(_CMArrow)
        AddHandler _CMArrow.Click, AddressOf ArrowClick
    End Sub

    ''' <summary>
    ''' Loaded on the first call and then shared by all instances, so the language is fixed at that
    ''' first load. AddPump reads _Strings directly, which works because the constructor's
    ''' InitializeToolset has already called Strings.
    ''' </summary>
    Shared _Strings As LocalizedStrings = Nothing
    Public Shared Function Strings(key As String, ParamArray params() As String) As String
        If _Strings Is Nothing Then _Strings = New LocalizedStrings("Heating\PumpTool_" & Application.Current.Language)
        Return _Strings(key, params)
    End Function

    ''' <summary>
    ''' Builds the ribbon shown for a selected pump; it holds only the standard accessory groups.
    ''' </summary>
    Public Shared Function SelectedElementToolset(pump As Pump) As Toolset
        Dim tls As Toolset = New Toolset("PumpSelectedTool")
        Dim tabModel As RibbonTab = New RibbonTab("TabModel", "Model", "")
        tls.Ribbon.Tabs.Add(tabModel)


        tabModel.AddGroups(RibbonGroups.GetAccessories(Application.Current.Language, Strings("GroupManifold")))

        Return tls

    End Function

    ''' <summary>
    ''' Opens the product picker for the Pumps category over the project's tables, preselecting the
    ''' pump's current model. It returns Nothing when the dialog is not closed with OK. The project
    ''' must also implement IProjectWithProducts for the cast to succeed.
    ''' </summary>
    Private Shared Function SelectModel(element As Pump, project As IProjectWithPiping) As PumpModel
        Dim cat = VelmeMex.Products.Categories.Pumps
        Dim tables As IEnumerable(Of VelmeMex.Products.ModelTable) = CType(project, VelmeMex.Products.IProjectWithProducts).GetProductTables(cat)
        Dim product As New VelmeMex.Products.UI.frmSelectProjectProducts(cat, tables, project)
        If product.ShowDialog(element.Model) = DialogResult.OK Then
            SelectModel = product.SelectedModel
        Else
            SelectModel = Nothing
        End If
    End Function

    ''' <summary>
    ''' Clamps the cursor Y inside the one-unit-tall preview bar used for vertical pumps. Each
    ''' margin is the pump length plus the accessories at that end, divided by PipeLength, the 3D
    ''' distance from the inlet pipe start to the outlet pipe end, which turns real lengths into
    ''' fractions of the bar. Example: accessories 0.2 and LengthU 0.3 over PipeLength 5 give a
    ''' margin of 0.1, so with PreviewTopY 10.5 and the cursor at 11 the result is 10.4.
    ''' </summary>
    Public Shared Function LimitVerticalMovePreviewY(Pump As Pump, InPipe As ConnectionPipe, OutPipe As ConnectionPipe, CurrentPointY As Double, PreviewTopY As Double, PreviewBottomY As Double) As Double
        Dim TopHeight As Double
        Dim BottomHeight As Double
        ' If the inlet pipe arrives higher than the outlet pipe leaves, the inlet-side accessories
        ' sit above the pump and set the top margin; otherwise the two ends swap.
        If InPipe.ToPoint.Z > OutPipe.FromPoint.Z Then
            TopHeight = InPipe.OutletAccessories.Length + Pump.LengthU
            BottomHeight = OutPipe.InletAccessories.Length + Pump.LengthU
        Else
            TopHeight = OutPipe.InletAccessories.Length + Pump.LengthU
            BottomHeight = InPipe.OutletAccessories.Length + Pump.LengthU
        End If
        Dim PipeLength As Double = InPipe.FromPoint.Distance3D(OutPipe.ToPoint)
        TopHeight *= (1 / PipeLength)
        BottomHeight *= (1 / PipeLength)
        ' A cursor above the pump's plan point is limited against the top of the bar, and any
        ' other cursor against the bottom.
        If CurrentPointY > Pump.Point.Y Then
            Return Math.Min(PreviewTopY - TopHeight, CurrentPointY)
        Else
            Return Math.Max(PreviewBottomY + BottomHeight, CurrentPointY)
        End If
    End Function

    ''' <summary>
    ''' Maps a bar Y back to a height: the offset from the bar bottom, a fraction because the bar is
    ''' one unit tall, times the range length plus the lowest range height. Example: offset 0.25,
    ''' range length 4 and MinHeight 1 give Z = 2.
    ''' </summary>
    Public Shared Function PumpZFrom2DY(LimitedCurrentY As Double, PreviewBottomY As Double, MoveRangeLength As Double, MinHeight As Double) As Double
        Return ((LimitedCurrentY - PreviewBottomY) * MoveRangeLength) + MinHeight
    End Function

    ''' <summary>
    ''' Returns no figures unless the pump is connected on both sides. A horizontal pump is
    ''' previewed as a copied pump placed at the clamped projection, so the real pump is never
    ''' touched. A vertical pump gets a gray slider to its right, drawn as a bar with end ticks,
    ''' plus the pump symbol at the clamped Y and its resulting altitude.
    ''' </summary>
    Public Shared Function GetMovePreview(vd As vdControls.vdFramedControl, document As Document, DownPoint As aPoint, CurrentPoint As aPoint, Pump As Pump) As List(Of vdFigure)
        Dim GeoList As New List(Of vdFigure)

        Dim InPipe As ConnectionPipe = Pump.InletConnectedPipe
        Dim OutPipe As ConnectionPipe = Pump.OutletConnectedPipe

        If InPipe Is Nothing OrElse OutPipe Is Nothing Then
            Return GeoList
        End If


        Dim MoveRangeLine As Line = PumpMovementRange(InPipe, OutPipe, Pump.LengthU)
        If Not Pump.IsVertical Then
            Dim Projection As Point = PumpTool.LimitPumpMovement(Pump, CurrentPoint, MoveRangeLine)

            Dim PumpCopy As Pump = VelmeMex.Reflection.CopyUtil.GetCopy(Of Pump)(Pump)
            PumpCopy.Point = Projection
            GeoList.AddRange(PumpCopy.GetSketch(document.vdDoc, False, Sketcher2D.SketchType.BothProjections).Figures)
        Else
            Dim ArrowLength As Double = 0.1
            ' The lower end of the movement range is the height that corresponds to the bottom of
            ' the bar.
            Dim PumpHeightZ As Double = Math.Min(MoveRangeLine.FromPoint.Z, MoveRangeLine.ToPoint.Z)
            Dim ArrowTipUpR As Double = Math.Max(MoveRangeLine.FromPoint.Z, MoveRangeLine.ToPoint.Z)
            Dim deac As Color = Color.Gray
            Dim ArrowTipUp As New Point(Pump.Point.X + (2 * ArrowLength), Pump.Point.Y + 0.5, 0)
            Dim ArrowTipDown As New Point(Pump.Point.X + (2 * ArrowLength), Pump.Point.Y - 0.5, 0)
            GeoList.Add(New Line(ArrowTipDown, ArrowTipUp).ToVdline(vd.BaseControl.ActiveDocument, deac))
            GeoList.Add(New Line(ArrowTipDown.Polar(Math.PI, 2 * ArrowLength), ArrowTipDown.Polar(0, Pump.LengthU / 2)).ToVdline(vd.BaseControl.ActiveDocument, deac))
            GeoList.Add(New Line(ArrowTipUp.Polar(Math.PI, 2 * ArrowLength), ArrowTipUp.Polar(0, Pump.LengthU / 2)).ToVdline(vd.BaseControl.ActiveDocument, deac))
            ' The bar tips are 0.5 above and below the pump's plan point, which gives the one-unit
            ' bar that PumpZFrom2DY assumes.
            Dim ModifiedPointY As Double = PumpTool.LimitVerticalMovePreviewY(Pump, InPipe, OutPipe, CurrentPoint.Y, ArrowTipUp.Y, ArrowTipDown.Y)
            Dim ModifiedPumpPoint As New Point(Pump.Point.X + (2 * ArrowLength), ModifiedPointY, 0)
            GeoList.AddRange(Pump.Model.GetModel2DFigures(document.vdDoc, ModifiedPumpPoint, Angle.DToR(Pump.Angle + 45), 801, deac, deac))
            Dim ActualPumpHeightZ As Double = PumpTool.PumpZFrom2DY(ModifiedPointY, ArrowTipDown.Y, MoveRangeLine.Length, PumpHeightZ)
            Dim PumpActualHeightTextPoint As New Point(ModifiedPumpPoint.X + Pump.LengthU, ModifiedPumpPoint.Y)
            Dim ElevationText As New vdText(vd.BaseControl.ActiveDocument, "Altitude: " & ActualPumpHeightZ.ToString("N3"), PumpActualHeightTextPoint.TogPoint, ArrowLength * 2)
            ElevationText.PenColor = New vdColor(deac)
            GeoList.Add(ElevationText)

        End If

        Return GeoList
    End Function

    ''' <summary>
    ''' Moves the pump and then modifies the connected pipes to follow its movement.
    ''' </summary>
    Public Shared Function GetMoveChanges(FromPoint As aPoint, ToPoint As aPoint, Pump As Pump) As List(Of UndoableChange)
        '
        '   Move the pump and then modify the connected pipes to follow its movement
        '
        Dim ResultChanges As New List(Of UndoableChange)

        ' A drag that starts on the legend point or inside the legend box moves only the legend,
        ' shifted by the drag vector.
        If FromPoint.Type = aPoint.PointType.LegendPoint OrElse Pump.LegendBoundingBox.IsPointInside(FromPoint) Then
            Dim pt As Point = Pump.LegendPoint.GetDisplaced(FromPoint, ToPoint)
            ResultChanges.Add(New UndoableChange(Pump, "LegendPoint", New Point(pt), Pump.LegendPoint))
            Return ResultChanges
        End If
        '   Before modifying the element, we collect the pipes connected to the fixture.
        '   After modifying the point of the fixture, these pipes, obviously will no longer be connected.
        '       Pipe Modifications should follow so that vdPipe catches the change 
        Dim InPipe As ConnectionPipe = Pump.InletConnectedPipe
        Dim OutPipe As ConnectionPipe = Pump.OutletConnectedPipe

        ' Without both pipes there is no range to move in, so an unconnected pump yields no
        ' changes.
        If InPipe Is Nothing OrElse OutPipe Is Nothing Then
            Return ResultChanges
        End If
        Dim MoveRangeLine As Line = PumpMovementRange(InPipe, OutPipe, Pump.LengthU)
        '
        ' Modify the Pump point
        '
        Dim PumpCenter As Point
        If Pump.IsVertical Then
            Dim PumpHeightZ As Double = Math.Min(MoveRangeLine.FromPoint.Z, MoveRangeLine.ToPoint.Z)
            ' Only the Y of these tips enters the limit and height calculation, and it is the same
            ' ±0.5 bar as in GetMovePreview, so the committed Z equals the altitude shown in the
            ' preview.
            Dim ArrowTipUp As New Point(Pump.Point.X + (Pump.LengthU), Pump.Point.Y + 0.5, 0)
            Dim ArrowTipDown As New Point(Pump.Point.X + (Pump.LengthU), Pump.Point.Y - 0.5, 0)
            Dim ModifiedPointY As Double = PumpTool.LimitVerticalMovePreviewY(Pump, InPipe, OutPipe, ToPoint.Y, ArrowTipUp.Y, ArrowTipDown.Y)
            Dim ActualPumpHeightZ As Double = PumpTool.PumpZFrom2DY(ModifiedPointY, ArrowTipDown.Y, MoveRangeLine.Length, PumpHeightZ)
            PumpCenter = New Point(Pump.Point) With {.Z = ActualPumpHeightZ}
            ResultChanges.Add(New UndoableChange(Pump, "Point", PumpCenter, Pump.Point))
        Else
            ' A horizontal pump is shifted by the drag vector and then clamped onto the movement
            ' range, with its height kept.
            PumpCenter = New Point(Pump.Point)
            PumpCenter.Displace(New Line(FromPoint, ToPoint))
            PumpCenter = PumpTool.LimitPumpMovement(Pump, PumpCenter, MoveRangeLine)
            ResultChanges.Add(New UndoableChange(Pump, "Point", PumpCenter, Pump.Point))
        End If
        '
        '   Modify the pipe, move its connected points
        '
        Dim InPipeClone As Geometry.Polyline = New Geometry.Polyline(InPipe.Polyline)
        ' Pump.Point still holds the old position here because no change has been applied yet. The
        ' inlet pipe's last vertex therefore moves by exactly the pump's displacement, and the
        ' cloned polyline becomes the new value while the original stays as the undo value.
        CType(InPipeClone.Vertexes(InPipeClone.Vertexes.Count - 1), Point).Displace3D(New Line(Pump.Point, PumpCenter))
        ResultChanges.Add(New UndoableChange(InPipe, "Polyline", InPipeClone, InPipe.Polyline))

        Dim OutPipeClone As Geometry.Polyline = New Geometry.Polyline(OutPipe.Polyline)
        ' The outlet pipe's first vertex moves by the same vector, so both pipe ends stay attached
        ' to the pump.
        CType(OutPipeClone.Vertexes(0), Point).Displace3D(New Line(Pump.Point, PumpCenter))
        ResultChanges.Add(New UndoableChange(OutPipe, "Polyline", OutPipeClone, OutPipe.Polyline))

        Return ResultChanges
    End Function

    ''' <summary>
    ''' Only the first selected element is read, and it must be a Pump.
    ''' </summary>
    Public Sub InitializePropertyGrid(proGrid As XPropertyGrid, Selection As List(Of Element)) Implements ITool.InitializePropertyGrid
        Dim el As Pump = CType(Selection(0), Pump)
        proGrid.Initialize( _
         {"Name", "ConnectionThread", "ConnectionPipe", "ModelTable.ManufacturerName", "ModelTable.CategoryName", "UNBOUND_ModelTable", "Model", "ModelSizing", "NoOfVelocities", "Weight", "Length", "G", "Ge", "Gmin", "HP", "HPe", "HPmin", "Speed", "OperationPoint", "G1", "HP1", "LegendVisible", "LegendAngle", "LegendTextHeight", "LegendPoint", "Point", "AngleAxis"})

        Dim pd As PropData = proGrid.Properties("LegendPoint")
        pd.EditorType = EditorTypes.MultiPartEdit
        pd.Category = "Cat_LegendBox"
        pd.AddSubProperties({"X", "Y"})
        pd = Nothing
        proGrid.Properties("ModelTable.ManufacturerName").Name = Strings("Tool_HELBrandName")
        proGrid.Properties("ModelTable.ManufacturerName").Description = Strings("Tooltip_HELBrandName")
        proGrid.Properties("ModelTable.ManufacturerName").Category = "Cat_Model"
        proGrid.Properties("ModelTable.ManufacturerName").AllowEdit = False
        proGrid.Properties("ModelTable.CategoryName").Name = Strings("Tool_HELSeries")
        proGrid.Properties("ModelTable.CategoryName").Description = Strings("Tooltip_HELSeries")
        proGrid.Properties("ModelTable.CategoryName").Category = "Cat_Model"
        proGrid.Properties("ModelTable.CategoryName").AllowEdit = False
        proGrid.Properties("G1").AllowEdit = False
        proGrid.Properties("HP1").AllowEdit = False
        proGrid.Properties("Point").AllowEdit = False
        proGrid.Properties("Point").Category = "Cat_Layout"
        ' The model table is shown as a button editor whose text is the table name, or "-" when
        ' there is no table; the button is handled in PropertyGridButtonClicked.
        With proGrid.Properties("UNBOUND_ModelTable")
            .Name = Strings("Tool_PumpType")
            .Description = Strings("Tooltip_PumpType")
            .Category = "Cat_Model"
            .ButtonImage = Utils.GetImage("common\table.png")
            .EditorType = EditorTypes.ButtonEdit
            .UnboundValue = If(el.ModelTable IsNot Nothing, el.ModelTable.Name, "-")
        End With
        ' The combo lists every model of the current model's table, and it stays empty when the
        ' pump has no model. It is editable only while sizing is ByUser.
        With proGrid.Properties("Model")
            .Name = Strings("Tool_PumpModel")
            .Description = Strings("Tooltip_PumpModel")
            .Category = "Cat_Model"
            .EditorType = EditorTypes.ComboBoxEdit
            .ComboBoxStyle = Windows.Forms.ComboBoxStyle.DropDownList
            .ComboBoxItems.Clear()
            If el.Model IsNot Nothing Then
                For Each solver In el.Model.Table.Models
                    .ComboBoxItems.Add(New XComboItem(solver.Name, solver))
                Next
            End If
            .AllowEdit = (CType(Selection(0), Pump).ModelSizing = Sizing.ByUser)
        End With
        With proGrid.Properties("OperationPoint")
            .ButtonImage = Utils.GetImage("Common\curves.png")
        End With
    End Sub

    ''' <summary>
    ''' A Nothing value for the model table records no change; otherwise the pump is marked as the
    ''' modified element of that single change.
    ''' </summary>
    Public Shared Function GetPropertyChanges(propGrid As XPropertyGrid, pump As Pump, propertyName As String, NewValue As Object) As List(Of UndoableChange)
        Dim Changes As New List(Of UndoableChange)
        Select Case propertyName.ToLowerInvariant
            Case "unbound_modeltable"
                If NewValue IsNot Nothing Then
                    Changes.Add(New UndoableChange(pump, "ModelTable", NewValue, pump.ModelTable))
                    Changes(0).ElementModified = pump
                End If
            Case "ubound_model"
                Changes.Add(New UndoableChange(pump, "Model", NewValue, pump.Model))

        End Select
        Return Changes
    End Function

    ''' <summary>
    ''' Runs after a change is applied: a sizing change toggles whether Model can be edited, and a
    ''' table change refills the Model combo from the bound pump's current model table. It finishes
    ''' by refreshing the whole grid.
    ''' </summary>
    Public Shared Sub PropertyGrid_ChangedData(propGrid As XPropertyGrid, cmd As Undo.Command, propertyItem As PropData, BoundObject As Pump)
        Select Case propertyItem.FullPath.ToLowerInvariant
            Case "modelsizing"
                propGrid.Properties("Model").AllowEdit = BoundObject.ModelSizing = Sizing.ByUser
            Case "unbound_modeltable"
                Dim pm As PropData = propGrid.Properties("Model")
                pm.ComboBoxItems.Clear()
                If BoundObject.Model IsNot Nothing Then
                    For Each solver In BoundObject.Model.Table.Models
                        pm.ComboBoxItems.Add(New XComboItem(solver.Name, solver))
                    Next
                End If
                pm.UnboundValue = BoundObject.Model
                pm = Nothing
                propGrid.UpdateComboItems("Model")
        End Select
        propGrid.UpdateProperties(False)
    End Sub

    ''' <summary>
    ''' The table button opens SelectModel, and on OK it records the table change, plus the model
    ''' change only when sizing is ByUser.
    ''' </summary>
    Public Shared Function PropertyGridButtonClicked(pg As XPropertyGrid, propertyPath As String, pump As Pump, project As IProjectWithPiping) As List(Of UndoableChange)
        Dim undoChanges As New List(Of UndoableChange)
        Select Case propertyPath.ToLowerInvariant
            Case "unbound_modeltable"
                Dim model As PumpModel = SelectModel(pump, project)
                If model IsNot Nothing Then
                    undoChanges.Add(New UndoableChange(pump, "ModelTable", model.Table, pump.ModelTable))
                    If pump.ModelSizing = Sizing.ByUser Then
                        undoChanges.Add(New UndoableChange(pump, "Model", model, pump.Model))
                    End If
                    ' ElementModified goes on the last recorded change, whichever of the two that
                    ' is.
                    undoChanges(undoChanges.Count - 1).ElementModified = pump
                    ' The grid display is updated right away, ahead of the returned changes being
                    ' applied.
                    pg.Properties("UNBOUND_ModelTable").UnboundValue = model.Table.Name
                    With pg.Properties("Model")
                        .ComboBoxItems.Clear()
                        For Each solver In model.Table.Models
                            .ComboBoxItems.Add(New XComboItem(solver.Name, solver))
                        Next
                    End With
                    pg.UpdateComboItems("Model")
                End If
            ' The operation point button only shows a modal curve window for the pump and records
            ' no changes.
            Case "operationpoint"
                Dim frmPumpCurve As New frmPumpOperationPoint(pump)
                frmPumpCurve.Text = "Pump : " & pump.Name & ", Operation point on Characteristic curve"
                Call frmPumpCurve.ShowDialog()
                frmPumpCurve.Dispose()
        End Select
        Return undoChanges
    End Function

    Public Sub Action(cmd As String, arg As Object) Implements ITool.Action
    End Sub


    Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
        Toolset.UpdateToolState(toolkey, e)
    End Sub


    ''' <summary>
    ''' Rebuilds the hover preview on every call. Under unit tests the figures are only returned;
    ''' otherwise each one is also drawn into the action's render.
    ''' </summary>
    Public Function ActionDraw(sender As Object, action As Object, IsHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
        If ViewAction Then Return ActionDrawResult.Empty
        Dim act As BaseAction = CType(action, ActionManager)
        Dim GeoList As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        Dim aPoint As aPoint = GetCurrentPoint(act)
        SetCursor(CursorType.Arrow)
        _StatusLabel.Text = aPoint.Description(3, False)

        GeoList.AddRange(GetActionDrawFigures(aPoint, act))
        Dim r As New ActionDrawResult(GeoList, "", Nothing)
        If UnitTestsUtil.InUnitTests Then Return r

        For Each ent As VectorDraw.Professional.vdPrimaries.vdFigure In GeoList

            ' To show the entity
            ent.Draw(act.Render)
        Next

        Return r
    End Function

    ''' <summary>
    ''' Red figures at the spinner angle are the default. Over a non-vertical pipe the angle becomes
    ''' that of the segment under the cursor's projection, and over any pipe the pipe's color is
    ''' used.
    ''' </summary>
    Private Function GetActionDrawFigures(pt As aPoint, act As BaseAction) As List(Of vdFigure)
        Dim FiguresList As New List(Of vdFigure)
        Dim Pumpapoint As aPoint = pt
        Dim RotationAngle As Double = Angle.DToR(AngleInDegrees)

        Dim FigureColor As Color = Color.Red
        If Pumpapoint.Tag = "pipe" Then
            ' If the cursor is on top of a pipe then get its slope and the point projection on the pipe
            ' Then rotate the model
            Dim Pipe As ConnectionPipe = CType(Pumpapoint.TopMostElement, ConnectionPipe)
            If Not Pipe.HasVerticalSegment Then
                Dim ProjectionLine As Line = Nothing
                Dim PointProjection As Point = Pumpapoint.GetProjection(Pipe.GetFinalPolyline2D, ProjectionLine)
                If PointProjection IsNot Nothing AndAlso ProjectionLine IsNot Nothing Then
                    RotationAngle = ProjectionLine.Angle
                    FigureColor = Pipe.Color
                End If
            Else
                '   When hovering over a vertical pipe, we draw a vertical pump with a direction 
                '   going upwards
                If Pipe.FromPoint.Z < Pipe.ToPoint.Z Then
                    ' A vertical pipe is shown in plan with a 45 degree pump when it rises from
                    ' FromPoint to ToPoint and with 225 degrees when it falls; GetMovePreview uses
                    ' the same +45 degree offset.
                    RotationAngle = Math.PI / 4
                Else
                    RotationAngle = Math.PI * 5 / 4
                End If
                FigureColor = Pipe.Color
            End If
        End If

        If DefaultPumpModel IsNot Nothing Then
            FiguresList.AddRange(DefaultPumpModel.GetModel2DFigures(document, Pumpapoint, RotationAngle, _Building.LengthUnit, FigureColor, FigureColor))
        End If
        Return FiguresList
    End Function

    ''' <summary>
    ''' Wraps the current point and adds pipe proximity searching and snapping. Proximity searches
    ''' are done on undisplaced points, and snapping is done on the displaced point.
    ''' </summary>
    Private Function GetCurrentPoint(act As BaseAction) As aPoint
        '
        '   This function encapsulates the current point and performs additional pipe proximity searching and snapping
        '   Proximity searches are best done on undisplaced points, but snapping is best performed on the displaced point
        '
        Dim Result As New aPoint(act.OrthoPoint, _Building.LengthUnit)
        ' The threshold is set in pixels and converted to drawing units through the layout's pixel
        ' size, so the pickup distance stays constant on screen at any zoom; 10 pixels at 0.02
        ' units per pixel gives 0.2 units.
        Dim Proximity As Double = _Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize
        '   Displacement point
        Result.UnsnappedPoint = New Point(Result.X, Result.Y, 0)
        '   Pipe proximity
        Dim MinDistance As Double = 99999
        Dim Pt As Point = Nothing
        Dim filteredPipe As ConnectionPipe = Nothing
        For Each PC As ConnectionPipe In _Pipes
            If Not PC.HasVerticalSegment Then
                Dim ProjectionPoint As Point = Result.GetProjection(PC.GetFinalPolyline2D, False)
                If ProjectionPoint IsNot Nothing Then
                    Dim ProjectionDistance As Double = ProjectionPoint.Distance2D(Result)
                    If ProjectionDistance < Proximity AndAlso ProjectionDistance < MinDistance Then
                        '   We always prefer the closest pipe
                        MinDistance = ProjectionDistance
                        Pt = ProjectionPoint
                        filteredPipe = PC
                    End If
                End If
            Else
                Dim DistanceToPipeStartingPoint As Double = PC.FromPoint.Distance2D(Result)
                If DistanceToPipeStartingPoint < Proximity AndAlso DistanceToPipeStartingPoint < MinDistance Then
                    MinDistance = DistanceToPipeStartingPoint
                    Pt = Result
                    filteredPipe = PC
                End If
            End If
        Next

        ' The "pipe" tag and the pipe kept as TopMostElement are what GetActionDrawFigures and
        ' MouseUp test. Grid snapping applies only when no pipe was within reach.
        If Pt IsNot Nothing Then
            Return New aPoint(Pt, filteredPipe, aPoint.PointType.Pipe, -1, "pipe")
        Else
            If _Project.Building.SnapSettings.SnapToGrid Then
                Result.SnapToGrid(_Project.Building.SnapSettings.GridStep)
            End If
            Return Result
        End If
    End Function

    ''' <summary>
    ''' Nothing is done on press; placement happens on release in MouseUp.
    ''' </summary>
    Public Sub MouseDown(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
        If Not e.Button = Windows.Forms.MouseButtons.Left Then Exit Sub
        If ViewAction Then
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Order matters: the release that closes the context menu is consumed first, then a right
    ''' click opens the menu, and any other button goes on to place a pump.
    ''' </summary>
    Public Sub MouseUp(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
        If _ContextMenuIsVisible Then
            _ContextMenuIsVisible = False
            Exit Sub
        End If

        If e.Button = Windows.Forms.MouseButtons.Right Then
            _ContextMenuIsVisible = True
            _ContextMenu.Show(Cursor.Position)
            Exit Sub
        End If

        If ViewAction Then
            Exit Sub
        End If
        
        Dim Action As ActionManager = CType(document.ActiveLayOut.ActiveAction, ActionManager)
        Dim UpPoint As aPoint = GetCurrentPoint(Action)
        ' A point that was not snapped to a pipe is rejected with a warning, and AddPump returning
        ' False means the pipe is too short.
        If TypeOf UpPoint.TopMostElement Is ConnectionPipe Then
            If Not AddPump(UpPoint) Then
                _ToolTip.Show(Strings("Msg_PumpDoesNotFitOnPipe"), ToolTipIcon.Warning, 3)
            End If
        Else
            _ToolTip.Show(Strings("Msg_MustBeOnPipe"), ToolTipIcon.Warning, 3)
        End If
    End Sub

    ''' <summary>
    ''' Looks up, in the main library, the first union with female ISO 228 threads at both ends, the
    ''' first manual ball valve with a red steel lever and male/female threads, and the first
    ''' fitting going from solder to male thread. Each match is turned into the project's own table
    ''' through GetSameAccessoryTable. A family already found is not looked up again.
    ''' </summary>
    Private Sub InitiateDefalultAccessories()
        Dim [lib] As PipeAccessoriesLibrary = VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.VelmeMexMainLibrary, _Project.Units)
        If _DefaultUnionFamily Is Nothing Then
            Dim unions As List(Of PipeAccessoryTable) = [lib].FindAccessories(PipeAccessoryTable.PrimaryFunction.PipeUnions, PipeAccessoryTable.ModeOfOperation.None, PipeAccessoryTable.AccessoryMaterial.None, PipeAccessoryTable.NoOfWaysAndShape.None, PipeAccessoryTable.OperationHandleShape.None, PipeAccessoryTable.ColorOfHandle.None, ModelConnection.Connections.Thread_Connection, ModelConnection.ThreadStandard.ISO_228, ModelConnection.TypeOfThread.Female, ModelConnection.Connections.Thread_Connection, ModelConnection.ThreadStandard.ISO_228, ModelConnection.TypeOfThread.Female)
            If unions.Count > 0 Then
                _DefaultUnionFamily = _Project.GetSameAccessoryTable(unions(0))
            End If
        End If

        If _DefaultValveFamily Is Nothing Then
            Dim valves As List(Of PipeAccessoryTable) = [lib].FindAccessories(PipeAccessoryTable.PrimaryFunction.BallValve, PipeAccessoryTable.ModeOfOperation.Manual, PipeAccessoryTable.AccessoryMaterial.None, PipeAccessoryTable.NoOfWaysAndShape.None, PipeAccessoryTable.OperationHandleShape.Steel_Lever_Handle, PipeAccessoryTable.ColorOfHandle.Red, ModelConnection.Connections.Thread_Connection, ModelConnection.ThreadStandard.None, ModelConnection.TypeOfThread.Male, ModelConnection.Connections.Thread_Connection, ModelConnection.ThreadStandard.None, ModelConnection.TypeOfThread.Female)
            If valves.Count > 0 Then
                _DefaultValveFamily = _Project.GetSameAccessoryTable(valves(0))
            End If
        End If

        If _DefaultCouplingFamily Is Nothing Then
            Dim Coupling As List(Of PipeAccessoryTable) = [lib].FindAccessories(PipeAccessoryTable.PrimaryFunction.PipeFittings, PipeAccessoryTable.ModeOfOperation.None, PipeAccessoryTable.AccessoryMaterial.None, PipeAccessoryTable.NoOfWaysAndShape.None, PipeAccessoryTable.OperationHandleShape.None, PipeAccessoryTable.ColorOfHandle.None, ModelConnection.Connections.Solder_Connection, ModelConnection.ThreadStandard.None, ModelConnection.TypeOfThread.None, ModelConnection.Connections.Thread_Connection, ModelConnection.ThreadStandard.None, ModelConnection.TypeOfThread.Male)
            If Coupling.Count > 0 Then
                _DefaultCouplingFamily = _Project.GetSameAccessoryTable(Coupling(0))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps only rigid pipes of the active floor; every caller in this class passes True, so the
    ''' list is rebuilt rather than appended.
    ''' </summary>
    Private Sub FillMatchingPipes(Optional ClearExisting As Boolean = False)
        If ClearExisting Then _Pipes.Clear()
        For Each row As ConnectionPipe In _Building.GetPipes(_Building.ActiveFloor).ToList
            If row.Material = ConnectionPipe.PipeMaterials.Rigid Then _Pipes.Add(row)
        Next
    End Sub

    ''' <summary>
    ''' Vertical pumps can be moved vertically along the vertical segment.
    ''' </summary>
    Private Shared Function PumpMovementRange(InPipe As ConnectionPipe, OutPipe As ConnectionPipe, LengthU As Double) As Line
        '
        '   Vertical Pumps can be moved vertically along the vertical segment
        '
        Dim MoveRangeLine As New Line(InPipe.GetFinalPolyline2D.FirstVertex, OutPipe.GetFinalPolyline2D.LastVertex)
        ' Starts from the inlet pipe's first vertex and the outlet pipe's last vertex, then
        ' offsets each end along the line by half the pump plus that end's accessories plus the
        ' clearance, positive at the start and negative at the end. Example: a 5-unit line,
        ' LengthU 0.4, accessories of 0.3 at each end and clearance 0.01 leave a 3.98-unit range.
        MoveRangeLine.FromPoint.SetOffsetFrom(MoveRangeLine.FromPoint, MoveRangeLine, LengthU / 2 + InPipe.OutletAccessories.Length + PumpClearanceFromEdge)
        MoveRangeLine.ToPoint.SetOffsetFrom(MoveRangeLine.ToPoint, MoveRangeLine, -LengthU / 2 - OutPipe.InletAccessories.Length - PumpClearanceFromEdge)
        Return MoveRangeLine
    End Function
    '
    '   Project the point to pump range
    '
    Private Shared Function LimitPumpMovement(Pump As Pump, CurrentPoint As Point, DirectionRange As Line) As Point
        Dim Projection As Point = CurrentPoint.GetProjection(DirectionRange, True)
        If Not DirectionRange.PointOnLine(Projection) Then
            If Projection.Distance2D(DirectionRange.FromPoint) < Projection.Distance2D(DirectionRange.ToPoint) Then
                Projection = DirectionRange.FromPoint
            Else
                Projection = DirectionRange.ToPoint
            End If
        End If
        Projection.Z = Pump.Point.Z
        Return Projection
    End Function

    ''' <summary>
    ''' The pump is named CIR plus one more than the current pump count, and it takes the pipe's
    ''' color.
    ''' </summary>
    Private Function AddPump(pt As aPoint) As Boolean
        InitiateDefalultAccessories()

        Dim connectionPipe As ConnectionPipe = CType(pt.TopMostElement, ConnectionPipe)
        Dim PumpPointInboundPipe As Point
        Dim PumpPointOutboundPipe As Point

        Dim RowString1 As String = "CIR" & (_Building.CountElements(GetType(Pump)) + 1).ToString

        Dim row As Pump = New Pump(RowString1, pt, DefaultCirculatorPumpTable, DefaultPumpModel, _Building.ActiveFloor, _Project) With {.Color = connectionPipe.Color}

        ' On a vertical pipe the pump sits at the pipe's plan position, halfway up. The inlet
        ' point is half a pump length toward the pipe's start height and the outlet point half a
        ' pump length toward its end height.
        If connectionPipe.HasVerticalSegment() Then
            row.IsVertical = True
            row.Point.X = connectionPipe.FromPoint.X
            row.Point.Y = connectionPipe.FromPoint.Y
            row.Point.Z = (connectionPipe.FromPoint.Z + connectionPipe.ToPoint.Z) / 2
            If connectionPipe.FromPoint.Z < connectionPipe.ToPoint.Z Then
                PumpPointInboundPipe = New Point(connectionPipe.FromPoint.X, connectionPipe.FromPoint.Y, row.Point.Z - (row.LengthU / 2))
                PumpPointOutboundPipe = New Point(connectionPipe.FromPoint.X, connectionPipe.FromPoint.Y, row.Point.Z + (row.LengthU / 2))
            Else
                PumpPointInboundPipe = New Point(connectionPipe.FromPoint.X, connectionPipe.FromPoint.Y, row.Point.Z + (row.LengthU / 2))
                PumpPointOutboundPipe = New Point(connectionPipe.FromPoint.X, connectionPipe.FromPoint.Y, row.Point.Z - (row.LengthU / 2))
            End If
        Else
            ' On a sloped or flat pipe the pump takes the pipe elevation. The inlet and outlet
            ' points lie half a pump length behind and ahead of the cursor point along the
            ' segment's direction, and they take the heights of the pipe's start and end.
            row.Point.Z = connectionPipe.Elevation
            Dim dir As Line = Nothing
            Dim proj As Point = pt.GetProjection(connectionPipe.GetFinalPolyline2D, dir)
            Dim AngleDegrees As Double = Angle.RToD(dir.Angle)
            PumpPointInboundPipe = pt.Polar(Angle.DToR(AngleDegrees) + Math.PI, (row.LengthU / 2))
            PumpPointInboundPipe.Z = connectionPipe.FromPoint.Z
            PumpPointOutboundPipe = pt.Polar(Angle.DToR(AngleDegrees), (row.LengthU / 2))
            PumpPointOutboundPipe.Z = connectionPipe.ToPoint.Z
        End If

        Dim undoChanges As New List(Of UndoableChange)

        ' Every edit is only recorded here. connectionPipe.ToPoint and ToElement are read below,
        ' still holding their old values, to build the outbound pipe before the original pipe is
        ' cut back to the pump inlet.
        undoChanges.Add(UndoableChange.AddToList(row, _Building.Elements))
        '
        '   Inbound pipe changes
        '
        undoChanges.Add(New UndoableChange(connectionPipe, "ToElement", row, connectionPipe.ToElement))
        undoChanges.Add(New UndoableChange(connectionPipe.ToPoint, "X", PumpPointInboundPipe.X, connectionPipe.ToPoint.X))
        undoChanges.Add(New UndoableChange(connectionPipe.ToPoint, "Y", PumpPointInboundPipe.Y, connectionPipe.ToPoint.Y))
        undoChanges.Add(New UndoableChange(connectionPipe.ToPoint, "Z", PumpPointInboundPipe.Z, connectionPipe.ToPoint.Z))

        Dim RowString2 As String = "P" & (_Building.CountElements(GetType(ConnectionPipe)) + 1).ToString

        ' The outbound pipe is one straight segment from the pump outlet to the original pipe end,
        ' leading from the pump to the element the original pipe fed.
        Dim row2 As ConnectionPipe = GetNewConnectionPipe(RowString2, New Geometry.Polyline({PumpPointOutboundPipe, connectionPipe.ToPoint}), row, connectionPipe.ToElement, connectionPipe.Floor)
        If Not row2.HasVerticalSegment() Then row2.Elevation = connectionPipe.Elevation
        row2.PipeRoute = connectionPipe.PipeRoute
        row2.PipeFluid = connectionPipe.PipeFluid
        row2.Color = connectionPipe.Color
        '
        '   Copy the accessories of the FromElement to the outboundpipe and delete them from the inbound
        '   Then create junction accessories and add its accessories to the outbound pipe, 
        '       do not delete the originals as they are carried to the junction elements (create a clone)
        '
        row2.OutletAccessories.AddRange(connectionPipe.OutletAccessories)
        Dim accessoryJunctionOutbound1 As New PipeAccessory(_Project, _DefaultUnionFamily) With {.InvertDirection = True}
        Dim accessoryOnPoint As New PipeAccessory(_Project, _DefaultValveFamily)
        Dim accessoryJunctionOutbound2 As New PipeAccessory(_Project, _DefaultCouplingFamily) With {.InvertDirection = True}
        row2.InletAccessories.AddRange({accessoryJunctionOutbound1, accessoryOnPoint, accessoryJunctionOutbound2})
        undoChanges.Add(UndoableChange.AddToList(row2, _Building.Elements))

        '
        '   Create a copy of the accessories of the From Junction to place them on the junction of the new Element
        '   Then clear the accessories from the original junction
        '
        undoChanges.AddRange(UndoableChange.ClearListChanges(connectionPipe.OutletAccessories))

        Dim accessoryJunctionInBound1 As New PipeAccessory(_Project, _DefaultUnionFamily) With {.InvertDirection = True}
        undoChanges.Add(UndoableChange.AddToList(accessoryJunctionInBound1, connectionPipe.OutletAccessories))

        Dim accessoryOnPointFromClone As New PipeAccessory(_Project, _DefaultValveFamily)
        undoChanges.Add(UndoableChange.AddToList(accessoryOnPointFromClone, connectionPipe.OutletAccessories))

        Dim accessoryJunctionInbound3 As New PipeAccessory(_Project, _DefaultCouplingFamily) With {.InvertDirection = True}
        undoChanges.Add(UndoableChange.AddToList(accessoryJunctionInbound3, connectionPipe.OutletAccessories))

        ' Fit check: the pipe's 3D length including accessories must reach the pump length plus
        ' two accessory sets, one per side, plus two clearances. Example: LengthU 0.3, a 0.25 set
        ' and 0.01 clearance need 0.82.
        Dim TotalLengthAndAccessories As Double = connectionPipe.GetFinalPolyline3D(True, True).Length
        Dim PipeAccessoriesLength As Double = row.LengthU + (row2.InletAccessories.Length * 2) + (2 * PumpClearanceFromEdge)

        ' When the pump does not fit, the recorded changes are dropped without being raised, so
        ' the building is left as it was.
        If TotalLengthAndAccessories < PipeAccessoriesLength Then
            Return False
        Else
            ' One AddElementsCommand lets a single undo remove the pump, the new pipe and the
            ' accessory changes together; Reset then refreshes the snap cache.
            Dim ac As New Architectural.UndoCommands.AddElementsCommand(undoChanges, _Strings("Msg_AddedPump"))
            RaiseEvent UndoableCommand(ac)
            Reset()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Escape with no modifier keys ends the tool.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As System.Windows.Forms.Keys) Implements ITool.ProcessKeyStroke
        If Not lAlt And Not lCtrl And Not lShift Then
            If KeyCode = Windows.Forms.Keys.Escape Then
                DeactivateTool()
            End If
        End If
    End Sub

    Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures

    End Sub

    Public Sub PrefilterCommand(cmd As Undo.Command) Implements ITool.PrefilterCommand
    End Sub

    Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
        Get
            Return GetType(Pump)
        End Get
    End Property

    ''' <summary>
    ''' Swaps the document used for drawing, redrawing and pixel size, while _vd stays the same.
    ''' </summary>
    Public Sub SetDocument(document As vdDocument) Implements ITool.SetDocument
        Me.document = document
    End Sub


    Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave
    End Sub

    ''' <summary>
    ''' AddPump passes the name, the two-point polyline, the pump as the start element, the old end
    ''' element and the original floor, and it then sets the elevation, route, fluid and color
    ''' itself.
    ''' </summary>
    Public MustOverride Function GetNewConnectionPipe(name As String, pLine As Geometry.Polyline, fromElement As Element, toElement As Element, floor As Floor) As ConnectionPipe
End Class

End Namespace
