' Places electrical symbols from the shared library onto the active floor, and turns edits and
' drags of placed symbols into undoable changes. The drawing control calls the ITool members.
' ActionDraw previews a scaled, turned rectangle at the cursor. A left MouseUp builds an eSymbol
' from the selected library symbol and the tool's scale, rotation, colour and board, then raises
' UndoableCommand to add it to the building's elements. UpdateMyToolset keeps those settings in
' step with the ribbon. The shared GetSymbolToolChanges, GetMoveChanges and GetMovePreview serve
' symbols that are already placed. When the tool name is one of the three keys in EquipmentTypes,
' the constructor builds an EquipmentTool instead, and most ITool members hand their call straight
' to it.
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Geometry
Imports VectorDraw.Actions
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries

Namespace Tools
    ''' <summary>
    ''' Places the electrical symbols of one symbol group (sockets, switches, luminaires...) on
    ''' the active floor. The tool is named after the group, "{SymbolCategory}Tool" (for example
    ''' "SocketsTool"); its toolset picks the symbol of the group, its scale, rotation, colour and
    ''' the board it is fed from. Each left click adds one symbol through an undoable command.
    ''' The PV inverter, battery and array tools place their equipment symbols: the tool hands
    ''' each of its calls to an EquipmentTool of that kind.
    ''' </summary>
    Public Class SymbolTool
        Implements Architectural.Tools.ITool

