' Lets the user place radiators, plain or ducted fan-coil units and domestic hot water boilers on
' the active floor of a heating project, and helps edit those emitters afterwards. While the tool
' is active, ActionDraw computes a snapped placement point, optionally pulled to a nearby wall and
' auto-rotated to it, and sketches a reusable dummy element there. MouseUp turns the same point
' into a real element wrapped in an undoable add command. Activate must run before drawing or
' clicking, because it caches the floor's rooms, walls and slabs and creates the dummy elements.
' The remaining methods build property-grid layouts, move previews and lists of undoable changes
' for existing emitters, which callers mostly apply themselves.
Imports VelmeMex.Geometry
Imports vdControls
Imports vdDraw
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.TSystem
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Drawings.CommonSketches
Imports VelmeMex.Architectural
Imports VelmeMex.Undo
Imports VelmeMex.Drawings
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Products
Imports VelmeMex.Piping.Products
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Products
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Piping
Imports VelmeMex.Localization
Imports VdObjects = VectorDraw.Professional.vdObjects

Namespace Tools
	
	''' <summary>
	''' Implements ITool: it raises UndoableCommand with each new element and raises Deactivate when
	''' the user finishes with Escape or the context menu.
	''' </summary>
	Public Class HeatEmitterTool
		Implements ITool
		
		#Region "Enums"
		
		''' <summary>
		''' Chooses which emitter the tool inserts. It drives the default model, the ribbon group
		''' caption key, the dummy used for previews, the tool Name and the creation branch in
		''' AddHeatingElement.
		''' </summary>
		Public Enum ElementType
			Radiator
			FCU_Normal
			DHWBoiler
			FCU_Ducted
		End Enum
		
		''' <summary>
		''' Chooses which accessory functions the picker accepts in SelectRadiatorAccessory, and
		''' which ConnectionSettings property the resulting change targets.
		''' </summary>
		Private Enum RadiatorAccessoryTypes
			Inlet
			Outlet
			ThermostaticHead
			KitAccessory
		End Enum
		
		#End Region
		
		#Region "Events"
		
		''' <summary>
		''' Raised with Nothing by DeactivateTool, both on plain Escape and from the context menu's
		''' finish item.
		''' </summary>
		Public Event Deactivate(Selection As List(Of Architectural.Elements.Element)) Implements ITool.Deactivate
		
		Public Event UndoableCommand(command As Undo.Command) Implements ITool.UndoableCommand
		
		''' <summary>
		''' Raised by the elevation and wall-distance setters so the visible ribbon control can show
		''' a value set from code. Activate suppresses it by passing False for the optional
		''' argument.
		''' </summary>
		Public Event UpdateVisualisedToolset(tool As Object, [Disabled] As Boolean) Implements ITool.UpdateVisualisedToolset
		
		#End Region
		
		#Region "Private Declarations"
		
		Private ReadOnly _Vd As vdControls.vdFramedControl
		''' <summary>
		''' Not ReadOnly because SetDocument can replace it. ViewAction, the previews,
		''' GetCurrentPoint and DeactivateTool all read whichever document is current.
		''' </summary>
		Private document As VdObjects.vdDocument
		
		''' <summary>
		''' The project whose tables, settings and building the tool reads. Both constructors set
		''' it.
		''' </summary>
		Private ReadOnly ActiveProject As HeatingProject
		Private ReadOnly MyBuilding As Architectural.Elements.Building
		
		Private ReadOnly _StatusLabel As System.Windows.Forms.Label
		Private ReadOnly _Tooltip As Architectural.UI.Tooltip
		
		Private ReadOnly _MouseCursor As CursorType = CursorType.InsertHeatEmitter
		
		Private _ContextMenu As ContextMenuStrip
		Private _CMArrow As ToolStripMenuItem
		''' <summary>
		''' Lets MouseUp tell the mouse-up that follows an open context menu apart from a placement
		''' click.
		''' </summary>
		Private _ContextMenuIsVisible As Boolean
		
		Private ReadOnly MyToolset As Toolset
		
		''' <summary>
		''' _Rooms, _Walls and _Slabs are filled by Activate for the floor that is active at that
		''' moment. Room lookup, wall snapping and slab elevation reuse them until the next
		''' Activate.
		''' </summary>
		Private _Rooms As IList(Of Room)
		Private _Walls As IList(Of Architectural.Elements.Wall)
		Private _Slabs As IList(Of Architectural.Elements.Slab)
		
		''' <summary>
		''' Preview-only elements. Activate creates each one once per tool instance, and every
		''' ActionDraw repositions it. They are never added to the building.
		''' </summary>
		Private DummyRadiator As Radiator
		Private DummyFCUNormal As FanCoilUnit
		Private DuumyFCUDuctedPreview As FanCoilUnit
		Private DummyDHWBoiler As DHWBoiler
		
		''' <summary>
		''' Model table and connection settings for new radiators. The constructor seeds them from
		''' the default radiator model, and they are replaced when the RadiatorParameters dialog is
		''' confirmed.
		''' </summary>
		Private _RadiatorParameters As UI.frmRadiatorConnectionOptions.Parameters
		Private Shared _frmRadSettigs As UI.frmRadiatorConnectionOptions
		Private Shared _frmLibSelectAccessory As VelmeMex.Piping.Products.UI.frmSelectAccessory
		
		
		#Region "Dependent"
		
		Public Property Type As ElementType
			
		''' <summary>
		''' True while the document's current action is a view action. Previews and placement are
		''' skipped during it, so clicks in that state insert nothing.
		''' </summary>
		Private ReadOnly Property ViewAction As Boolean
			Get
				Return VelmeMex.Architectural.Tools.Util.IsInViewAction(document)
			End Get
		End Property
		
		''' <summary>
		''' Returns the first model of the table that matches Type. The ducted case uses
		''' Default_FCUDucted_Table and the other cases use the project's default tables. Each call
		''' indexes Models(0), so the relevant table must contain at least one model.
		''' </summary>
		Private ReadOnly Property DefaultModel As Model
			Get
				Select Case Type
					Case HeatEmitterTool.ElementType.FCU_Ducted
						Return Default_FCUDucted_Table.Models(0)
					Case HeatEmitterTool.ElementType.FCU_Normal
						Return ActiveProject.DefaultFCUTable.Models(0)
					Case HeatEmitterTool.ElementType.Radiator
						Return ActiveProject.DefaultRadiatorTable.Models(0)
					Case HeatEmitterTool.ElementType.DHWBoiler
						Return ActiveProject.DefaultDHWBoilerTable.Models(0)
					Case Else
						Return Nothing
				End Select
			End Get
		End Property
		
		''' <summary>
		''' Parameterized property backed by the HEElevation NumericUpDown in the toolset, so the
		''' value typed by the user is the one new elements receive. Passing False for UpdateToolset
		''' writes the value without raising UpdateVisualisedToolset.
		''' </summary>
		Public Property CurrentElevation(Optional UpdateToolset As Boolean = True) As Double
			Get
				Return CDbl(CType(Me.Toolset.GetTool("HEElevation"), NumericUpDown).Value)
			End Get
			Set
				CType(Me.Toolset.GetTool("HEElevation"), NumericUpDown).Value = CDec(Value)
				If UpdateToolset Then
					RaiseEvent UpdateVisualisedToolset(Me.Toolset.GetTool("HEElevation"), False)
				End If
			End Set
		End Property
		
		Public Property WallDistance(Optional UpdateToolset As Boolean = True) As Double
			Get
				Return CDbl((CType(Me.Toolset.GetTool("HEWallDistance"), NumericUpDown)).Value)
			End Get
			Set
				CType(Me.Toolset.GetTool("HEWallDistance"), NumericUpDown).Value = CDec(Value)
				If UpdateToolset Then
					RaiseEvent UpdateVisualisedToolset(Me.Toolset.GetTool("HEWallDistance"), False)
				End If
			End Set
		End Property
		
		Private ReadOnly Property DefaultRadiatorModel As RadiatorModel
			Get
				Return CType(ActiveProject.DefaultRadiatorTable.Models(0), RadiatorModel)
			End Get
		End Property
		
		Private ReadOnly Property DefaultFCUModel As FCUModel
			Get
				Return CType(ActiveProject.DefaultFCUTable.Models(0), FCUModel)
			End Get
		End Property
		
		''' <summary>
		''' Scans the project's FCU tables in order and returns the first ducted one. When no table
		''' is ducted it falls back to the default FCU table.
		''' </summary>
		Private ReadOnly Property Default_FCUDucted_Table As FCUTable
			Get
				For Each Table As FCUTable In ActiveProject.FCUs
					If Table.IsDuctedUnit Then
						Return Table
					End If
				Next
				Return ActiveProject.DefaultFCUTable
			End Get
		End Property
		
		''' <summary>
		''' Prefers the default FCU table when it is ducted, then the first ducted table in the
		''' project. As a last resort it returns the default table's first model, even when that
		''' table isn't ducted.
		''' </summary>
		Private ReadOnly Property DefaultFCUDuctedModel As FCUModel
			Get
				If ActiveProject.DefaultFCUTable.IsDuctedUnit Then
					Return CType(ActiveProject.DefaultFCUTable.Models(0), FCUModel)
				Else
					For Each ElementTable As FCUTable In ActiveProject.FCUs
						If ElementTable.IsDuctedUnit Then
							Return CType(ElementTable.Models(0), FCUModel)
						End If
					Next
				End If
				
				Return CType(ActiveProject.DefaultFCUTable.Models(0), FCUModel)
			End Get
		End Property
		
		Private ReadOnly Property DefaultDHWBoilerModel As DHWBoilerModel
			Get
				Return CType(ActiveProject.DefaultDHWBoilerTable.Models(0), DHWBoilerModel)
			End Get
		End Property
		
		#End Region
		
		#End Region
		
		#Region "Public Members"
		
		''' <summary>
		''' Minimal constructor that sets only ActiveProject. Members that need nothing beyond the
		''' project, such as InitializePropertyGrid, can be used; the control, document, building
		''' and toolset fields stay Nothing.
		''' </summary>
		Public Sub New(Project As HeatingProject)
			ActiveProject = Project
		End Sub
		
		''' <summary>
		''' Type must be assigned before GetToolset runs, because the ribbon group caption and the
		''' visibility of some buttons depend on it. Radiator parameters are built only for the
		''' Radiator type, and Activate relies on them when it creates the dummy radiator.
		''' </summary>
		Public Sub New(vd As vdFramedControl, Project As HeatingProject, Type As ElementType, StatusLabel As System.Windows.Forms.Label,
			       ToolTip As Architectural.UI.Tooltip)
			Me.Type = Type
			_Vd = vd
			document = vd.BaseControl.ActiveDocument
			ActiveProject = Project
			MyBuilding = Project.Building
			
			If Type = HeatEmitterTool.ElementType.Radiator Then
				Dim radConnSettings As RadiatorConnectionSettings = VelmeMex.Heating.Elements.Radiator.GetDefaultConnectionSettings(Me.ActiveProject,
					                                                                                                                 CType(Me.DefaultModel, RadiatorModel))
				Me._RadiatorParameters = New VelmeMex.Heating.UI.frmRadiatorConnectionOptions.Parameters(CType(Me.DefaultModel.Table, RadiatorTable), radConnSettings)
			End If
			
			_StatusLabel = StatusLabel
			_Tooltip = ToolTip
			MyToolset = GetToolset()
			InitializeContextMenu()
		End Sub
		
		''' <summary>
		''' Builds a right-click menu with a single finish item whose click ends the tool through
		''' ArrowClick.
		''' </summary>
		Private Sub InitializeContextMenu()
			_ContextMenu = New ContextMenuStrip
			_CMArrow = New ToolStripMenuItem(MyStrings("cmnuFinish"), Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
			_ContextMenu.Items.Add(_CMArrow)
			
			AddHandler _CMArrow.Click, AddressOf ArrowClick
		End Sub
		
		''' <summary>
		''' Builds the insertion ribbon: one Model tab containing one group whose caption key is
		''' Group followed by the Type name, for example GroupRadiator. The keys given to the
		''' controls here are the keys GetTool looks up later, and CommandSet exposes them in lower
		''' case.
		''' </summary>
		Private Function GetToolset() As Toolset
			Dim Toolset As New Toolset("HeatingElementsTool")
			Dim ModelTab As New RibbonTab("TabModel", "Model", "", True)
			Toolset.Ribbon.Tabs.Add(ModelTab)
			Dim GroupHEL As New VelmeMex.WindowsForms.Toolsets.RibbonGroup("GroupHEL", MyStrings("Group" & Type.ToString))
			ModelTab.Groups.Add(GroupHEL)
			
			Dim imageKey As String = ("Heating\radiator_32_settings.png")
			Dim ToolKey As String = "RadiatorParameters"
			Dim ColorsButton As New Button(ToolKey, MyStrings("Tool_Radiator" & "Parameters"), MyStrings("Tool_Radiator" & "Parameters"),
				                          imageKey, imageKey, WindowsForms.Toolsets.Tool.ToolSize.LargeWithText, "")
			' The parameters button opens the radiator connection dialog through Action, so it is
			' shown only for radiators.
			ColorsButton.Visible = (Me.Type = HeatEmitterTool.ElementType.Radiator)
			
			imageKey = "Architectural\wall_elevation_16.png"
			Dim HEElevationControl As NumericUpDown
			HEElevationControl = New NumericUpDown("HEElevation", "", 0.35D,
			                                       0.05D, 100D, 0D, 50, HorizontalAlignment.Right, 3, "HEElev", imageKey) With {.Tooltip =
				MyStrings("Tool_HEElevation")}
			
			Dim imageKeyDisabled As String = "Architectural\auto_rotate_16.png"
			Dim imageKeyGrayed As String = "Architectural\auto_rotate_32.png"
			Dim toolName As String = MyStrings("Tool_HELAutoRotate")
			Dim toolTooltip As String = MyStrings("Tool_HELAutoRotate")
			' Auto-rotate is hidden for DHW boilers, and GetActionDrawFigures also ignores it for
			' that type.
			Dim pInputAutoRotateState As New StateButton("HELAutoRotate", toolName, toolTooltip, imageKeyDisabled, imageKeyGrayed, WindowsForms.Toolsets.Tool.ToolSize.Large, "HERotAngle", Nothing) With {.Visible = (Me.Type <> HeatEmitterTool.ElementType.DHWBoiler)}
			imageKey = "drawings\angle_16.png"
			Dim AngleControl As NumericUpDown = New NumericUpDown("HELAngle", "", 0, 5, 360, -360, 50, HorizontalAlignment.Right, 1, "HERotAngle", imageKey) With {.Tooltip =
				MyStrings("Tool_HELRotationAngle")}
			
			GroupHEL.Tools.AddRange(New Tool() {ColorsButton, HEElevationControl, pInputAutoRotateState, AngleControl})
			
			Return Toolset
		End Function
		
		''' <summary>
		''' Refreshes the per-floor caches, makes sure the dummy for the current Type exists, and
		''' loads that type's default elevation from the heating settings. DHW boilers start at 0.
		''' The elevation is written with UpdateToolset set to False, so activation raises no
		''' UpdateVisualisedToolset event.
		''' </summary>
		Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements ITool.Activate
			SetCursor(CursorType.Arrow)
			
			' These lists reflect the floor that is active now. After a floor switch, another
			' Activate is needed to update snapping, room lookup and slab elevation.
			_Rooms = ActiveProject.Rooms(Nothing, MyBuilding.ActiveFloor)
			_Walls = ActiveProject.Building.GetWalls(MyBuilding.ActiveFloor)
			_Slabs = ActiveProject.Building.GetSlabs(MyBuilding.ActiveFloor)
			
			Select Case Type
				Case HeatEmitterTool.ElementType.Radiator
					If DummyRadiator Is Nothing Then
						DummyRadiator = New VelmeMex.Heating.Elements.Radiator("Dummy Radiator", New VelmeMex.Geometry.Point(0, 0, 0), 0, 0, Me._RadiatorParameters.ModelTable, Me.DefaultRadiatorModel, Me._RadiatorParameters.ConnectionSettings, MyBuilding.ActiveFloor, Nothing, ActiveProject)
					End If
					' The dummy's legend is switched off so previews draw only the element itself.
					DummyRadiator.LegendVisible = False
					CurrentElevation(False) = ActiveProject.HeatingSettings.Default_FFL_RAD
					
				Case HeatEmitterTool.ElementType.FCU_Normal
					If DummyFCUNormal Is Nothing Then
						DummyFCUNormal = New FanCoilUnit("Dummy FCU", New VelmeMex.Geometry.Point(0, 0, 0), 0, 0,
						                                 ActiveProject.FCUs(0), DefaultFCUModel, MyBuilding.ActiveFloor, Nothing, ActiveProject)
					End If
					DummyFCUNormal.LegendVisible = False
					CurrentElevation(False) = ActiveProject.HeatingSettings.Default_FFL_FCU
					
				Case HeatEmitterTool.ElementType.FCU_Ducted
					If DuumyFCUDuctedPreview Is Nothing Then
						DuumyFCUDuctedPreview = New FanCoilUnit("Dummy FCU", New VelmeMex.Geometry.Point(0, 0, 0), 0, 0,
						                                        Default_FCUDucted_Table, DefaultFCUDuctedModel, MyBuilding.ActiveFloor, Nothing, ActiveProject)
					End If
					DuumyFCUDuctedPreview.LegendVisible = False
					CurrentElevation(False) = ActiveProject.HeatingSettings.Default_FFL_FCU_Ducted
					
				Case HeatEmitterTool.ElementType.DHWBoiler
					If DummyDHWBoiler Is Nothing Then
						DummyDHWBoiler = New VelmeMex.Heating.Elements.DHWBoiler("Dummy DHWB", New VelmeMex.Geometry.Point(0, 0, 0), 0, 0, ActiveProject.DHWBoilers(0), DefaultDHWBoilerModel, MyBuilding.ActiveFloor, Nothing, ActiveProject)
					End If
					DummyDHWBoiler.LegendVisible = False
					CurrentElevation(False) = 0.0
			End Select
		End Sub
		
		''' <summary>
		''' Only restores the insertion cursor. The cached lists, the dummies and the toolset values
		''' are kept.
		''' </summary>
		Public Sub Reset() Implements ITool.Reset
			SetCursor(CursorType.InsertHeatEmitter)
		End Sub
		
		''' <summary>
		''' Redraws first to clear the last preview, then announces deactivation with no selection.
		''' </summary>
		Public Sub DeactivateTool() Implements ITool.DeactivateTool
			Reset()
			document.Redraw(True)
			RaiseEvent Deactivate(Nothing)
		End Sub
		
		''' <summary>
		''' Identifier used by the host. FCU_Normal gives FCUTool and FCU_Ducted gives
		''' DuctedFanCoilTool; the other types append Tool to the enum name, giving RadiatorTool and
		''' DHWBoilerTool. AddHeatingElement also uses this name in the undo description.
		''' </summary>
		Public ReadOnly Property Name As String Implements ITool.Name
			Get
				If Type = HeatEmitterTool.ElementType.FCU_Normal Then
					Return "FCUTool"
				ElseIf Type = HeatEmitterTool.ElementType.FCU_Ducted Then
					Return "DuctedFanCoilTool"
				Else
					Return Type.ToString.Replace("_Normal", "") & "Tool"
				End If 
			End Get
		End Property
		
		Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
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
		''' Lower-cased keys of every tool in the toolset, for example radiatorparameters. Action
		''' matches against this form after lower-casing the incoming command.
		''' </summary>
		Public ReadOnly Property CommandSet() As List(Of String) Implements ITool.CommandSet
			Get
				Dim result As New List(Of String)
				For Each tool As Tool In Toolset.GetTools(True, True, True)
					result.Add(tool.Key.ToLowerInvariant)
				Next
				Return result
			End Get
		End Property
		
		Public Sub PrefilterCommand(cmd As Command) Implements ITool.PrefilterCommand
		End Sub
		
		Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
			Get
				Return GetType(HeatEmitter)
			End Get
		End Property
		
		''' <summary>
		''' Replaces the document used for previews, point capture and redraws. The cached floor
		''' lists are not refreshed here.
		''' </summary>
		Public Sub SetDocument(document As VdObjects.vdDocument) Implements ITool.SetDocument
			Me.document = document
		End Sub
		
		Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave
		End Sub
		
		#End Region
		
		#Region "DefaultTools"
		
		''' <summary>
		''' Loads localized strings on first use, from the heating elements resource for the
		''' application's language at that moment. They are then cached in the shared field for all
		''' later calls, including calls from shared methods.
		''' </summary>
		Public Overloads Shared Function MyStrings(ByVal key As String, ByVal ParamArray params() As String) As String
			If _Strings Is Nothing Then
				_Strings = New LocalizedStrings($"Heating\HeatingElementsTool_{Applications.Application.Current.Language}")
			End If
			Return _Strings.LocalizedString(key, params)
		End Function
		Private Shared _Strings As LocalizedStrings
		
		#Region "SelectedElementToolset"
		
		''' <summary>
		''' Builds the toolset shown for an existing emitter: a Model tab holding the accessories
		''' group, captioned with the emitter kind in the current language. An emitter that is none
		''' of the three checked types gets an empty caption.
		''' </summary>
		Public Shared Function SelectedElementToolset(ByVal element As HeatEmitter) As Toolset
			
			Dim RadiatorType As String = String.Empty
			If TypeOf element Is Radiator Then
				RadiatorType = Applications.SimpleLocalization.L("Radiator", "Θ.σώμα")
			ElseIf TypeOf element Is FanCoilUnit Then
				RadiatorType = Applications.SimpleLocalization.L("Fan-Coil Unit", "Μον. Ανεμ.-Στοιχείου")
			ElseIf TypeOf element Is DHWBoiler Then
				RadiatorType = Applications.SimpleLocalization.L("DHW boiler", "Παρ. ΖΝΧ")
			End If
			
			Dim myToolset As New Toolset("HeatingElementsTool")
			
			
			'Ribbon
			'------
			Dim ModelTab As VelmeMex.WindowsForms.Toolsets.RibbonTab
			ModelTab = New VelmeMex.WindowsForms.Toolsets.RibbonTab("TabModel", "Model", "", True)
			myToolset.Ribbon.Tabs.Add(ModelTab)
			
			Dim RadiatorGroup As VelmeMex.WindowsForms.Toolsets.RibbonGroup
			RadiatorGroup = RibbonGroups.GetAccessories(Applications.Application.Current.Language, RadiatorType)
			
			ModelTab.AddGroups(RadiatorGroup)
			
			Return myToolset
		End Function
		
		#End Region
		
		#Region "SelectModel"
		
		''' <summary>
		''' Opens the project product picker on the element's model category and the project's
		''' tables for it, preselecting the current model. Returns the chosen model on OK and
		''' Nothing otherwise.
		''' </summary>
		Private Shared Function SelectModel(he As HeatEmitter) As Model
			
			Dim Cat = Manager.Instance.GetModelCategory(he.ProductModel)
			Dim tables = he.Project.GetProductTables(Cat)
			Dim frm = New VelmeMex.Products.UI.frmSelectProjectProducts(Cat, tables, CType(he.Project, IProjectWithProducts))
			Dim res = frm.ShowDialog(he.ProductModel)
			If (res = DialogResult.OK) Then
				Return frm.SelectedModel
			End If
			
			Return Nothing
		End Function
		
		#End Region
		
		#Region "GetMovePreviewFigures"
		
		Private Shared Function GetAnchorPoints(Floor As VelmeMex.Architectural.Elements.Floor, Optional Flat As Architectural.Elements.Flat = Nothing) As List(Of Architectural.Elements.aPoint)
			Dim pt As New List(Of Architectural.Elements.aPoint)
			Return pt
		End Function
		
		''' <summary>
		''' Builds preview figures while an existing emitter is dragged. A grab on the legend,
		''' meaning a Legend point type or a point inside the legend box, previews only the legend
		''' at its displaced place; any other grab previews the whole element sketch shifted by the
		''' drag. offset converts the pixel proximity threshold to drawing units, so 10 pixels at
		''' 0.02 units per pixel give 0.2.
		''' </summary>
		Public Shared Function GetMovePreview(vd As vdFramedControl, Document As Document, DownPoint As Architectural.Elements.aPoint,
			                                      CurrentPoint As Architectural.Elements.aPoint, Element As HeatEmitter,
			                                      LengthUnit As Integer) As List(Of vdFigure)
			Dim offset As Double = Element.Floor.Building.DefaultValues.PointProximityThresholdPixels * vd.BaseControl.ActiveDocument.ActiveLayOut.PixelSize
			Dim result As New List(Of vdFigure)
			
			If DownPoint.Type = VelmeMex.Architectural.Elements.aPoint.PointType.Legend OrElse Element.LegendBoundingBox.IsPointInside(DownPoint, 0.0) Then
				    
				'check displacement df move legendpoint
				Dim legendDisplacedPoint As Point = Element.LegendPoint.GetDisplaced(DownPoint, CurrentPoint)
				result.AddRange(GetLegendPreview(vd.BaseControl.ActiveDocument, legendDisplacedPoint, Element.LegendLines,
					                     Element.LegendTextHeightFinal, Element.LegendWidth, Element.LegendAngle))
				
				
			Else
				'elemnt is moved
				
				'determine on which room is the current point
				Dim currentRoom As VelmeMex.Architectural.Elements.Room = Nothing
				' DHW boilers are not tied to a room, so the room lookup is skipped for them.
				' Rooms are tested with a 0.05 tolerance, and the first match wins.
				If TypeOf Element Is DHWBoiler = False Then
					For Each r As VelmeMex.Architectural.Elements.Room In Element.Floor.Building.GetRooms(Element.Floor)
						If r.IsPointInside(CurrentPoint, 0.05) Then
							currentRoom = r
							Exit For
						End If
					Next
				End If
				
				Dim ElementDisplacedPoint As Point = Element.Point.GetDisplaced(DownPoint, CurrentPoint)
				Dim SnapPointFound As Boolean = False
				' The first anchor point within offset replaces the displaced point, which adds a
				' snap marker and the magnet cursor. Without a match the move cursor is shown.
				For Each anchorPt As VelmeMex.Architectural.Elements.aPoint In GetAnchorPoints(Element.Floor, If(currentRoom IsNot
									Nothing, currentRoom.Flat, Nothing))
					If anchorPt.Distance2D(ElementDisplacedPoint) < offset Then
						ElementDisplacedPoint = anchorPt
						SnapPointFound = True
						Exit For
					End If
				Next
				
				'if snap then draw grip
				If SnapPointFound Then
					result.AddRange(VelmeMex.Architectural.Sketches.ActionDrawFigures.GetSnapToPointFigures((vd.BaseControl.ActiveDocument), ElementDisplacedPoint.TogPoint))
					vd.SetCursor(CursorType.Magnet)
				Else
					vd.SetCursor(CursorType.Move)
				End If
				
				
				' The sketch is drawn at the element's current point, so the matrix first moves it
				' back by that point and then out to the displaced point. An element at (2,1)
				' dragged to (3,1.5) has its figures shifted by (1,0.5).
				Dim figures As List(Of vdFigure) = Element.GetSketch(Document.vdDoc, False, Sketcher2D.SketchType.Preview).Figures
				Dim xfmMove As Matrix = New Matrix
				xfmMove.TranslateMatrix(-1 * Element.Point.TogPoint)
				xfmMove.TranslateMatrix(ElementDisplacedPoint.TogPoint)
				
				For Each fig In figures
					fig.Transformby(xfmMove)
				Next
				result.AddRange(figures)
			End If
			
			
			Return result
		End Function
		
		#End Region
		
		#Region "GetMoveChanges"
		
		''' <summary>
		''' Turns a finished drag into undoable changes, using the same legend-or-element test as
		''' GetMovePreview. Along the way it builds a tooltip message naming the new room, the flat
		''' and any connected pipe, and it shows that message at the end even when it is empty.
		''' Nothing is applied to the element here; the caller applies the returned list.
		''' </summary>
		Public Shared Function GetMoveChanges(FromPoint As Architectural.Elements.aPoint, ToPoint As Architectural.Elements.aPoint,
			                                      Project As HeatingProject, Element As HeatEmitter, offset As Double,
			                                      tootip As Architectural.UI.Tooltip) As List(Of UndoableChange)
			Dim changes As New List(Of UndoableChange)
			Dim Msg As String = ""
			
			If FromPoint.Type = VelmeMex.Architectural.Elements.aPoint.PointType.Legend OrElse Element.LegendBoundingBox.IsPointInside(FromPoint, 0.0) Then
				'check displacement df move legendpoint
				Dim legendDisplacedPoint As Point = Element.LegendPoint.GetDisplaced(FromPoint, ToPoint)
				' A legend drag changes only LegendPoint; the element, its room and its pipes are
				' left as they are.
				changes.Add(New UndoableChange(Element, "LegendPoint", New Point(legendDisplacedPoint), Element.LegendPoint, Nothing))
				
			Else
				'elemnt is moved
				
				'determine on which room is the current point
				Dim previousRoom As Room
				Dim currentRoom As VelmeMex.Architectural.Elements.Room
				currentRoom = Nothing
				
				If TypeOf Element Is DHWBoiler = False Then
					
					For Each r As VelmeMex.Architectural.Elements.Room In Element.Floor.Building.GetRooms(Element.Floor)
						' The room test uses the position where the element's point lands, not the
						' raw cursor, because the grab can be off the insertion point.
						If r.IsPointInside(Element.Point.GetDisplaced(FromPoint, ToPoint), 0.05) Then
							currentRoom = r
							Exit For
						End If
					Next
					
					If TypeOf Element Is Radiator Then
						previousRoom = CType(Element, Radiator).Room
					Else
						previousRoom = CType(Element, FanCoilUnit).Room
					End If
					
					' A room change is recorded only when the emitter's new point is inside a room that
					' differs from the previous one, or the element had none. The previous room wraps an
					' architectural room, so the comparison is against ArchRoom, and
					' Project.GetRoom maps the new one back. Dropping outside every room keeps the
					' old room.
					If currentRoom IsNot Nothing AndAlso (previousRoom Is Nothing OrElse currentRoom IsNot previousRoom.ArchRoom) Then
						Msg = MyStrings("Msg_ElementMovedTo", Element.Name)
						If currentRoom.Flat IsNot Nothing Then
							' The flat is named only when it differs from the previous room's
							' flat. With no previous room the null-conditional yields Nothing, so
							' any flat is named.
							If currentRoom.Flat IsNot previousRoom?.ArchRoom.Flat Then
								Msg &= " " & MyStrings("Msg_Flat", currentRoom.Flat.Name) & ","
							End If
						End If
						Msg &= " " & MyStrings("Msg_Room", currentRoom.Name)
						changes.Add(New UndoableChange(Element, "Room", Project.GetRoom(currentRoom), previousRoom,
						                               Nothing))
					End If
				End If
				
				'Point
				Dim ElementDisplacedPoint As Point = Element.Point.GetDisplaced(FromPoint, ToPoint)
				Dim LegendDisplacedPoint As Point = Element.LegendPoint.GetDisplaced(FromPoint, ToPoint)
				' When an anchor lies within offset, the element snaps to it and the message names
				' the pipe found there and that pipe's manifold. The anchor's topmost element is
				' cast to a connection pipe.
				For Each point As VelmeMex.Architectural.Elements.aPoint In GetAnchorPoints(Element.Floor, If(currentRoom IsNot
                                      Nothing, currentRoom.Flat, Nothing))
					If point.Distance2D(ElementDisplacedPoint) < offset Then
						
						ElementDisplacedPoint = point
						Dim ConnectedPipe As VelmeMex.Heating.Elements.ConnectionPipe = CType(point.TopMostElement, VelmeMex.Heating.Elements.ConnectionPipe)
						Msg &= vbCrLf & MyStrings("Msg_ConnectedTo", ConnectedPipe.Name, ConnectedPipe.FromManifold.Name)
						Exit For
					End If
				Next
				Dim currentline As New VelmeMex.Geometry.Line(FromPoint, ToPoint, "")
				
				' Dragging a DHW boiler by its connection point rotates the boiler about its
				' center instead of translating it. The insertion point is placed at the
				' connection point offset plus half of DiameterU from the center, opposite the
				' direction GetAngle returns, and the angle is stored in degrees. With an offset
				' of 0.1 and a diameter of 0.5, the point stays 0.35 from the center.
				If TypeOf Element Is DHWBoiler AndAlso FromPoint.Type = VelmeMex.Architectural.Elements.aPoint.PointType.ConnectionPoint Then
					Dim dHWB As DHWBoiler = DirectCast(Element, DHWBoiler)
					Dim Angle As Double = ToPoint.GetAngle(dHWB.CenterPoint)
					ElementDisplacedPoint = dHWB.CenterPoint.Polar(Angle + Math.PI, dHWB.ConnectionPointOffsetΧ + dHWB.DiameterU / 2)
					changes.Add(New UndoableChange(Element, "Point", New VelmeMex.Geometry.Point(ElementDisplacedPoint), Element.Point,
					                               Nothing))
					changes.Add(New UndoableChange(Element, "Angle", VelmeMex.Geometry.Angle.RToD(Angle, False), Element.Angle,
					                               Nothing))
				Else
					'Changing Element Point
					changes.Add(New UndoableChange(Element, "Point", New Point(ElementDisplacedPoint), Element.Point, Nothing))
					
					' Each connected pipe follows the element. Its last polyline segment moves
					' when the element is the pipe's ToElement, otherwise its first segment does,
					' and ConnectionPipeEditor produces the segment changes for the same drag and
					' offset.
					For Each pipe As VelmeMex.Heating.Elements.ConnectionPipe In Element.ConnectedPipes
						Dim connectedLine = pipe.Polyline.FirstSegment
						If pipe.ToElement Is Element Then
							connectedLine = pipe.Polyline.LastSegment
						End If
						Dim pipeTool As New PipeTool
						changes.AddRange(New Piping.Tools.ConnectionPipeEditor(pipeTool).GetLineSegmentMoveChanges(FromPoint, ToPoint,
							                                connectedLine, pipe, False, offset, Element.Name))
						
					Next
					
				End If
				
			End If
			
			
			' Runs for every move, including legend moves, where the message stays empty.
			tootip.Show(Msg, ToolTipIcon.Info, 3)
			
			Return changes
		End Function
		
		#End Region
		
		#Region "GetToolChanges"
		
		Public Shared Function GetToolChanges(Toolset As Toolset, toolkey As String, e As ToolStateChangedEventArgs,
			                                      Rad As Radiator) As List(Of UndoableChange)
			Dim changes As New List(Of UndoableChange)
			
			Return changes
		End Function
		
		#End Region
		
		#Region "InitializePropertyGrid"
		
		''' <summary>
		''' Fills the property grid for the current selection. A single selected emitter gets its
		''' type-specific property list and editor setup; any other count shows only the legend
		''' properties. Editability follows each mode field, for example G is editable only while
		''' the flow mode is ByUser. PropertyGrid_ChangedData repeats these rules when a mode
		''' changes, so the two methods have to be kept in step.
		''' </summary>
		Public Sub InitializePropertyGrid(proGrid As WindowsForms.XPropertyGrid, Selection As List(Of Architectural.Elements.Element)) Implements ITool.InitializePropertyGrid
			proGrid.Initialize(New String() {})
			If Selection.Count = 1 Then
				' The cast assumes the selection holds only heat emitters.
				Dim hel As HeatEmitter = CType(Selection(0), HeatEmitter)
				Select Case True
					Case TypeOf hel Is Radiator
						Dim rad As Radiator = CType(hel, Radiator)
						proGrid.AddProperties({"Name", "FlatName", "Room", "RoomQN", "ROOM_QN_PERCENT", "PipeRouteName", "GwMode", "G", "ModelBrandName", "ModelSeriesName", "UNBOUND_ModelTable", "Model", "ModelSizing", "ModelURL", "ModelGSearch", "ModelDimensions", "Weight", "Water_lt", "Exponent_n", "Pn", "TemperatureGroupCat", "DTn", "ConnectionSettings.ConnectionOption", "ConnectionSettings.InitialConnectionMode", "TemperatureGroup", "Thita_m", "coefk", "Pc", "REDUCTION_FACTOR_PERCENT", "G_PERCENT", "Qmin", "Qmin60", "KVS", "PD_without_valves", "Sum_Dp_TA", "Dp_total", "Point", "Elevation", "Angle", _
						                      "LegendVisible", "LegendAngle", "LegendTextHeight", "LegendPoint", "InletAccessories", "OutletAccessories"})
						' G is the water flow value, and it is editable only when the radiator's
						' flow mode says the user supplies it.
						proGrid.Properties("G").AllowEdit = rad.GwMode = Radiator.Radiator_GwMode.ByUser
						
						proGrid.Properties("Sum_Dp_TA").AllowEdit = False
						proGrid.Properties("Dp_total").AllowEdit = False
						proGrid.Properties("PD_without_valves").AllowEdit = False
						proGrid.Properties("REDUCTION_FACTOR_PERCENT").ButtonImage = Imaging.Utils.GetImage("Common\binoculars_16.png")
						' The initial connection mode is shown as an enum combo but locked. The
						' connection option is edited through a button that
						' PropertyGridButtonClicked handles.
						proGrid.Properties("ConnectionSettings.InitialConnectionMode").EditorType = WindowsForms.PropertiesGrid.EditorTypes.EnumComboBox
						proGrid.Properties("ConnectionSettings.InitialConnectionMode").AllowEdit = False
						proGrid.Properties("ConnectionSettings.ConnectionOption").EditorType = WindowsForms.PropertiesGrid.EditorTypes.Button
						proGrid.Properties("ConnectionSettings.ConnectionOption").ButtonImage = Imaging.Utils.GetImage("Common\dots_16.png")
						
						
					Case TypeOf hel Is FanCoilUnit
						Dim fcu As FanCoilUnit = CType(hel, FanCoilUnit)
						proGrid.AddProperties({"Name", "FlatName", "Room", "RoomQN", "ROOM_QN_PERCENT", "Sigma_H",
						                      "Gwc_H_FromRoom",
						                      "RoomQnCT", "ROOM_QnCT_PERCENT", "Sigma_C", "Gwc_C_FromRoom", "RoomQnCS",
						                      "PipeRouteName",
						                      "HorizontalInstallation", "GwDesignMode", "G", "ModelBrandName", "ModelSeriesName",
						                      "UNBOUND_ModelTable", "Model", "ModelSizing", "ModelURL", "ModelGSearch",
						                      "ModelDimensions", "Weight", "FanSpeed", "FanAirFlow", "SoundPressureLevel",
						                      "SoundPowerLevel", "PlenumInletDataSource", "PlenumInletHeight", _
						                      "SpigotInletDiameter", "NoOfSpigotsInlet", "SpigotInletDistance", "ConnectedToReturnAirDiffuser",
						                      "PlenumOutletDataSource", "PlenumOutletHeight", "SpigotOutletDiameter",
						                      "NoOfSpigotsOutlet", "SpigotOutletDistance", "ConnectedToSupplyAirDiffuser",
						                      "DpAir_ReturnDiffuser", "DpAir_ReturnDuct", "DpAir_SupplyDiffuser",
						                      "DpAir_SupplyDuct", "DpAir_Total", "FanStaticPressure", "Pn_CT_7_12", "Pn_CS_7_12",
						                      "Gwn_C_7_12",
						                      "Dpn_C_7_12", "Pn_H_50_45", "Gwn_H_50_45", "Dpn_H_50_45", "Pn_H_70_60",
						                      "Gwn_H_70_60", "Dpn_H_70_60", "HeatingWaterTemperature", "Qmin", "PcHText",
						                      "Gwc_H_FromModel", "Dpwc_H", "CoolingWaterTemperature", "QnCT", "Pc_CTText",
						                      "QnCS", "Pc_CSText", "Gwc_C_FromModel", "Dpwc_C", "PD_without_valves",
						                      "Sum_Dp_TA", "Dp_total", "Point", "Elevation", "Angle", "LegendVisible",
						                      "LegendPoint", "LegendAngle", "LegendTextHeight", "InletAccessories",
						                      "OutletAccessories"})
						proGrid.Properties("G").AllowEdit = fcu.GwDesignMode = FCU_DesignWaterFlowMode.ByUser
						' Plenum geometry is editable only while its data source is ByUser; the
						' inlet and the outlet each follow their own source.
						proGrid.Properties("PlenumInletHeight").AllowEdit = fcu.PlenumInletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
						proGrid.Properties("SpigotInletDiameter").AllowEdit = fcu.PlenumInletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
						proGrid.Properties("NoOfSpigotsInlet").AllowEdit = fcu.PlenumInletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
						proGrid.Properties("SpigotInletDistance").AllowEdit = fcu.PlenumInletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
						
						proGrid.Properties("PlenumOutletHeight").AllowEdit = fcu.PlenumOutletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
						proGrid.Properties("SpigotOutletDiameter").AllowEdit = fcu.PlenumOutletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
						proGrid.Properties("NoOfSpigotsOutlet").AllowEdit = fcu.PlenumOutletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
						proGrid.Properties("SpigotOutletDistance").AllowEdit = fcu.PlenumOutletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
						
						proGrid.Properties("PD_without_valves").AllowEdit = False
						proGrid.Properties("Sum_Dp_TA").AllowEdit = False
						proGrid.Properties("Dp_total").AllowEdit = False
						proGrid.Properties("Qmin").AllowEdit = False
						proGrid.Properties("DpAir_ReturnDiffuser").AllowEdit = False
						proGrid.Properties("DpAir_ReturnDuct").AllowEdit = False
						proGrid.Properties("DpAir_SupplyDiffuser").AllowEdit = False
						proGrid.Properties("DpAir_SupplyDuct").AllowEdit = False
						proGrid.Properties("DpAir_Total").AllowEdit = False
						proGrid.Properties("HorizontalInstallation").Category = "Cat_General"
						
						' Fan data is shown only for models with three fan speeds. The plenum
						' categories and the air pressure-drop category are shown only for ducted
						' units.
						proGrid.SetCategoryVisiblility("Cat_Fan", fcu.Model.HasFanWithThreeSpeeds)
						proGrid.SetCategoryVisiblility("Cat_InletPlenumBox", fcu.IsDuctedUnit)
						proGrid.SetCategoryVisiblility("Cat_OutletPlenumBox", fcu.IsDuctedUnit)
						proGrid.SetCategoryVisiblility("Cat_AirPressureDrop", fcu.IsDuctedUnit)
						
						
						
						Dim unitSpedd As String = fcu.FanSpeed.ToString
						Dim testConditionsCooling As String = fcu.ModelTable.CoolingRatingConditions1Text
						Dim testConditionsHeating1 As String = fcu.ModelTable.HeatingRatingConditions1Text
						Dim testConditionsHeating2 As String = fcu.ModelTable.HeatingRatingConditions2Text
						
						' Rating captions quote the model table's test-condition texts, in Greek
						' or English depending on the application language.
						If Applications.Application.Current.Language.ToLowerInvariant = "greek" Then
							proGrid.Properties("Pn_CT_7_12").CategoryCaption = $"Ονομαστικές τιμές για συνθήκες δοκιμής : {testConditionsCooling} (EUROVENT CERTIFIED)"
							proGrid.Properties("Pn_H_50_45").CategoryCaption = $"Ονομαστικές τιμές για συνθήκες δοκιμής : {testConditionsHeating1} (EUROVENT CERTIFIED)"
							proGrid.Properties("Pn_H_70_60").CategoryCaption = $"Ονομαστικές τιμές για συνθήκες δοκιμής : {testConditionsHeating2} (EUROVENT CERTIFIED)"
					
						Else
							proGrid.Properties("Pn_CT_7_12").CategoryCaption = $"Rated values for testing conditions : {testConditionsCooling} (EUROVENT CERTIFIED)"
							proGrid.Properties("Pn_H_50_45").CategoryCaption = $"Rated values for testing conditions : {testConditionsHeating1} (EUROVENT CERTIFIED)"
							proGrid.Properties("Pn_H_70_60").CategoryCaption = $"Rated values for testing conditions : {testConditionsHeating2} (EUROVENT CERTIFIED)"
						End If
						
						
					Case TypeOf hel Is DHWBoiler
						Dim dhwb As DHWBoiler = CType(hel, DHWBoiler)
						Dim table = dhwb.ModelTable
						' Tank-type boilers list both the UPPER_ and LOWER_ fields; other boiler
						' types list only the LOWER_ fields.
						Dim isBollerTank As Boolean = table.DHWBoilerType = CrossDomain.Products.DHWBoilerTable.DHWBoilerTypes.DHWBoiler_Tank
						If isBollerTank Then
							proGrid.AddProperties({"Name", "Flat", "PipeRouteName", "GwMode", "G", "Dt", "Efficiency", "ModelBrandName", "ModelSeriesName", "UNBOUND_ModelTable", "Model", "ModelSizing", "ModelURL", "ModelGSearch", "ModelDimensions", "m", "Thita_V", "Thita_R", "CW_T", "HW_T", "UPPER_Q", "UPPER_AREA", "UPPER_G", "UPPER_Dp", "UPPER_PORT", "LOWER_Q", "LOWER_AREA", "LOWER_G", "LOWER_Dp", "LOWER_PORT", "Point", "Elevation", "Angle", "LegendVisible",
							                      "LegendPoint", "LegendAngle", "LegendTextHeight", "InletAccessories", "OutletAccessories"})
						Else
							proGrid.AddProperties({"Name", "Flat", "PipeRouteName", "GwMode", "G", "Dt", "Efficiency", "ModelBrandName", "ModelSeriesName", "UNBOUND_ModelTable", "Model", "ModelSizing", "ModelURL", "ModelGSearch", "ModelDimensions", "m", "Thita_V", "Thita_R", "CW_T", "HW_T", "LOWER_Q", "LOWER_AREA", "LOWER_G", "LOWER_Dp", "LOWER_PORT", "Point", "Elevation", "Angle", "LegendVisible",
							                      "LegendPoint", "LegendAngle", "LegendTextHeight", "InletAccessories", "OutletAccessories"})
						End If
						
						proGrid.Properties("G").AllowEdit = dhwb.GwMode = DHWBoiler.DHWBoiler_GwMode.ByUser
						' Dt and Efficiency are shown only when the flow is calculated from the
						' heating time.
						proGrid.Properties("Dt").Visible = dhwb.GwMode = DHWBoiler.DHWBoiler_GwMode.CalculatedFromHeatingTime
						proGrid.Properties("Efficiency").Visible = dhwb.GwMode = DHWBoiler.DHWBoiler_GwMode.CalculatedFromHeatingTime
						
						'Flat
						With proGrid.Properties("Flat")
							' DHW boilers carry a flat instead of a room, so Flat becomes a
							' drop-down list of all the building's flats.
							.Category = "Cat_General"
							.EditorType = WindowsForms.PropertiesGrid.EditorTypes.Combobox
							.ComboBoxStyle = ComboBoxStyle.DropDownList
							.ComboBoxItems.Clear()
							.ComboBoxItems.AddRange(From f As Architectural.Elements.Flat In ActiveProject.Building.Flats Select New WindowsForms.XComboItem(f.Name, f))
						End With
				End Select
				
				'Models Url
				Dim prop As WindowsForms.PropertiesGrid.PropData = proGrid.Properties("ModelURL")
				prop.ButtonImage = Imaging.Utils.GetImage("common\PDF.png")
				prop.EditorType = WindowsForms.PropertiesGrid.EditorTypes.Button
				prop.AllowEdit = True
				
				prop = proGrid.Properties("ModelGSearch")
				prop.ButtonImage = Imaging.Utils.GetImage("common\firefox-go-blue16.png")
				prop.EditorType = WindowsForms.PropertiesGrid.EditorTypes.Button
				prop.AllowEdit = True
				
				' Only the FCU list has spigot keys. The combo offers every enum value except 0,
				' each captioned with the matching spiral duct label.
				If proGrid.Properties.ContainsKey("SpigotInletDiameter") Then
					Dim prop2 As WindowsForms.PropertiesGrid.PropData = proGrid.Properties("SpigotInletDiameter")
					prop2.EditorType = WindowsForms.PropertiesGrid.EditorTypes.Combobox
					prop2.ComboBoxStyle = ComboBoxStyle.DropDownList
					prop2.ComboBoxItems.Clear()
					
					Dim values As Array = Enumeration.GetAllEnumValues(New ModelConnection.Alum_Spiral_OD)
					For Each ee As ModelConnection.Alum_Spiral_OD In values
						If CInt(ee) = 0 Then Continue For
						prop2.ComboBoxItems.Add(New WindowsForms.XComboItem(VelmeMex.Piping.Products.ModelConnection.GetPipeAlum_Spiral(ee),
							                                         ee))
					Next
				End If
				
				If proGrid.Properties.ContainsKey("SpigotOutletDiameter") Then
					Dim prop2 As WindowsForms.PropertiesGrid.PropData = proGrid.Properties("SpigotOutletDiameter")
					prop2.EditorType = WindowsForms.PropertiesGrid.EditorTypes.Combobox
					prop2.ComboBoxStyle = ComboBoxStyle.DropDownList
					prop2.ComboBoxItems.Clear()
					
					Dim values As Array = Enumeration.GetAllEnumValues(New ModelConnection.Alum_Spiral_OD)
					For Each ee As ModelConnection.Alum_Spiral_OD In values
						If CInt(ee) = 0 Then Continue For
						prop2.ComboBoxItems.Add(New WindowsForms.XComboItem(VelmeMex.Piping.Products.ModelConnection.GetPipeAlum_Spiral(ee),
							                                         ee))
					Next
				End If
				
				' The radiator and FCU lists include Room. The first entry, '-', maps to Nothing
				' so the room can be cleared; it is followed by the rooms of the building's active
				' floor.
				If proGrid.Properties.ContainsKey("Room") Then
					With proGrid.Properties("Room")
						.Category = "Cat_General"
						.EditorType = WindowsForms.PropertiesGrid.EditorTypes.Combobox
						.ComboBoxStyle = ComboBoxStyle.DropDownList
						.ComboBoxItems.Clear()
						.ComboBoxItems.Add(New VelmeMex.WindowsForms.XComboItem("-", Nothing))
						.ComboBoxItems.AddRange(From r As Room In ActiveProject.Rooms(Nothing, ActiveProject.Building.ActiveFloor) Select New WindowsForms.XComboItem(r.Name, r))
					End With
				End If
				
				
				' The model table is an unbound display value: the table name, or '-' when the
				' element has no table. Changing it goes through the button handled in
				' PropertyGridButtonClicked.
				With proGrid.Properties("UNBOUND_ModelTable")
					.Category = "Cat_Model"
					.ButtonImage = Imaging.Utils.GetImage("common\table.png")
					.EditorType = WindowsForms.PropertiesGrid.EditorTypes.Button
					.UnboundValue = If(hel.ProductTable IsNot Nothing, hel.ProductTable.Name, "-")
				End With
				
				
				' Model choices come from the element's own table. The combo is editable only when
				' sizing is ByUser, so auto-sized emitters keep the model their sizing picked.
				With proGrid.Properties("Model")
					.Category = "Cat_Model"
					.EditorType = WindowsForms.PropertiesGrid.EditorTypes.Combobox
					.ComboBoxStyle = ComboBoxStyle.DropDownList
					.ComboBoxItems.Clear()
					If hel.ProductTable IsNot Nothing Then
						.ComboBoxItems.AddRange(From m In hel.ProductTable.Models Select New WindowsForms.XComboItem(m.Name, m))
					End If
					.AllowEdit = hel.ModelSizing = Piping.Elements.Sizing.ByUser
				End With
				
				With proGrid.Properties("Point")
					.EditorType = WindowsForms.PropertiesGrid.EditorTypes.SubObject
					.Category = "Cat_Layout"
					.AddSubProperties({"X", "Y"})
				End With
				
				With proGrid.Properties("LegendPoint")
					.EditorType = WindowsForms.PropertiesGrid.EditorTypes.SubObject
					.Category = "Cat_LegendBox"
					.AddSubProperties({"X", "Y"})
				End With
				
				' Applies the project legend setting. NoneObject hides the whole legend category,
				' ToAllObjects hides per-object visibility and text height, and PerObjectCase
				' leaves every legend field visible.
				Select Case ActiveProject.HeatingSettings.ObjectLegendEnum
					Case CentralHeating.ProjectShowObjectsLegend.NoneObject
						proGrid.HideCategory("Cat_LegendBox")
					Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
						proGrid.Properties("LegendVisible").Visible = False
						proGrid.Properties("LegendTextHeight").Visible = False
					Case CentralHeating.ProjectShowObjectsLegend.PerObjectCase
					Case Else
						'Do Nothing
				End Select
				
				'Inlet Accessories
				With proGrid.Properties("InletAccessories")
					.Category = "Cat_Accessories"
					.EditorType = WindowsForms.PropertiesGrid.EditorTypes.CollectionEditor
					.ButtonImage = Imaging.Utils.GetImage("Products/ballvalve16.png")
					' Table and Model sub-rows are added only when the collection has entries.
					If hel.InletAccessories.Count > 0 Then
						.AddSubProperties({"Table", "Model"}, False, False)
					End If
				End With
				'Outlet Accessories
				With proGrid.Properties("OutletAccessories")
					.Category = "Cat_Accessories"
					.EditorType = WindowsForms.PropertiesGrid.EditorTypes.CollectionEditor
					.ButtonImage = Imaging.Utils.GetImage("Products/ballvalve16.png")
					If hel.OutletAccessories.Count > 0 Then
						.AddSubProperties({"Table", "Model"}, False, False)
					End If
				End With
			Else
				' An empty or multiple selection gets only the shared legend fields.
				proGrid.AddProperties({"LegendVisible", "LegendAngle", "LegendTextHeight"})
			End If
		End Sub
		
		#End Region
		
		#Region "GetPropertyChanges"
		
		''' <summary>
		''' Maps a grid edit to undoable changes. A model table edit becomes a ModelTable change
		''' flagged so the element counts as modified, and a model edit becomes a Model change. A
		''' null table is ignored, and any other property name gives an empty list.
		''' </summary>
		Public Shared Function GetPropertyChanges(propGrid As WindowsForms.XPropertyGrid, hel As HeatEmitter, propertyName As String, NewValue As Object) As List(Of UndoableChange)
			Dim changes As New List(Of UndoableChange)
			
			Select Case propertyName.ToLowerInvariant
				Case "unbound_modeltable"
					
					Dim previousTable = hel.ProductTable
					Dim previousModel = hel.ProductModel
					If NewValue IsNot Nothing Then
						changes.Add(New UndoableChange(hel, "ModelTable", NewValue, previousTable, Nothing))
						changes(0).ElementModified = hel
					End If
					   
				
				Case "model"
					
					changes.Add(New UndoableChange(hel, "Model", NewValue, hel.ProductModel, Nothing))
				
			End Select
			
			Return changes
		End Function
		
		#End Region
		
		#Region "PropertyGrid_ChangedData"
		
		''' <summary>
		''' Runs after a grid value has been written to the bound emitter, and refreshes the state
		''' that depends on it. The editability and visibility rules repeat those in
		''' InitializePropertyGrid. Keys are compared as lower-cased full paths, and
		''' UpdateProperties at the end runs for every case, including unmatched ones.
		''' </summary>
		Public Shared Sub PropertyGrid_ChangedData(propGrid As WindowsForms.XPropertyGrid, cmd As Command,
			                                           propertyItem As WindowsForms.PropertiesGrid.PropData, BoundObject As HeatEmitter)
			Select Case propertyItem.FullPath.ToLowerInvariant
				' A new flow value recalculates the emitter and refreshes its geometry.
				Case "g"
					BoundObject.Calculate()
					BoundObject.UpdateGeometry()
				
				Case "plenuminletdatasource"
					If TypeOf BoundObject Is FanCoilUnit Then
						Dim fcu As FanCoilUnit = CType(BoundObject, FanCoilUnit)
						propGrid.Properties("PlenumInletHeight").AllowEdit = fcu.PlenumInletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
						propGrid.Properties("SpigotInletDiameter").AllowEdit = fcu.PlenumInletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
						propGrid.Properties("NoOfSpigotsInlet").AllowEdit = fcu.PlenumInletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
						propGrid.Properties("SpigotInletDistance").AllowEdit = fcu.PlenumInletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
					End If
				
				Case "plenumoutletdatasource"
					If TypeOf BoundObject Is FanCoilUnit Then
						Dim fcu As FanCoilUnit = CType(BoundObject, FanCoilUnit)
						propGrid.Properties("PlenumOutletHeight").AllowEdit = fcu.PlenumOutletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
						propGrid.Properties("SpigotOutletDiameter").AllowEdit = fcu.PlenumOutletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
						propGrid.Properties("NoOfSpigotsOutlet").AllowEdit = fcu.PlenumOutletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
						propGrid.Properties("SpigotOutletDistance").AllowEdit = fcu.PlenumOutletDataSource = FanCoilUnit.FCU_PlenumDataSource.ByUser
					End If
				
				' Radiators and DHW boilers name the mode GwMode and FCUs name it GwDesignMode.
				' Both keys arrive here, the subtype decides which rule applies, and the emitter
				' is then recalculated.
				Case "gwdesignmode", "gwmode"
					If TypeOf BoundObject Is FanCoilUnit Then
						Dim fcu As FanCoilUnit = CType(BoundObject, FanCoilUnit)
						propGrid.Properties("G").AllowEdit = fcu.GwDesignMode = FCU_DesignWaterFlowMode.ByUser
					ElseIf TypeOf BoundObject Is Radiator Then
						Dim rad As Radiator = CType(BoundObject, Radiator)
						propGrid.Properties("G").AllowEdit = rad.GwMode = Radiator.Radiator_GwMode.ByUser
					ElseIf TypeOf BoundObject Is DHWBoiler Then
						Dim dhwb As DHWBoiler = CType(BoundObject, DHWBoiler)
						propGrid.Properties("G").AllowEdit = dhwb.GwMode = DHWBoiler.DHWBoiler_GwMode.ByUser
						propGrid.Properties("Dt").Visible = dhwb.GwMode = DHWBoiler.DHWBoiler_GwMode.CalculatedFromHeatingTime
						propGrid.Properties("Efficiency").Visible = dhwb.GwMode = DHWBoiler.DHWBoiler_GwMode.CalculatedFromHeatingTime
					End If
					BoundObject.Calculate()
				
				Case "modelsizing"
					propGrid.Properties("Model").AllowEdit = BoundObject.ModelSizing = Piping.Elements.Sizing.ByUser
				
				' A new table invalidates the Model list, so the list is rebuilt from the bound
				' table and the current model is reselected. Rows derived from the model are shown
				' only while a model exists. Each key is checked first, because the grid's
				' property list differs per emitter type.
				Case "unbound_modeltable"
					Dim prop2 As WindowsForms.PropertiesGrid.PropData = propGrid.Properties("Model")
					prop2.ComboBoxItems.Clear()
					If BoundObject.ProductTable IsNot Nothing Then
						For Each m In BoundObject.ProductTable.Models
							prop2.ComboBoxItems.Add(New WindowsForms.XComboItem(m.Name, m))
						Next
					End If
					
					prop2.UnboundValue = BoundObject.ProductModel
					
					propGrid.UpdateComboItems("Model")
					
					Dim visb = BoundObject.ProductModel IsNot Nothing
					If propGrid.Properties.ContainsKey("ModelDimensions") Then propGrid.Properties("ModelDimensions").Visible =
						visb
					If propGrid.Properties.ContainsKey("Model.Q60") Then propGrid.Properties("Model.Q60").Visible = visb
					If propGrid.Properties.ContainsKey("Model.KG") Then propGrid.Properties("Model.KG").Visible = visb
					If propGrid.Properties.ContainsKey("Model.WATER_LT") Then propGrid.Properties("Model.WATER_LT").Visible = visb
					If propGrid.Properties.ContainsKey("Model.UPPER_AREA") Then propGrid.Properties("Model.UPPER_AREA").Visible =
						visb
					If propGrid.Properties.ContainsKey("Model.UPPER_Q") Then propGrid.Properties("Model.UPPER_Q").Visible = visb
				
				
				Case "model"
					Dim visb = BoundObject.ProductModel IsNot Nothing
					If propGrid.Properties.ContainsKey("ModelDimensions") Then propGrid.Properties("ModelDimensions").Visible =
						visb
					If propGrid.Properties.ContainsKey("Model.Q60") Then propGrid.Properties("Model.Q60").Visible = visb
					If propGrid.Properties.ContainsKey("Model.KG") Then propGrid.Properties("Model.KG").Visible = visb
					If propGrid.Properties.ContainsKey("Model.WATER_LT") Then propGrid.Properties("Model.WATER_LT").Visible = visb
					If propGrid.Properties.ContainsKey("Model.UPPER_AREA") Then propGrid.Properties("Model.UPPER_AREA").Visible =
						visb
					If propGrid.Properties.ContainsKey("Model.UPPER_Q") Then propGrid.Properties("Model.UPPER_Q").Visible = visb
			
				
				
				Case Else
					'Do Nothing
			End Select
			
			propGrid.UpdateProperties()
			
		End Sub
		
		#End Region
		
		#Region "PropertyGridButtonClicked"
		
		''' <summary>
		''' Handles grid buttons for the selected emitters and returns the undoable changes they
		''' produce. The first selected emitter supplies the link, the dialog seed values and the
		''' accessory target. Reduction factor, connection options and model table changes apply to
		''' every matching element in the selection. A cancelled dialog adds no changes.
		''' </summary>
		Public Function PropertyGridButtonClicked(pg As WindowsForms.XPropertyGrid, propertyPath As String, propertyFullPath As String, selection As List(Of HeatEmitter), project As HeatingProject, Optional VDControl3D As VectorDraw.Professional.Control.VectorDrawBaseControl = Nothing) As List(Of UndoableChange)
			Dim changes As New List(Of UndoableChange)
			Dim he As HeatEmitter = selection(0)
			
			If propertyPath.ToLowerInvariant = "modelurl" Then
				' The link is read from the product model through reflection, and a failure to
				' launch it is ignored.
				Dim value As String = CStr(Reflection.PropertiesUtil.GetPropertyValue("ModelURL", he.ProductModel))
				Try
					System.Diagnostics.Process.Start(value)
				Catch ex As Exception
				End Try
				
			ElseIf propertyPath.ToLowerInvariant = "modelgsearch" Then
				' Opens a web search for the model's search text, and a failure to launch it is
				' ignored.
				Dim value As String = CStr(Reflection.PropertiesUtil.GetPropertyValue("ModelGSearch", he.ProductModel))
				Try
					System.Diagnostics.Process.Start("http://www.google.com/search?q=" & value)
				Catch ex As Exception
				End Try
				
			ElseIf propertyPath.ToLowerInvariant = "REDUCTION_FACTOR_PERCENT".ToLowerInvariant Then
				' Non-radiators are filtered out. The dialog opens on the first radiator's
				' percentage, and the chosen value is recorded for every radiator in the
				' selection.
				Dim radList As New List(Of Radiator)
				For Each element As HeatEmitter In selection
					Dim rad As Radiator = TryCast(element, Radiator)
					If rad IsNot Nothing Then
						radList.Add(rad)
					End If
				Next
				If radList.Count > 0 Then
					Dim percentSelectionDialog As UI.frmRadiatorSelectPercent
					percentSelectionDialog = New UI.frmRadiatorSelectPercent
					Dim ReductionFactorPercent = percentSelectionDialog.ShowDialog(radList(0).REDUCTION_FACTOR_PERCENT)
					If ReductionFactorPercent = Windows.Forms.DialogResult.OK Then
						Dim V As Double = percentSelectionDialog.SelectedPercent
						For Each rad As Radiator In radList
							changes.Add(New UndoableChange(rad, "REDUCTION_FACTOR_PERCENT", V, rad.REDUCTION_FACTOR_PERCENT, Nothing))
						Next
					End If
				End If
				
			ElseIf propertyPath.ToLowerInvariant = "ConnectionSettings.ConnectionMode".ToLowerInvariant OrElse
				                                      propertyPath.ToLowerInvariant = "ConnectionSettings.ConnectionOption".ToLowerInvariant Then
				Dim radList As New List(Of Radiator)
				For Each element As HeatEmitter In selection
					Dim rad As Radiator = TryCast(element, Radiator)
					If rad IsNot Nothing Then
						radList.Add(rad)
					End If
				Next
				' After the dialog, the table caption and the Model combo are rebuilt from the
				' first radiator's table so the grid matches it.
				changes.AddRange(EditRadiatorConnectionOptions(radList))
				pg.Properties("UNBOUND_ModelTable").UnboundValue = If(radList(0).ModelTable IsNot Nothing, radList(0).ModelTable.Name,
					                                               "-")
				With pg.Properties("Model")
					.ComboBoxItems.Clear()
					For Each m In radList(0).ModelTable.Models
						.ComboBoxItems.Add(New WindowsForms.XComboItem(m.Name, m))
					Next
				End With
				pg.UpdateComboItems("Model")
				
			ElseIf propertyPath.ToLowerInvariant = "unbound_modeltable" Then
				If selection.Count > 0 Then
					Dim firstElement As HeatEmitter = selection.Item(0)
					' The dialog starts from the first element's model, and the chosen table is
					' applied to every selected element. Radiators go through
					' GetRadiatorTableChanges, other emitters get the table, and each gets the
					' chosen model when sized manually.
					Dim model As Model = SelectModel(firstElement)
					If model IsNot Nothing Then
						For Each rad As HeatEmitter In selection
							If TypeOf rad Is Radiator Then
								changes.AddRange(GetRadiatorTableChanges(CType(rad, Radiator), model.Table, False))
							Else
								changes.Add(New UndoableChange(rad, "ModelTable", model.Table, rad.ProductTable, Nothing))
							End If
							If rad.ModelSizing = Piping.Elements.Sizing.ByUser Then
								changes.Add(New UndoableChange(rad, "Model", model, rad.ProductModel, Nothing))
							End If
								      
							' The caption and the combo are set from the chosen table on every
							' pass, so they end up the same regardless of the number of elements.
							pg.Properties("UNBOUND_ModelTable").UnboundValue = model.Table.Name
							With pg.Properties("Model")
								.ComboBoxItems.Clear()
								For Each m In model.Table.Models
									.ComboBoxItems.Add(New WindowsForms.XComboItem(m.Name, m))
								Next
							End With
							pg.UpdateComboItems("Model")
						Next
					End If
				End If
				
			ElseIf propertyPath.ToLowerInvariant = "inletaccessories" Then
				' Radiators edit their inlet accessories through the full connection dialog. Other
				' emitters use the generic accessory editor on the link at the inlet accessories'
				' port, and the changes of that command are added.
				If TypeOf he Is Radiator Then
					Dim selectionlist As New List(Of Radiator)
					selectionlist.Add(CType(he, Radiator))
					Dim Changes2 = EditRadiatorConnectionOptions(selectionlist)
					If Changes2 IsNot Nothing Then
						changes.AddRange(Changes2)
					End If
				Else
					Dim el As HeatEmitter = he
					Dim link As Piping.Elements.PipeLink
					Dim cmd As ArchElementCommand
					Dim VDControl As New HeatingExtraTools(el.Project)
					
					VDControl.VDControl3D = VDControl3D
					link = he.PipeLinks.GetLink(ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.MainPipe)
					cmd = VelmeMex.Piping.UI.Util.EditElementAccessories(ActiveProject, VDControl3D, el, el.PipeLinks.GetLinkByElementPort(el.InletAccessories.ElementPort))
					If cmd IsNot Nothing Then
						changes.AddRange(cmd.Changes)
					End If
				End If
			ElseIf propertyPath.ToLowerInvariant = "outletaccessories" Then
				' Outlet accessories follow the same split as the inlet: the connection dialog for
				' radiators and the generic port editor for everything else.
				If TypeOf he Is Radiator Then
					Dim selectionlist As New List(Of Radiator)
					selectionlist.Add(CType(he, Radiator))
					Dim Changes2 = EditRadiatorConnectionOptions(selectionlist)
					If Changes2 IsNot Nothing Then
						changes.AddRange(Changes2)
					End If
				Else
					Dim el As HeatEmitter = he
					Dim link As Piping.Elements.PipeLink
					Dim cmd As ArchElementCommand
					Dim VDControl As New HeatingExtraTools(el.Project)
					
					VDControl.VDControl3D = VDControl3D
					link = he.PipeLinks.GetLink(ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.MainPipe)
					cmd = VelmeMex.Piping.UI.Util.EditElementAccessories(ActiveProject, VDControl3D, el, el.PipeLinks.GetLinkByElementPort(el.OutletAccessories.ElementPort))
					If cmd IsNot Nothing Then
						changes.AddRange(cmd.Changes)
					End If
				End If
				
			ElseIf propertyFullPath.ToLowerInvariant = "ConnectionSettings.InletAccessory.Family".ToLowerInvariant Then
				changes.AddRange(SelectRadiatorAccessory(CType(he, Radiator), project, HeatEmitterTool.RadiatorAccessoryTypes.Inlet))
				
			ElseIf propertyFullPath.ToLowerInvariant = "ConnectionSettings.OutletAccessory.Family".ToLowerInvariant Then
				changes.AddRange(SelectRadiatorAccessory(CType(he, Radiator), project, HeatEmitterTool.RadiatorAccessoryTypes.Outlet))
				
			ElseIf propertyFullPath.ToLowerInvariant = "ConnectionSettings.ThermostaticHead.Family".ToLowerInvariant Then
				changes.AddRange(SelectRadiatorAccessory(CType(he, Radiator), project, HeatEmitterTool.RadiatorAccessoryTypes.ThermostaticHead))
				
			End If
			
			Return changes
			
		End Function
		
		#End Region
		
		#Region "SetRadiator ModelTable"
		
		''' <summary>
		''' Produces the changes for moving a radiator to another table; with ApplyChanges True the
		''' values are also written immediately. A manually sized radiator keeps its length where
		''' possible: GetModelWithLenght receives the current model's length, or 1 when there is no
		''' model, and falls back to the table's first model. For example, a model of length 1000
		''' maps to the new table's 1000 model when one exists. newTable must be a RadiatorTable for
		''' the cast to succeed.
		''' </summary>
		Public Shared Function GetRadiatorTableChanges(he As Radiator, newTable As ModelTable, Optional ApplyChanges As Boolean = False) As List(Of UndoableChange)
			
			
			Dim changes As New List(Of UndoableChange)
			
			Dim RadTable = CType(newTable, RadiatorTable)
			Dim RadModel As RadiatorModel = he.Model
			changes.Add(New UndoableChange(he, "ModelTable", newTable, he.ProductTable, Nothing))
			If ApplyChanges Then
				he.ModelTable = RadTable
			End If
			If he.ModelSizing = Piping.Elements.Sizing.ByUser Then
				Dim model As Model = RadTable.GetModelWithLenght(If(RadModel IsNot Nothing, RadModel.Length, 1))
				If model Is Nothing Then
					model = newTable.Models(0)
				End If
				changes.Add(New UndoableChange(he, "Model", model, he.ProductModel, Nothing))
				If ApplyChanges Then
					he.Model = CType(model, RadiatorModel)
				End If
			End If
			' The connection option is reset to the first option allowed for the new table's
			' radiator type. Types with no allowed options keep their current option.
			Dim availableOptions As List(Of VelmeMex.Heating.Products.RadiatorConnectionSettings.ConnectionOptions) = VelmeMex.Heating.Products.RadiatorTable.RadiatorTypeConnectionOptions(RadTable.RadiatorType)
			If availableOptions.Count > 0 Then
				changes.Add(New UndoableChange(he.ConnectionSettings, "ConnectionOption", availableOptions(0), he.ConnectionSettings.ConnectionOption, Nothing))
				If ApplyChanges Then
					he.ConnectionSettings.ConnectionOption = availableOptions(0)
				End If
			End If
			' The list always holds at least the table change, so there is always a last entry to
			' carry the modified flag.
			changes(changes.Count - 1).ElementModified = he
			Return changes
			
		End Function
		
		#End Region
		
		#Region "SetCursor"
		
		Private Sub SetCursor(ByVal Cursor As CursorType)
			_Vd.SetCursor(Cursor)
		End Sub
		
		#End Region
		
		#Region "Actions"
		
		''' <summary>
		''' Ribbon command handler. Only the radiator parameters button is handled: the parameters
		''' are replaced by the dialog result, or kept when the dialog is cancelled.
		''' </summary>
		Public Sub Action(cmd As String, arg As Object) Implements ITool.Action
			
			Select Case cmd.ToLowerInvariant
				Case "radiatorparameters"
					Me._RadiatorParameters = HeatEmitterTool.SelectRadiatorParameters(Me._RadiatorParameters, ActiveProject)
			End Select
			
		End Sub
		
		#End Region
		
		#Region "Update Toolset"
		
		''' <summary>
		''' Forwards state changes from the host into this tool's toolset by key.
		''' </summary>
		Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
			Toolset.UpdateToolState(toolkey, e)
		End Sub
		
		#End Region
		
		#Region "ActionDraw"
		
		''' <summary>
		''' Live preview while the tool is active, skipped during view actions. It computes the
		''' snapped point, puts the room name and the point description into the status label, and
		''' returns the preview figures. The cursor is reset to the arrow on every draw.
		''' </summary>
		Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
			If ViewAction Then Return ActionDrawResult.Empty
			
			
			Dim Act = CType(action, VectorDraw.Professional.Actions.ActionManager)
			Dim figures As New List(Of vdFigure)
			Dim CurrentPoint As VelmeMex.Architectural.Elements.aPoint = GetCurrentPoint(Act)
			Dim currentRoom As Room = Nothing
			SetCursor(CursorType.Arrow)
			IsPointInRoom(CurrentPoint, currentRoom)
			
			'Description Text
			If currentRoom IsNot Nothing Then
				_StatusLabel.Text = currentRoom.ArchRoom.Name & ": " & CurrentPoint.Description(3)
			Else
				_StatusLabel.Text = CurrentPoint.Description(3)
			End If
			
			'figures
			figures.AddRange(GetActionDrawFigures(CurrentPoint, Act))
			
			
			
			Return New ActionDrawResult(figures, "", Nothing).Drawn(Act)
			
		End Function
		
		''' <summary>
		''' Rotation comes from the HELAngle control in degrees and is converted to radians. With
		''' auto-rotate on and the point snapped to a wall face, the face line's angle plus π is
		''' added, so 0° entered beside a face at 90° gives 270°, and helper lines are drawn. The
		''' dummy for the current type is then moved, rotated back in degrees and sketched as a
		''' preview.
		''' </summary>
		Private Function GetActionDrawFigures(pt As VelmeMex.Architectural.Elements.aPoint, act As VectorDraw.Actions.BaseAction) As List(Of vdFigure)
			Dim figures As New List(Of vdFigure)
			
			Dim RotationalAngle As Double = Geometry.Angle.DToR(CDbl(CType(Me.Toolset.GetTool("HELAngle"),
				                                VelmeMex.WindowsForms.Toolsets.NumericUpDown).Value))
			
			If CType(Me.Toolset.GetTool("HELAutoRotate"), StateButton).Checked And (Not (Me.Type = HeatEmitterTool.ElementType.DHWBoiler)) Then
				If pt.OnWallLine.ToLowerInvariant = "left" Then
					RotationalAngle += CType(pt.TopMostElement, Architectural.Elements.Wall).LeftLine.Angle + Math.PI
					figures.AddRange(GetHelperLines(pt))
				ElseIf pt.OnWallLine.ToLowerInvariant = "right" Then
					RotationalAngle += CType(pt.TopMostElement, Architectural.Elements.Wall).RightLine.Angle + Math.PI
					figures.AddRange(GetHelperLines(pt))
				End If
			End If
			
			Select Case Me.Type
				
				Case HeatEmitterTool.ElementType.Radiator
					' DefaultModel is assigned again on every draw, so the preview follows the
					' current default table.
					Me.DummyRadiator.Model = CType(Me.DefaultModel, RadiatorModel)
					DummyRadiator.Point = pt
					DummyRadiator.Angle = Geometry.Angle.RToD(RotationalAngle)
					figures.AddRange(DummyRadiator.GetSketch(document, False, Sketcher2D.SketchType.Preview).Figures)
					
				Case HeatEmitterTool.ElementType.FCU_Normal
					Me.DummyFCUNormal.Model = CType(Me.DefaultModel, FCUModel)
					DummyFCUNormal.Point = pt
					DummyFCUNormal.Angle = Geometry.Angle.RToD(RotationalAngle)
					figures.AddRange(DummyFCUNormal.GetSketch(document, False, Sketcher2D.SketchType.Preview).Figures)
					
				Case HeatEmitterTool.ElementType.FCU_Ducted
					Me.DuumyFCUDuctedPreview.Model = CType(Me.DefaultModel, FCUModel)
					DuumyFCUDuctedPreview.Point = pt
					DuumyFCUDuctedPreview.Angle = Geometry.Angle.RToD(RotationalAngle)
					' Ducted previews get an XAxisAngle of 90, the same value AddHeatingElement
					' sets on the real unit.
					DuumyFCUDuctedPreview.XAxisAngle = 90.0
					
					figures.AddRange(DuumyFCUDuctedPreview.GetSketch(document, False, Sketcher2D.SketchType.Preview).Figures)
				
					
				Case HeatEmitterTool.ElementType.DHWBoiler
					Me.DummyDHWBoiler.Model = CType(Me.DefaultModel, DHWBoilerModel)
					DummyDHWBoiler.Point = pt
					DummyDHWBoiler.Angle = Geometry.Angle.RToD(RotationalAngle)
					figures.AddRange(DummyDHWBoiler.GetSketch(document, False, Sketcher2D.SketchType.Preview).Figures)
			End Select
			
			Return figures
		End Function
		
		''' <summary>
		''' Placement happens in MouseUp, so a press does nothing here.
		''' </summary>
		Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
			
			If e.Button <> Windows.Forms.MouseButtons.Left Then Return
			
			If ViewAction Then
			End If
			
		End Sub

		''' <summary>
		''' A right click opens the finish menu and sets a flag; the next mouse-up only clears that
		''' flag instead of inserting an element. Any other button places an emitter at the same
		''' snapped point that ActionDraw previews, unless a view action is running.
		''' </summary>
		Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
			
			If _ContextMenuIsVisible Then
				_ContextMenuIsVisible = False
				
			ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
				_ContextMenuIsVisible = True
				_ContextMenu.Show(Cursor.Position)
				
			Else
				
				If ViewAction Then
					Exit Sub
				End If
				
				Dim act As ActionManager = CType(document.ActiveLayOut.ActiveAction, ActionManager)
				Dim Point As VelmeMex.Architectural.Elements.aPoint = GetCurrentPoint(act)
				Dim currentRoom As Room = Nothing
				IsPointInRoom(Point, currentRoom)
				AddHeatingElement(Point, currentRoom)
				
			End If
		End Sub
		
		''' <summary>
		''' Builds the placement point from the action's ortho point in building length units and
		''' keeps the raw position as UnsnappedPoint before grid snapping. With auto-rotate on, it
		''' then tries wall snapping for radiators or wall contact for plain FCUs; other types keep
		''' the grid point. The wall fields set on the point here are the ones auto-rotation and the
		''' helper lines read later.
		''' </summary>
		Private Function GetCurrentPoint(act As VectorDraw.Actions.BaseAction) As VelmeMex.Architectural.Elements.aPoint
			Dim CurrentPoint As New VelmeMex.Architectural.Elements.aPoint(act.OrthoPoint, MyBuilding.LengthUnit)
			Dim offset As Double = MyBuilding.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize
			
			CurrentPoint.UnsnappedPoint = New Point(CurrentPoint.X, CurrentPoint.Y, 0,-1,-1)
			If ActiveProject.Building.SnapSettings.SnapToGrid Then
				CurrentPoint.SnapToGrid(ActiveProject.Building.SnapSettings.GridStep)
			End If
			
			
			If CType(Me.Toolset.GetTool("helautorotate"),  VelmeMex.WindowsForms.Toolsets.StateButton).Checked Then
				Select Case Me.Type
					
					Case HeatEmitterTool.ElementType.Radiator
						Dim model As RadiatorModel = CType(Me.DefaultModel, RadiatorModel)
						' The wall distance comes from the model's SOMA_C dimension converted to
						' length. When that gives 0 the fallback is 5 plus half the depth, so a
						' depth of 100 gives 55 before conversion.
						Dim WallDist As Double = Units.ConvertDimensionsToLength(model.SOMA_C, MyBuilding.LengthUnit)
						
						If WallDist = 0 Then
							WallDist = Units.ConvertDimensionsToLength(5 + model.Depth / 2, MyBuilding.LengthUnit)
						End If
						
						TestWallSnap(CurrentPoint, WallDist)
						
			       
					Case HeatEmitterTool.ElementType.FCU_Normal
						TestWallContact(CurrentPoint)

				End Select
			End If
			
			Return CurrentPoint
		End Function
		
		''' <summary>
		''' Returns the first cached room whose polygon includes the point. room is left untouched
		''' when no room matches, which is why callers pass Nothing in.
		''' </summary>
		Private Function IsPointInRoom(p As VelmeMex.Architectural.Elements.aPoint, ByRef room As Room) As Boolean
			
			For Each r As Room In _Rooms
				If r.ArchRoom.Polyline.Includes(p) Then
					room = r
					Return True
				End If
			Next
			
			Return False
		End Function
		
		''' <summary>
		''' Snaps the point to the first cached wall whose middle line is less than 0.3 m away,
		''' converted to building units and measured to the point's projection on that line. The
		''' point moves from the projection toward the cursor's side by the wall offset plus half
		''' the wall thickness: thickness 0.2 and offset 0.06 put it 0.16 from the middle line. It
		''' then records the wall and whichever face line is nearer. Walls onto whose middle line
		''' the point has no projection are skipped.
		''' </summary>
		Private Function TestWallSnap(currentPoint As VelmeMex.Architectural.Elements.aPoint, wallOffset As Double) As Boolean
			
			Dim offset As Double = Units.UnitConverter.Convert(0.3, VelmeMex.Units.Length.meter, MyBuilding.LengthUnit)
			
			For Each w As VelmeMex.Architectural.Elements.Wall In _Walls
				Dim p As VelmeMex.Geometry.Point = currentPoint.GetProjection(w.MiddleLine, False)
				If p IsNot Nothing Then
					If currentPoint.Distance2D(p) < offset Then
						Dim angle As Double = p.GetAngle(currentPoint)
						
						Dim pp As VelmeMex.Geometry.Point = p.Polar(angle, wallOffset + w.Thickness / 2)
						currentPoint.SetPoint(pp)
						currentPoint.TopMostElement = w
						currentPoint.OnWallLine = "left"
						currentPoint.WallLine = w.LeftLine
						If currentPoint.DistanceFromLine(w.RightLine) < currentPoint.DistanceFromLine(w.LeftLine) Then
							currentPoint.OnWallLine = "right"
							currentPoint.WallLine = w.RightLine
						End If
						Return True
						
					End If
				End If
			Next
			
			Return False
			
		End Function
		
		''' <summary>
		''' Snaps a plain FCU to 5 cm steps off a wall face. distance is measured from the face, as
		''' the middle-line distance minus half the thickness, and a wall is skipped when the point
		''' is inside it or 0.3 m or more away. Candidates sit one to six steps beyond the face
		''' (CInt of 0.3/0.05), and the point moves to the candidate GetClosest returns within half
		''' a step. For example, a point 0.17 m from the face is 0.02 from the 0.15 candidate,
		''' inside the 0.025 tolerance. Without a match, the next wall is tried.
		''' </summary>
		Private Function TestWallContact(CurrentPoint As VelmeMex.Architectural.Elements.aPoint) As Boolean
			
			Dim offset As Double = Units.UnitConverter.Convert(0.3, VelmeMex.Units.Length.meter, MyBuilding.LengthUnit)
			Dim EvaluationStepLength As Double = Units.UnitConverter.Convert(0.05, VelmeMex.Units.Length.meter, MyBuilding.LengthUnit)
			
			For Each w As VelmeMex.Architectural.Elements.Wall In _Walls
				Dim WallMidPoint As Point = CurrentPoint.GetProjection(w.MiddleLine, False)
				If WallMidPoint Is Nothing Then Continue For
				
				Dim distance As Double = CurrentPoint.Distance2D(WallMidPoint) - w.Thickness / 2
				If distance >= offset OrElse distance < 0.0 Then
					Continue For
				End If
				
				Dim angle As Double = WallMidPoint.GetAngle(CurrentPoint)
				
				Dim NumberOfSteps As Integer = CInt((offset / EvaluationStepLength))
				Dim availableContactPoints As New List(Of Point)
				If NumberOfSteps > 0 Then
					For iStep As Integer = 1 To NumberOfSteps
						
						Dim wallOffset As Double = iStep * EvaluationStepLength + w.Thickness / 2
						availableContactPoints.Add(WallMidPoint.Polar(angle, wallOffset))
						
					Next
					
					Dim closestPoint As Point = CurrentPoint.GetClosest(availableContactPoints, EvaluationStepLength / 2)
					If closestPoint Is Nothing Then Continue For
					
					CurrentPoint.OnWallLine = "left"
					CurrentPoint.WallLine = w.LeftLine
					If CurrentPoint.DistanceFromLine(w.RightLine) < CurrentPoint.DistanceFromLine(w.LeftLine) Then
						CurrentPoint.OnWallLine = "right"
						CurrentPoint.WallLine = w.RightLine
					End If
					CurrentPoint.X = closestPoint.X
					CurrentPoint.Y = closestPoint.Y
					CurrentPoint.TopMostElement = w
					
					Return True
				End If
			Next
			
			Return False
		End Function
		
		''' <summary>
		''' Draws helper lines while auto-rotate holds the point to a wall. Nothing is drawn unless
		''' the point carries a wall line and its topmost element is a wall.
		''' </summary>
		Private Function GetHelperLines(Point As VelmeMex.Architectural.Elements.aPoint) As List(Of vdFigure)
			
			Dim figures As New List(Of vdFigure)
			
			If Not (Point.OnWallLine.ToLowerInvariant = "" OrElse TypeOf Point.TopMostElement IsNot VelmeMex.Architectural.Elements.Wall) Then
				
				Dim _wall As VelmeMex.Architectural.Elements.Wall = CType(Point.TopMostElement, VelmeMex.Architectural.Elements.Wall)
				Dim PointWallMidPoint As Point = Point.GetProjection(_wall.MiddleLine, False)
				If PointWallMidPoint Is Nothing Then Return figures
				
				Dim angle As Double = PointWallMidPoint.GetAngle(Point)
				
				
				'radiator
				If Me.Type = HeatEmitterTool.ElementType.Radiator Then
					
					Dim lineLength As Double = Units.ConvertFromBaseUnit(0.5, MyBuilding.LengthUnit)
					Dim linehelper As New VelmeMex.Geometry.Line(Point, Point.Polar(Point.WallLine.Angle, 0.001), "")
					linehelper = linehelper.GetExtended(lineLength)
					figures.Add(DirectCast(linehelper.ToVdline(document, Color.Gray, VectorDraw.Professional.Constants.VdConstLineWeight.LW_60), vdLine))
					'Horizontal Line
					Dim point3 As Point = linehelper.ToPoint.GetProjection(Point.WallLine)
					If point3 IsNot Nothing Then
						Dim text As New VelmeMex.Architectural.Sketches.Distance(linehelper.ToPoint, point3, document.ActiveLayOut.PixelSize * 10, MyBuilding.LengthUnitDescription, 3, 0.05, True, True, "c=")
						
						figures.AddRange(text.GetSketch(document, True))
					End If
					
				Else								'FCU
					' For an FCU, rebuilds the same six candidate positions as TestWallContact and
					' draws a line parallel to the wall through each one. The candidate equal to
					' the closest one is drawn in green and the rest in light gray; nothing is
					' drawn when no candidate is close enough.
					Dim offset As Double = Units.UnitConverter.Convert(0.3, VelmeMex.Units.Length.meter,
					                                           ActiveProject.Building.LengthUnit)
					Dim EvaluationStepLength As Double = Units.UnitConverter.Convert(0.05, VelmeMex.Units.Length.meter,
					                                           ActiveProject.Building.LengthUnit)
					Dim NumberOfSteps As Integer = CInt((offset / EvaluationStepLength))
					Dim availableContactPoints As New List(Of Point)
					If NumberOfSteps = 0 Then Return figures
					
					For iStep As Integer = 1 To NumberOfSteps
						Dim wallOffset As Double = iStep * EvaluationStepLength + _wall.Thickness / 2
						availableContactPoints.Add(PointWallMidPoint.Polar(angle, wallOffset))
					Next
					Dim closestPoint As Point = Point.GetClosest(availableContactPoints, EvaluationStepLength / 2)
					
					If closestPoint IsNot Nothing Then
						For Each p In availableContactPoints
							Dim linehelper As VelmeMex.Geometry.Line = New VelmeMex.Geometry.Line(p.Polar(_wall.Angle, offset), p.Polar(_wall.Angle + Math.PI, offset), "")
							If p = closestPoint Then
								figures.Add(DirectCast(linehelper.ToVdline(document, Color.LightGreen, VectorDraw.Professional.Constants.VdConstLineWeight.LW_80), vdLine))
							Else
								figures.Add(DirectCast(linehelper.ToVdline(document, Color.LightGray, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0), vdLine))
							End If
						Next
			        
					End If
				End If
				
			End If
			Return figures
			
		End Function
		
		#Region "SelectRadiatorAccessory"
		
		''' <summary>
		''' Opens the accessory picker for one radiator slot, limiting the accepted functions per
		''' slot and preselecting the current model. On OK with a selection, the model is mapped to
		''' the project's matching instance through GetSameAccessoryModel, wrapped in a new
		''' PipeAccessory and recorded as a change to the ConnectionSettings property named for the
		''' slot. Cancelling or choosing nothing gives an empty list. _Strings is read directly, so
		''' MyStrings must already have run once.
		''' </summary>
		Private Shared Function SelectRadiatorAccessory(Radiator As Radiator, project As HeatingProject, AccesoryType As RadiatorAccessoryTypes) As List(Of UndoableChange)
			Dim changes As New List(Of UndoableChange)
				
			Dim SelectedAccessory As PipeAccessoryModel = Nothing
			Dim AccesoryTypeProperty As String = ""
			
			' The picker is created anew on every call and kept in the shared field; the title and
			' accepted functions below configure it for the slot.
			_frmLibSelectAccessory = New VelmeMex.Piping.Products.UI.frmSelectAccessory(project.Units, False, Nothing) With
				{
					.StartPosition = FormStartPosition.CenterParent
				}
			
			Select Case AccesoryType
				
				Case RadiatorAccessoryTypes.Inlet
					_frmLibSelectAccessory.Text = _Strings.LocalizedString("SelectInletValve") & " , " & _Strings.LocalizedString("Radiator") & " : " & Radiator.Name
					_frmLibSelectAccessory.AcceptableFunctions.Add(PipeAccessoryTable.PrimaryFunction.CirculatingPump)
					_frmLibSelectAccessory.AcceptableFunctions.Add(PipeAccessoryTable.PrimaryFunction.BallValve)
					_frmLibSelectAccessory.AcceptableFunctions.Add(PipeAccessoryTable.PrimaryFunction.TUV)
					_frmLibSelectAccessory.AcceptableFunctions.Add(PipeAccessoryTable.PrimaryFunction.VelmeMexValve)
					SelectedAccessory = Radiator.InletAccessory.Model
					AccesoryTypeProperty = "InletAccessory"
					
					
				Case RadiatorAccessoryTypes.Outlet
					
					_frmLibSelectAccessory.Text = _Strings.LocalizedString("SelectOutletValve") & " , " & _Strings.LocalizedString("Radiator") & " : " & Radiator.Name
					_frmLibSelectAccessory.AcceptableFunctions.Add(PipeAccessoryTable.PrimaryFunction.CirculatingPump)
					_frmLibSelectAccessory.AcceptableFunctions.Add(PipeAccessoryTable.PrimaryFunction.BallValve)
					_frmLibSelectAccessory.AcceptableFunctions.Add(PipeAccessoryTable.PrimaryFunction.ThreeWay)
					_frmLibSelectAccessory.AcceptableFunctions.Add(PipeAccessoryTable.PrimaryFunction.Flowmeter)
					SelectedAccessory = Radiator.OutletAccessory.Model
					AccesoryTypeProperty = "OutletAccessory"
					
				Case RadiatorAccessoryTypes.ThermostaticHead
					_frmLibSelectAccessory.Text = _Strings.LocalizedString("SelectThermostaticHead") & " , " & _Strings.LocalizedString("Radiator") & " : " & Radiator.Name
					_frmLibSelectAccessory.AcceptableFunctions.Add(PipeAccessoryTable.PrimaryFunction.ThermostaticHead)
					SelectedAccessory = Radiator.ThermostaticHead.Model
					AccesoryTypeProperty = "ThermostaticHead"
					
				Case RadiatorAccessoryTypes.KitAccessory
					_frmLibSelectAccessory.Text = _Strings.LocalizedString("SelectInletValve") & " , " & _Strings.LocalizedString("Radiator") & " : " & Radiator.Name
					_frmLibSelectAccessory.AcceptableFunctions.Add(PipeAccessoryTable.PrimaryFunction.KitInlet)
					_frmLibSelectAccessory.AcceptableFunctions.Add(PipeAccessoryTable.PrimaryFunction.KitOutlet)
					_frmLibSelectAccessory.AcceptableFunctions.Add(PipeAccessoryTable.PrimaryFunction.KitAccessory)
					_frmLibSelectAccessory.AcceptableFunctions.Add(PipeAccessoryTable.PrimaryFunction.KitAccessory2)
					SelectedAccessory = Radiator.OutletAccessory.Model
					AccesoryTypeProperty = "KitAccessory"
			End Select
			
			_frmLibSelectAccessory.SetSelectedAccessory(SelectedAccessory)
			
			If _frmLibSelectAccessory.ShowDialog = DialogResult.OK Then
				If _frmLibSelectAccessory.SelectedAccessoryModel IsNot Nothing Then
					Dim SelectedRadAcc = _frmLibSelectAccessory.SelectedAccessoryModel
					SelectedRadAcc = project.GetSameAccessoryModel(SelectedRadAcc)
					
					Dim newAccessory As New ElementAccessories.PipeAccessory(project) With {.Model = SelectedRadAcc}

					changes.Add(New UndoableChange(Radiator.ConnectionSettings, AccesoryTypeProperty, newAccessory, SelectedAccessory.PipeAccessoryTable, Nothing))
					
				End If
			End If
			
			Return changes
		End Function
		
		#End Region
		
		#Region "EditRadiatorConnectionOptions"
		
		''' <summary>
		''' Runs the connection options dialog for several radiators and turns the result into
		''' changes for each one. Per radiator, the inlet and outlet accessory lists are cleared and
		''' refilled with the dialog's model and rotation. The thermostatic head flag, the head
		''' model and the kit accessory follow the dialog, and the connection settings are replaced
		''' by a copy of the dialog's settings. A cancelled dialog gives an empty list.
		''' </summary>
		Public Shared Function EditRadiatorConnectionOptions(Radiators As List(Of Radiator)) As List(Of UndoableChange)
			Dim changes As New List(Of UndoableChange)
			Dim _frmRad = New UI.frmRadiatorConnectionOptions()
			
			If _frmRad.ShowDialog(Radiators) = DialogResult.OK Then
				
				Dim project As HeatingProject = Radiators(0).Project
				Dim accessory As ElementAccessories.PipeAccessory
				
				For Each rad In Radiators
					   
					' inlet
					changes.AddRange(UndoableChange.ClearListChanges(rad.InletAccessories))
					' When the dialog has no inlet model, the list stays empty after being
					' cleared.
					If _frmRad.InletAccessoryModel IsNot Nothing Then
						   
						accessory = New ElementAccessories.PipeAccessory(project) With
							{
								.Model = _frmRad.InletAccessoryModel,
								.RotationOnAxis = _frmRad.GetRadiator.InletAccessory.RotationOnAxis
							}
						changes.Add(UndoableChange.AddToList(accessory, rad.InletAccessories))
					End If
					
					   
					' outlet
					changes.AddRange(UndoableChange.ClearListChanges(rad.OutletAccessories))
					If _frmRad.OutletAccessoryModel IsNot Nothing Then
						accessory = New ElementAccessories.PipeAccessory(project) With
							{
								.Model = _frmRad.OutletAccessoryModel,
								.RotationOnAxis = _frmRad.GetRadiator.OutletAccessory.RotationOnAxis
							}
						changes.Add(UndoableChange.AddToList(accessory, rad.OutletAccessories))
					End If
					
					' Thermostat
					changes.Add(New UndoableChange(rad.ConnectionSettings, "HasThermostaticHead",
					                               _frmRad.ConnectionSettings.HasThermostaticHead, rad.ConnectionSettings.HasThermostaticHead, Nothing))
					' The head model changes only while the dialog keeps a thermostatic head; when
					' the head is turned off, only the flag changes.
					If _frmRad.HasThermostaticHead Then
						changes.Add(New UndoableChange(rad.ThermostaticHead, "Model", _frmRad.ThermostaticHeadModel,
						                               rad.ThermostaticHead.Model, Nothing))
					End If
					
					If _frmRad.ConnectionSettings.HasKitAccessory Then
						changes.Add(New UndoableChange(rad.KitAccessory, "Model", _frmRad.KitAccessoryModel, rad.KitAccessory.Model,
						                               Nothing))
						changes.Add(New UndoableChange(rad.KitAccessory, "RotationOnAxis", _frmRad.GetRadiator.KitAccessory.RotationOnAxis,
						                               rad.KitAccessory.RotationOnAxis, Nothing))
					End If
					
					' Table and model changes happen only when the dialog's table is a different
					' object from the radiator's current table.
					If Not _frmRad.ModelTable Is rad.ModelTable Then
						
						changes.Add(New UndoableChange(rad, "ModelTable", _frmRad.ModelTable, rad.ModelTable, Nothing))
						changes.AddRange(GetRadiatorTableChanges(rad, _frmRad.ModelTable, False))
						
						   
						' The new model is the first model in the new table whose Pn at the
						' radiator's thita_V exceeds the current model's Pn, otherwise the table's
						' last model. With a current value of 800 and models rated 600, 900 and
						' 1200, the 900 model is picked.
						Dim ExpectedPower As Double = rad.Model.GetPn(rad.thita_V)
						Dim selectedModel As Model = _frmRad.ModelTable.Models.LastItem
						For Each AvailableModel As RadiatorModel In _frmRad.ModelTable.Models
							If AvailableModel.GetPn(rad.thita_V) > ExpectedPower Then
								selectedModel = AvailableModel
								Exit For
							End If
						Next
						
						changes.Add(New UndoableChange(rad, "Model", selectedModel, rad.Model, Nothing))
						rad.ModelTable = _frmRad.ModelTable
						rad.Model = CType(selectedModel, RadiatorModel)
					End If
					changes.Add(New UndoableChange(rad, "ConnectionSettings",
					                               New Products.RadiatorConnectionSettings(_frmRad.ConnectionSettings), rad.ConnectionSettings,
					                               Nothing))
					' Setting Name to its own value alters no data but carries ElementModified, so
					' the radiator and then each connected pipe are marked as modified.
					changes.Add(New UndoableChange(rad, "Name", rad.Name, rad.Name, Nothing))
					changes.Item(changes.Count - 1).ElementModified = rad
					
					For Each ConnectedPiipe As ConnectionPipe In rad.ConnectedPipes
						changes.Add(New UndoableChange(ConnectedPiipe, "Name", ConnectedPiipe.Name, ConnectedPiipe.Name, Nothing))
						changes.Item(changes.Count - 1).ElementModified = ConnectedPiipe
					Next
				Next
			End If
			Return changes
		End Function
		
		''' <summary>
		''' Shows the parameters dialog seeded with the current values and the project. Returns the
		''' dialog's parameters on OK, otherwise the input unchanged.
		''' </summary>
		Private Shared Function SelectRadiatorParameters(radiatorParameters As UI.frmRadiatorConnectionOptions.Parameters, project As HeatingProject) As UI.frmRadiatorConnectionOptions.Parameters
			Dim frm = New UI.frmRadiatorConnectionOptions()
			If frm.ShowDialog(radiatorParameters, project) = DialogResult.OK Then
				Return frm.GetParameters()
			End If
			Return radiatorParameters
		End Function
		
		#End Region
		
		#End Region
		
		#End Region
		
		#Region "AddHeatingElement"
		
		''' <summary>
		''' Creates the real emitter at the placement point and raises it as an undoable add
		''' command. Every type except DHW boilers counts against the license limit, which covers
		''' radiators, FCUs and underfloor circuits: with a limit of 50 and 50 existing, 50 &lt; 51,
		''' so the insert is refused with a message. Each type is sized, or calculated in the case
		''' of DHW boilers, before the command is raised.
		''' </summary>
		Private Sub AddHeatingElement(p As VelmeMex.Architectural.Elements.aPoint, room As Room)
			
			If Not Me.Type = ElementType.DHWBoiler Then
				Dim cntElements As Integer = MyBuilding.CountElements(GetType(VelmeMex.Heating.Elements.Radiator),
				                                                      GetType(VelmeMex.Heating.Elements.FanCoilUnit), GetType(VelmeMex.Heating.Elements.UnderfloorCircuit))
				If Licensing.License.Instance.Restrictions.MaxHeatEmittersPerProject < cntElements + 1 Then
					MsgBox(MyStrings("Msg_MaxHeatEmittersPerProject", Licensing.License.Instance.Edition,
						                 Licensing.License.Instance.Restrictions.MaxHeatEmittersPerProject.ToString), MsgBoxStyle.Exclamation)
					Exit Sub
				End If
			End If
			
			Dim ElementRotationAngle As Double = CDbl(CType(Me.Toolset.GetTool("HELAngle"),
				                                 VelmeMex.WindowsForms.Toolsets.NumericUpDown).Value)
			' Repeats the preview's auto-rotate rule, but adds degrees to the entered angle
			' instead of radians.
			If CType(Me.Toolset.GetTool("HELAutoRotate"), StateButton).Checked Then
				
				If p.OnWallLine.ToLowerInvariant = "left" Then
					
					ElementRotationAngle += Geometry.Angle.RToD(CType(p.TopMostElement, Architectural.Elements.Wall).LeftLine.Angle + Math.PI)
				ElseIf p.OnWallLine.ToLowerInvariant = "right" Then
					ElementRotationAngle += Geometry.Angle.RToD(CType(p.TopMostElement, Architectural.Elements.Wall).RightLine.Angle + Math.PI)
				End If
			End If
			
			
			' Elevation is measured from the top of the first non-ceiling slab that contains the
			' point. A slab at 3.0 with thickness 0.2 plus an entered 0.35 gives 3.55; with no
			' slab, the entered value is used as it is.
			Dim slabElevation As Double = 0.0
			For Each slab As VelmeMex.Architectural.Elements.Slab In _Slabs
				If slab.IsCeiling Then Continue For
				If slab.OuterPolyline.Includes(p) Then
					slabElevation = slab.Elevation + slab.Thickness
					Exit For
				End If
			Next
			
			Dim NewElm As HeatEmitter = Nothing
			Select Case Me.Type
				Case HeatEmitterTool.ElementType.Radiator
					Dim RadiatorName As String = New ElementLabeler(ActiveProject.Building).GetNewRadiatorName
					Dim ConnectionSettings As RadiatorConnectionSettings = VelmeMex.Heating.Elements.Radiator.GetDefaultConnectionSettings(Me.ActiveProject,
						                                                                                                             CType(Me.DefaultModel, RadiatorModel))
					
					' Radiators take their table from the current radiator parameters but get
					' fresh default connection settings, with Auto sizing so SizeModel can pick
					' the model.
					NewElm = New VelmeMex.Heating.Elements.Radiator(RadiatorName, p, ElementRotationAngle, Me.CurrentElevation +
						                                        slabElevation, Me._RadiatorParameters.ModelTable, Me.DefaultRadiatorModel, ConnectionSettings,
						                                      MyBuilding.ActiveFloor, room, ActiveProject) With {.ModelSizing = Piping.Elements.Sizing.Auto}
					
					DirectCast(NewElm, Radiator).SizeModel()
				Case HeatEmitterTool.ElementType.FCU_Normal
					
					Dim fcuElevation As Double = Me.CurrentElevation + slabElevation
					' A wall-hung default FCU table replaces the entered and slab-based elevation
					' with a fixed 1.7.
					If ActiveProject.DefaultFCUTable.FCUType = FCUVersion.WallHung Then
						fcuElevation = 1.7
					End If
					
					Dim offset As Double = Units.ConvertFromBaseUnit(0.15, MyBuilding.LengthUnit)
					
					Dim FCUName As String = New ElementLabeler(ActiveProject.Building).GetNewFanCoilUnitName
					NewElm = New VelmeMex.Heating.Elements.FanCoilUnit(FCUName, p, ElementRotationAngle, fcuElevation,
						                            ActiveProject.DefaultFCUTable, CType(Me.DefaultModel, FCUModel), MyBuilding.ActiveFloor, room, ActiveProject) With {.ModelSizing =
						Piping.Elements.Sizing.Auto}
					
					DirectCast(NewElm, FanCoilUnit).SizeModel()
				
				Case HeatEmitterTool.ElementType.FCU_Ducted
					
					Dim fcuElevation As Double = Me.CurrentElevation + slabElevation
					
					Dim offset As Double = Units.ConvertFromBaseUnit(0.15, MyBuilding.LengthUnit)
					
					Dim FCUName As String = New ElementLabeler(ActiveProject.Building).GetNewFanCoilUnitName
					Dim fcu = New VelmeMex.Heating.Elements.FanCoilUnit(FCUName, p, ElementRotationAngle, fcuElevation,
						                            Default_FCUDucted_Table, CType(Me.DefaultModel, FCUModel), MyBuilding.ActiveFloor, room, ActiveProject)
					fcu.ModelSizing = Piping.Elements.Sizing.Auto
					' XAxisAngle 90 is set before SizeModel, matching the ducted preview dummy.
					fcu.XAxisAngle = 90.0
					
					
					fcu.SizeModel()
					NewElm = fcu
					
				Case HeatEmitterTool.ElementType.DHWBoiler
					Dim DHWBoilerName As String = New ElementLabeler(ActiveProject.Building).GetNewDomesticHotWaterBoilerName
					' DHW boilers get the active flat instead of a room and keep ByUser sizing, so
					' only Calculate runs for them.
					NewElm = New DHWBoiler(DHWBoilerName, p, ElementRotationAngle, Me.CurrentElevation + slabElevation, 
						                      ActiveProject.DefaultDHWBoilerTable, CType(Me.DefaultModel, DHWBoilerModel), MyBuilding.ActiveFloor, CType(Me.MyBuilding.ActiveFlat, VelmeMex.Heating.Elements.Flat), ActiveProject) With {.ModelSizing =
						Piping.Elements.Sizing.ByUser}
					DirectCast(NewElm, DHWBoiler).Calculate()

			End Select
			
			' The add is packaged as an undoable list change described with the tool Name, for
			' example 'RadiatorTool added'. Geometry is refreshed before the command is raised.
			Dim command As New VelmeMex.Architectural.UndoCommands.AddElementsCommand(UndoableChange.AddToList(NewElm, MyBuilding.Elements), String.Format("{0} added", Name))
			NewElm.UpdateGeometry()
			RaiseEvent UndoableCommand(command)
			
			' Only the cursor is reset and the tool stays active, so the next click can place
			' another emitter.
			Reset()
			
		End Sub
		
		''' <summary>
		''' Plain Escape, with no modifier held, ends the tool; every other key is ignored.
		''' </summary>
		Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements _
			ITool.ProcessKeyStroke
			
			If Not lAlt And Not lCtrl And Not lShift And KeyCode = Keys.Escape Then
				DeactivateTool()
			End If
			
		End Sub
		
		#End Region
		
		Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures
		End Sub
		
		''' <summary>
		''' Handler for the finish item in the context menu.
		''' </summary>
		Private Sub ArrowClick(sender As Object, e As EventArgs)
			DeactivateTool()
		End Sub
		
		
	End Class
	
End Namespace
