' Draws electrical cable lines on the active floor and adds or deletes vertices of existing ones.
' Each click passes through GetCurrentPoint, which snaps to floor-plan points, symbol anchors,
' cables or inward room rings (Stibada objects built by GetRoomInfo during Activate). Clicked
' points gather in _Points until AddCableLine turns them into a CableLine, lets CheckConnections
' infer its Pinakas and Circuit, and raises one undoable command. Clicking one Pinakas symbol and
' one other symbol can produce a shortest route proposal over the least congested rings. Activate
' must run before mouse input. Shared members compute move previews and changes for existing
' cables.
Imports VectorDraw.Actions
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Dialogs
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Undo
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Architectural.Sketches
Imports vdControls
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Graphs
Imports VelmeMex.Localization
Imports VelmeMex.Imaging
Imports VelmeMex.Applications
Imports VelmeMex.vdUtil

Namespace Tools
Class CableLineTool
    Implements Architectural.Tools.ITool

    Public Event UndoableCommand(ByVal Command As Undo.Command) Implements Architectural.Tools.ITool.UndoableCommand
    Public Event UpdateVisualisedToolset As Architectural.Tools.ITool.UpdateVisualisedToolsetEventHandler Implements Architectural.Tools.ITool.UpdateVisualisedToolset
    Public Event Deactivate(ByVal Selection As List(Of Element)) Implements Architectural.Tools.ITool.Deactivate

    Private _MouseCursor As CursorType = CursorType.CURSOR_CROSS
    Private _StatusLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Replaced through SetDocument; every figure the tool adds or removes and every
    ''' pixel-to-drawing-unit conversion uses this document.
    ''' </summary>
    Private document As vdDocument
    Private _vd As vdFramedControl
    ''' <summary>
    ''' Filled by Activate from the active floor; CheckSnap_CreateCable snaps only to anchor points
    ''' of this list and the inverter and PV array lists, so symbols added later are not snap
    ''' targets until the next activation.
    ''' </summary>
    Private _Symbols As List(Of eSymbol)
    ''' <summary>
    ''' Cable lines searched by vertex snapping; Activate rebuilds it and AddCableLine appends the
    ''' floor's cable lines again after each new cable.
    ''' </summary>
    Private _CableLines As List(Of CableLine)
    Private _Inverters As List(Of Inverter_Symbol)
    Private _PVArrays As List(Of PVArray_Symbol)
    ''' <summary>
    ''' Points clicked for the cable under construction, in click order. Each keeps the element it
    ''' snapped to in TopMostElement, which decides when the line ends, how its points are ordered
    ''' and what it connects to.
    ''' </summary>
    Private _Points As List(Of aPoint)

    Private _Project As ElectricalProject
    Private _LastAddedCableLine As CableLine
    ''' <summary>
    ''' Template whose Pinakas, Circuit, Color, PenWidth and LineType are copied into each new
    ''' cable; it is not itself added to the building.
    ''' </summary>
    Private _CableLine As New CableLine
    Private _Walls As New List(Of Wall)
    Private _Rooms As New List(Of Room)
    Private _Dashed As vdLineType
    ''' <summary>
    ''' Route currently proposed to the user. While it exists its figures sit in the model entities,
    ''' so Reset, CheckSuggestPath and ClearActionDrawFigures remove them from there when the
    ''' proposal is dropped.
    ''' </summary>
    Dim _SuggestedPath As SuggestedPath
    ''' <summary>
    ''' Set when the user clicks away from a proposed route; CheckSuggestPath then proposes nothing
    ''' more until Reset clears it.
    ''' </summary>
    Dim _SuggestedPathCanceled As Boolean = False
    ''' <summary>
    ''' Built from _Rooms by GetRoomInfo; CheckLockStibada and CheckSnapToStibada index it with
    ''' rooms found in _Rooms, so both come from the same Activate call.
    ''' </summary>
    Private _RoomInfo As New Dictionary(Of Room, RoomInfo)
    Private _ContextMenu As ContextMenuStrip
    Private _CMFinish As ToolStripMenuItem
    Private _CMCancel As ToolStripMenuItem
    Private _CMArrow As ToolStripMenuItem

    ''' <summary>
    ''' Raised while ContextMenu_Opening changes item visibility from code.
    ''' </summary>
    Private _ChangeByCode As Boolean = False
    Private _Strings As LocalizedStrings
    Private _Toolset As Toolset
    ''' <summary>
    ''' Chooses what a click does and which snapping GetCurrentPoint applies; set from Activate's
    ''' argument or from the mode buttons.
    ''' </summary>
    Private _Mode As Mode = Mode.CreateLine

    Public Sub New(ByVal vd As vdFramedControl, ByVal Project As ElectricalProject, ByVal StatusLabel As System.Windows.Forms.Label)
        _Project = Project
        _vd = vd
        ' Must precede InitializeToolset and InitializeContextMenu, whose captions and tooltips
        ' are read from these strings; the file is chosen by the application's current language.
        _Strings = New LocalizedStrings(String.Format("Electrical\CableLineTool_{0}", Application.Current.Language))
        document = vd.BaseControl.ActiveDocument
        _Dashed = document.LineTypes.FindName("DASHED")
        _Points = New List(Of aPoint)
        _StatusLabel = StatusLabel
        InitializeToolset()
        InitializeContextMenu()
    End Sub

    ''' <summary>
    ''' Rebuilds every per-floor cache from the active floor, restores the template cable's style
    ''' from the tool settings, clears points in progress and selects the mode. Args is taken as the
    ''' mode only when its runtime type is exactly Mode; any other value, or none, gives CreateLine.
    ''' </summary>
    Public Sub Activate(Optional ByVal Args As Object = Nothing) Implements Architectural.Tools.ITool.Activate
        ' Rooms are read before GetRoomInfo because the ring data is built from this list;
        ' GetRoomInfo may show a warning for each room it cannot offset.
        _Rooms = _Project.Building.GetRooms(_Project.Building.ActiveFloor)
        _RoomInfo = GetRoomInfo(_Rooms)
        _Symbols = New List(Of eSymbol)
        _Inverters = New List(Of Inverter_Symbol)
        _PVArrays = New List(Of PVArray_Symbol)
        _CableLines = New List(Of CableLine)
        _Walls = _Project.Building.GetWalls(_Project.Building.ActiveFloor)
        _Symbols.Clear()
        _CableLines.Clear()
        _Inverters.Clear()
        _PVArrays.Clear()
        ' An element is put only in the first list whose type test it passes, so the order of
        ' these tests decides where a symbol of a derived type ends up.
        For Each Element In _Project.Building.GetFloorElements(_Project.Building.ActiveFloor)
            If TypeOf Element Is eSymbol Then
                _Symbols.Add(Element)
            ElseIf TypeOf Element Is CableLine Then
                _CableLines.Add(Element)
            ElseIf TypeOf Element Is Inverter_Symbol Then
                _Inverters.Add(Element)
            ElseIf TypeOf Element Is PVArray_Symbol Then
                _PVArrays.Add(Element)
            End If
        Next Element
        ' With exactly one Pinakas in the project it becomes the default for new cables; otherwise
        ' the template keeps whatever Pinakas it already had.
        Dim Pinakes = _Project.PPCNode.GetSubPinakesRecursive
        If Pinakes.Count = 1 Then _CableLine.Pinakas = Pinakes(0)
        _CableLine.Color = _Project.ToolSettings.CableLineColor
        _CableLine.PenWidth = _Project.ToolSettings.CableLinePenWidth
        _CableLine.LineType = _Project.ToolSettings.CableLineType

        LastAddedCableLine = Nothing

        _StatusLabel.Text = _Strings.LocalizedString("CreateNewCableLine")
        _Points.Clear()
        If Args IsNot Nothing Then
            If Args.GetType Is GetType(Mode) Then
                _Mode = Args
            Else
                _Mode = Mode.CreateLine
            End If
        Else
            _Mode = Mode.CreateLine
        End If
        ' Combo boxes are refreshed before the mode buttons; False means no
        ' UpdateVisualisedToolset event is raised during activation.
        UpdatePinakasAndCircuitTools()
        UpdateCableLineTools(False)
    End Sub

    ''' <summary>
    ''' Sets the cursor and checks the option button matching _Mode, then copies that button's
    ''' icons, tooltip and caption onto the CableToolMode popup so the popup shows the current mode.
    ''' Colour, width, style and route-suggestion tools are shown only in CreateLine mode. With
    ''' lRaiseEvent True the host is asked to redraw the GroupCableLine group.
    ''' </summary>
    Private Sub UpdateCableLineTools(ByVal lRaiseEvent As Boolean)
        Dim tool As OptionButton = Nothing
        Select Case _Mode
            Case Mode.CreateLine
                SetCursor(CursorType.DRAW_PLINE)
                tool = Toolset.GetTool("CreateCable")
            Case Mode.AddVertex
                SetCursor(CursorType.AddPlineVertex)
                tool = Toolset.GetTool("CableAddVertex")
            Case Mode.DeleteVertex
                SetCursor(CursorType.DeletePlineVertex)
                tool = Toolset.GetTool("CableDeleteVertex")
        End Select
        ' tool stays Nothing only for a _Mode outside the three enum values, and then nothing else
        ' is changed.
        If tool IsNot Nothing Then
            Dim pm As PopupMenu = Toolset.GetTool("CableToolMode")
            tool.Checked = True
            pm.IconLarge = tool.IconLarge
            pm.IconSmall = tool.IconSmall
            pm.Tooltip = tool.Tooltip
            pm.Caption = tool.Caption

            Toolset.GetTool("CableLineColor").Visible = _Mode = Mode.CreateLine
            Toolset.GetTool("CableLinePenWidth").Visible = _Mode = Mode.CreateLine
            Toolset.GetTool("CableLineSelectPenWidth").Visible = _Mode = Mode.CreateLine
            Toolset.GetTool("LblCableLineStyle").Visible = _Mode = Mode.CreateLine
            Toolset.GetTool("CableLineStyle").Visible = _Mode = Mode.CreateLine
            Toolset.GetTool("AutoSuggest").Visible = _Mode = Mode.CreateLine

            If lRaiseEvent Then RaiseEvent UpdateVisualisedToolset(Toolset.GetGroup("GroupCableLine"), False)
        End If
    End Sub

    ''' <summary>
    ''' For each room with vertices, builds up to five inward offset rings from its outline,
    ''' collects the floor's eSymbols whose insertion point lies inside the room, and records on
    ''' each ring the projection of every anchor point of those symbols. Rooms without vertices get
    ''' no dictionary entry.
    ''' </summary>
    Private Function GetRoomInfo(ByVal rooms As List(Of Room)) As Dictionary(Of Room, RoomInfo)
        Dim lInfo As New Dictionary(Of Room, RoomInfo)
        For Each room In rooms
            If room.Polyline.Vertexes.Count = 0 Then Continue For
            Dim lStibades As New List(Of Stibada)
            ' i * 0.05 gives offsets 0.05, 0.10, 0.15, 0.20 and 0.25; only the first polyline of
            ' each offset result is kept and an empty result is skipped, so a narrow room may get
            ' fewer than five rings.
            For i = 1 To 5
                Dim offsets = room.Polyline.GetOffsetInside(i * 0.05)
                If offsets.Count > 0 Then
                    lStibades.Add(New Stibada(offsets(0)))
                End If
            Next
            Dim RoomSymbols As New List(Of eSymbol)
            ' Symbols are assigned by geometric containment of their insertion point, not by their
            ' Room property, so a symbol inside two overlapping rooms is listed in both.
            For Each e In _Project.Building.ActiveFloor.FloorElements
                If TypeOf e Is eSymbol Then
                    Dim s = CType(e, eSymbol)
                    If room.Polyline.Includes(s.InsertionPoint) Then
                        RoomSymbols.Add(s)
                    End If
                End If
            Next
            For Each Symbol In RoomSymbols
                For Each Stibada In lStibades
                    For Each SymbolPoint In Symbol.AnchorPoints
                        ' Where GetProjection returns Nothing no snap point is recorded; recorded
                        ' pairs later let the cursor snap to the point on a ring facing a symbol
                        ' anchor.
                        Dim Projection = SymbolPoint.GetProjection(Stibada)
                        If Projection IsNot Nothing Then
                            Stibada.SymbolSnapPoints.Add(New StibadaSymbolSnapPoint(Projection, SymbolPoint))
                        End If
                    Next
                Next
            Next
            ' A room that yields no ring still gets an entry with an empty ring list, after the
            ' user is warned with the room's name.
            If lStibades.Count = 0 Then
                MessageBox.Show(Merge(_Strings.LocalizedString("RoomStibadaCheck"), room.Name), _Strings.LocalizedString("RoomStibadaCheckCaption"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Dim roomInfo As New RoomInfo(room, lStibades, RoomSymbols)
            lInfo.Add(room, roomInfo)
        Next
        Return lInfo
    End Function

    ''' <summary>
    ''' Clears the tool's drawing state, then asks the host to end the tool with no selection.
    ''' </summary>
    Public Sub DeactivateTool() Implements Architectural.Tools.ITool.DeactivateTool
        Reset()
        RaiseEvent Deactivate(Nothing)
    End Sub

    ''' <summary>
    ''' Returns the tool to the start of a new cable: restores the template's colour, width and line
    ''' type from the tool settings while keeping its Pinakas and Circuit, drops clicked points and
    ''' every room's locked ring, removes any proposed route from the model, allows new proposals
    ''' and redraws.
    ''' </summary>
    Public Sub Reset() Implements Architectural.Tools.ITool.Reset
        LastAddedCableLine = Nothing
        _CableLine.Color = _Project.ToolSettings.CableLineColor
        _CableLine.PenWidth = _Project.ToolSettings.CableLinePenWidth
        _CableLine.LineType = _Project.ToolSettings.CableLineType
        _StatusLabel.Text = _Strings.LocalizedString("CreateNewCableLine")
        SetCursor(CursorType.DRAW_PLINE)
        _Points.Clear()
        For Each rInfo In _RoomInfo.Values
            rInfo.LockedStibada = Nothing
        Next
        ' Proposed route figures live in the model entities, so they must be removed here or they
        ' would stay drawn after the proposal is discarded.
        If _SuggestedPath IsNot Nothing Then
            For Each f In _SuggestedPath.Figures
                document.Model.Entities.RemoveItem(f)
            Next
        End If
        _SuggestedPath = Nothing
        _SuggestedPathCanceled = False
        RedrawDocument()
    End Sub

    Private Sub RedrawDocument()
        document.Redraw(True)
    End Sub

    ''' <summary>
    ''' Later figures and pixel sizes come from this document; caches built by Activate are not
    ''' rebuilt here.
    ''' </summary>
    Public Sub SetDocument(document As vdDocument) Implements Architectural.Tools.ITool.SetDocument
        Me.document = document
    End Sub


    ''' <summary>
    ''' Finds the first wall side line, left then right of each wall in _Walls order, whose
    ''' projection of CurrentPoint lies within 0.25. It builds five light-grey copies displaced 0.05
    ''' to 0.25 along the line angle plus a right angle, moves CurrentPoint in place to the nearest
    ''' matching offset point, and highlights the copy it lies on. Example: for a line along +X with
    ''' the cursor 0.12 above it, 0.10 is nearer than 0.15 and is chosen. With no wall near, the
    ''' list is empty.
    ''' </summary>
    Public Function GetWallContactFigures(ByRef CurrentPoint As aPoint) As List(Of vdFigure)
        Dim ret As New List(Of vdFigure)
        Dim lSensitivity As Double = 0.25
        For Each Wall In _Walls
            For Each Wall_Line In New List(Of Line) From {Wall.LeftLine, Wall.RightLine}
                Dim Projection = CurrentPoint.GetProjection(Wall_Line)
                If Projection IsNot Nothing AndAlso Projection.Distance2D(CurrentPoint) < lSensitivity Then
                    Dim dPoints As New List(Of Point)
                    For i = 1 To 5
                        Dim OffsetPoint = Projection.Polar(Wall_Line.Angle + Math.PI / 2, i * 0.05)
                        dPoints.Add(OffsetPoint)
                        Dim DisplacedLine = Wall_Line.GetDisplaced(Wall_Line.Angle + Math.PI / 2, i * 0.05)
                        Dim f = New VectorDraw.Professional.vdFigures.vdLine(document, DisplacedLine.FromPoint.TogPoint, DisplacedLine.ToPoint.TogPoint)
                        f.PenColor.SystemColor = Color.LightGray
                        ret.Add(f)
                    Next
                    ' The five offset points lie on the perpendicular through the projection, one
                    ' per displaced copy, so the nearest of them picks the copy to highlight.
                    Dim MovePoint = CurrentPoint.GetClosest(dPoints.ToArray)
                    For Each figure In ret
                        ' Only the first copy containing the moved point is turned green and
                        ' heavier.
                        If CType(figure, vdLine).PointOnCurve(MovePoint.TogPoint, True) Then
                            figure.PenColor.SystemColor = Color.FromArgb(0, 255, 0)
                            figure.LineWeight = VdConstLineWeight.WT20
                            Exit For
                        End If
                    Next
                    CurrentPoint.X = MovePoint.X
                    CurrentPoint.Y = MovePoint.Y
                    Return ret
                End If
            Next
        Next
        Return ret
    End Function


    Public ReadOnly Property ContextMenu As ContextMenuStrip Implements Architectural.Tools.ITool.ContextMenu
        Get
            Return _ContextMenu
        End Get
    End Property

    ''' <summary>
    ''' True when the active layout action is not an ActionManager; MouseUp and ActionDraw then do
    ''' nothing, since they read their point from the ActionManager.
    ''' </summary>
    Private ReadOnly Property ViewAction As Boolean
        Get
            Return Not TypeOf document.ActiveLayOut.ActiveAction Is ActionManager
        End Get
    End Property

    Public ReadOnly Property Name As String Implements Architectural.Tools.ITool.Name
        Get
            Return NameOf(CableLineTool)
        End Get
    End Property

    ''' <summary>
    ''' Cable built by the last AddCableLine. Activate and Reset clear it, and AddCableLine calls
    ''' Reset after raising its command, so it is set only while UndoableCommand handlers run.
    ''' </summary>
    Public Property LastAddedCableLine As CableLine
        Get
            Return _LastAddedCableLine
        End Get
        Set(value As CableLine)
            _LastAddedCableLine = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the single ribbon tab and the GroupCableLine group. The tool keys given here are the
    ''' strings that UpdateMyToolset, UpdateCableLineTools and Action look up, and the initial
    ''' values come from the project's tool settings.
    ''' </summary>
    Private Sub InitializeToolset()
        _Toolset = New Toolset(name:="CableLineEditor")
        Dim Tab = New RibbonTab(key:="TabModel", Caption:="Model", Visible:=True)
        _Toolset.Ribbon.Tabs.Add(Tab)
        Dim Group As New RibbonGroup(Key:="GroupCableLine", Caption:=_Strings.LocalizedString("CableLine"))
        Tab.Groups.Add(Group)
        ' The popup starts with the create-cable icons and captions; UpdateCableLineTools later
        ' overwrites them with those of the checked mode button.
        Dim pCableTools As New PopupMenu("CableToolMode", _Strings.LocalizedString("Tool_CreateCable"), _Strings.LocalizedString("Tooltip_CreateCable"), "drawings\pline-16.png", "drawings\pline-32.png")

        ' The three mode buttons share the option group CableMode.
        Dim CreateCableButton As New OptionButton("CreateCable", _Strings.LocalizedString("Tool_CreateCable"), _Strings.LocalizedString("Tooltip_CreateCable"), "drawings\pline-16.png", "drawings\pline-32.png", "CableMode", Tool.ToolSize.XLarge, "", Nothing, True)
        pCableTools.Tools.Add(CreateCableButton)
        Dim CableAddVertexButton As New OptionButton(Key:="CableAddVertex", Caption:=_Strings.LocalizedString("Tool_AddVertex"), ToolTip:=_Strings.LocalizedString("Tooltip_AddVertex"), IconSmall:="drawings\pline-vertex_add-16.png", IconLarge:="drawings\pline-vertex_add-32.png", OptionGroup:="CableMode")
        pCableTools.Tools.Add(CableAddVertexButton)
        Dim CableDeleteVertexButton As New OptionButton(Key:="CableDeleteVertex", Caption:=_Strings.LocalizedString("Tool_DeleteVertex"), ToolTip:=_Strings.LocalizedString("Tooltip_DeleteVertex"), IconSmall:="drawings\pline-vertex_delete-16.png", IconLarge:="drawings\pline-vertex_delete-32.png", OptionGroup:="CableMode")
        pCableTools.Tools.Add(CableDeleteVertexButton)

        Group.AddTool(pCableTools)

        Dim pColorPicker As New PopupColorPicker("CableLineColor", _Strings.LocalizedString("Color"), _Strings.LocalizedString("Color"), "Levels\floor_color_16.png", "Levels\floor_color_16.png")
        pColorPicker.SelectedColor = _Project.ToolSettings.CableLineColor
        Group.AddTool(pColorPicker)

        ' Width from 0 to 5 in steps of 0.01, shown with three decimals; it shares button group g1
        ' with the picker button that follows.
        Dim pNudPenWidth As New NumericUpDown(Key:="CableLinePenWidth", Caption:=_Strings.LocalizedString("Thickness"), Value:=_Project.ToolSettings.CableLinePenWidth, Increment:=0.01, Max:=5, Min:=0, Width:=50, TextAlignment:=HorizontalAlignment.Right, DecimalPlaces:=3, ButtonGroup:="g1")
        Group.Tools.Add(pNudPenWidth)

        Dim SelectCableLinePenWidth As New Button(Key:="CableLineSelectPenWidth", Caption:="", ToolTip:=_Strings.LocalizedString("Tool_CableLineSelectPenWidth"), IconSmall:="Common\binoculars_16.png", IconLarge:="Common\binoculars_16.png", ButtonGroup:="g1")
        Group.Tools.Add(SelectCableLinePenWidth)

        Dim Label = New Label(Key:="LblCableLineStyle", Caption:=_Strings.LocalizedString("Tool_LblCableLineStyle"), ButtonGroup:="g2")
        Group.Tools.Add(Label)

        Dim Styles As New Combobox(Key:="CableLineStyle", Style:=Combobox.ComboboxStyle.DropDownList, Width:=110)
        Styles.ButtonGroup = "g2"

        ' Item keys and texts are the line type names themselves, so a selected value can be
        ' stored directly as the tool setting CableLineType.
        For Each item In Drawings.General.LineTypesImages(New String() {"SOLID", "DASHED0", "DOT0", "DASHDOT0", "DASHDOTDOT0"})
            Styles.Items.Add(New ComboboxItem(item.Key, item.Key) With {.Image = item.Value})
        Next
        Styles.Value = _Project.ToolSettings.CableLineType
        Group.Tools.Add(Styles)

        Dim btnAutoJunction = New StateButton(Key:="AutoJunction", Caption:=_Strings.LocalizedString("Tool_AutoJunction"), Tooltip:=_Strings.LocalizedString("Tooltip_AutoJunction"), IconSmall:="electrical\junction_auto_16.png", IconLarge:="electrical\junction_auto_32.png", Value:=_Project.ToolSettings.AutoCreateCableJunction)
        Group.Tools.Add(btnAutoJunction)
        Dim btnAutoSuggest = New StateButton("AutoSuggest", _Strings.LocalizedString("SuggestRoute"), _Strings.LocalizedString("SuggestRoute_Tooltip"), "electrical\suggest_path_32.png", "electrical\suggest_path_32.png", Value:=_Project.ToolSettings.AutoSuggestCableRoutes)
        Group.Tools.Add(btnAutoSuggest)

        ' Both start empty; UpdatePinakasAndCircuitTools fills them on Activate and whenever the
        ' Pinakas changes.
        Group.Tools.Add(New Combobox("CableLinePinakas", Combobox.ComboboxStyle.DropDownList, 110))
        Group.Tools.Add(New Combobox("CableLineCircuit", Combobox.ComboboxStyle.DropDownList, 160))
    End Sub

    ''' <summary>
    ''' Fills the board and circuit lists of the toolset from the project, the circuits from the
    ''' board of the next cable, and shows the board and circuit the next cable takes.
    ''' </summary>
    Private Sub UpdatePinakasAndCircuitTools()
        Dim cbPinakas As Combobox = Toolset.GetTool("CableLinePinakas")
        ' The leading entry with value Nothing and text "-" lets the user clear the choice;
        ' UpdateMyToolset maps any non-Pinakas value to no Pinakas.
        cbPinakas.Items = New List(Of ComboboxItem) From {New ComboboxItem(Nothing, "-")}
        cbPinakas.Items.AddRange(_Project.PPCNode.GetSubPinakesRecursive.Select(Function(p) New ComboboxItem(p, p.ShortName)))
        cbPinakas.Value = _CableLine.Pinakas
        Dim cbCircuit As Combobox = Toolset.GetTool("CableLineCircuit")
        cbCircuit.Items = New List(Of ComboboxItem) From {New ComboboxItem(Nothing, "-")}
        If _CableLine.Pinakas IsNot Nothing Then
            cbCircuit.Items.AddRange(_CableLine.Pinakas.AllCircuits.Select(Function(c) New ComboboxItem(c, c.SingleLineNo & "-" & c.Load.Name)))
        End If
        ' A circuit not offered under the current Pinakas is dropped from the template, so a new
        ' cable cannot keep a circuit from a Pinakas it no longer has.
        If _CableLine.Circuit IsNot Nothing AndAlso Not cbCircuit.Items.Any(Function(i) i.Value Is _CableLine.Circuit) Then _CableLine.Circuit = Nothing
        cbCircuit.Value = _CableLine.Circuit
    End Sub

    ''' <summary>
    ''' Builds a separate toolset for an already selected cable with only add-vertex and
    ''' delete-vertex buttons in group GroupEditCableLine; their keys end in Btn and are not among
    ''' the keys UpdateMyToolset handles.
    ''' </summary>
    Public Function SelectedCableLineToolset(c As CableLine) As Toolset
        Dim tSet = New Toolset(name:="CableLineEditor")
        Dim Tab = New RibbonTab(key:="TabModel", Caption:="Model", Visible:=True)
        tSet.Ribbon.Tabs.Add(Tab)
        Dim Group As New RibbonGroup(Key:="GroupEditCableLine", Caption:=_Strings.LocalizedString("CableLine"))
        Tab.Groups.Add(Group)
        Group.AddTool("CableAddVertexBtn", _Strings.LocalizedString("Tool_AddVertex"), _Strings.LocalizedString("Tooltip_AddVertex"), Tool.ToolType.Button, "drawings\pline-vertex_add-16.png", "drawings\pline-vertex_add-32.png", Tool.ToolSize.XLarge)
        Group.AddTool("CableDeleteVertexBtn", _Strings.LocalizedString("Tool_DeleteVertex"), _Strings.LocalizedString("Tooltip_DeleteVertex"), Tool.ToolType.Button, "drawings\pline-vertex_delete-16.png", "drawings\pline-vertex_delete-32.png", Tool.ToolSize.XLarge)

        Return tSet
    End Function

    Private ReadOnly Property Toolset As Toolset Implements Architectural.Tools.ITool.Toolset
        Get
            Return _Toolset
        End Get
    End Property

    ''' <summary>
    ''' Lets the toolset record the new state, then applies it. Mode keys switch _Mode, combo keys
    ''' set the template's Circuit or Pinakas, and setting keys write the project's tool settings
    ''' first and then copy them into the template, so the next cable and later sessions share the
    ''' value. A Nothing value from GetToolValue stops before any change.
    ''' </summary>
    Public Sub UpdateMyToolset(ByVal toolkey As String, ByVal e As ToolStateChangedEventArgs) Implements Architectural.Tools.ITool.UpdateMyToolset
        Toolset.UpdateToolState(toolkey, e)
        Dim Value = Toolset.GetToolValue(toolkey, e)
        If Value Is Nothing Then Exit Sub
        Dim MustRedraw As Boolean = False
        ' Keys are compared in lower case, so the case used when the tools were created does not
        ' matter here.
        Select Case toolkey.ToLowerInvariant
            Case "createcable"
                _Mode = Mode.CreateLine
                MustRedraw = True
            Case "cableaddvertex"
                _Mode = Mode.AddVertex
                MustRedraw = True
            Case "cabledeletevertex"
                _Mode = Mode.DeleteVertex
                MustRedraw = True
            Case "cablelinecircuit"
                ' The "-" entry gives a value that is not a Circuit, which maps to no circuit.
                Dim cr = CType(e, ComboboxChangedEventArgs).SelectedItem
                If TypeOf cr Is Circuit Then
                    _CableLine.Circuit = cr
                Else
                    _CableLine.Circuit = Nothing
                End If
            Case "cablelinepinakas"
                Dim cr = CType(e, ComboboxChangedEventArgs).SelectedItem
                If TypeOf cr Is Pinakas Then
                    _CableLine.Pinakas = cr
                Else
                    _CableLine.Pinakas = Nothing
                End If
                ' Changing the Pinakas rebuilds the circuit list, which may clear the template's
                ' circuit, and the whole tab is redrawn because the combo contents changed.
                UpdatePinakasAndCircuitTools()
                RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
            Case "autosuggest"
                _Project.ToolSettings.AutoSuggestCableRoutes = CBool(Value)
            Case "autojunction"
                _Project.ToolSettings.AutoCreateCableJunction = CBool(Value)
            Case "cablelinepenwidth"
                _Project.ToolSettings.CableLinePenWidth = Value
                _CableLine.PenWidth = _Project.ToolSettings.CableLinePenWidth
            Case "cablelinecolor"
                _Project.ToolSettings.CableLineColor = Value
                _CableLine.Color = _Project.ToolSettings.CableLineColor
            Case "cablelinestyle"
                _Project.ToolSettings.CableLineType = Value.ToString
                _CableLine.LineType = _Project.ToolSettings.CableLineType
        End Select
        ' Only mode changes redraw the tool group, since only they change which tools are visible.
        If MustRedraw Then
            UpdateCableLineTools(True)
        End If
    End Sub

    ''' <summary>
    ''' Handles the pen-width and line-type picker dialogs. A confirmed choice is written to the
    ''' tool settings, copied to the template cable and the matching toolbar control, and the host
    ''' is asked to redraw that control; a cancelled dialog changes nothing.
    ''' </summary>
    Public Sub Action(cmd As String, arg As Object) Implements Architectural.Tools.ITool.Action
        Select Case cmd.ToLowerInvariant
            Case "ShowRoomGraph"
            Case "cablelineselectpenwidth"
                ' The pen width is multiplied by 10 before conversion to the line weight
                ' preselected in the dialog.
                Dim CurrentWeight As VectorDraw.Professional.Constants.VdConstLineWeight = vdUtil.Lines.GetVDLineWeight(_Project.ToolSettings.CableLinePenWidth * 10)
                Dim pDlg = GetLineWeightDialog.Show(document, _vd, CurrentWeight, False)
                If pDlg.DialogResult = DialogResult.OK Then
                    ' A negative selection is ignored; otherwise it is divided by 1000 and rounded
                    ' to three decimals, so a selection of 25 becomes a pen width of 0.025.
                    If CInt(pDlg.finalSelected) >= 0 Then
                        Dim LineWeight As Double = Math.Round(CInt(pDlg.finalSelected) / 1000, 3)
                        _Project.ToolSettings.CableLinePenWidth = LineWeight
                        _CableLine.PenWidth = _Project.ToolSettings.CableLinePenWidth
                        CType(Toolset.GetTool("CableLinePenWidth"), NumericUpDown).Value = LineWeight
                        RaiseEvent UpdateVisualisedToolset(Toolset.GetTool("CableLinePenWidth"), False)
                    End If
                End If
            Case "cablelineselectstyle"
                Dim CurrentLineType = _Project.ToolSettings.CableLineType
                Dim pDlg = VectorDraw.Professional.Dialogs.GetLineTypeDialog.Show(document, _vd, CurrentLineType)
                If pDlg.DialogResult = DialogResult.OK Then
                    CurrentLineType = CStr(pDlg.finalSelected)
                    _Project.ToolSettings.CableLineType = CurrentLineType
                    _CableLine.LineType = _Project.ToolSettings.CableLineType
                    CType(Toolset.GetTool("CableLineStyle"), Combobox).Value = CurrentLineType
                    RaiseEvent UpdateVisualisedToolset(Toolset.GetTool("CableLineStyle"), False)
                End If
        End Select
    End Sub

    Public Sub Delete()
    End Sub

    ''' <summary>
    ''' Returns the eSymbols hit by the clicked points in click order, duplicates included, and sets
    ''' Pinakas to the last of them in the Pinakes category; Pinakas is left unchanged when there is
    ''' none.
    ''' </summary>
    Private Function SymbolsGiven(ByRef Pinakas As eSymbol) As List(Of eSymbol)
        Dim Symbols As New List(Of eSymbol)
        For Each p In _Points
            If p.TopMostElement IsNot Nothing AndAlso TypeOf p.TopMostElement Is eSymbol Then
                Symbols.Add(p.TopMostElement)
            End If
        Next
        For Each Symbol In Symbols
            If Symbol.ToolCollection = Enumerations.SymbolCategory.Pinakes Then
                Pinakas = Symbol
            End If
        Next
        Return Symbols
    End Function

    ''' <summary>
    ''' Turns the clicked points into a new CableLine on the active floor and copies the template's
    ''' settings into it. CheckConnections then adjusts its Pinakas, Circuit and style and those of
    ''' touched symbols, junction symbols may be added where its ends meet other cables, and all
    ''' changes are raised together as one undoable command before the tool resets for the next
    ''' cable.
    ''' </summary>
    Private Sub AddCableLine()
        Dim points As New List(Of Point)
        ' When the first two clicks both hit symbols, those two become the ends and later clicks
        ' the interior, so a cable started by clicking two symbols still runs symbol to symbol.
        ' Example: clicks A (symbol), B (symbol), P, Q give the polyline A, P, Q, B.
        If _Points.Count >= 2 AndAlso _Points(0).TopMostElement IsNot Nothing AndAlso _Points(1).TopMostElement IsNot Nothing AndAlso TypeOf _Points(0).TopMostElement Is eSymbol AndAlso TypeOf _Points(1).TopMostElement Is eSymbol Then
            points.Add(_Points(0))
            For i = 2 To _Points.Count - 1
                points.Add(_Points(i))
            Next
            points.Add(_Points(1))
        Else
            For Each p In _Points
                points.Add(p)
            Next
        End If
        LastAddedCableLine = New CableLine(_Project.Building.ActiveFloor)
        LastAddedCableLine.Polyline = New Geometry.Polyline(points, False)
        ' Numbered from the building's current cable count plus one; with three cable lines
        ' already in the building the suffix is -4.
        LastAddedCableLine.Name = $"{_Strings.LocalizedString("Line")}-{_Project.GetBuildingCableLines.Count + 1}"
        LastAddedCableLine.Pinakas = _CableLine.Pinakas
        LastAddedCableLine.Circuit = _CableLine.Circuit
        LastAddedCableLine.Floor = _Project.Building.ActiveFloor
        LastAddedCableLine.PenWidth = _CableLine.PenWidth
        LastAddedCableLine.Color = _CableLine.Color
        LastAddedCableLine.LineType = _CableLine.LineType
        Dim changes As New List(Of UndoableChange)
        ' The addition is the first change in the list; CheckConnections and AddJunction append
        ' their changes to the same list.
        changes.Add(UndoableChange.AddToList(LastAddedCableLine, _Project.Building.Elements, Nothing))
        CheckConnections(LastAddedCableLine, changes)
        ' Junctions are placed only at the first and last clicked points, and only where that
        ' point snapped to an existing cable; _Points is read here, before Reset clears it.
        If _Project.ToolSettings.AutoCreateCableJunction Then
            If TypeOf (_Points(0).TopMostElement) Is CableLine Then AddJunction(LastAddedCableLine, _Points(0), changes)
            If TypeOf (_Points(_Points.Count - 1).TopMostElement) Is CableLine Then AddJunction(LastAddedCableLine, _Points(_Points.Count - 1), changes)
        End If
        Dim Command As New ArchElementCommand(changes, _Strings.LocalizedString("AddCableLine") & LastAddedCableLine.Name)
        RaiseEvent UndoableCommand(Command)
        ' Reset runs after the command is raised, so the points and LastAddedCableLine are still
        ' set while UndoableCommand handlers run.
        Reset()
        ' Appends the floor's cable lines to the vertex snapping list again.
        For Each Element As Element In _Project.Building.GetFloorElements(_Project.Building.ActiveFloor)
            If TypeOf Element Is CableLine Then
                _CableLines.Add(Element)
            End If
        Next Element
        RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
        _Points.Clear()
    End Sub

    ''' <summary>
    ''' Records a change that adds a junction symbol built from the library block JB1001 at the
    ''' given point, taking floor, colour, Pinakas and Circuit from the cable. The first room of
    ''' that floor containing the point within 0.05 becomes its room; the room stays unset if none
    ''' does.
    ''' </summary>
    Private Sub AddJunction(ByVal CableLine As CableLine, ByVal point As aPoint, ByVal changes As List(Of UndoableChange))
        Dim symbol = Symbols.GetSymbolByBlockName("JB1001")
        Dim jb As New eSymbol
        jb.InsertionPoint = New Point(point)
        jb.LibSymbol = symbol
        jb.Name = symbol.Name
        jb.IP = symbol.IP
        jb.Floor = CableLine.Floor
        jb.Color = CableLine.Color
        jb.Pinakas = CableLine.Pinakas
        jb.Circuit = CableLine.Circuit
        For Each r In _Project.Building.GetRooms(jb.Floor)
            If r.IsPointInside(point, 0.05) Then
                jb.Room = r
                Exit For
            End If
        Next
        changes.Add(UndoableChange.AddToList(jb, _Project.Building.Elements, Nothing))
    End Sub

    ''' <summary>
    ''' Inserts a vertex at the snapped point into the cable under the cursor as one undoable
    ''' change, selects that cable and ends the tool. The index comes from walking segments: a match
    ''' on the first segment gives 1, and a point on the second segment, between vertices 1 and 2,
    ''' gives 2, so the new vertex lands between that segment's ends.
    ''' </summary>
    Private Sub AddCableLineVertex(pt As aPoint)
        If TypeOf pt.TopMostElement Is CableLine Then
            Dim Cable As CableLine = pt.TopMostElement
            Dim Changes As New List(Of UndoableChange)
            Dim index = 1
            For Each Line In Cable.Polyline.LineSegments
                If Line.PointOnLine(pt) Then Exit For
                index += 1
            Next
            ' If no segment contains the point the loop ends one past the segment count, above the
            ' last vertex index of an open polyline, and the vertex is inserted at 0.
            If index > Cable.Polyline.Vertexes.Count - 1 Then index = 0
            Changes.Add(UndoableChange.AddToList(New Vertex(pt.X, pt.Y), Cable.Polyline.Vertexes, index:=index))
            Changes(0).ElementModified = Cable
            _Project.Building.ActiveFloor.SetSelected(New List(Of Element) From {Cable})
            Dim Command As New ArchElementCommand(Changes, "")
            RaiseEvent UndoableCommand(Command)
            DeactivateTool()
        End If
    End Sub

    ''' <summary>
    ''' Removes the first cable vertex equal to the snapped point as one undoable change, selects
    ''' the cable and ends the tool. CheckSnap_AddDeleteVertex has already moved the point onto a
    ''' vertex within 10 pixels; when no vertex matches, nothing is raised and the tool stays
    ''' active.
    ''' </summary>
    Private Sub DeleteCableLineVertex(pt As aPoint)
        If TypeOf pt.TopMostElement Is CableLine Then
            Dim Cable As CableLine = pt.TopMostElement
            Dim Changes As New List(Of UndoableChange)
            Dim index = 0
            For Each v In Cable.Polyline.Vertexes
                If v = pt Then
                    Changes.Add(UndoableChange.RemoveFromList(v, Cable.Polyline.Vertexes))
                    Exit For
                End If
                index += 1
            Next
            If Changes.Count > 0 Then
                Changes(0).ElementModified = Cable
                _Project.Building.ActiveFloor.SetSelected(New List(Of Element) From {Cable})
                Dim Command As New ArchElementCommand(Changes, "")
                RaiseEvent UndoableCommand(Command)
                DeactivateTool()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counts clicked points that hit symbols, split into Pinakes-category and other symbols, and
    ''' returns through the ByRef arguments the last symbol of each kind; those two stay unchanged
    ''' when no such symbol was clicked, and a symbol clicked twice counts twice.
    ''' </summary>
    Private Sub SymbolsClicked(ByRef NumberOfSymbols As Integer, ByRef NumberOfPinakes As Integer, ByRef NumberOfOtherSymbols As Integer, ByRef OtherSymbol As eSymbol, ByRef Pinakas As eSymbol)
        Dim SymbolsCount As Integer = 0
        Dim PinakesCount As Integer = 0
        Dim OtherCount As Integer = 0

        For Each p In _Points
            If p.TopMostElement IsNot Nothing AndAlso TypeOf p.TopMostElement Is eSymbol Then
                Dim Symbol As eSymbol = p.TopMostElement
                If Symbol.ToolCollection = Enumerations.SymbolCategory.Pinakes Then
                    PinakesCount += 1
                    Pinakas = Symbol
                Else
                    OtherCount += 1
                    OtherSymbol = Symbol
                End If
                SymbolsCount += 1
            End If
        Next
        NumberOfSymbols = SymbolsCount
        NumberOfPinakes = PinakesCount
        NumberOfOtherSymbols = OtherCount
    End Sub

    ''' <summary>
    ''' Works out the new cable's Pinakas and Circuit from what its clicked points touched and
    ''' records changes that give touched symbols lacking them the cable's values. Order matters: a
    ''' single touched Pinakas symbol sets the Pinakas first, then a single touched cable may pass
    ''' on its Pinakas, circuit and style, then other symbols fill whatever is still empty.
    ''' </summary>
    Private Sub CheckConnections(ByVal Cable As CableLine, ByVal Changes As List(Of UndoableChange))
        Dim PinakasCount As Integer = 0
        Dim PinakasPinakas As Pinakas = Nothing
        Dim OtherSymbols As New List(Of eSymbol)
        Dim CableLineCount = 0
        Dim CableLine As CableLine = Nothing

        For Each p In _Points
            If TypeOf p.TopMostElement Is eSymbol Then
                Dim Symbol As eSymbol = p.TopMostElement
                If Symbol.ToolCollection = Enumerations.SymbolCategory.Pinakes Then
                    PinakasCount += 1
                    PinakasPinakas = Symbol.Pinakas
                Else
                    OtherSymbols.Add(Symbol)
                End If
            ElseIf TypeOf p.TopMostElement Is CableLine Then
                CableLineCount += 1
                CableLine = p.TopMostElement
            End If
        Next
        ' The Pinakas is taken only when exactly one Pinakas symbol was clicked and that symbol
        ' has a Pinakas.
        If PinakasCount = 1 And PinakasPinakas IsNot Nothing Then
            Cable.Pinakas = PinakasPinakas
        End If
        If CableLineCount = 1 Then
            ' A touched cable's values are copied only when the new cable has no Pinakas yet or
            ' already shares it; a cable from a Pinakas symbol to a cable of another Pinakas keeps
            ' its own Pinakas and circuit.
            Dim Assign As Boolean = Cable.Pinakas Is Nothing OrElse Cable.Pinakas Is CableLine.Pinakas
            If Assign Then
                Cable.Pinakas = CableLine.Pinakas
                ' Style is copied together with the circuit only when the touched cable has one,
                ' so a touched cable without a circuit passes on just its Pinakas.
                If CableLine.Circuit IsNot Nothing Then
                    Cable.Circuit = CableLine.Circuit
                    Cable.Color = CableLine.Color
                    Cable.LineType = CableLine.LineType
                    Cable.PenWidth = CableLine.PenWidth
                End If
            End If
        End If
        ' Symbols are visited in click order, so the first symbol with a Pinakas can set an empty
        ' cable Pinakas and the first matching one its circuit and colour.
        For Each Symbol In OtherSymbols
            If Cable.Pinakas Is Nothing Then
                Cable.Pinakas = Symbol.Pinakas
            End If
            If Cable.Pinakas Is Symbol.Pinakas And Cable.Circuit Is Nothing Then
                Cable.Circuit = Symbol.Circuit
                Cable.Color = Symbol.Color
            End If
            ' Arguments are object, property name, new value and previous value; a symbol's
            ' existing Pinakas is not overwritten.
            If Symbol.Pinakas Is Nothing Then
                Changes.Add(New UndoableChange(Symbol, NameOf(Symbol.Pinakas), Cable.Pinakas, Symbol.Pinakas))
            End If
            ' Circuit and colour go to a symbol only if it has no circuit and its Pinakas is empty
            ' or the cable's.
            If (Symbol.Pinakas Is Nothing OrElse Symbol.Pinakas Is Cable.Pinakas) AndAlso Symbol.Circuit Is Nothing Then
                Changes.Add(New UndoableChange(Symbol, NameOf(Symbol.Circuit), Cable.Circuit, Symbol.Circuit))
                Changes.Add(New UndoableChange(Symbol, NameOf(Symbol.Color), Cable.Color, Symbol.Color))
            End If
        Next
    End Sub

    Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseDown
    End Sub


    ''' <summary>
    ''' Right clicks are left to the context menu, and clicks while the menu shows or outside an
    ''' ActionManager action are ignored. The snapped point is then used by the current mode: vertex
    ''' modes edit the cable under it, while CreateLine appends it, may lock a room ring, and either
    ''' finishes the cable or updates the route proposal.
    ''' </summary>
    Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseUp
        If e.Button = MouseButtons.Right Then Exit Sub
        If Editor2D.ContextMenuVisible Then Exit Sub
        If ViewAction Then Exit Sub
        Dim act As ActionManager = document.ActiveLayOut.ActiveAction
        Dim pt = GetCurrentPoint(act)
        Select Case _Mode
            Case Mode.AddVertex
                AddCableLineVertex(pt)
                RedrawDocument()
            Case Mode.DeleteVertex
                DeleteCableLineVertex(pt)
                RedrawDocument()
            Case Else
                _Points.Add(pt)
                CheckLockStibada(pt)
                ' Finishing builds the cable and resets the tool inside AddCableLine, so the
                ' redraw that follows shows the cleared state.
                If NeedToFinishLine(_Points) Then
                    AddCableLine()
                    RedrawDocument()
                Else
                    ' CheckSuggestPath also handles a click on a shown proposal, which replaces
                    ' the clicked points with the route and adds the cable.
                    CheckSuggestPath(pt)
                    RedrawDocument()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' When a free click lies inside a room and on one of its rings within 0.0001, that ring
    ''' becomes the room's locked ring, which CheckSnapToStibada then uses alone until Reset clears
    ''' it. Returns True only when this call locked a ring; a room already locked keeps its ring.
    ''' </summary>
    Private Function CheckLockStibada(ByVal pt As aPoint) As Boolean
        If pt.TopMostElement Is Nothing Then
            Dim Room = GetRoomFromPoint(pt)
            If Room IsNot Nothing Then
                Dim rInfo = _RoomInfo(Room)
                If rInfo.LockedStibada Is Nothing Then
                    For Each s In _RoomInfo(Room).Stibades
                        If s.IsPointOnPolyline(pt, 0.0001) Then
                            rInfo.LockedStibada = s

                            Dim symbol As eSymbol = Nothing
                            For Each p In _Points
                                If p.TopMostElement IsNot Nothing AndAlso TypeOf p.TopMostElement Is eSymbol Then
                                    symbol = p.TopMostElement
                                    Exit For
                                End If
                            Next

                            Return True
                        End If
                    Next
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' True with at least three points when both the first and the latest point snapped to symbols;
    ''' symbol, free point, symbol ends the line on the third click, while two symbol clicks in a
    ''' row leave it open.
    ''' </summary>
    Private Function NeedToFinishLine(ByVal Points As List(Of aPoint)) As Boolean
        Return Points.Count > 2 AndAlso Points(0).TopMostElement IsNot Nothing AndAlso Points(Points.Count - 1).TopMostElement IsNot Nothing AndAlso TypeOf (Points(0).TopMostElement) Is eSymbol AndAlso TypeOf (Points(Points.Count - 1).TopMostElement) Is eSymbol
    End Function

    ''' <summary>
    ''' Runs after a CreateLine click that did not finish the line. After a dismissal nothing is
    ''' proposed until Reset; a click on a shown proposal accepts it as the cable, and any other
    ''' click removes it and dismisses it. With no proposal, one is built when route suggestion is
    ''' on and the clicks hold exactly one Pinakas symbol and one other symbol.
    ''' </summary>
    Private Sub CheckSuggestPath(ByVal pt As aPoint)
        If _SuggestedPathCanceled Then
            _SuggestedPath = Nothing
            Exit Sub
        End If
        If _SuggestedPath IsNot Nothing Then
            ' Accepting replaces every clicked point with the route's points, whose ends carry the
            ' two symbols, so AddCableLine and CheckConnections see them as connected.
            If _SuggestedPath.IsSelectPoint(pt) Then
                _Points.Clear()
                _Points.AddRange(_SuggestedPath.Points)
                AddCableLine()
            Else
                For Each f In _SuggestedPath.Figures
                    document.Model.Entities.RemoveItem(f)
                Next
                _SuggestedPath = Nothing
                _SuggestedPathCanceled = True
                RedrawDocument()
            End If
        Else
            Dim SymbolPoint As aPoint = Nothing
            Dim PinakasPoint As aPoint = Nothing
            If Not _Project.ToolSettings.AutoSuggestCableRoutes Then Exit Sub
            If Not NeedToSuggestRoutes(_Points, SymbolPoint, PinakasPoint) Then Exit Sub
            Dim SymbolToSuggest As eSymbol = SymbolPoint.TopMostElement
            Dim PinakasToSuggest As eSymbol = SymbolPoint.TopMostElement
            _SuggestedPath = GetSuggestedPath(SymbolPoint, PinakasPoint)
            If _SuggestedPath Is Nothing Then Exit Sub
            ' Route points are created without elements; those equal to the two clicked symbol
            ' points get the clicked symbols attached so the accepted cable connects to them.
            For Each p In _SuggestedPath.Points
                If p = SymbolPoint Then
                    p.TopMostElement = SymbolPoint.TopMostElement
                End If
                If p = PinakasPoint Then
                    p.TopMostElement = PinakasPoint.TopMostElement
                End If
            Next
            ' Figures go into the model entities rather than the action draw, so the proposal
            ' stays visible between cursor moves until removed.
            For Each f In _SuggestedPath.Figures
                document.Model.Entities.AddItem(f)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds a graph from one ring per room joined by RoomGraphs.GetBridgedPolylinesGraph. Both
    ''' clicked points are projected onto the ring containing them, the projections are inserted as
    ''' ring vertices, and a clicked point off its ring is linked to its projection by an extra
    ''' edge. Dijkstra gives the node path, collinear points are dropped, and
    ''' RoomGraphs.GetPathSketch produces the figures and click areas. Any failed step returns
    ''' Nothing.
    ''' </summary>
    Private Function GetSuggestedPath(ByVal SymbolPoint As aPoint, ByVal PinakasPoint As aPoint) As SuggestedPath
        Dim RoomsStibades = GetRoomsLeastCongestedStibades()
        ' Each chosen ring is passed on as a plain Geometry.Polyline built from it; the projection
        ' vertices are inserted into these.
        Dim RoomsStibadesSansSnapPoints = New List(Of Geometry.Polyline)
        For Each Stibada In RoomsStibades
            RoomsStibadesSansSnapPoints.Add(New Geometry.Polyline(Stibada))
        Next

        ' Each clicked point must lie inside or on one of the chosen rings within 0.0001, else no
        ' route is proposed.
        Dim SymbolPolyline = GetPolylineFromPoint(SymbolPoint, RoomsStibadesSansSnapPoints)
        If SymbolPolyline Is Nothing Then Return Nothing
        Dim PinakasPolyline = GetPolylineFromPoint(PinakasPoint, RoomsStibadesSansSnapPoints)
        If PinakasPolyline Is Nothing Then Return Nothing

        Dim ProjectionSymbolPoint = CType(SymbolPoint, Point).GetProjection(SymbolPolyline)
        Dim ProjectionPinakasPoint = CType(PinakasPoint, Point).GetProjection(PinakasPolyline)
        If ProjectionSymbolPoint Is Nothing OrElse ProjectionPinakasPoint Is Nothing Then Return Nothing

        ' Both insertions run before either result is checked; if either fails, no route is
        ' proposed.
        Dim SymbolInsertOK As Boolean = SymbolPolyline.InsertVertex(ProjectionSymbolPoint)
        Dim PinakasInsertOK As Boolean = PinakasPolyline.InsertVertex(ProjectionPinakasPoint)

        If Not SymbolInsertOK Then Return Nothing
        If Not PinakasInsertOK Then Return Nothing

        Dim LastPolylineGraph = RoomGraphs.GetBridgedPolylinesGraph(RoomsStibadesSansSnapPoints)
        ' If the symbol point already lies on the ring its graph node is looked up directly;
        ' otherwise a new node at the symbol point is added and joined both ways to the
        ' projection's node, so the path starts exactly at the anchor.
        Dim GraphSymbolPoint = Node.GetNode(LastPolylineGraph, SymbolPoint.X, SymbolPoint.Y)
        If ProjectionSymbolPoint <> SymbolPoint Then
            GraphSymbolPoint = New Node(SymbolPoint.X, SymbolPoint.Y)
            LastPolylineGraph.Add(GraphSymbolPoint)
            Dim ProjectionNode = Node.GetNode(LastPolylineGraph, ProjectionSymbolPoint.X, ProjectionSymbolPoint.Y)
            LastPolylineGraph.Add(ProjectionNode)
            GraphSymbolPoint.connectBoth(ProjectionNode)
        End If

        Dim GraphPinakasPoint = Node.GetNode(LastPolylineGraph, PinakasPoint.X, PinakasPoint.Y)
        If ProjectionPinakasPoint <> PinakasPoint Then
            GraphPinakasPoint = New Node(PinakasPoint.X, PinakasPoint.Y)
            LastPolylineGraph.Add(GraphPinakasPoint)
            Dim ProjectionNode = Node.GetNode(LastPolylineGraph, ProjectionPinakasPoint.X, ProjectionPinakasPoint.Y)
            LastPolylineGraph.Add(ProjectionNode)
            GraphPinakasPoint.connectBoth(ProjectionNode)
        End If

        Dim Pathfinder = New Pathfinder(LastPolylineGraph)
        Dim SuggestedNodes = Pathfinder.Dijkstra(GraphSymbolPoint, GraphPinakasPoint)
        ' A path of fewer than two nodes cannot form a cable.
        If SuggestedNodes Is Nothing OrElse SuggestedNodes.Count < 2 Then Return Nothing

        Dim SuggestedPolylines As New List(Of Geometry.Polyline)
        Dim SuggestedPoints As New List(Of aPoint)
        For Each n In SuggestedNodes
            SuggestedPoints.Add(New aPoint(n.x, n.y, 0, _Project.Building.LengthUnit, Nothing))
        Next

        ' Collinear interior points are removed so the cable keeps only its corners; nodes (0,0),
        ' (1,0), (2,0), (2,1) become (0,0), (2,0), (2,1).
        RemoveSameLinePoints(SuggestedPoints)

        Dim SuggestedFigures As New List(Of vdFigure)
        ' The sketch is drawn from the full node list and fills SuggestedPolylines, which become
        ' the areas where a click accepts the route.
        SuggestedFigures.AddRange(RoomGraphs.GetPathSketch(SuggestedNodes, document, _Strings.LocalizedString("SuggestedPath"), SuggestedPolylines))

        Return New SuggestedPath(SuggestedFigures, SuggestedPolylines, SuggestedPoints)
    End Function
    Private Sub DebugGraph()

    End Sub

    ''' <summary>
    ''' Treats the list as an open path, so the first and last points are never returned and only
    ''' interior points are tested. Returns the first point lying on the
    ''' line between its neighbours within 1e-6, or Nothing for fewer than two points. Example: for
    ''' (0,0), (1,0), (2,0), (2,1) it returns (1,0).
    ''' </summary>
    Private Shared Function GetSameLinePoint(ByVal Points As List(Of aPoint)) As aPoint
        If Points.Count <= 1 Then Return Nothing
        For i As Integer = 1 To Points.Count - 2
            Dim p0 As Point = Points(i - 1)
            Dim p1 As Point = Points(i + 1)
            Dim l As New Line(p0, p1, "")
            If l.PointOnLine(Points(i), 0.000001) Then
                Return Points(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Removes one point per pass and rescans until none qualifies. End points are always kept.
    ''' </summary>
    Private Shared Sub RemoveSameLinePoints(ByRef Points As List(Of aPoint))
        Dim sameLinePoint As aPoint = GetSameLinePoint(Points)
        Do While sameLinePoint IsNot Nothing
            ' Removing a point changes the neighbours of the points beside it, so the scan
            ' restarts from the start after every removal; (0,0), (1,0), (2,0), (3,0) loses (1,0)
            ' and then (2,0).
            Points.Remove(sameLinePoint)
            sameLinePoint = GetSameLinePoint(Points)
        Loop
    End Sub

    ''' <summary>
    ''' Takes from each room the ring crossed by the fewest active-floor cable vertices, so routes
    ''' prefer rings not yet used; rooms with no rings yield Nothing and are left out.
    ''' </summary>
    Private Function GetRoomsLeastCongestedStibades() As List(Of Geometry.Polyline)
        Dim CablePoints = GetAllCablePoints()
        Dim Stibades As New List(Of Geometry.Polyline)
        For Each rInfo In _RoomInfo
            Dim s2 = rInfo.Value.GetLeastCongestedStibada(CablePoints)
            If s2 IsNot Nothing Then
                Stibades.Add(rInfo.Value.GetLeastCongestedStibada(CablePoints))
            End If
        Next
        Return Stibades
    End Function

    ''' <summary>
    ''' Returns the first polyline, in list order, that contains the point or passes within 0.0001
    ''' of it.
    ''' </summary>
    Private Function GetPolylineFromPoint(p As Point, polylines As List(Of Geometry.Polyline)) As Geometry.Polyline
        For Each l As Geometry.Polyline In polylines
            If l.Includes(p) OrElse l.IsPointOnPolyline(p, 0.0001) Then Return l
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the building's element list on every call, so unlike _CableLines it includes cables
    ''' added since activation.
    ''' </summary>
    Private Function GetCableLines() As List(Of CableLine)
        Dim CableLines As New List(Of CableLine)
        For Each e In _Project.Building.Elements
            If TypeOf e Is CableLine Then
                If e.Floor = _Project.Building.ActiveFloor Then
                    CableLines.Add(e)
                End If
            End If
        Next
        Return CableLines
    End Function
    Private Function GetAPointByTag(ByVal tag As String, ByVal points As List(Of aPoint)) As aPoint
        For Each p In points
            If p.Tag = tag Then Return p
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the Pinakas symbol's anchor points tagged GRIP101 to GRIP115 in the fixed order of
    ''' the list, which starts at 108 and 109 and alternates outward to 101 and 115; tags the symbol
    ''' lacks are skipped.
    ''' </summary>
    Private Function GetPinakasSortedPoints(ByVal pinakas As eSymbol) As List(Of aPoint)
        Dim lPoints As New List(Of aPoint)
        Dim sPoints As New List(Of aPoint)
        Dim sortedVertices As New List(Of Integer) From {108, 109, 107, 110, 106, 111, 105, 112, 104, 113, 103, 114, 102, 115, 101}
        For Each v In sortedVertices
            Dim GripTag As String = "GRIP" & v.ToString
            Dim pt = GetAPointByTag(GripTag, pinakas.AnchorPoints)
            If pt IsNot Nothing Then sPoints.Add(pt)
        Next
        Return sPoints
    End Function

    ''' <summary>
    ''' Returns the first grip, in that order, that no active-floor cable vertex already occupies,
    ''' or the symbol's insertion point when every grip is taken or the symbol has none.
    ''' </summary>
    Private Function GetPinakasFirstOpenConnection(ByVal pinakas As eSymbol) As Point
        Dim anchorPoints = GetPinakasSortedPoints(pinakas)
        Dim cablePoints = GetAllCablePoints()
        For Each ap In anchorPoints
            If Not Point.ListContainsSame(cablePoints, ap) Then
                Return ap
            End If
        Next
        Return pinakas.InsertionPoint
    End Function

    ''' <summary>
    ''' Every vertex of every active-floor cable, duplicates included; used as occupancy data for
    ''' ring congestion and free Pinakas grips.
    ''' </summary>
    Private Function GetAllCablePoints() As List(Of Point)
        Dim points As New List(Of Point)
        For Each c In GetCableLines()
            For Each v In c.Polyline.Vertexes
                points.Add(v)
            Next
        Next
        Return points
    End Function

    ''' <summary>
    ''' Searches the whole active floor and returns the first Pinakes-category symbol in element
    ''' order, or Nothing.
    ''' </summary>
    Private Function GetFloorPinakas(r As Room) As eSymbol
        Dim elements As List(Of Element) = _Project.Building.GetFloorElements(_Project.Building.ActiveFloor)
        For Each element In elements
            If TypeOf (element) Is eSymbol Then
                Dim Symbol As eSymbol = element
                If Symbol.ToolCollection = Enumerations.SymbolCategory.Pinakes Then
                    Return Symbol
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Checks the first click alone: succeeds only with exactly one clicked point on a non-Pinakas
    ''' symbol that has a room, when the floor has a Pinakas symbol and route suggestion is on, and
    ''' then returns that symbol and the floor's first Pinakas symbol.
    ''' </summary>
    Private Function NeedToSuggestRoutes(ByRef FromSymbol As eSymbol, ByRef ToPinakas As eSymbol) As Boolean
        If _Points.Count <> 1 Then Return False
        If _Points(0).TopMostElement Is Nothing Then Return False
        If Not TypeOf _Points(0).TopMostElement Is eSymbol Then Return False
        Dim PointSymbol As eSymbol = _Points(0).TopMostElement
        If PointSymbol.ToolCollection = Enumerations.SymbolCategory.Pinakes Then Return False
        If PointSymbol.Room Is Nothing Then Return False
        Dim FromRoomPinakas = GetFloorPinakas(PointSymbol.Room)
        If FromRoomPinakas Is Nothing Then Return False
        If _Project.ToolSettings.AutoSuggestCableRoutes Then
            FromSymbol = PointSymbol
            ToPinakas = FromRoomPinakas
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Scans all points for symbol hits and is True only with exactly one Pinakes-category symbol
    ''' and exactly one other symbol, leaving in the ByRef arguments the last point of each kind. An
    ''' ordinary symbol click plus a Pinakas click qualifies; a second ordinary symbol makes
    ''' SymbolsCount 2 and no route is proposed.
    ''' </summary>
    Private Function NeedToSuggestRoutes(ByVal Points As List(Of aPoint), ByRef SymbolPoint As aPoint, ByRef PinakasPoint As aPoint) As Boolean
        Dim PinakasCount As Integer = 0
        Dim SymbolsCount As Integer = 0
        For Each Point In Points
            If Point.TopMostElement IsNot Nothing AndAlso TypeOf Point.TopMostElement Is eSymbol Then
                Dim PointSymbol As eSymbol = Point.TopMostElement
                Select Case PointSymbol.ToolCollection
                    Case Enumerations.SymbolCategory.Pinakes
                        PinakasPoint = Point
                        PinakasCount += 1
                    Case Else
                        SymbolPoint = Point
                        SymbolsCount += 1
                End Select
            End If
        Next
        Return (PinakasCount = 1 AndAlso SymbolsCount = 1)
    End Function

    ''' <summary>
    ''' Called as the cursor moves: snaps the cursor through GetCurrentPoint, shows its description
    ''' in the status label, and returns the snap figures plus either the red preview of the cable
    ''' so far or, over a proposed route, that route in red, with a grid mark when grid snapping is
    ''' on.
    ''' </summary>
    Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements Architectural.Tools.ITool.ActionDraw
        If Not ViewAction Then
            Dim act As ActionManager = action
            Dim pFigures As New List(Of vdFigure)
            Dim pt = GetCurrentPoint(act)
            _StatusLabel.Text = pt.Description(3, False)

            pFigures.AddRange(pt.AdditionalFigures)
            If pt.Type = aPoint.PointType.FLOORPLAN_VERTEX Then
                pFigures.AddRange(ActionDrawFigures.GetSnapToFloorPlanFigures(document, pt.TogPoint))
            End If
            ' CheckSnap_CreateCable gives a point the SuggestedPath type only while _SuggestedPath
            ' is set, so the proposal exists in the Else branch.
            If Not pt.Type = aPoint.PointType.SuggestedPath Then
                Dim Figure = GetCableLinePreview(pt)
                If Figure IsNot Nothing Then pFigures.Add(Figure)

            Else
                pFigures.Add(_SuggestedPath.ActionPolyline(document))
            End If
            If _Project.Building.SnapSettings.SnapToGrid Then
                pFigures.AddRange(ActionDrawFigures.GetMarkX(document, pt, Color.Black, 10, VdConstLineWeight.WT0))
            End If
            Return New ActionDrawResult(pFigures).Drawn(act)
        End If
        Return ActionDrawResult.Empty
    End Function

    ''' <summary>
    ''' Same ordering as AddCableLine: when the first two points both hit symbols, the second moves
    ''' to the end, so A, B, P gives A, P, B.
    ''' </summary>
    Private Function OrderPoints(ByVal Points As List(Of aPoint)) As List(Of Point)
        Dim ret As New List(Of Point)
        If Points.Count >= 2 AndAlso Points(0).TopMostElement IsNot Nothing AndAlso Points(1).TopMostElement IsNot Nothing AndAlso TypeOf Points(0).TopMostElement Is eSymbol AndAlso TypeOf Points(1).TopMostElement Is eSymbol Then
            ret.Add(Points(0))
            For i = 2 To Points.Count - 1
                ret.Add(Points(i))
            Next
            ret.Add(Points(1))
        Else
            For Each p In Points
                ret.Add(p)
            Next
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Draws the cable as it would be if the cursor point were the next click, ordered like the
    ''' finished cable; with no clicked point there is nothing to draw.
    ''' </summary>
    Private Function GetCableLinePreview(ByVal actPoint As aPoint) As vdPolyline
        If _Points.Count = 0 Then Return Nothing
        Dim CableLinePoints As New List(Of aPoint)
        For Each p In _Points
            CableLinePoints.Add(p)
        Next
        CableLinePoints.Add(New aPoint(actPoint))
        Dim points As List(Of Point) = OrderPoints(CableLinePoints)
        Dim pline = New Geometry.Polyline(points, False)
        Dim vdPline As vdPolyline = pline.ToVdPolyline(document)
        vdPline.PenColor.SystemColor = Color.Red
        Return vdPline
    End Function

    ''' <summary>
    ''' Returns points strictly closer than offset to o, in list order; floor-plan vertices are kept
    ''' only while the floor plan is visible.
    ''' </summary>
    Private Function GetClosePoints(l As List(Of aPoint), o As aPoint, offset As Double) As List(Of aPoint)
        Dim Snaps As New List(Of aPoint)
        Dim bFloorPlanVisible = _Project.Building.ActiveFloor.FloorPlanVisible
        For Each p In l
            If p.Distance2D(o) < offset Then
                If p.Type = aPoint.PointType.FLOORPLAN_VERTEX Then
                    If bFloorPlanVisible Then Snaps.Add(p)
                Else
                    Snaps.Add(p)
                End If
            End If
        Next
        Return Snaps
    End Function

    ''' <summary>
    ''' Builds the working point from the action's ortho point in the building's length unit, clears
    ''' the document tooltip, and snaps it by _Mode; the snapping routines change the point in place
    ''' and may attach an element, a point type and extra figures.
    ''' </summary>
    Public Function GetCurrentPoint(act As BaseAction) As aPoint
        Dim ret As New aPoint(act.OrthoPoint, _Project.Building.LengthUnit)
        document.ToolTipText = ""

        Select Case _Mode
            Case Mode.CreateLine
                CheckSnap_CreateCable(ret)
            Case Mode.AddVertex, Mode.DeleteVertex
                CheckSnap_AddDeleteVertex(ret)
        End Select
        Return ret
    End Function


    ''' <summary>
    ''' Applies snaps in a fixed priority. A proposed route under the cursor wins and only marks the
    ''' point; then the first floor-plan snap point in reach; then the nearest anchor of any symbol,
    ''' inverter or PV array. Without an anchor, ortho or ruler alignment to the last click applies,
    ''' then with object snapping cable vertices or segments and then room rings, and finally the
    ''' grid.
    ''' </summary>
    Public Sub CheckSnap_CreateCable(ByRef ret As aPoint)
        ' A pixel threshold times the layout's pixel size, so the reach stays the same on screen
        ' at any zoom; 8 pixels at 0.01 units per pixel gives 0.08.
        Dim lSensitivity As Double = _Project.Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize
        SetCursor(CursorType.DRAW_PLINE)
        If _SuggestedPath IsNot Nothing AndAlso _SuggestedPath.IsSelectPoint(ret) Then
            SetCursor(CursorType.Pan)
            ret.Type = aPoint.PointType.SuggestedPath
            Exit Sub
        End If
        Dim FloorPlanSnaps = GetClosePoints(_Project.Building.ActiveFloor.GetSnapPoints, ret, lSensitivity)
        If FloorPlanSnaps.Count > 0 Then
            ' The point object is replaced by the snap point itself; since ret is ByRef, the
            ' caller receives that object.
            ret = FloorPlanSnaps(0)
            Exit Sub
        End If
        'Check snap to symbol
        Dim SymbolSnapPoints As New List(Of aPoint)
        For Each Symbol In _Symbols
            For Each p In Symbol.AnchorPoints
                If p.Distance2D(ret) < lSensitivity Then
                    ' HelperDistance is stored on each candidate so HelperDistanceComparer can
                    ' sort them nearest first.
                    p.HelperDistance = p.Distance2D(ret)
                    SymbolSnapPoints.Add(p)
                End If
            Next
        Next
        For Each inv In _Inverters
            For Each p In inv.AnchorPoints
                If p.Distance2D(ret) < lSensitivity Then
                    p.HelperDistance = p.Distance2D(ret)
                    SymbolSnapPoints.Add(p)
                End If
            Next
        Next
        For Each PVa In _PVArrays
            For Each p In PVa.AnchorPoints
                If p.Distance2D(ret) < lSensitivity Then
                    p.HelperDistance = p.Distance2D(ret)
                    SymbolSnapPoints.Add(p)
                End If
            Next
        Next

        If SymbolSnapPoints.Count > 0 Then
            SymbolSnapPoints.Sort(New aPoint.HelperDistanceComparer)
            ret.X = SymbolSnapPoints(0).X
            ret.Y = SymbolSnapPoints(0).Y
            ret.TopMostElement = SymbolSnapPoints(0).TopMostElement
            ret.AdditionalFigures.AddRange(ActionDrawFigures.GetSnapToPointFigures(document, ret.TogPoint))
        Else
            If _Points.Count > 0 Then
                ' Ortho takes precedence; ruler snapping is tried only when ortho is off.
                If _Project.Building.SnapSettings.Ortho Then
                    ret.TestSnapOrtho(_Points(_Points.Count - 1))
                ElseIf _Project.Building.SnapSettings.SnapToRulers Then
                    ret.TestSnapToRuler(_Points(_Points.Count - 1), _Project.Building.DefaultValues.RulerProximityThresholdPixels * document.ActiveLayOut.PixelSize)
                End If
            End If
            If _Project.Building.SnapSettings.SnapToObjects Then
                ' A successful snap returns at once, so grid snapping is skipped for points placed
                ' on cables or rings.
                If CheckSnap_AddDeleteVertex(ret) Then Return
                If CheckSnapToStibada(ret) Then Return
            End If
            If _Project.Building.SnapSettings.SnapToGrid Then
                ' The position before grid rounding is kept on the point.
                ret.UnsnappedPoint = New Point(ret.X, ret.Y)
                ret.SnapToGrid(_Project.Building.SnapSettings.GridStep)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Takes the first cable in _CableLines within 10 pixels of the point. Outside AddVertex mode
    ''' it first tries a vertex within 10 pixels; outside DeleteVertex mode it projects onto the
    ''' cable. A success moves the point, attaches the cable and adds snap figures. In DeleteVertex
    ''' mode a cable in reach with no vertex close enough is passed over for the next cable; False
    ''' means nothing snapped.
    ''' </summary>
    Private Function CheckSnap_AddDeleteVertex(ByRef pt As aPoint) As Boolean
        For Each l As CableLine In _CableLines
            If l.IsPointInside(pt, 10 * document.ActiveLayOut.PixelSize) Then
                If _Mode <> Mode.AddVertex Then
                    For Each v In l.Polyline.Vertexes
                        If v.Distance2D(pt) < 10 * document.ActiveLayOut.PixelSize Then
                            pt.TopMostElement = l
                            pt.X = v.X
                            pt.Y = v.Y
                            pt.AdditionalFigures.AddRange(ActionDrawFigures.GetSnapToPointFigures(document, pt.TogPoint))
                            Return True
                        End If
                    Next
                End If
                If _Mode <> Mode.DeleteVertex Then
                    Dim p As Point = pt.GetProjection(l.Polyline)
                    pt.TopMostElement = l
                    pt.X = p.X
                    pt.Y = p.Y
                    pt.AdditionalFigures.AddRange(ActionDrawFigures.GetSnapToWallLineFigures(document, pt.TogPoint))
                    Return True
                End If
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' A proposed route: the figures added to the model, the polylines that count as its click
    ''' area, and the corner points that become the cable if accepted.
    ''' </summary>
    Public Class SuggestedPath
        Private _SelectionAreas As List(Of Geometry.Polyline)
        Public Points As List(Of aPoint)
        Public Figures As List(Of vdFigure)
        Public Sub New(fFigures As List(Of vdFigure), lSelectionAreas As List(Of Geometry.Polyline), lpoints As List(Of aPoint))
            Figures = fFigures
            _SelectionAreas = lSelectionAreas
            Points = lpoints
        End Sub
        ''' <summary>
        ''' True when the point falls inside any of the click-area polylines.
        ''' </summary>
        Public Function IsSelectPoint(p As Point) As Boolean
            For Each sa In _SelectionAreas
                If sa.Includes(p) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Builds a red polyline through the route points for ActionDraw to show while the cursor
        ''' is over the route.
        ''' </summary>
        Public Function ActionPolyline(ByVal document As vdDocument) As vdPolyline
            Dim vdPline As vdPolyline = New vdPolyline
            vdPline.SetUnRegisterDocument(document)
            vdPline.setDocumentDefaults()
            For Each p In Points
                vdPline.VertexList.Add(p.TogPoint)
            Next
            vdPline.PenColor.SystemColor = Color.Red
            Return vdPline
        End Function
    End Class

    ''' <summary>
    ''' Per-room routing data: its rings, the symbols inside it, and the ring locked by a click on
    ''' it, if any.
    ''' </summary>
    Public Class RoomInfo
        Public Room As Room
        Public Stibades As List(Of Stibada)
        Public Symbols As List(Of eSymbol)
        Public LockedStibada As Stibada
        Public Sub New(r As Room, lStibades As List(Of Stibada), sSymbols As List(Of eSymbol))
            Room = r
            ' The rings are put into a new list, so later changes to the list passed in do not
            ' affect it.
            Stibades = New List(Of Stibada)
            Stibades.AddRange(lStibades)
            Symbols = sSymbols
        End Sub
        ''' <summary>
        ''' Counts cable points lying on each ring within 0.0001 and returns the ring with the
        ''' smallest count; only a strictly smaller count replaces the choice, so ties keep the ring
        ''' met first, and with no rings the result is Nothing. Counts 3, 0, 0 pick the second ring.
        ''' </summary>
        Public Function GetLeastCongestedStibada(CablePoints As List(Of Point)) As Stibada
            Dim StibadeDictionary As New Dictionary(Of Stibada, Integer)
            For Each Stibada In Stibades
                Dim Count = PointsOnPolyline(Stibada, CablePoints)
                StibadeDictionary.Add(Stibada, Count)
            Next
            Dim lCount As Integer = Integer.MaxValue
            Dim lStibada As Stibada = Nothing
            For Each kvp In StibadeDictionary
                If kvp.Value < lCount Then
                    lCount = kvp.Value
                    lStibada = kvp.Key
                End If
            Next
            Return lStibada
        End Function
        Private Function PointsOnPolyline(p As Geometry.Polyline, Points As List(Of Point)) As Integer
            Dim Count As Integer = 0
            For Each cp In Points
                If p.IsPointOnPolyline(cp, 0.0001) Then Count += 1
            Next
            Return Count
        End Function
    End Class

    ''' <summary>
    ''' A room ring: an inward offset polyline plus the points on it that face symbol anchors,
    ''' filled by GetRoomInfo.
    ''' </summary>
    Public Class Stibada
        Inherits Geometry.Polyline
        Public SymbolSnapPoints As List(Of StibadaSymbolSnapPoint)
        Public Sub New(p As Geometry.Polyline)
            MyBase.New(p)
            SymbolSnapPoints = New List(Of StibadaSymbolSnapPoint)
        End Sub
    End Class

    ''' <summary>
    ''' Pairs a point on a ring with the symbol anchor it was projected from; Line joins the two and
    ''' is drawn as a guide when the cursor snaps to the ring point.
    ''' </summary>
    Public Class StibadaSymbolSnapPoint
        Public StibadaPoint As Point
        Public SymbolPoint As Point
        Public Sub New(pStibada As Point, pSymbol As Point)
            StibadaPoint = pStibada
            SymbolPoint = pSymbol
        End Sub
        Public ReadOnly Property Line As Line
            Get
                Return New Line(StibadaPoint, SymbolPoint, "")
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Returns the ring nearest to p by DistanceFromPolyline and its distance through Distance, or
    ''' Nothing for a null or empty list. The first ring with the smallest distance is kept, and if
    ''' every distance is at least 9999999 the first ring is returned with that distance.
    ''' </summary>
    Public Function GetClosestStibada(ByVal Stibades As List(Of Stibada), ByVal p As Geometry.Point, ByRef Distance As Double) As CableLineTool.Stibada
        If Stibades Is Nothing Then Return Nothing
        If Stibades.Count = 0 Then Return Nothing
        Dim DistancesDictionary As New Dictionary(Of Integer, Double)
        Dim i As Integer = 0
        For Each s In Stibades
            Dim d = p.DistanceFromPolyline(s, True)
            DistancesDictionary.Add(i, d)
            i += 1
        Next
        Dim MinD As Double = 9999999.0
        Dim index As Integer = 0
        For Each kvp In DistancesDictionary
            If kvp.Value < MinD Then
                MinD = kvp.Value
                index = kvp.Key
            End If
        Next
        Distance = MinD
        Return Stibades(index)
    End Function
    ''' <summary>
    ''' Snaps to the rings of the room under the point. Without a locked ring it takes the closest
    ''' ring when within 0.05 and snaps in turn to a vertex of the rings up to it within 0.05, a
    ''' symbol-facing point on it within 0.1, or the projection onto its nearest segment. With a
    ''' locked ring only that ring is used, each snap needing 0.05. True means the point was moved.
    ''' </summary>
    Private Function CheckSnapToStibada(ByRef ret As aPoint) As Boolean
        Dim Room = GetRoomFromPoint(ret)
        If Room Is Nothing Then Return False
        Dim roomInfo = _RoomInfo(Room)
        If roomInfo.LockedStibada Is Nothing Then
            Dim d As Double = 0
            Dim RoomStibades = GetClosestStibada(_RoomInfo(Room).Stibades, ret, d)
            If RoomStibades Is Nothing Then Return False
            ' A cursor 0.03 from the second ring and 0.08 from the first picks the second ring,
            ' drawing the first in grey and the second heavy grey.
            If d < 0.05 Then
                Dim StibadaCounter As Integer = 1
                Dim StibadaIndex = _RoomInfo(Room).Stibades.IndexOf(RoomStibades)
                For i = 0 To StibadaIndex
                    Dim vdp = _RoomInfo(Room).Stibades(i).ToVdPolyline(document)
                    If i = StibadaIndex Then
                        ' Records on the point which ring it was snapped against.
                        ret.OffsetPolyline = _RoomInfo(Room).Stibades(i)
                        vdp.LineWeight = VdConstLineWeight.WT80
                    End If
                    vdp.PenColor.SystemColor = Color.Gray
                    ret.AdditionalFigures.Add(vdp)
                Next
                ' Vertex snapping covers every ring drawn, not only the chosen one, and wins over
                ' the other snaps.
                For i = 0 To StibadaIndex
                    For Each v In _RoomInfo(Room).Stibades(i).Vertexes
                        If v.Distance2D(ret) < 0.05 Then
                            ret.X = v.X
                            ret.Y = v.Y
                            ret.Type = aPoint.PointType.StibadaVertex
                            ret.AdditionalFigures.AddRange(ActionDrawFigures.GetSnapToPointFigures(document, ret.TogPoint))
                            Return True
                        End If
                    Next
                Next
                ' Symbol-facing points use a wider 0.1 reach than vertices, and the nearest in
                ' reach is taken.
                Dim SymbolSnaps As New Dictionary(Of StibadaSymbolSnapPoint, Double)
                For Each s In _RoomInfo(Room).Stibades(StibadaIndex).SymbolSnapPoints
                    Dim d2 = s.StibadaPoint.Distance2D(ret)
                    If d2 < 0.1 Then SymbolSnaps.Add(s, d2)
                Next
                If SymbolSnaps.Count > 0 Then
                    Dim MySnap As StibadaSymbolSnapPoint = Nothing
                    Dim MinD As Double = 99
                    For Each kvp In SymbolSnaps
                        If kvp.Value < MinD Then
                            MinD = kvp.Value
                            MySnap = kvp.Key
                        End If
                    Next
                    ret.X = MySnap.StibadaPoint.X
                    ret.Y = MySnap.StibadaPoint.Y
                    ret.AdditionalFigures.Add(ActionDrawFigures.GetLine(document, MySnap.Line, Color.Gray))
                    ret.AdditionalFigures.Add(ActionDrawFigures.GetCircle(document, ret.TogPoint, Color.Gray))
                    Return True
                End If
                ' No further distance check is made here, since the ring itself was already found
                ' within 0.05.
                Dim distToLine = ret.GetClosestLineSegment(_RoomInfo(Room).Stibades(StibadaIndex))
                If distToLine IsNot Nothing Then
                    Dim projected = ret.GetProjection(distToLine)
                    ret.X = projected.X
                    ret.Y = projected.Y
                    ret.AdditionalFigures.AddRange(ActionDrawFigures.GetSnapToWallLineFigures(document, ret.TogPoint))
                    Return True
                End If
            End If
        Else
            ' A locked ring is drawn heavy grey whether or not a snap follows.
            Dim f = roomInfo.LockedStibada.ToVdPolyline(document)
            f.PenColor.SystemColor = Color.Gray
            f.LineWeight = VdConstLineWeight.WT80
            ret.AdditionalFigures.Add(f)
            ' Symbol-facing points are tried before vertices here, and the first within 0.05 in
            ' list order wins rather than the nearest.
            If roomInfo.LockedStibada.SymbolSnapPoints.Count > 0 Then
                For Each s In roomInfo.LockedStibada.SymbolSnapPoints
                    If s.StibadaPoint.Distance2D(ret) < 0.05 Then
                        ret.X = s.StibadaPoint.X
                        ret.Y = s.StibadaPoint.Y
                        ret.AdditionalFigures.AddRange(ActionDrawFigures.GetSnapToPointFigures(document, ret.TogPoint))
                        Dim l As New vdLine(document, s.StibadaPoint.TogPoint, s.SymbolPoint.TogPoint)
                        l.PenColor.SystemColor = Color.Gray
                        ret.AdditionalFigures.Add(l)
                        Return True
                    End If
                Next
            End If
            For Each HelperVertex In roomInfo.LockedStibada.Vertexes
                If HelperVertex.Distance2D(ret) < 0.05 Then
                    ret.X = HelperVertex.X
                    ret.Y = HelperVertex.Y
                    ret.Type = aPoint.PointType.StibadaVertex
                    ret.AdditionalFigures.AddRange(ActionDrawFigures.GetSnapToPointFigures(document, ret.TogPoint))
                    Return True
                End If
            Next
            Dim HelperLine = ret.GetClosestLineSegment(roomInfo.LockedStibada)
            If HelperLine IsNot Nothing Then
                Dim HelperSnapPoint As Point = ret.GetProjection(HelperLine)
                If HelperSnapPoint.Distance2D(ret) < 0.05 Then
                    ret.X = HelperSnapPoint.X
                    ret.Y = HelperSnapPoint.Y
                    ret.AdditionalFigures.AddRange(ActionDrawFigures.GetSnapToWallLineFigures(document, ret.TogPoint))
                    Return True
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Maps each symbol of the given room to its anchor points. A symbol stops collecting at its
    ''' first anchor exactly matching a vertex of a cable in _CableLines and is then left out,
    ''' unless it is in the Pinakes category, which is included with the anchors collected before
    ''' the match.
    ''' </summary>
    Private Function GetUnconnectedSymbols(ByVal Room As Room) As Dictionary(Of eSymbol, List(Of Point))
        Dim ret As New Dictionary(Of eSymbol, List(Of Point))
        Dim Elements = _Project.Building.GetFloorElements(_Project.Building.ActiveFloor)
        Dim Vertexes As New List(Of Vertex)
        For Each c In _CableLines
            Vertexes.AddRange(c.Polyline.Vertexes)
        Next
        For Each e In Elements
            If TypeOf e Is eSymbol Then
                Dim Symbol As eSymbol = e
                If Symbol.Room IsNot Nothing AndAlso Symbol.Room = Room Then
                    Dim bConnected As Boolean = False
                    Dim AnchorPointsOffSet = New List(Of Point)
                    For Each ap In Symbol.AnchorPoints
                        If VertexListContainsSame(Vertexes, ap.X, ap.Y) Then
                            bConnected = True
                            Exit For
                        Else
                            AnchorPointsOffSet.Add(New Point(ap.X, ap.Y))
                        End If
                    Next
                    If (Not bConnected) Or Symbol.ToolCollection = Enumerations.SymbolCategory.Pinakes Then ret.Add(Symbol, AnchorPointsOffSet)
                End If
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Exact equality of both coordinates, without tolerance.
    ''' </summary>
    Private Function VertexListContainsSame(l As List(Of Vertex), x As Double, y As Double) As Boolean
        For Each v In l
            If v.X = x AndAlso v.Y = y Then Return True
        Next
        Return False
    End Function

    Private Sub SetCursor(Cursor As CursorType)
        _vd.SetCursor(Cursor)
    End Sub

    ''' <summary>
    ''' First room in _Rooms containing the point within 0.05; overlapping rooms are not ranked.
    ''' </summary>
    Private Function GetRoomFromPoint(pt As Point) As Room
        For Each r As Room In _Rooms
            If r.IsPointInside(pt, 0.05) Then Return r
        Next
        Return Nothing
    End Function

    Private Sub ClearSuggestedRoutes()

    End Sub

    ''' <summary>
    ''' Context-menu Finish: builds the cable from the points clicked so far; ContextMenu_Opening
    ''' shows this item only with two or more points.
    ''' </summary>
    Private Sub Finish_Click(sender As Object, e As EventArgs)
        ClearSuggestedRoutes()
        AddCableLine()
    End Sub

    ''' <summary>
    ''' Context-menu Select: ends the tool; shown only when no point is clicked.
    ''' </summary>
    Private Sub ArrowClick(sender As Object, e As EventArgs)
        ClearSuggestedRoutes()
        DeactivateTool()
    End Sub

    ''' <summary>
    ''' Context-menu Cancel: discards the clicked points and any proposal while the tool stays
    ''' active.
    ''' </summary>
    Private Sub Cancel_Click(sender As Object, e As EventArgs)
        ClearSuggestedRoutes()
        Reset()
    End Sub
    Private Sub ContextMenu_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs)
    End Sub

    Private Sub ContextMenu_Opened(sender As Object, e As EventArgs)
        SetCursor(CursorType.Arrow)
    End Sub

    ''' <summary>
    ''' Shows Select with no clicked points, Cancel with one, and Cancel plus Finish with two or
    ''' more, so the menu finishes a cable only from at least two points.
    ''' </summary>
    Private Sub ContextMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)
        _ChangeByCode = True
        _CMArrow.Visible = False
        _CMCancel.Visible = False
        _CMFinish.Visible = False
        If _Points.Count = 0 Then
            _CMArrow.Visible = True
        ElseIf _Points.Count = 1 Then
            _CMCancel.Visible = True
        Else
            _CMCancel.Visible = True
            _CMFinish.Visible = True
        End If
        _ChangeByCode = False
    End Sub

    ''' <summary>
    ''' Builds the right-click menu with a leading separator and three items; Editor2D adds its
    ''' shared handlers and is told when the menu opens, which MouseUp checks through
    ''' Editor2D.ContextMenuVisible.
    ''' </summary>
    Private Sub InitializeContextMenu()
        _ContextMenu = New ContextMenuStrip
        AddHandler _ContextMenu.Opening, AddressOf ContextMenu_Opening
        AddHandler _ContextMenu.Opened, AddressOf ContextMenu_Opened
        AddHandler _ContextMenu.Closed, AddressOf ContextMenu_Closed
        _ContextMenu.Items.Add(New ToolStripSeparator)
        _CMFinish = New ToolStripMenuItem(_Strings.LocalizedString("Finish"))
        _ContextMenu.Items.Add(_CMFinish)
        _CMCancel = New ToolStripMenuItem(_Strings.LocalizedString("Cancel"))
        _ContextMenu.Items.Add(_CMCancel)
        _CMArrow = New ToolStripMenuItem(_Strings.LocalizedString("Select"), GetImage("Cursors\black_arrow_16.png"))
        _ContextMenu.Items.Add(_CMArrow)
        Editor2D.AddToolContextMenuHandlers(_ContextMenu)

        AddHandler _ContextMenu.Opened, Sub(s, e) Editor2D.ContextMenuOpened()
        AddHandler _CMFinish.Click, AddressOf Finish_Click
        AddHandler _CMCancel.Click, AddressOf Cancel_Click
        AddHandler _CMArrow.Click, AddressOf ArrowClick
    End Sub

    ''' <summary>
    ''' Symbols of the whole building whose Room equals the given element, compared with =.
    ''' </summary>
    Private Function GetRoomSymbols(ByVal Room As Element) As List(Of eSymbol)
        Dim RoomSymbols As New List(Of eSymbol)
        For Each e In _Project.Building.Elements
            If TypeOf e Is eSymbol Then
                Dim Symbol As eSymbol = e
                If Symbol.Room = Room Then
                    RoomSymbols.Add(Symbol)
                End If
            End If
        Next
        Return RoomSymbols
    End Function

    ''' <summary>
    ''' Unmodified Delete calls Delete, and unmodified Escape resets and ends the tool; other keys
    ''' and any use of Alt, Ctrl or Shift are ignored.
    ''' </summary>
    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As Keys) Implements Architectural.Tools.ITool.ProcessKeyStroke
        If Not lAlt And Not lCtrl And Not lShift And KeyCode = Keys.Delete Then
            Delete()
        ElseIf Not lAlt And Not lCtrl And Not lShift And KeyCode = Keys.Escape Then
            Reset()
            RaiseEvent Deactivate(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Previews dragging an existing cable from DownPoint to CurrentPoint without changing the
    ''' cable, though CurrentPoint is snapped in place. With object snapping it first snaps through
    ''' GetAnchorPoint, or else onto the nearest of up to five inward offsets of the room containing
    ''' it, drawing them with the chosen one green. The red polyline shows the cable with the
    ''' dragged vertex, dragged segment or whole cable moved; a tag drag shows text.
    ''' </summary>
    Public Shared Function GetMovePreview(vd As vdFramedControl, DownPoint As aPoint, CurrentPoint As aPoint, CableLine As CableLine, SnapToObjects As Boolean, Rooms As List(Of Room), pixelOff As Double) As List(Of vdFigure)
        Dim ret As New List(Of vdFigure)
        If SnapToObjects Then
            If GetAnchorPoint(CurrentPoint, CableLine.Floor.Building, pixelOff) Then
                ' GetAnchorPoint marks segment hits as CableLineVertex and vertex hits as
                ' CableLine, so segment hits get the wall-line figures here.
                If CurrentPoint.Type = aPoint.PointType.CableLineVertex Then
                    ret.AddRange(ActionDrawFigures.GetSnapToWallLineFigures(vd.BaseControl.ActiveDocument, CurrentPoint.TogPoint))
                Else
                    ret.AddRange(ActionDrawFigures.GetSnapToPointFigures(vd.BaseControl.ActiveDocument, CurrentPoint.TogPoint))
                End If
            Else
                Dim lSensitivity As Double = 0.05
                For Each room In Rooms
                    If room.Polyline.Includes(CurrentPoint) Then
                        Dim offsets = New List(Of Geometry.Polyline)
                        Dim minDistance As Double = 9999
                        Dim projected As Point = Nothing
                        Dim idx As Integer = -1
                        ' Offsets lie 0.05 to 0.25 inside the room and only projections closer
                        ' than pixelOff count; the closest wins across all offsets, so projections
                        ' at 0.02 on the first and 0.01 on the second choose the second.
                        For i = 1 To 5
                            Dim offset = room.Polyline.GetOffsetInside(i * lSensitivity)
                            If offset.Count > 0 Then
                                offsets.Add(offset(0))
                                For Each l As Line In offset(0).LineSegments
                                    Dim p As Point = CurrentPoint.GetProjection(l)
                                    If p Is Nothing Then Continue For
                                    Dim distance As Double = p.Distance2D(CurrentPoint)
                                    If distance < pixelOff Then
                                        If distance < minDistance Then
                                            ' offsets.Count - 1 is the index of the offset just
                                            ' added, which differs from i - 1 when an earlier
                                            ' offset yielded nothing.
                                            idx = offsets.Count - 1
                                            minDistance = distance
                                            projected = p
                                        End If
                                    End If
                                Next
                            End If
                        Next
                        If idx >= 0 Then
                            CurrentPoint.X = projected.X
                            CurrentPoint.Y = projected.Y
                            For index = 0 To offsets.Count - 1
                                Dim vdPline As vdPolyline = offsets(index).ToVdPolyline(vd.BaseControl.ActiveDocument, room.Color)
                                If index = idx Then
                                    vdPline.PenColor.SystemColor = Color.FromArgb(0, 255, 0)
                                    vdPline.LineWeight = VdConstLineWeight.WT80
                                End If
                                ret.Add(vdPline)
                            Next
                            ret.AddRange(ActionDrawFigures.GetSnapToWallLineFigures(vd.BaseControl.ActiveDocument, projected.TogPoint))
                        End If
                        ' Only the first room containing the point is examined, even when it
                        ' yields no snap.
                        Exit For
                    End If
                Next
            End If
        End If
        Dim vdPline2 As New vdPolyline
        vdPline2.SetUnRegisterDocument(vd.BaseControl.ActiveDocument)
        vdPline2.setDocumentDefaults()
        vdPline2.Flag = VdConstPlineFlag.PlFlagOPEN
        vdPline2.PenColor.SystemColor = System.Drawing.Color.Red
        ' Every vertex equal to DownPoint takes the cursor position; the others keep theirs.
        If DownPoint.Type = aPoint.PointType.CableLineVertex Then
            For Each v In CableLine.Polyline.Vertexes
                If v = DownPoint Then
                    vdPline2.VertexList.Add(CurrentPoint.X, CurrentPoint.Y)
                Else
                    vdPline2.VertexList.Add(v.X, v.Y)
                End If
            Next
        ElseIf DownPoint.Type = aPoint.PointType.CableLine Then
            ' ExtraProperties holds the dragged segment as a Line; both its end vertices shift by
            ' the drag's angle and distance and other vertices stay.
            Dim l As Line = DownPoint.ExtraProperties
            Dim ld = l.GetDisplaced(DownPoint.GetAngle(CurrentPoint), DownPoint.Distance2D(CurrentPoint))
            For Each v In CableLine.Polyline.Vertexes
                If v = l.FromPoint Then
                    vdPline2.VertexList.Add(ld.FromPoint.X, ld.FromPoint.Y)
                ElseIf v = l.ToPoint Then
                    vdPline2.VertexList.Add(ld.ToPoint.X, ld.ToPoint.Y)
                Else
                    vdPline2.VertexList.Add(v.X, v.Y)
                End If
            Next
        ElseIf DownPoint.Type = aPoint.PointType.Tag Then
            ret.Add(New vdText(vd.BaseControl.ActiveDocument, CableLine.Tag, CurrentPoint.TogPoint, CableLine.TagTextHeight))
        Else
            ' Any other DownPoint type moves every vertex by the offset from DownPoint to
            ' CurrentPoint.
            For Each v In CableLine.Polyline.Vertexes
                Dim p As Point = v.GetDisplaced(DownPoint, CurrentPoint)
                vdPline2.VertexList.Add(p.X, p.Y)
            Next
        End If
        ret.Add(vdPline2)
        Return ret
    End Function

    ''' <summary>
    ''' Produces the undoable changes matching GetMovePreview for the same drag, applying the
    ''' room-offset snap only when a vertex or segment is dragged and drawing nothing. Each moved
    ''' vertex gets separate X and Y changes, and only the Y change names the cable as the modified
    ''' element.
    ''' </summary>
    Public Shared Function GetMoveChanges(FromPoint As aPoint, CurrentPoint As aPoint, CableLine As CableLine, SnapToObject As Boolean, Rooms As List(Of Room), pixelOff As Double) As List(Of UndoableChange)
        Dim ret As New List(Of UndoableChange)
        If SnapToObject Then
            If Not GetAnchorPoint(CurrentPoint, CableLine.Floor.Building, pixelOff) Then
                If FromPoint.Type = aPoint.PointType.CableLineVertex Or FromPoint.Type = aPoint.PointType.CableLine Then
                    Dim lSensitivity As Double = 0.05
                    For Each room In Rooms
                        If room.Polyline.Includes(CurrentPoint) Then
                            Dim offsets = New List(Of Geometry.Polyline)
                            Dim minDistance As Double = 9999
                            Dim projected As Point = Nothing
                            Dim idx As Integer = -1
                            For i = 1 To 5
                                Dim offset = room.Polyline.GetOffsetInside(i * lSensitivity)
                                If offset.Count > 0 Then
                                    offsets.Add(offset(0))
                                    For Each l As Line In offset(0).LineSegments
                                        Dim p As Point = CurrentPoint.GetProjection(l)
                                        If p Is Nothing Then Continue For
                                        Dim distance As Double = p.Distance2D(CurrentPoint)
                                        If distance < pixelOff Then
                                            If distance < minDistance Then
                                                idx = offsets.Count - 1
                                                minDistance = distance
                                                projected = p
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                            If idx >= 0 Then
                                CurrentPoint.X = projected.X
                                CurrentPoint.Y = projected.Y
                            End If
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
        If FromPoint.Type = aPoint.PointType.CableLineVertex Then
            For Each v In CableLine.Polyline.Vertexes
                If v = FromPoint Then
                    ret.Add(New UndoableChange(v, NameOf(v.X), CurrentPoint.X, v.X))
                    ret.Add(New UndoableChange(v, NameOf(v.Y), CurrentPoint.Y, v.Y) With {.ElementModified = CableLine})
                End If
            Next
        ElseIf FromPoint.Type = aPoint.PointType.CableLine Then
            Dim l As Line = FromPoint.ExtraProperties
            Dim ld = l.GetDisplaced(FromPoint.GetAngle(CurrentPoint), FromPoint.Distance2D(CurrentPoint))
            For Each v In CableLine.Polyline.Vertexes
                If v = l.FromPoint Then
                    ret.Add(New UndoableChange(v, NameOf(v.X), ld.FromPoint.X, v.X))
                    ret.Add(New UndoableChange(v, NameOf(v.Y), ld.FromPoint.Y, v.Y) With {.ElementModified = CableLine})
                ElseIf v = l.ToPoint Then
                    ret.Add(New UndoableChange(v, NameOf(v.X), ld.ToPoint.X, v.X))
                    ret.Add(New UndoableChange(v, NameOf(v.Y), ld.ToPoint.Y, v.Y) With {.ElementModified = CableLine})
                End If
            Next
        ElseIf FromPoint.Type = aPoint.PointType.Tag Then
            ' The tag point changes use the constructor form without a previous value.
            ret.Add(New UndoableChange(CableLine.TagPoint, NameOf(Point.X), CurrentPoint.X))
            ret.Add(New UndoableChange(CableLine.TagPoint, NameOf(Point.Y), CurrentPoint.Y) With {.ElementModified = CableLine})
        Else
            For Each v In CableLine.Polyline.Vertexes
                Dim p As Point = v.GetDisplaced(FromPoint, CurrentPoint)
                ret.Add(New UndoableChange(v, NameOf(v.X), p.X, v.X))
                ret.Add(New UndoableChange(v, NameOf(v.Y), p.Y, v.Y) With {.ElementModified = CableLine})
            Next
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Turns a toolbar edit on a selected cable into undoable property changes. A Pinakas or
    ''' Circuit value of any other type becomes a change to Nothing, and unknown keys give an empty
    ''' list.
    ''' </summary>
    Public Shared Function GetToolChanges(Toolset As Toolset, toolkey As String, e As ToolStateChangedEventArgs, CableLine As CableLine) As List(Of UndoableChange)
        Dim ret As New List(Of UndoableChange)
        Dim Value = Toolset.GetToolValue(toolkey, e)
        Select Case toolkey.ToLowerInvariant
            Case "cablelinecolor"
                ret.Add(New UndoableChange(CableLine, NameOf(CableLine.Color), Value, CableLine.Color))
            Case "cablelinename"
                ret.Add(New UndoableChange(CableLine, NameOf(CableLine.Name), Value, CableLine.Name))
            Case "cablelinepinakas"
                If TypeOf Value Is Pinakas Then
                    ret.Add(New UndoableChange(CableLine, NameOf(CableLine.Pinakas), Value, CableLine.Pinakas))
                Else
                    ret.Add(New UndoableChange(CableLine, NameOf(CableLine.Pinakas), Nothing, CableLine.Pinakas))
                End If
            Case "cablelinecircuit"
                If TypeOf Value Is Circuit Then
                    ret.Add(New UndoableChange(CableLine, NameOf(CableLine.Circuit), Value, CableLine.Circuit))
                Else
                    ret.Add(New UndoableChange(CableLine, NameOf(CableLine.Circuit), Nothing, CableLine.Circuit))
                End If
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Snaps refPoint in place to the nearest symbol anchor on the active floor within pixelOff,
    ''' typed SymbolConnectionPoint. Failing that, it takes a cable vertex within pixelOff, typed
    ''' CableLine, or a segment projection within pixelOff, typed CableLineVertex, and attaches the
    ''' cable. Returns False with refPoint untouched when nothing is in reach.
    ''' </summary>
    Public Shared Function GetAnchorPoint(refPoint As aPoint, Building As Building, pixelOff As Double) As Boolean
        Dim SymbolAnchorCandidates As New List(Of aPoint)
        For Each symbol As eSymbol In Building.GetElements(GetType(eSymbol), Building.ActiveFloor)
            For Each ap In symbol.AnchorPoints
                If ap.Distance2D(refPoint) < pixelOff Then
                    ap.HelperDistance = ap.Distance2D(refPoint)
                    SymbolAnchorCandidates.Add(ap)
                End If
            Next
        Next
        If SymbolAnchorCandidates.Count > 0 Then
            SymbolAnchorCandidates.Sort(New aPoint.HelperDistanceComparer)
            refPoint.X = SymbolAnchorCandidates(0).X
            refPoint.Y = SymbolAnchorCandidates(0).Y
            refPoint.TopMostElement = SymbolAnchorCandidates(0).TopMostElement
            refPoint.Type = aPoint.PointType.SymbolConnectionPoint
            Return True
        End If
        Dim LineConnectionCandidates = Building.GetElements(GetType(CableLine), Building.ActiveFloor)
        For Each CableLine As CableLine In LineConnectionCandidates
            For Each Vertex In CableLine.Polyline.Vertexes
                ' Vertices are tried before segments within one cable, but cables are tried in
                ' element order, so an earlier cable's segment beats a later cable's vertex.
                If refPoint.Distance2D(Vertex) < pixelOff Then
                    refPoint.X = Vertex.X
                    refPoint.Y = Vertex.Y
                    refPoint.TopMostElement = CableLine
                    refPoint.Type = aPoint.PointType.CableLine
                    Return True
                End If
            Next
            For Each CableSegment In CableLine.Polyline.LineSegments
                Dim Projection As Point = refPoint.GetProjection(CableSegment)
                If Projection IsNot Nothing AndAlso refPoint.Distance2D(Projection) < pixelOff Then
                    refPoint.X = Projection.X
                    refPoint.Y = Projection.Y
                    refPoint.TopMostElement = CableLine
                    refPoint.Type = aPoint.PointType.CableLineVertex
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Lower-case keys of every visible, enabled tool, so the tools UpdateCableLineTools hides
    ''' outside CreateLine mode drop out in the vertex modes.
    ''' </summary>
    Public ReadOnly Property CommandSet As List(Of String) Implements Architectural.Tools.ITool.CommandSet
        Get
            Dim ret As New List(Of String)
            For Each t In Toolset.GetTools(True, True, True)
                If t.Visible AndAlso t.Enabled Then ret.Add(t.Key.ToLowerInvariant)
            Next
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Removes a proposed route's figures from the model and redraws but leaves _SuggestedPath set,
    ''' so a click on its area still accepts the route.
    ''' </summary>
    Public Sub ClearActionDrawFigures() Implements Architectural.Tools.ITool.ClearActionDrawFigures
        If _SuggestedPath IsNot Nothing Then
            For Each f In _SuggestedPath.Figures
                document.Model.Entities.RemoveItem(f)
            Next
            RedrawDocument()
        End If
    End Sub

    ''' <summary>
    ''' Sets up the grid for the selected cables: Name and read-only CableForm only for one cable,
    ''' line types from the toolbar's image list, Pinakas choices from the project's Pinakas tree
    ''' plus each inverter's internal DC panels, and circuit choices only when all selected cables
    ''' share one Pinakas. The common Pinakas and circuit are shown as values.
    ''' </summary>
    Public Sub InitializePropertyGrid(pg As VelmeMex.WindowsForms.XPropertyGrid, Selection As List(Of Element)) Implements Architectural.Tools.ITool.InitializePropertyGrid
        Dim Props As New List(Of String)
        If Selection.Count = 1 Then Props.Add("Name")
        Props.AddRange(New String() {"Color", "PenWidth", "LineType", "LineTypeScale", "Elevation", "CableLength", "TotalCableLength", "TagVisible", "Tag", "TagTextHeight", "Pinakas", "Circuit"})
        If Selection.Count = 1 Then Props.Add("CableForm")
        pg.Initialize(Props, True, False)
        Dim SamePinakas As Boolean, SameCircuit As Boolean
        Dim CommonPinakas As Pinakas = ElectricalTools.GetCommonPinakas(Selection, SamePinakas)
        Dim CommonCircuit As Circuit = ElectricalTools.GetCommonCircuit(Selection, SameCircuit)
        pg.Properties("PenWidth").ButtonImage = GetImage("Common\binoculars_16.png")
        With pg.Properties("LineType")
            .ComboBoxStyle = ComboBoxStyle.DropDownList
            .ComboBoxItems.Clear()
            For Each item In Drawings.General.LineTypesImages(New String() {"SOLID", "DASHED0", "DOT0", "DASHDOT0", "DASHDOTDOT0"})
                .ComboBoxItems.Add(New VelmeMex.WindowsForms.XComboItem(item.Key, item.Key, item.Value))
            Next
        End With
        If Selection.Count = 1 Then pg.Properties("CableForm").AllowEdit = False
        pg.Properties("Pinakas").Category = "Cat_Electrical"
        pg.Properties("Pinakas").EditorType = VelmeMex.WindowsForms.PropertiesGrid.EditorTypes.ComboBox
        pg.Properties("Pinakas").ComboBoxItems.Clear()
        For Each p In _Project.PPCNode.GetSubPinakesRecursive
            pg.Properties("Pinakas").ComboBoxItems.Add(New VelmeMex.WindowsForms.XComboItem(p.ShortName, p))
        Next
        For Each r As Element In _Project.GetBuildingInverterSymbols
            Dim inv As Inverter_Symbol = r
            If inv.Inverter IsNot Nothing Then
                For Each p In inv.Inverter.GetInternalDCPanel
                    pg.Properties("Pinakas").ComboBoxItems.Add(New VelmeMex.WindowsForms.XComboItem(p.ShortName, p))
                Next
            End If
        Next
        pg.Properties("Pinakas").UnboundValue = CommonPinakas
        pg.Properties("Pinakas").ValueType = GetType(Pinakas)
        pg.Properties("Circuit").Category = "Cat_Electrical"
        pg.Properties("Circuit").EditorType = VelmeMex.WindowsForms.PropertiesGrid.EditorTypes.ComboBox
        pg.Properties("Circuit").ComboBoxItems.Clear()
        pg.Properties("Circuit").ComboBoxItems.Add(New VelmeMex.WindowsForms.XComboItem("-", Nothing))
        ' With a shared Pinakas the list offers "-", its incomer circuit under the ZFeederCable
        ' caption, and then its other circuits.
        If SamePinakas Then
            pg.Properties("Circuit").ComboBoxItems.Add(New VelmeMex.WindowsForms.XComboItem(_Strings.LocalizedString("ZFeederCable"), CommonPinakas.IncomerCircuit))
            For Each c In CommonPinakas.AllCircuits
                pg.Properties("Circuit").ComboBoxItems.Add(New VelmeMex.WindowsForms.XComboItem(c.SingleLineNo & "-" & c.Load.Name, c))
            Next
        End If
        pg.Properties("Circuit").UnboundValue = CommonCircuit
        pg.Properties("Circuit").ValueType = GetType(Circuit)
    End Sub

    Public Sub PrefilterCommand(cmd As Undo.Command) Implements Architectural.Tools.ITool.PrefilterCommand
    End Sub

    Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseLeave
    End Sub

    Public ReadOnly Property TypeOfElementsCreated As Type Implements Architectural.Tools.ITool.TypeOfElementsCreated
        Get
            Return GetType(CableLine)
        End Get
    End Property

    ''' <summary>
    ''' Activate accepts a boxed Mode as its argument to start in that mode.
    ''' </summary>
    Public Enum Mode As Integer
        CreateLine = 0
        AddVertex = 1
        DeleteVertex = 2
    End Enum

End Class
End Namespace