#Region "Fields"
        ''' <summary>
        ''' The tool name. Category parses it, the toolset is named after it, and the constructor
        ''' uses it to decide whether to delegate to an equipment tool.
        ''' </summary>
        Private ReadOnly _Name As String
        Private ReadOnly _vd As vdControls.vdFramedControl
        ''' <summary>
        ''' Starts as the control's active document and is replaced by SetDocument. It serves
        ''' redraws, reading the active action and building preview figures.
        ''' </summary>
        Private document As VectorDraw.Professional.vdObjects.vdDocument
        Private ReadOnly _project As ElectricalProject
        Private ReadOnly _StatusLabel As System.Windows.Forms.Label
        Private _Toolset As Toolset
        Private _ContextMenu As ContextMenuStrip
        ''' <summary>
        ''' Set by a right click so that the next MouseUp, the click that closes the menu, is
        ''' swallowed instead of placing a symbol. Activate and Reset clear it.
        ''' </summary>
        Private _ContextMenuIsVisible As Boolean
        ''' <summary>
        ''' While True, UpdateMyToolset ignores ribbon events. Nothing in this class sets it.
        ''' </summary>
        Private _ChangeByCode As Boolean

        ''' <summary>The library symbol placed by the next click.</summary>
        Private _SelectedSymbol As Libraries.Symbol
        ''' <summary>
        ''' Always positive: UpdateMyToolset accepts only values above zero.
        ''' </summary>
        Private _Scale As Double = 1
        ''' <summary>
        ''' In degrees. Outline converts it to radians.
        ''' </summary>
        Private _Rotation As Double = 0
        Private _Color As Color = Color.Black
        ''' <summary>
        ''' Nothing means placed symbols are given no board, because AddSymbol assigns it only when
        ''' set.
        ''' </summary>
        Private _Pinakas As Pinakas

        ''' <summary>The equipment tool that does the work of a PV tool; Nothing for a symbol group.</summary>
        Private ReadOnly _Equipment As Architectural.Tools.ITool
        ''' <summary>
        ''' Tool names are matched ignoring case. A matching name turns the whole instance into a
        ''' wrapper around an EquipmentTool of that element type.
        ''' </summary>
        Private Shared ReadOnly EquipmentTypes As New Dictionary(Of String, EquipmentTool.ElementType)(StringComparer.OrdinalIgnoreCase) From {
            {"PV_InverterTool", EquipmentTool.ElementType.Inverter_Symbol},
            {"PV_BatteryTool", EquipmentTool.ElementType.Battery_Symbol},
            {"PV_ArrayTool", EquipmentTool.ElementType.PVArray_Symbol}}
#End Region

#Region "Construction"
        Public Sub New(vd As vdControls.vdFramedControl, project As ElectricalProject, statusLabel As System.Windows.Forms.Label, toolName As String)
            _vd = vd
            document = vd.BaseControl.ActiveDocument
            _project = project
            _StatusLabel = statusLabel
            _Name = toolName
            ' For a PV tool, the inner EquipmentTool does all the work, so this instance only
            ' relays its events.
            If EquipmentTypes.ContainsKey(toolName) Then
                _Equipment = New EquipmentTool(vd, project, EquipmentTypes(toolName), statusLabel, toolName)
                ' Each handler re-raises the inner tool's event from this tool. Listeners
                ' subscribed here then see commands, toolset updates and deactivation coming from
                ' the equipment tool.
                AddHandler _Equipment.UndoableCommand, Sub(c) RaiseEvent UndoableCommand(c)
                AddHandler _Equipment.UpdateVisualisedToolset, Sub(t, v) RaiseEvent UpdateVisualisedToolset(t, v)
                AddHandler _Equipment.Deactivate, Sub(l) RaiseEvent Deactivate(l)
                ' Leaves _Toolset, _ContextMenu and _SelectedSymbol unset. The forwarding members
                ' must therefore return before touching them.
                Return
            End If
            ' The first symbol of the group. It is Nothing for an unknown name or an empty group,
            ' and then ActionDraw and AddSymbol do nothing.
            _SelectedSymbol = GroupSymbols.FirstOrDefault
            InitializeToolset()
            InitializeContextMenu()
        End Sub

        ''' <summary>
        ''' The tool that places and edits a symbol: "{category of its group}Tool".
        ''' </summary>
        Public Shared Function ToolName(symbol As eSymbol) As String
            ' Returns an empty string if any link of the chain is missing. For example, a group
            ' whose Type is Sockets gives "SocketsTool", which Category parses back to the same
            ' category.
            If symbol Is Nothing OrElse symbol.LibSymbol Is Nothing OrElse symbol.LibSymbol.Group Is Nothing Then Return ""
            Return String.Format("{0}Tool", symbol.LibSymbol.Group.Type)
        End Function

        ''' <summary>The symbol category the tool name stands for; Nothing for an unknown name.</summary>
        Private ReadOnly Property Category As Enumerations.SymbolCategory?
            Get
                Dim key = If(_Name, "")
                ' Strips a trailing "Tool" in any case. For example, "socketstool" becomes
                ' "sockets", which then parses case-insensitively.
                If key.EndsWith("Tool", StringComparison.OrdinalIgnoreCase) Then key = key.Substring(0, key.Length - 4)
                Dim c As Enumerations.SymbolCategory
                ' Enum.TryParse also accepts the digits of an underlying value, so a name like
                ' "3Tool" yields category 3.
                If [Enum].TryParse(key, True, c) Then Return c
                ' Returning Nothing from a nullable property gives a value without HasValue, not
                ' the enum's zero member.
                Return Nothing
            End Get
        End Property

        ''' <summary>The library symbols of the tool's group, in library order.</summary>
        Private ReadOnly Property GroupSymbols As List(Of Libraries.Symbol)
            Get
                Dim cat = Category
                If Not cat.HasValue Then Return New List(Of Libraries.Symbol)
                ' Every library group of that category contributes, group after group, so two
                ' groups with the same Type are merged into one list.
                Return Symbols.SharedLib.SymbolGroups.Where(Function(g) g.Type = cat.Value).SelectMany(Function(g) g.Symbols).ToList
            End Get
        End Property
#End Region

