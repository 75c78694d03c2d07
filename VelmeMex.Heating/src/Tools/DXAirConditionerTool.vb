' Provides an interactive placement tool for DX air-conditioner elements: split systems, outdoor
' units and indoor units. The constructor builds a ribbon toolset with auto-rotate, angle and
' wall-offset controls, plus a one-item context menu. Activate caches the active floor's rooms,
' walls and slabs and creates a reusable preview element of the chosen kind. ActionDraw and
' MouseUp both resolve the cursor through GetCurrentPoint, which can snap it onto a nearby wall
' face. A click then creates the element and raises an undoable add command; a split system needs
' two clicks, the first fixing its main point and angle. Shared members serve property-grid
' editing and moving of existing elements.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Products
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports vdControls
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Tools
	Public Class DXAirConditionerTool
		Implements ITool, VelmeMex.Architectural.Tools.IToolWithPropertyGrid

#Region "Private fields"
		''' <summary>
		''' Holds the arguments of the latest MouseUp; it is stored before any early exit in that
		''' handler.
		''' </summary>
		Protected mouseUpEventArgs As MouseEventArgs

		Private _vd As VectorDraw.Professional.Control.VectorDrawBaseControl
		''' <summary>
		''' Replaced by SetDocument, so preview sketches and redraws always target the document most
		''' recently handed to the tool.
		''' </summary>
		Private document As vdDocument
		Private ActiveProject As HeatingProject
		Private MyBuilding As Architectural.Elements.Building
		Private _StatusLabel As System.Windows.Forms.Label
		Private _Tooltip As Architectural.UI.Tooltip
		Private _MouseCursor As CursorType = CursorType.Normal
		Private _ExtraTools As HeatingExtraTools
		Private _ContextMenu As ContextMenuStrip
		Private _CMArrow As ToolStripMenuItem
		Private _ContextMenuIsVisible As Boolean 'quick fix to override toolstrip popup context activations from mouse right up...
		''' <summary>
		''' Set once by the full constructor; it drives the tool Name, which preview is built, the
		''' ribbon group title and which property list the grid shows.
		''' </summary>
		Private _Type As AirConditionerType

		Private MyToolset As Toolset

		''' <summary>
		''' Only the preview matching _Type is created, lazily in Activate, and it is then reused
		''' across activations instead of being rebuilt.
		''' </summary>
		Private _DXAirConditionerSplitSystemPreview As DXAirConditionerSplitSystem
		Private _DXAirConditionerOutDoorUnitPreview As DXAirConditionerOutDoorUnit
		Private _DXAirConditionerInDoorUnitPreview As DXAirConditionerInDoorUnit
		''' <summary>
		''' Nothing means no click is pending. For a split system it holds the first click, which
		''' becomes the element's main Point; Activate, Reset and every completed placement clear
		''' it.
		''' </summary>
		Private _IndoorPoint2 As aPoint = Nothing
		''' <summary>
		''' Angle in degrees captured with the first split-system click, so the second click can
		''' change the angle only for the indoor part.
		''' </summary>
		Private _angleInDegrees As Double = 0
		''' <summary>
		''' Snapshots of the active floor taken in Activate; room lookup, slab checks and wall
		''' snapping read these lists and do not see changes made until the next Activate.
		''' </summary>
		Private _Rooms As IList(Of Room)
		Private _Walls As New List(Of Wall)
		Private _Slabs As New List(Of Slab)

		''' <summary>
		''' Shared by all instances and loaded on the first Strings call, using the application
		''' language current at that moment.
		''' </summary>
		Private Shared _Strings As LocalizedStrings = Nothing
#End Region

#Region "ITool Events"
		Public Event Deactivate(obj As List(Of Element)) Implements ITool.Deactivate
		Public Event UndoableCommand(obj As Undo.Command) Implements ITool.UndoableCommand
		Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset
#End Region

#Region "ITool Constructors"
		''' <summary>
		''' Sets only the project; the drawing control, document, toolset and context menu stay
		''' Nothing, so SetCursor, ContextMenu and the toolset-based properties need the other
		''' constructor.
		''' </summary>
		Public Sub New(Project As HeatingProject)
			ActiveProject = Project
		End Sub

		''' <summary>
		''' _Type must be assigned before GetToolset runs, because the ribbon group title is looked
		''' up from Me.Type.
		''' </summary>
		Public Sub New(ByVal vd As VectorDraw.Professional.Control.VectorDrawBaseControl, Project As HeatingProject, Type As AirConditionerType, ExtraTools As HeatingExtraTools)
			_vd = vd
			document = vd.ActiveDocument
			ActiveProject = Project
			MyBuilding = Project.Building
			_StatusLabel = ExtraTools.StatusLabel
			_ExtraTools = ExtraTools
			_Tooltip = ExtraTools.ToolTip
			_Type = Type

			MyToolset = GetToolset()

			InitializeContextMenu()
		End Sub

		''' <summary>
		''' The single menu entry ends the tool through ArrowClick, which calls DeactivateTool.
		''' </summary>
		Private Sub InitializeContextMenu()
			_ContextMenu = New ContextMenuStrip
			_CMArrow = New ToolStripMenuItem(Strings("cmnuFinish"), Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
			_ContextMenu.Items.Add(_CMArrow)
			AddHandler _CMArrow.Click, AddressOf ArrowClick
		End Sub

		Private Function GetToolset() As Toolset
			Dim Toolset As New Toolset("DXAirConditionerTool")

			Dim TabModel As New RibbonTab("TabModel", "Model", "", True)
			Toolset.Ribbon.Tabs.Add(TabModel)

			' The enum formats as its member name, so a split-system tool looks up the localized
			' key "GroupDXSplitSystem".
			Dim GroupVent As New RibbonGroup("GroupDX", Strings(String.Format("Group{0}", Me.Type)))
			TabModel.Groups.Add(GroupVent)

			Dim imagepath16 As String
			Dim imagepath32 As String

			Dim LocalizationKey As String
			Dim LocalizationTooltipKey As String

			'STATE BUTTONS

			'1. Auto rotate
			imagepath16 = "Architectural\auto_rotate_16.png"
			imagepath32 = "Architectural\auto_rotate_32.png"
			LocalizationKey = Strings("Tool_HELAutoRotate")
			LocalizationTooltipKey = Strings("Tool_HELAutoRotate")
			' The key "HGAutoRotate" is how the AutoRotate property finds this button again, so
			' the two must stay in step.
			Dim AutoRotate As New StateButton("HGAutoRotate", LocalizationKey, LocalizationTooltipKey, imagepath16, imagepath32, Tool.ToolSize.Small, "HELRotAngle", Nothing, True)

			'NUMERICUPDOWN BUTTONS

			'2. Angle
			imagepath16 = "drawings\angle_16.png"
			LocalizationKey = Strings("Tool_Angle")
			' The AngleInRads property reads this control's value in degrees through its key
			' "HGAngle".
			Dim Angle As New NumericUpDown("HGAngle", LocalizationKey, 0, 5, 360, -360, 50, HorizontalAlignment.Right, 1, "HELRotAngle", imagepath16)

			'3. WallSnapOffset
			imagepath16 = "heating\pipes_wall_spacing_16.png"
			' TestWallPoint adds this value to half the wall proximity distance when it pushes a
			' snapped point off a wall face.
			Dim WallSnapOffset = New NumericUpDown("HGWallSnapOffset", "", 0, 0.01D, 0.2D, 0, 50, HorizontalAlignment.Right, 3, "", imagepath16)
			With WallSnapOffset
				.Tooltip = Strings("Tool_HGWallSnapOffset")
			End With

			'finalize toolset
			GroupVent.Tools.AddRange(New Tool() {AutoRotate, Angle, WallSnapOffset})

			Return Toolset
		End Function

#End Region

#Region "ITool Methods"
		''' <summary>
		''' Each activation re-reads the floor data and clears any pending first click, so a
		''' half-placed split system never carries over from an earlier session.
		''' </summary>
		Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements ITool.Activate
			SetCursor(CursorType.Add)
			_Rooms = ActiveProject.Rooms(Nothing, ActiveProject.Building.ActiveFloor)
			_Walls = ActiveProject.Building.GetWalls(ActiveProject.Building.ActiveFloor)
			_Slabs = ActiveProject.Building.GetSlabs(ActiveProject.Building.ActiveFloor)
			Select Case Type
				Case AirConditionerType.DXSplitSystem
					If _DXAirConditionerSplitSystemPreview Is Nothing Then
						' The preview uses the project's default model with ModelSizing 1 and is
						' never added to the building; it exists only to produce sketches.
						_DXAirConditionerSplitSystemPreview = New DXAirConditionerSplitSystem("Dummy DX Split", New Geometry.Point(0, 0, 0), 0, 0, DefaultDXAirConditionerSplitSystemModel, MyBuilding.ActiveFloor, Nothing, ActiveProject) With {.ModelSizing = 1}
					End If
					' The legend is hidden on every activation so the cursor preview shows only
					' the unit itself.
					_DXAirConditionerSplitSystemPreview.LegendVisible = False
				Case AirConditionerType.DXOutDoorUnit
					If _DXAirConditionerOutDoorUnitPreview Is Nothing Then
						_DXAirConditionerOutDoorUnitPreview = New DXAirConditionerOutDoorUnit("Dummy DX OutDoor", New Geometry.Point(0, 0, 0), 0, 0, DefaultDXAirConditionerOutDoorUnitModel, MyBuilding.ActiveFloor, Nothing, ActiveProject) With {.ModelSizing = 1}
					End If
					_DXAirConditionerOutDoorUnitPreview.LegendVisible = False
				Case AirConditionerType.DXIndoorUnit
					If _DXAirConditionerInDoorUnitPreview Is Nothing Then
						_DXAirConditionerInDoorUnitPreview = New DXAirConditionerInDoorUnit("Dummy DX IntDoor", New Geometry.Point(0, 0, 0), 0, 0, DefaultDXAirConditionerInDoorUnitModel, MyBuilding.ActiveFloor, Nothing, ActiveProject) With {.ModelSizing = 1}
					End If
					_DXAirConditionerInDoorUnitPreview.LegendVisible = False
			End Select
			_IndoorPoint2 = Nothing
			_angleInDegrees = 0

		End Sub

		''' <summary>
		''' Also called after every placement, so the tool stays active and ready for the next
		''' element.
		''' </summary>
		Public Sub Reset() Implements ITool.Reset
			SetCursor(CursorType.Normal)
			_IndoorPoint2 = Nothing
			_angleInDegrees = 0
		End Sub

		''' <summary>
		''' The redraw clears the last preview figures; the event passes Nothing as the element
		''' list.
		''' </summary>
		Public Sub DeactivateTool() Implements ITool.DeactivateTool
			Reset()
			document.Redraw(True)
			RaiseEvent Deactivate(Nothing)
		End Sub

		''' <summary>
		''' Every key is forwarded to the toolset; only "comboflats" has a side effect, casting the
		''' arguments to a combobox change and switching the building's active flat.
		''' </summary>
		Public Sub UpdateMyToolset(toolkey As String, e As Toolsets.ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
			Toolset.UpdateToolState(toolkey, e)
			Select Case toolkey.ToLowerInvariant
				Case "comboflats"
					ActiveProject.Building.ActiveFlat = CType(CType(e, ComboboxChangedEventArgs).SelectedItem, Architectural.Elements.Flat)
				Case Else
					Return
			End Select
		End Sub

		Public ReadOnly Property Name() As String Implements ITool.Name
			Get
				' Any type other than indoor or outdoor unit reports the split-system name.
				Select Case Type
					Case AirConditionerType.DXIndoorUnit
						Return "DXAirConditionerInDoorTool"
					Case AirConditionerType.DXOutDoorUnit
						Return "DXAirConditionerOutDoorTool"
					Case Else
						Return "DXAirConditionerSplitTool"
				End Select
			End Get
		End Property

		Public ReadOnly Property Toolset() As Toolsets.Toolset Implements ITool.Toolset
			Get
				Return MyToolset
			End Get
		End Property

		Public ReadOnly Property CommandSet() As List(Of String) Implements ITool.CommandSet
			Get
				Dim List As New List(Of String)
				' Keys are lowercased, so "HGAutoRotate" is reported as "hgautorotate".
				For Each tool In Toolset.GetTools(True, True, True)
					List.Add(tool.Key.ToLowerInvariant())
				Next
				Return List
			End Get
		End Property

		Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
			Get
				Return _ContextMenu
			End Get
		End Property

		Public Sub PrefilterCommand(cmd As Undo.Command) Implements ITool.PrefilterCommand
		End Sub

		Public ReadOnly Property TypeOfElementsCreated As System.Type Implements ITool.TypeOfElementsCreated
			Get
				' One base type covers all three element kinds this tool can create.
				Return GetType(DXAirConditioner)
			End Get
		End Property

		Public Sub SetDocument(document As VectorDraw.Professional.vdObjects.vdDocument) Implements ITool.SetDocument
			Me.document = document
		End Sub

		Public Sub Action(cmd As String, arg As Object) Implements ITool.Action

		End Sub

		Public Function ActionDraw(sender As Object, action As Object,
			isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
			' While a view action is running, no preview is drawn, so the view can be navigated
			' without a unit following the cursor.
			If ViewAction Then Return ActionDrawResult.Empty

			Dim Figures As New List(Of vdFigure)
			Dim point1 As aPoint = GetCurrentPoint()
			Figures.AddRange(GetActionDrawFigures(point1))

			' The action arrives as an ActionManager and is used as a VectorDraw BaseAction for
			' the drawn result.
			Dim baseaction As VectorDraw.Actions.BaseAction = CType(action, ActionManager)
			Return New ActionDrawResult(Figures).Drawn(baseaction)
		End Function

		Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements ITool.ProcessKeyStroke
			' Escape only ends the tool when Alt, Ctrl and Shift are all released; with any
			' modifier held it is ignored.
			If lAlt = False And lCtrl = False And lShift = False Then
				If KeyCode = Keys.Escape Then DeactivateTool()
			End If
		End Sub

		Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures
		End Sub

		Public Sub MouseDown(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
			If e.Button <> MouseButtons.Left Then Exit Sub

			If ViewAction Then
			Else
			End If
		End Sub

		Public Sub MouseUp(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
			mouseUpEventArgs = e

			' The mouse-up that follows an opened context menu is consumed here, so choosing or
			' dismissing the menu never places an element.
			If _ContextMenuIsVisible = True Then
				_ContextMenuIsVisible = False
				Exit Sub
			End If

			If e.Button = MouseButtons.Right Then
				_ContextMenuIsVisible = True
				' The menu opens at the screen cursor position, and the flag makes the next
				' mouse-up a no-op.
				_ContextMenu.Show(Cursor.Position)
				Return
			End If

			If ViewAction Then Return

			'1. Find point
			Dim point1 As aPoint = GetCurrentPoint()
			' This angle logic matches GetActionDrawFigures, so the placed angle equals the
			' previewed one. Example: toolset 10°, wall line at 30°, exterior face: 10 + 30 + 180
			' = 220°.
			Dim newAngleInRads = AngleInRads
			Dim newAngleInDegrees As Double
			If AutoRotate Then
				If TypeOf point1.TopMostElement Is Wall Then
					newAngleInRads += point1.WallLine.Angle
					If point1.OnWallLine.ToLowerInvariant = "ext" Then
						newAngleInRads += Math.PI
					End If
				End If
			End If
			newAngleInDegrees = Angle.RToD(newAngleInRads)

			If _Type = AirConditionerType.DXSplitSystem Then
				' First split-system click: store the point and angle and wait for the second
				' click instead of creating anything.
				If _IndoorPoint2 Is Nothing Then
					_IndoorPoint2 = point1
					_angleInDegrees = newAngleInDegrees
					Return
				End If
			End If

			' room stays Nothing when the point lies in no cached room, and the element is then
			' created without a room.
			Dim room As Room = Nothing
			IsPointInRoom(point1, room)
			AddDXAirConditionerElement(point1, newAngleInDegrees, room)
			_IndoorPoint2 = Nothing
			_angleInDegrees = 0
		End Sub

		''' <summary>
		''' Returns the first cached room whose polyline includes the point; MouseUp reads only the
		''' ByRef result.
		''' </summary>
		Private Function IsPointInRoom(p As aPoint, ByRef room As Room) As Boolean
			For Each r In _Rooms
				If r.ArchRoom.Polyline.Includes(p) Then
					room = r
					Return True
				End If
			Next
			Return False
		End Function

		Public Sub MouseLeave(e As System.EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave
		End Sub

		''' <summary>
		''' A single selection is cast to DXAirConditioner. The property list follows the tool's
		''' Type, not the selected object's runtime type: split adds indoor-unit properties, outdoor
		''' adds efficiency and consumption figures, and the rest shows the shortest list. An empty
		''' or multiple selection shows only the three shared legend properties.
		''' </summary>
		Public Sub InitializePropertyGrid(proGrid As VelmeMex.WindowsForms.XPropertyGrid, Selection As System.Collections.Generic.List(Of VelmeMex.Architectural.Elements.Element)) Implements ITool.InitializePropertyGrid, VelmeMex.Architectural.Tools.IToolWithPropertyGrid.InitializePropertyGrid
			proGrid.Initialize(New String() {})
			If Selection.Count = 1 Then
				Dim obj As DXAirConditioner = CType(Selection(0), DXAirConditioner)
				Select Case Type
					Case AirConditionerType.DXSplitSystem
						proGrid.AddProperties(New String() {"Name",
						"FlatName",
						"Room",
						"RoomQN",
						"ROOM_QN_PERCENT",
						"RoomQnCT",
						"ROOM_QnCT_PERCENT",
						"ModelBrandName",
						"ModelSeriesName",
						"UNBOUND_ModelTable",
						"Model",
						"ModelSizing",
						"ModelDimensions",
						"QH_text",
						"COP",
						"SCOP",
						"AnnualConsumption_Heating",
						"QC_text",
						"EER",
						"SEER",
						"AnnualConsumption_Cooling",
						"Point",
						"Elevation",
						"Angle",
						"LegendVisible",
						"LegendPoint",
						"LegendAngle",
						"LegendTextHeight",
						"IndoorPoint",
						"IndoorElevation",
						"IndoorAngle",
						"IndoorLegendVisible",
						"IndoorLegendPoint",
						"IndoorLegendAngle",
						"IndoorLegendTextHeight"},
												 True, True)

					Case AirConditionerType.DXOutDoorUnit
						proGrid.AddProperties(New String() {"Name",
						"FlatName",
						"Room",
						"RoomQN",
						"ROOM_QN_PERCENT",
						"RoomQnCT",
						"ROOM_QnCT_PERCENT",
						"ModelBrandName",
						"ModelSeriesName",
						"UNBOUND_ModelTable",
						"Model",
						"ModelSizing",
						"ModelDimensions",
						"QH_text",
						"COP",
						"SCOP",
						"AnnualConsumption_Heating",
						"QC_text",
						"EER",
						"SEER",
						"AnnualConsumption_Cooling",
						"Point",
						"Elevation",
						"Angle",
						"LegendVisible",
						"LegendPoint",
						"LegendAngle",
						"LegendTextHeight"},
												 True, True)

					Case Else
						proGrid.AddProperties(New String() {"Name",
						"FlatName",
						"Room",
						"RoomQN",
						"ROOM_QN_PERCENT",
						"RoomQnCT",
						"ROOM_QnCT_PERCENT",
						"ModelBrandName",
						"ModelSeriesName",
						"UNBOUND_ModelTable",
						"Model",
						"ModelSizing",
						"ModelDimensions",
						"QH_text",
						"QC_text",
						"Point",
						"Elevation",
						"Angle",
						"LegendVisible",
						"LegendPoint",
						"LegendAngle",
						"LegendTextHeight"},
												 True, True)

				End Select

				With proGrid.Properties("Room")
					.Category = "Cat_General"
					.EditorType = EditorTypes.Combobox
					.ComboBoxStyle = ComboBoxStyle.DropDownList
					.ComboBoxItems.Clear()
					' The leading "-" item carries Nothing, which lets the user clear the room;
					' the rooms are re-queried from the active floor, not taken from the cached
					' list.
					.ComboBoxItems.Add(New XComboItem("-", Nothing))
					.ComboBoxItems.AddRange((From r As Room In ActiveProject.Rooms(Nothing, ActiveProject.Building.ActiveFloor) Select New XComboItem(r.Name, r)))
				End With

				' This is a button rather than a bound value: it shows the table name, or "-"
				' without a table, and its click is handled by PropertyGridButtonClicked.
				With proGrid.Properties("UNBOUND_ModelTable")
					.Category = "Cat_Model"
					.ButtonImage = Imaging.Utils.GetImage("common\table.png")
					.EditorType = EditorTypes.Button
					.UnboundValue = If(obj.ProductTable IsNot Nothing, obj.ProductTable.Name, "-")
				End With

				' The model list comes from the element's current table and stays empty without
				' one; PropertyGrid_ChangedData updates editability when ModelSizing changes.
				With proGrid.Properties("Model")
					.Category = "Cat_Model"
					.EditorType = EditorTypes.Combobox
					.ComboBoxStyle = ComboBoxStyle.DropDownList
					.ComboBoxItems.Clear()
					If obj.ProductTable IsNot Nothing Then
						.ComboBoxItems.AddRange((From m As VelmeMex.Products.Model In obj.ProductTable.Models Select New XComboItem(m.Name, m)))
					End If
					.AllowEdit = obj.ModelSizing = 1 'VelmeMex.Piping.Elements.Sizing.AUTO
				End With

				With proGrid.Properties("Point")
					.EditorType = EditorTypes.SubObject
					.Category = "Cat_Layout"
					.AddSubProperties(New String() {"X", "Y"}, True, False)
				End With

				With proGrid.Properties("LegendPoint")
					.EditorType = EditorTypes.SubObject
					.Category = "Cat_LegendBox"
					.AddSubProperties(New String() {"X", "Y"}, True, False)
				End With

				' Indoor properties exist only in the split-system list, so these blocks are
				' guarded by ContainsKey.
				If proGrid.Properties.ContainsKey("IndoorPoint") Then
					With proGrid.Properties("IndoorPoint")
						.EditorType = EditorTypes.SubObject
						.Category = "Cat_LayoutIndoorUnit"
						.AddSubProperties(New String() {"X", "Y"}, True, False)
					End With
				End If

				If proGrid.Properties.ContainsKey("IndoorLegendPoint") Then
					With proGrid.Properties("IndoorLegendPoint")
						.EditorType = EditorTypes.SubObject
						.Category = "Cat_LegendBoxIndoorUnit"
						.AddSubProperties(New String() {"X", "Y"}, True, False)
					End With
				End If

				' With no legends, both legend categories are hidden. When legends apply to all
				' objects, the per-object visibility and text-height entries are hidden because
				' the project setting governs them. Per-object mode leaves everything visible.
				Select Case ActiveProject.HeatingSettings.ObjectLegendEnum
					Case CentralHeating.ProjectShowObjectsLegend.NoneObject
						proGrid.HideCategory("Cat_LegendBox")
						proGrid.HideCategory("Cat_LegendBoxIndoorUnit")
					Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
						proGrid.Properties("LegendVisible").Visible = False
						proGrid.Properties("LegendTextHeight").Visible = False
						If proGrid.Properties.ContainsKey("IndoorLegendVisible") Then
							proGrid.Properties("IndoorLegendVisible").Visible = False
						End If
						If proGrid.Properties.ContainsKey("IndoorLegendTextHeight") Then
							proGrid.Properties("IndoorLegendTextHeight").Visible = False
						End If
					Case CentralHeating.ProjectShowObjectsLegend.PerObjectCase
				End Select

			Else
				proGrid.AddProperties(New String() {"LegendVisible",
					"LegendAngle",
					"LegendTextHeight"
				}, True, True)
			End If
		End Sub

		''' <summary>
		''' Turns a grid edit into undoable changes. A table change is recorded only for a non-null
		''' value and marks the element as modified; a model change is always recorded; any other
		''' property name yields an empty list.
		''' </summary>
		Public Shared Function GetPropertyChanges(propGrid As XPropertyGrid, dxAC As DXAirConditioner, propertyName As String, newValue As Object) As List(Of UndoableChange)
			Dim changes As New List(Of UndoableChange)
			Select Case propertyName.ToLowerInvariant
				Case "unbound_modeltable"
					Dim modelTable As Object = dxAC.ProductTable
					Dim modelProduct As Object = dxAC.ProductModel
					If newValue IsNot Nothing Then
						changes.Add(New UndoableChange(dxAC, "ModelTable", newValue, modelTable, , ""))
						changes(0).ElementModified = dxAC
					End If
				Case "model"
					changes.Add(New UndoableChange(dxAC, "Model", newValue, dxAC.ProductModel, , ""))
			End Select

			Return changes
		End Function

		''' <summary>
		''' Runs after a change has been applied, so it reads the bound object's new state. A sizing
		''' change toggles Model editability; a table change rebuilds the model list and selects the
		''' element's current model. The grid is refreshed in every case.
		''' </summary>
		Public Shared Sub PropertyGrid_ChangedData(propGrid As XPropertyGrid, cmd As Command, propertyItem As PropData, BoundObject As DXAirConditioner)
			Select Case propertyItem.FullPath.ToLowerInvariant()
				Case "modelsizing"
					propGrid.Properties("Model").AllowEdit = (BoundObject.ModelSizing = 1) 'VelmeMex.Piping.Elements.Sizing.AUTO
				Case "unbound_modeltable"
					With propGrid.Properties("Model")
						.ComboBoxItems.Clear()
						If BoundObject.ProductTable IsNot Nothing Then
							.ComboBoxItems.AddRange((From m As VelmeMex.Products.Model In BoundObject.ProductTable.Models Select New XComboItem(m.Name, m)))
							.UnboundValue = BoundObject.ProductModel
						End If
					End With
					propGrid.UpdateComboItems("Model")
			End Select

			propGrid.UpdateProperties()
		End Sub

		''' <summary>
		''' Opens the model dialog and returns no changes on cancel. On OK it records the table
		''' change, and the model change only when ModelSizing is 1. ElementModified goes on the
		''' last change, which is the model change when one was added and otherwise the table
		''' change. The grid display is then updated directly.
		''' </summary>
		Public Function PropertyGridButtonClicked(pg As XPropertyGrid, propertyPath As String, dxAC As DXAirConditioner, VDControl3D As VectorDraw.Professional.Control.VectorDrawBaseControl) As List(Of UndoableChange)
			Dim changes As New List(Of UndoableChange)
			Select Case propertyPath.ToLowerInvariant
				Case "unbound_modeltable"
					Dim selectedModel As VelmeMex.Products.Model = SelectModel(dxAC)
					If selectedModel IsNot Nothing Then
						changes.Add(New UndoableChange(dxAC, "ModelTable", selectedModel.Table, dxAC.ProductTable, , ""))
						If dxAC.ModelSizing = 1 Then 'VelmeMex.Piping.Elements.Sizing.AUTO
							changes.Add(New UndoableChange(dxAC, "Model", selectedModel, dxAC.ProductModel, , ""))
						End If
						changes(changes.Count - 1).ElementModified = dxAC

						pg.Properties("UNBOUND_ModelTable").UnboundValue = selectedModel.Table.Name
						With pg.Properties("Model")
							.ComboBoxItems.Clear()
							.ComboBoxItems.AddRange((From m As VelmeMex.Products.Model In selectedModel.Table.Models Select New XComboItem(m.Name, m)))
						End With
						pg.UpdateComboItems("Model")
					End If
			End Select
			Return changes
		End Function
#End Region

#Region "DXAirConditioner tool related stuff"
#Region "Properties"
		Private ReadOnly Property Type As AirConditionerType
			Get
				Return _Type
			End Get
		End Property

		Private Sub SetCursor(Cursor As CursorType)
			_vd.SetCursor(Cursor)
		End Sub
		Private ReadOnly Property ViewAction As Boolean
			Get
				' Delegates to the shared Util check on the current document.
				Return Architectural.Tools.Util.IsInViewAction(document)
			End Get
		End Property

		Private ReadOnly Property AutoRotate As Boolean
			Get
				' These properties read the ribbon controls on every call, so a change in the
				' toolset takes effect on the next preview or click.
				Return CType(Toolset.GetTool("HGAutoRotate"), StateButton).Checked
			End Get
		End Property

		Private ReadOnly Property AngleInRads As Double
			Get
				' The control holds degrees; for example 90 becomes π/2.
				Return Angle.DToR(CType(Toolset.GetTool("HGAngle"), NumericUpDown).Value)
			End Get
		End Property

		Private ReadOnly Property WallSnapOffset As Double
			Get
				Return CType(Toolset.GetTool("HGWallSnapOffset"), NumericUpDown).Value
			End Get
		End Property

		Private ReadOnly Property DefaultDXAirConditionerSplitSystemModel As DXAirConditionerSplitSystemModel
			Get
				' The first model of the project's default table is used, so that table must
				' contain at least one model.
				Return CType(ActiveProject.DefaultDXAirConditionerSplitSystemTable.Models(0), DXAirConditionerSplitSystemModel)
			End Get
		End Property

		Private ReadOnly Property DefaultDXAirConditionerOutDoorUnitModel As DXAirConditionerOutDoorUnitModel
			Get
				Return CType(ActiveProject.DefaultDXAirConditionerOutDoorUnitTable.Models(0), DXAirConditionerOutDoorUnitModel)
			End Get
		End Property

		Private ReadOnly Property DefaultDXAirConditionerInDoorUnitModel As DXAirConditionerInDoorUnitModel
			Get
				Return CType(ActiveProject.DefaultDXAirConditionerInDoorUnitTable.Models(0), DXAirConditionerInDoorUnitModel)
			End Get
		End Property

#End Region

#Region "Event handlers"
		Private Sub ArrowClick(sender As Object, e As System.EventArgs)
			DeactivateTool()
		End Sub
#End Region

#Region "Class methods"
		Public Shared Function Strings(key As String, ParamArray params As String()) As String
			' The resource name is built from the language current at the first call; later calls
			' reuse the same table.
			If _Strings Is Nothing Then _Strings = New LocalizedStrings("Heating\DXAirConditionerTool_" + Application.Current.Language)
			Return _Strings.LocalizedString(key, params)
		End Function

		''' <summary>
		''' Builds a toolset with only an empty Model tab; the element argument does not affect the
		''' result.
		''' </summary>
		Public Shared Function SelectedElementToolset(element As DXAirConditioner) As Toolset
			Dim LocalizationKey As String = String.Empty

			Dim Toolset As New Toolset("DXAirConditionerTool")
			Dim TabModel As New RibbonTab("TabModel", "Model", "", True)
			Toolset.Ribbon.Tabs.Add(TabModel)

			Return Toolset
		End Function

		''' <summary>
		''' The category comes from the element's current model, the dialog lists that category's
		''' tables in the project and opens on the current model; cancel returns Nothing.
		''' </summary>
		Private Shared Function SelectModel(dxAC As DXAirConditioner) As VelmeMex.Products.Model
			Dim cat As Categories = VelmeMex.Products.Manager.Instance.GetModelCategory(dxAC.ProductModel)
			Dim tables As IEnumerable(Of ModelTable) = dxAC.Project.GetProductTables(cat)
			Dim frm As New frmSelectProjectProducts(cat, tables, dxAC.Project)
			If frm.ShowDialog(dxAC.ProductModel) = DialogResult.OK Then
				Return frm.SelectedModel
			End If
			Return Nothing
		End Function

		''' <summary>
		''' Builds the drag preview. A legend drag redraws the legend box at the displaced legend
		''' point. A body drag takes the element's preview sketch at its current place and
		''' translates it by the drag vector: two translations, by minus the old point and then by
		''' the new one. Example: point (2,3) displaced to (5,3) moves every figure by (3,0).
		''' </summary>
		Public Shared Function GetMovePreview(vd As vdFramedControl, Document As Document, DownPoint As aPoint, CurrentPoint As aPoint, Element As DXAirConditioner, LengthUnit As Integer) As List(Of vdFigure)
			Dim pointProx As Double = Element.Floor.Building.DefaultValues.PointProximityThresholdPixels * vd.BaseControl.ActiveDocument.ActiveLayOut.PixelSize
			Dim figures As New List(Of vdFigure)
			If DownPoint.Type = aPoint.PointType.Legend Then
				If DownPoint.Tag IsNot Nothing AndAlso DownPoint.Tag.ToLowerInvariant = "indoor" Then
					If TypeOf Element Is DXAirConditioner Then
						Dim dx = CType(Element, DXAirConditioner)
					End If
				Else
					Dim newLegendPoint = Element.LegendPoint.GetDisplaced(DownPoint, CurrentPoint)
					figures.AddRange(Drawings.CommonSketches.GetLegendPreview(vd.BaseControl.ActiveDocument, newLegendPoint, Element.LegendLines, Element.LegendTextHeight, Element.LegendWidth, Element.LegendAngle))
				End If
			Else
				Dim newPoint As New Geometry.Point(Element.Point)
				If TypeOf Element Is DXAirConditioner Then
					Dim dxAC As DXAirConditioner = CType(Element, DXAirConditioner)
					If DownPoint.Tag IsNot Nothing AndAlso DownPoint.Tag.ToLowerInvariant = "indoor" Then
					Else
						figures.AddRange(dxAC.GetSketch(Document.vdDoc, False, Sketcher2D.SketchType.Preview).Figures)
					End If
				Else
					figures.AddRange(Element.GetSketch(Document.vdDoc, False, Sketcher2D.SketchType.Preview).Figures)
				End If
				Dim newCenter As Geometry.Point = newPoint.GetDisplaced(DownPoint, CurrentPoint)

				Dim matrix As New Matrix
				matrix.TranslateMatrix(-1 * newPoint.TogPoint)
				matrix.TranslateMatrix(newCenter.TogPoint)
				For Each fig In figures
					fig.Transformby(matrix)
				Next
			End If
			Return figures
		End Function

		''' <summary>
		''' Picks what a drag moves. A legend hit, a legend-type point or a point inside a legend
		''' box moves a legend point, and the indoor one is chosen by the "indoor" tag or the indoor
		''' legend box. Otherwise the indoor point or the main Point moves. Only body moves adjust
		''' connected pipes; legend moves leave pipes alone.
		''' </summary>
		Public Shared Function GetMoveChanges(FromPoint As aPoint, ToPoint As aPoint, project As HeatingProject, Element As DXAirConditioner, offset As Double, tooltip As Architectural.UI.Tooltip) As List(Of UndoableChange)
			Dim changes As New List(Of UndoableChange)
			Dim ErrorStatus As String = ""

			Dim dsplit As DXAirConditionerSplitSystem = If(TypeOf Element Is DXAirConditionerSplitSystem, CType(Element, DXAirConditionerSplitSystem), Nothing)

			If FromPoint.Type = aPoint.PointType.Legend OrElse Element.LegendBoundingBox.IsPointInside(FromPoint, 0) OrElse (dsplit IsNot Nothing AndAlso dsplit.IndoorLegendBoundingBox.IsPointInside(FromPoint, 0)) Then
				If (FromPoint.Tag IsNot Nothing AndAlso FromPoint.Tag.ToLowerInvariant = "indoor") OrElse (dsplit IsNot Nothing AndAlso dsplit.IndoorLegendBoundingBox.IsPointInside(FromPoint, 0)) Then
					Dim newIndoorLegendPoint As Geometry.Point = dsplit.IndoorLegendPoint.GetDisplaced(FromPoint, ToPoint)
					' New points are copied into fresh Point objects, so the change never shares
					' an instance with the displaced value.
					changes.Add(New UndoableChange(dsplit, "IndoorLegendPoint", New Geometry.Point(newIndoorLegendPoint), dsplit.IndoorLegendPoint))
				Else
					Dim newLegendPoint As Geometry.Point = Element.LegendPoint.GetDisplaced(FromPoint, ToPoint)
					changes.Add(New UndoableChange(Element, "LegendPoint", New Geometry.Point(newLegendPoint), Element.LegendPoint))
				End If
			Else
				If (FromPoint.Tag IsNot Nothing AndAlso FromPoint.Tag.ToLowerInvariant = "indoor") OrElse (dsplit IsNot Nothing AndAlso dsplit.IndoorBoundingBox.IsPointInside(FromPoint, 0)) Then
					Dim newIndoorPoint As Geometry.Point = dsplit.IndoorPoint.GetDisplaced(FromPoint, ToPoint)
					changes.Add(New UndoableChange(dsplit, "IndoorPoint", New Geometry.Point(newIndoorPoint), dsplit.IndoorPoint))
				Else
					Dim newPoint As Geometry.Point = Element.Point.GetDisplaced(FromPoint, ToPoint)
					changes.Add(New UndoableChange(Element, "Point", New Geometry.Point(newPoint), Element.Point))
				End If

				For Each cPipe In Element.ConnectedPipes
					' The pipe end touching this element is moved: the last segment when the pipe
					' ends at the element, otherwise its first segment.
					Dim position As Geometry.Line = cPipe.Polyline.FirstSegment
					If cPipe.ToElement Is Element Then
						position = cPipe.Polyline.LastSegment
					End If
					Dim tool As New PipeTool
					changes.AddRange(New Piping.Tools.ConnectionPipeEditor(tool).GetLineSegmentMoveChanges(FromPoint, ToPoint, position, cPipe, False, 0, ""))
				Next
			End If
			Return changes
		End Function

		''' <summary>
		''' With a wall snap it also draws the wall middle line dashed in gray as a guide. With no
		''' click pending it previews the tool's own kind at the cursor. After a first split-system
		''' click the main point and angle stay fixed, and only the indoor unit sketch follows the
		''' cursor.
		''' </summary>
		Private Function GetActionDrawFigures(point1 As aPoint) As List(Of vdFigure)
			Dim Figures As New List(Of vdFigure)
			'1. Find point
			Dim newAngleInRads = AngleInRads
			If AutoRotate Then
				If TypeOf point1.TopMostElement Is Wall Then
					Dim wall As Wall = CType(point1.TopMostElement, Wall)
					Dim walllineFig = CType(point1.WallLine.ToVdline(document, Color.Gray,,,,), vdLine)
					walllineFig.LineType = document.LineTypes.FindName("DASHED")
					Figures.Add(walllineFig)
					newAngleInRads += point1.WallLine.Angle
					If point1.OnWallLine.ToLowerInvariant = "ext" Then
						newAngleInRads += Math.PI
					End If
				End If
			End If
			If _IndoorPoint2 Is Nothing Then
				Select Case Type
					Case AirConditionerType.DXSplitSystem
						_DXAirConditionerSplitSystemPreview.Point = point1
						_DXAirConditionerSplitSystemPreview.Angle = Angle.RToD(newAngleInRads)
						_DXAirConditionerSplitSystemPreview.UpdateGeometry()
						Figures.AddRange(_DXAirConditionerSplitSystemPreview.GetSketch(document, False, Sketcher2D.SketchType.Preview).Figures)
					Case AirConditionerType.DXOutDoorUnit
						_DXAirConditionerOutDoorUnitPreview.Point = point1
						_DXAirConditionerOutDoorUnitPreview.Angle = Angle.RToD(newAngleInRads)
						_DXAirConditionerOutDoorUnitPreview.UpdateGeometry()
						Figures.AddRange(_DXAirConditionerOutDoorUnitPreview.GetSketch(document, False, Sketcher2D.SketchType.Preview).Figures)
					Case AirConditionerType.DXIndoorUnit
						_DXAirConditionerInDoorUnitPreview.Point = point1
						_DXAirConditionerInDoorUnitPreview.Angle = Angle.RToD(newAngleInRads)
						_DXAirConditionerInDoorUnitPreview.UpdateGeometry()
						Figures.AddRange(_DXAirConditionerInDoorUnitPreview.GetSketch(document, False, Sketcher2D.SketchType.Preview).Figures)
				End Select
			Else
				If Type = AirConditionerType.DXSplitSystem Then
					_DXAirConditionerSplitSystemPreview.Point = _IndoorPoint2
					_DXAirConditionerSplitSystemPreview.IndoorPoint = point1
					_DXAirConditionerSplitSystemPreview.Angle = _angleInDegrees
					_DXAirConditionerSplitSystemPreview.IndoorAngle = Angle.RToD(newAngleInRads)
					_DXAirConditionerSplitSystemPreview.UpdateGeometry()
					Figures.AddRange(_DXAirConditionerSplitSystemPreview.GetSketchIndoorUnit(document, False, Sketcher2D.SketchType.Preview).Figures)
				End If
			End If
			Return Figures
		End Function

		Private Sub AddDXAirConditionerElement(point1 As aPoint, angleInDegrees As Double, room As Room)
			Dim FFL_HP As Double = 0
			Dim FFL_WMGEN As Double = 0
			Dim PlatformHeight As Double = 0
			' Among non-ceiling slabs containing the point, the last one in _Slabs sets the
			' platform height, as its top (elevation plus thickness).
			For Each slab In _Slabs
				If Not slab.IsCeiling Then
					If slab.OuterPolyline.Includes(point1) Then
						PlatformHeight = slab.Elevation + slab.Thickness
					End If
				End If
			Next

			Dim DXAirConditioner As DXAirConditioner = Nothing
			Dim DXAirConditionerName As String = String.Empty
			Select Case Type
				' FFL_WMGEN is still 0 here, so the main elevation is just Default_FFL_HP; the
				' indoor part of a split system, like an indoor-unit element, takes
				' Default_FFL_WMGEN.
				Case AirConditionerType.DXSplitSystem
					FFL_HP = ActiveProject.HeatingSettings.Default_FFL_HP
					DXAirConditionerName = (New ElementLabeler(ActiveProject.Building)).GetNewDXAirConditionerSplitSystemName()
					' The stored first click becomes the main point with its saved angle, and the
					' current click with the new angle becomes the indoor part.
					DXAirConditioner = New DXAirConditionerSplitSystem(DXAirConditionerName, _IndoorPoint2, _angleInDegrees, FFL_HP + FFL_WMGEN, point1, angleInDegrees, ActiveProject.HeatingSettings.Default_FFL_WMGEN, DefaultDXAirConditionerSplitSystemModel, MyBuilding.ActiveFloor, room, ActiveProject)
					' Each new element sizes its model before it is added, so it never starts with
					' the raw default model.
					DXAirConditioner.SizeModel()
				Case AirConditionerType.DXOutDoorUnit
					FFL_HP = ActiveProject.HeatingSettings.Default_FFL_HP
					DXAirConditionerName = (New ElementLabeler(ActiveProject.Building)).GetNewDXAirConditionerOutDoorUnitName()
					DXAirConditioner = New DXAirConditionerOutDoorUnit(DXAirConditionerName, point1, angleInDegrees, FFL_HP + FFL_WMGEN, DefaultDXAirConditionerOutDoorUnitModel, MyBuilding.ActiveFloor, room, ActiveProject)
					DXAirConditioner.SizeModel()
				Case AirConditionerType.DXIndoorUnit
					FFL_HP = ActiveProject.HeatingSettings.Default_FFL_HP
					DXAirConditionerName = (New ElementLabeler(ActiveProject.Building)).GetNewDXAirConditionerInDoorUnitName()
					DXAirConditioner = New DXAirConditionerInDoorUnit(DXAirConditionerName, point1, angleInDegrees, ActiveProject.HeatingSettings.Default_FFL_WMGEN, DefaultDXAirConditionerInDoorUnitModel, MyBuilding.ActiveFloor, room, ActiveProject)
					DXAirConditioner.SizeModel()
			End Select

			' The command adds the element to the building's element list and reads "<name> added"
			' in the undo history; geometry is updated before the event so listeners receive a
			' drawable element.
			Dim cmd As New AddElementsCommand(UndoableChange.AddToList(DXAirConditioner, MyBuilding.Elements), String.Format("{0} added", DXAirConditionerName))
			DXAirConditioner.UpdateGeometry()
			RaiseEvent UndoableCommand(cmd)
			' Reset clears the pending split-system click, so the next click starts a new element.
			Reset()
		End Sub

		Private Function GetCurrentPoint() As aPoint
			' The point comes from the active ActionManager's ortho-constrained point and is
			' wrapped with the building's length unit.
			Dim baseaction As ActionManager = CType(document.ActiveLayOut.ActiveAction, ActionManager)
			Dim point1 As New aPoint(baseaction.OrthoPoint, MyBuilding.LengthUnit)
			Dim pointProximityThreshold As Double = MyBuilding.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize
			' The raw position is kept with z 0 before any wall snap changes X and Y.
			point1.UnsnappedPoint = New Geometry.Point(point1.X, point1.Y, 0)

			If AutoRotate Then
				TestWallPoint(point1)
			End If

			Return point1
		End Function

		''' <summary>
		''' Tests walls in list order, and the first wall within tolerance wins. Each wall's left
		''' and right faces are projected onto, and both projections must exist. The closer face
		''' decides the side: left is "ext" with a +90° perpendicular, right is "int" with -90°. The
		''' point then moves off that face along the perpendicular by half the proximity distance
		''' plus WallSnapOffset. It returns True only when a snap happened.
		''' </summary>
		Private Function TestWallPoint(currentPoint As aPoint) As Boolean
			' Both distances are converted into the building's length unit; the proximity distance
			' is additionally passed through ConvertDimensionsToLength.
			Dim wallAutoSnapTol As Double = Units.UnitConverter.Convert(0.3, 801, MyBuilding.LengthUnit)
			Dim wallProximityThreshold As Double = Units.UnitConverter.Convert(300.0F, 801, MyBuilding.LengthUnit)
			wallProximityThreshold = VelmeMex.Units.ConvertDimensionsToLength(wallProximityThreshold, MyBuilding.LengthUnit)
			For Each wall In _Walls
				Dim pl As Geometry.Point = CType(currentPoint.GetProjection(wall.LeftLine, False), Geometry.Point)
				Dim pr As Geometry.Point = CType(currentPoint.GetProjection(wall.RightLine, False), Geometry.Point)
				If pl IsNot Nothing AndAlso pr IsNot Nothing Then
					Dim pc As Geometry.Point = CType(currentPoint.GetClosest(New List(Of Geometry.Point) From {pl, pr}), Geometry.Point)
					If CType(currentPoint, Geometry.Point).Distance2D(pc) < wallAutoSnapTol Then
						Dim addToAngle As Double = 0
						' wall side:
						Select Case pc
							Case pl
								currentPoint.OnWallLine = "ext"
								addToAngle = Math.PI / 2
							Case pr
								currentPoint.OnWallLine = "int"
								addToAngle = -Math.PI / 2
						End Select
						currentPoint.TopMostElement = wall
						currentPoint.WallLine = wall.MiddleLine
						' Example: a wall whose middle line has angle 0 and whose left face is hit
						' gives direction π/2, so the point moves in +Y by half the threshold plus
						' the offset.
						Dim p As Geometry.Point = pc.Polar(wall.MiddleLine.Angle + addToAngle, wallProximityThreshold / 2 + WallSnapOffset)
						currentPoint.X = p.X
						currentPoint.Y = p.Y
						Return True
					End If
				End If
			Next
			Return False
		End Function
#End Region
#End Region

		''' <summary>
		''' Values start at 1; the member names also appear in the ribbon group's localization key.
		''' </summary>
		Public Enum AirConditionerType As Integer
			DXSplitSystem = 1
			DXOutDoorUnit = 2
			DXIndoorUnit = 3
		End Enum
	End Class
End Namespace