#Region "Toolset"
        Private Sub InitializeToolset()
            _Toolset = New Toolset(_Name)
            Dim tab As New RibbonTab("TabModel", "Model", "", True)
            _Toolset.Ribbon.Tabs.Add(tab)
            ' Passing Nothing fills the group from the tool's own placing settings.
            tab.Groups.Add(SymbolGroup(Nothing))
        End Sub

        ''' <summary>
        ''' The ribbon group of the symbol settings; filled from the symbol given (editing) or
        ''' from the tool's own settings (placing). Its keys are its own: the ribbon keeps one tool
        ''' a key, and the architectural symbol tool has a button "SelectedSymbol" in "GroupSymbol".
        ''' </summary>
        Private Function SymbolGroup(symbol As eSymbol) As RibbonGroup
            ' The caption comes from the library's tool name for the category when the name
            ' parses; otherwise the raw tool name is shown.
            Dim grp As New RibbonGroup("GroupElectricalSymbol", If(Category.HasValue, Libraries.SymbolGroup.ToolName(Category.Value), _Name))
            ' Each item carries the library symbol itself as its value, which UpdateMyToolset and
            ' GetSymbolToolChanges unwrap.
            Dim symbolItems = GroupSymbols.Select(Function(x) New ComboboxItem(x, x.Name)).ToList
            Dim cbSymbols As New Combobox("ElectricalSymbol", Combobox.ComboboxStyle.DropDownList, symbolItems, 200)
            cbSymbols.Value = If(symbol IsNot Nothing, symbol.LibSymbol, _SelectedSymbol)
            grp.AddTool(cbSymbols)

            ' The leading "-" item carries Nothing, so the board can be cleared. All boards under
            ' the project's PPC node follow.
            Dim boardItems As New List(Of ComboboxItem) From {New ComboboxItem(Nothing, "-")}
            boardItems.AddRange(_project.PPCNode.GetSubPinakesRecursive().Select(Function(p) New ComboboxItem(p, p.ShortName)))
            Dim cbPinakas As New Combobox("SymbolPinakas", Combobox.ComboboxStyle.DropDownList, boardItems, 160)
            cbPinakas.Value = If(symbol IsNot Nothing, symbol.Pinakas, _Pinakas)
            grp.AddTool(cbPinakas)

            grp.AddTool(New NumericUpDown("SymbolScale", "", If(symbol IsNot Nothing, symbol.Scale, _Scale), 0.1, 9999, 0.001, 60))
            ' The rotation field is filled from the symbol or the tool, in degrees, the same as
            ' _Rotation.
            grp.AddTool(New NumericUpDown("SymbolRotation", "", If(symbol IsNot Nothing, symbol.Rotation, _Rotation), 15, 360, -360, 60))
            Dim color As New PopupColorPicker("SymbolColor", "", "", "Levels\floor_color_16.png", "Levels\floor_color_16.png", "", If(symbol IsNot Nothing, symbol.Color, _Color))
            grp.AddTool(color)
            Return grp
        End Function

        ''' <summary>The toolset shown while symbols are selected: their settings, for editing.</summary>
        Public Function SelectedSymbolToolset(symbol As eSymbol) As Toolset
            ' The editing toolset reuses the keys of the placing toolset. Its edits therefore
            ' arrive with the same keys that GetSymbolToolChanges handles.
            Dim t As New Toolset("SymbolEditor")
            Dim tab As New RibbonTab("TabModel", "Model", "", True)
            t.Ribbon.Tabs.Add(tab)
            tab.Groups.Add(SymbolGroup(symbol))
            Return t
        End Function

        ReadOnly Property Toolset As Toolset Implements Architectural.Tools.ITool.Toolset
            Get
                ' A PV tool shows the equipment tool's toolset, since this one was never built.
                If _Equipment IsNot Nothing Then Return _Equipment.Toolset
                Return _Toolset
            End Get
        End Property

        Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements Architectural.Tools.ITool.UpdateMyToolset
            If _Equipment IsNot Nothing Then _Equipment.UpdateMyToolset(toolkey, e) : Return
            If _ChangeByCode Then Return
            ' The toolset's state is updated before its value is read, so the value read is the
            ' new one.
            _Toolset.UpdateToolState(toolkey, e)
            Dim value = _Toolset.GetToolValue(toolkey, e)
            Select Case toolkey.ToLowerInvariant
                Case "electricalsymbol"
                    ' A combo item is unwrapped to its value. A value that is not a library symbol
                    ' leaves the previous selection, so this case never sets Nothing.
                    Dim s = TryCast(If(TypeOf value Is ComboboxItem, DirectCast(value, ComboboxItem).Value, value), Libraries.Symbol)
                    If s IsNot Nothing Then _SelectedSymbol = s
                Case "symbolpinakas"
                    ' Unlike the symbol, the board can become Nothing through the "-" item. Later
                    ' symbols are then placed without a board.
                    _Pinakas = TryCast(If(TypeOf value Is ComboboxItem, DirectCast(value, ComboboxItem).Value, value), Pinakas)
                Case "symbolscale"
                    ' For example, "2.5" sets the scale to 2.5, while "0", "-1" or text leave it
                    ' as it was.
                    If IsNumeric(value) AndAlso CDbl(value) > 0 Then _Scale = CDbl(value)
                Case "symbolrotation"
                    ' Any number is kept, negative or above 360 included. Outline turns by
                    ' whatever it holds.
                    If IsNumeric(value) Then _Rotation = CDbl(value)
                Case "symbolcolor"
                    If TypeOf value Is Color Then _Color = DirectCast(value, Color)
            End Select
        End Sub

        ''' <summary>
        ''' The changes a toolset edit makes to a selected symbol: its library symbol, board,
        ''' scale, rotation or colour. Keys of other tools give none.
        ''' </summary>
        Public Shared Function GetSymbolToolChanges(toolset As Toolset, toolKey As String, e As ToolStateChangedEventArgs, symbol As eSymbol) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            ' No symbol gives an empty list, so the caller has nothing to apply.
            If symbol Is Nothing Then Return changes
            Dim value = toolset.GetToolValue(toolKey, e)
            ' Combo values are unwrapped here once, for every case below.
            If TypeOf value Is ComboboxItem Then value = DirectCast(value, ComboboxItem).Value
            Dim key = toolKey.ToLowerInvariant
            ' Select Case True takes the first case whose condition holds. This lets the board
            ' case match on a suffix instead of one exact key.
            Select Case True
                Case key = "electricalsymbol"
                    Dim s = TryCast(value, Libraries.Symbol)
                    ' Each change holds the new value, then the old one. Choosing the symbol it
                    ' already has adds nothing.
                    If s IsNot Nothing AndAlso s IsNot symbol.LibSymbol Then changes.Add(New UndoableChange(symbol, NameOf(symbol.LibSymbol), s, symbol.LibSymbol))
                Case key.EndsWith("pinakas")
                    ' The board was set on the symbol when the combo changed; the change records it
                    ' against the board it had before.
                    changes.Add(New UndoableChange(symbol, NameOf(symbol.Pinakas), TryCast(value, Pinakas), symbol.Pinakas))
                Case key = "symbolscale"
                    ' The same positive-only rule as for placing, so an edit to zero or below
                    ' records no change.
                    If IsNumeric(value) AndAlso CDbl(value) > 0 Then changes.Add(New UndoableChange(symbol, NameOf(symbol.Scale), CDbl(value), symbol.Scale))
                Case key = "symbolrotation"
                    If IsNumeric(value) Then changes.Add(New UndoableChange(symbol, NameOf(symbol.Rotation), CDbl(value), symbol.Rotation))
                Case key = "symbolcolor"
                    If TypeOf value Is Color Then changes.Add(New UndoableChange(symbol, NameOf(symbol.Color), DirectCast(value, Color), symbol.Color))
            End Select
            Return changes
        End Function
#End Region

#Region "ITool"
        Public ReadOnly Property Name As String Implements Architectural.Tools.ITool.Name
            Get
                Return _Name
            End Get
        End Property

        Public ReadOnly Property CommandSet As List(Of String) Implements Architectural.Tools.ITool.CommandSet
            Get
                ' The one command that Action handles.
                Return New List(Of String) From {"electricalsymbol"}
            End Get
        End Property

        Public ReadOnly Property ContextMenu As ContextMenuStrip Implements Architectural.Tools.ITool.ContextMenu
            Get
                ' For a symbol group, this is the menu with the single arrow item that ends the
                ' tool.
                If _Equipment IsNot Nothing Then Return _Equipment.ContextMenu
                Return _ContextMenu
            End Get
        End Property

        Public ReadOnly Property TypeOfElementsCreated As System.Type Implements Architectural.Tools.ITool.TypeOfElementsCreated
            Get
                If _Equipment IsNot Nothing Then Return _Equipment.TypeOfElementsCreated
                Return GetType(eSymbol)
            End Get
        End Property

        Public Sub Activate(Optional args As Object = Nothing) Implements Architectural.Tools.ITool.Activate
            If _Equipment IsNot Nothing Then _Equipment.Activate(args) : Return
            ' The status label shows the symbol that the next click will place, or is blank when
            ' there is none.
            _StatusLabel.Text = If(_SelectedSymbol Is Nothing, "", _SelectedSymbol.Name)
            _ContextMenuIsVisible = False
            _vd.SetCursor(CursorType.Cross)
        End Sub

        Public Sub DeactivateTool() Implements Architectural.Tools.ITool.DeactivateTool
            If _Equipment IsNot Nothing Then _Equipment.DeactivateTool() : Return
            ' Reset clears the menu flag and redraws, which removes the last preview before
            ' listeners learn that the tool ended.
            Reset()
            ' No element list is passed on deactivation.
            RaiseEvent Deactivate(Nothing)
        End Sub

        Public Sub Reset() Implements Architectural.Tools.ITool.Reset
            If _Equipment IsNot Nothing Then _Equipment.Reset() : Return
            _ContextMenuIsVisible = False
            ' The full redraw erases the preview rectangle drawn by ActionDraw.
            document.Redraw(True)
        End Sub

        Public Sub Action(cmd As String, arg As Object) Implements Architectural.Tools.ITool.Action
            If _Equipment IsNot Nothing Then _Equipment.Action(cmd, arg) : Return
            Select Case cmd.ToLowerInvariant
                Case "electricalsymbol"
                    Dim s = TryCast(arg, Libraries.Symbol)
                    ' A symbol chosen through the command replaces the selection. Any other
                    ' argument is ignored, and the ribbon combo is not updated.
                    If s IsNot Nothing Then _SelectedSymbol = s
            End Select
        End Sub

        Public Sub ClearActionDrawFigures() Implements Architectural.Tools.ITool.ClearActionDrawFigures
            ' A symbol group draws its preview fresh on each ActionDraw, so it has nothing of its
            ' own to clear here.
            If _Equipment IsNot Nothing Then _Equipment.ClearActionDrawFigures() : Return
        End Sub

        Public Sub InitializePropertyGrid(pg As WindowsForms.XPropertyGrid, selection As List(Of Architectural.Elements.Element)) Implements Architectural.Tools.ITool.InitializePropertyGrid
            If _Equipment IsNot Nothing Then _Equipment.InitializePropertyGrid(pg, selection) : Return
            ' One symbol shows its placement, tag and electrical data, with the rooms of the active
            ' floor, the boards and the circuits of its board to choose from; several only what
            ' they share.
            If selection.Count = 1 Then
                pg.Initialize({"SymbolName", "Room", "Pinakas", "Circuit", "InsertionPoint", "Elevation", "ConnectionHeight", "Scale", "Rotation", "Color",
                               "ShowTag", "Tag", "TagHeight", "Power", "IP", "LoadCategory", "SeparateRowFlag"}, True)
                Dim symbol = TryCast(selection(0), eSymbol)
                ' The circuits come only from the symbol's board; without a board, only "-" is
                ' offered. For example, circuit 3 with load "Kitchen" is listed as "3-Kitchen".
                If symbol IsNot Nothing AndAlso pg.Properties.ContainsKey("Circuit") Then
                    With pg.Properties("Circuit")
                        .Category = "Cat_Electrical"
                        .EditorType = WindowsForms.PropertiesGrid.EditorTypes.ComboBox
                        .ComboBoxItems.Clear()
                        .ComboBoxItems.Add(New WindowsForms.XComboItem("-", Nothing))
                        If symbol.Pinakas IsNot Nothing Then .ComboBoxItems.AddRange(symbol.Pinakas.AllCircuits.Select(Function(c) New WindowsForms.XComboItem(c.SingleLineNo & "-" & c.Load.Name, c)))
                        ' The row is unbound, so it shows the symbol's current circuit through
                        ' UnboundValue.
                        .UnboundValue = symbol.Circuit
                        .ValueType = GetType(Circuit)
                    End With
                End If
                If pg.Properties.ContainsKey("Room") Then
                    With pg.Properties("Room")
                        .EditorType = WindowsForms.PropertiesGrid.EditorTypes.ComboBox
                        .ComboBoxItems.Clear()
                        ' The "-" item carries Nothing so the room can be cleared.
                        .ComboBoxItems.Add(New WindowsForms.XComboItem("-", Nothing))
                        ' Rooms are those of the active floor, not of the floor stored on the
                        ' symbol.
                        .ComboBoxItems.AddRange(From r As Room In _project.Building.GetRooms(_project.Building.ActiveFloor) Select New WindowsForms.XComboItem(r.Name, r))
                    End With
                End If
                ' The board is unbound, as for several symbols: its change also clears the circuit.
                If symbol IsNot Nothing AndAlso pg.Properties.ContainsKey("Pinakas") Then
                    With pg.Properties("Pinakas")
                        .EditorType = WindowsForms.PropertiesGrid.EditorTypes.ComboBox
                        .ComboBoxItems.Clear()
                        .ComboBoxItems.Add(New WindowsForms.XComboItem("-", Nothing))
                        ' The same board list as the ribbon combo: "-" first, then every board
                        ' under the PPC node, by short name.
                        .ComboBoxItems.AddRange(_project.PPCNode.GetSubPinakesRecursive.Select(Function(p) New WindowsForms.XComboItem(p.ShortName, p)))
                        .UnboundValue = symbol.Pinakas
                        .ValueType = GetType(Pinakas)
                    End With
                End If
            Else
                ' With several symbols selected, only the shared rows are shown, and the room,
                ' board and circuit rows get no combo lists.
                pg.Initialize({"Elevation", "Scale", "Rotation", "Color", "ShowTag", "TagHeight"}, True)
            End If
            ' The rows the symbol gives no category go under those of its neighbours.
            For Each row In New Dictionary(Of String, String) From {{"Room", "Cat_Geometry"}, {"InsertionPoint", "Cat_Geometry"}, {"Pinakas", "Cat_Electrical"}, {"ShowTag", "Cat_SymbolTag"}, {"Tag", "Cat_SymbolTag"}}
                ' Rows not shown, such as Room when several symbols are selected, are skipped by
                ' the ContainsKey check.
                If pg.Properties.ContainsKey(row.Key) Then pg.Properties(row.Key).Category = row.Value
            Next
        End Sub

        Public Sub PrefilterCommand(cmd As Command) Implements Architectural.Tools.ITool.PrefilterCommand
            If _Equipment IsNot Nothing Then _Equipment.PrefilterCommand(cmd) : Return
        End Sub

        Public Sub SetDocument(document As VectorDraw.Professional.vdObjects.vdDocument) Implements Architectural.Tools.ITool.SetDocument
            If _Equipment IsNot Nothing Then _Equipment.SetDocument(document) : Return
            Me.document = document
        End Sub

        Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseLeave
            If _Equipment IsNot Nothing Then _Equipment.MouseLeave(e, cancel) : Return
        End Sub

        Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseDown
            If _Equipment IsNot Nothing Then _Equipment.MouseDown(e, cancel) : Return
        End Sub

        ''' <summary>
        ''' A left click places the symbol at the cursor; a right click opens the context menu,
        ''' and the click that closes it places nothing.
        ''' </summary>
        Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseUp
            If _Equipment IsNot Nothing Then _Equipment.MouseUp(e, cancel) : Return
            If _ContextMenuIsVisible Then
                ' This click only closed the menu, so it places nothing.
                _ContextMenuIsVisible = False
                Return
            End If
            If e.Button = MouseButtons.Right Then
                _ContextMenuIsVisible = True
                ' Cursor.Position is in screen coordinates, which the context menu expects.
                _ContextMenu.Show(Cursor.Position)
                Return
            End If
            ' While the layout runs an action other than ActionManager, the click belongs to that
            ' action and places nothing.
            If ViewAction Then Return
            ' The point is read from the active action, the same way ActionDraw reads it, so the
            ' symbol lands where the preview showed it.
            AddSymbol(CurrentPoint(document.ActiveLayOut.ActiveAction))
            document.Redraw(True)
        End Sub

        Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As Architectural.Tools.ActionDrawResult Implements Architectural.Tools.ITool.ActionDraw
            If _Equipment IsNot Nothing Then Return _Equipment.ActionDraw(sender, action, isHideMode, cancel)
            ' Without a library symbol there is nothing to outline, so an empty result is
            ' returned.
            If ViewAction OrElse _SelectedSymbol Is Nothing Then Return Architectural.Tools.ActionDrawResult.Empty
            Dim act = CType(action, BaseAction)
            Dim pt = CurrentPoint(act)
            ' The status label follows the cursor with the point's description.
            _StatusLabel.Text = pt.Description()
            ' The preview uses the tool's current settings, so a changed scale or rotation shows
            ' on the next mouse move.
            Dim figures = Outline(document, pt, _SelectedSymbol, _Scale, _Rotation, _Color)
            Return (New Architectural.Tools.ActionDrawResult(figures, "", Nothing)).Drawn(act)
        End Function

        Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, keyCode As Keys) Implements Architectural.Tools.ITool.ProcessKeyStroke
            If _Equipment IsNot Nothing Then _Equipment.ProcessKeyStroke(lAlt, lCtrl, lShift, keyCode) : Return
            ' Only a plain Escape ends the tool; Escape with any modifier is ignored.
            If Not lAlt AndAlso Not lCtrl AndAlso Not lShift AndAlso keyCode = Keys.Escape Then
                Reset()
                RaiseEvent Deactivate(Nothing)
            End If
        End Sub

        Public Event UndoableCommand(cmd As Command) Implements Architectural.Tools.ITool.UndoableCommand
        Public Event UpdateVisualisedToolset(tab As Object, isVisible As Boolean) Implements Architectural.Tools.ITool.UpdateVisualisedToolset
        Public Event Deactivate(elements As List(Of Architectural.Elements.Element)) Implements Architectural.Tools.ITool.Deactivate
#End Region

#Region "Placing"
        Private ReadOnly Property ViewAction As Boolean
            Get
                ' True whenever the active action is anything other than ActionManager.
                Return Not TypeOf document.ActiveLayOut.ActiveAction Is ActionManager
            End Get
        End Property

        Private Function CurrentPoint(act As BaseAction) As aPoint
            document.ToolTipText = ""
            ' Clears the tooltip and wraps the action's ortho point in the building's length unit.
            Return New aPoint(act.OrthoPoint, _project.Building.LengthUnit)
        End Function

        ''' <summary>
        ''' Adds a symbol of the selected library symbol at the point, with its power and the
        ''' tool's settings, on the active floor and in the room that holds the point.
        ''' </summary>
        Private Sub AddSymbol(pt As aPoint)
            If _SelectedSymbol Is Nothing Then Return
            Dim s As New eSymbol(New VelmeMex.Geometry.Point(pt), _SelectedSymbol.BlockName)
            s.LibSymbol = _SelectedSymbol
            ' The power starts from the library symbol's Watt value.
            s.Power = _SelectedSymbol.Watt
            s.Scale = _Scale
            s.Rotation = _Rotation
            s.Color = _Color
            s.Floor = _project.Building.ActiveFloor
            If _Pinakas IsNot Nothing Then s.Pinakas = _Pinakas
            ' The symbol goes in the first room of its floor whose outline includes the insertion
            ' point. Outside every room, it gets Nothing.
            s.Room = _project.Building.Rooms.Where(Function(r) r.Floor Is s.Floor AndAlso r.Polyline.Includes(s.InsertionPoint)).FirstOrDefault
            ' The command adds the symbol to the building's elements. Its description is
            ' localized, named after the symbol, and taken from the file of the current
            ' application language.
            RaiseEvent UndoableCommand(New UndoCommands.ArchElementCommand(UndoableChange.AddToList(s, _project.Building.Elements), New Localization.LocalizedStrings($"Electrical\SymbolTool_{Applications.Application.Current.Language}").LocalizedString("AddSymbol", _SelectedSymbol.Name)))
            ' The geometry is built after the command has been raised.
            s.UpdateGeometry()
        End Sub

        ''' <summary>
        ''' The outline of a symbol as placed: its block extents (left and right of the insertion
        ''' point, BlockY high, 0.2 units where the library gives none) scaled and turned about
        ''' the insertion point.
        ''' </summary>
        Private Shared Function Outline(doc As VectorDraw.Professional.vdObjects.vdDocument, at As VelmeMex.Geometry.Point, s As Libraries.Symbol, scale As Double, rotationDeg As Double, color As Color) As List(Of vdFigure)
            ' Sides the library leaves at zero or below fall back to 0.1 on each side and 0.2 in
            ' height.
            Dim lx = If(s.BlockLX > 0, s.BlockLX, 0.1), rx = If(s.BlockRX > 0, s.BlockRX, 0.1), h = If(s.BlockY > 0, s.BlockY, 0.2)
            Dim a = rotationDeg * System.Math.PI / 180
            ' The rectangle runs from lx left of the insertion point to rx right of it, and is
            ' centred vertically on it.
            Dim corners = {New Double() {-lx, -h / 2}, New Double() {rx, -h / 2}, New Double() {rx, h / 2}, New Double() {-lx, h / 2}}
            Dim pts As New gPoints
            For Each c In corners
                Dim x = c(0) * scale, y = c(1) * scale
                ' Each corner is scaled, then turned counter-clockwise. For example, with lx 0.3,
                ' h 0.4, scale 2 and 90 degrees, the corner (-0.3, -0.2) becomes (-0.6, -0.4),
                ' which then becomes an offset of (0.4, -0.6) from the insertion point.
                pts.Add(New gPoint(at.X + x * System.Math.Cos(a) - y * System.Math.Sin(a), at.Y + x * System.Math.Sin(a) + y * System.Math.Cos(a), 0))
            Next
            Dim pl As New vdPolyline(doc, pts)
            ' The closed flag joins the last corner back to the first.
            pl.Flag = VdConstPlineFlag.PlFlagCLOSE
            pl.PenColor.SystemColor = color
            Return New List(Of vdFigure) From {pl}
        End Function
#End Region

#Region "Moving"
        ''' <summary>
        ''' Grabbing the tag moves the tag alone; any other grab moves the symbol with its tag and
        ''' puts it in the room that holds its new insertion point.
        ''' </summary>
        Public Shared Function GetMoveChanges(fromPoint As aPoint, toPoint As aPoint, symbol As eSymbol) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            ' The tag's new point is worked out first, because both branches need it.
            Dim newTag As VelmeMex.Geometry.Point = symbol.TagPoint.GetDisplaced(fromPoint, toPoint)
            If IsTagGrab(fromPoint, symbol) Then
                ' A tag grab records only the tag point, so the symbol and its room stay as they
                ' were.
                changes.Add(New UndoableChange(symbol, NameOf(symbol.TagPoint), New VelmeMex.Geometry.Point(newTag), symbol.TagPoint))
                Return changes
            End If
            Dim newPoint As VelmeMex.Geometry.Point = symbol.InsertionPoint.GetDisplaced(fromPoint, toPoint)
            changes.Add(New UndoableChange(symbol, NameOf(symbol.InsertionPoint), New VelmeMex.Geometry.Point(newPoint), symbol.InsertionPoint))
            ' The insertion point and the tag move by the same displacement, so the tag keeps its
            ' offset from the symbol.
            changes.Add(New UndoableChange(symbol, NameOf(symbol.TagPoint), New VelmeMex.Geometry.Point(newTag), symbol.TagPoint))
            ' The room is recomputed only when the symbol has a floor. Outside every room on that
            ' floor, the new room is Nothing, which clears it.
            If symbol.Floor IsNot Nothing Then
                Dim newRoom = symbol.Floor.Building.Rooms.Where(Function(r) r.Floor Is symbol.Floor AndAlso r.Polyline.Includes(newPoint)).FirstOrDefault
                changes.Add(New UndoableChange(symbol, NameOf(symbol.Room), newRoom, symbol.Room, description:="Move to new room"))
            End If
            Return changes
        End Function

        Private Shared Function IsTagGrab(p As aPoint, symbol As eSymbol) As Boolean
            ' A hidden tag can never be grabbed; a visible one counts when the point lies inside
            ' its text box.
            Return symbol.ShowTag AndAlso symbol.TextBBox.IsPointInside(p, 0)
        End Function

        ''' <summary>The outline of the symbol (or of its tag, when the tag is grabbed) moved by the drag.</summary>
        Public Shared Function GetMovePreview(vd As vdControls.vdFramedControl, downPoint As aPoint, currentPoint As aPoint, symbol As eSymbol) As List(Of vdFigure)
            ' The same grab test as GetMoveChanges picks either the text box or the symbol's
            ' bounding box. The box is then displaced along the line from the down point to the
            ' current point.
            Dim moved As VelmeMex.Geometry.Polyline = If(IsTagGrab(downPoint, symbol), symbol.TextBBox.ToPolyline, symbol.BoundingBox.ToPolyline).GetDisplaced(New VelmeMex.Geometry.Line(downPoint, currentPoint))
            ' The preview is drawn as a closed grey polyline in the control's active document.
            Return New List(Of vdFigure) From {moved.ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Gray, 0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False)}
        End Function
#End Region

#Region "Context menu"
        Private Sub InitializeContextMenu()
            _ContextMenu = New ContextMenuStrip
            Dim arrow As New ToolStripMenuItem(Applications.SimpleLocalization.L("Select", "Επιλογή"), VelmeMex.Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
            ' Choosing the arrow ends the tool, the same as pressing Escape.
            AddHandler arrow.Click, Sub() DeactivateTool()
            _ContextMenu.Items.Add(arrow)
        End Sub
#End Region

    End Class
End Namespace
