' Supplies the heating module's editing behaviour to the host editor through IEditingTools: it
' turns command names into tool objects, chooses the toolset for a selected element, reacts to
' toolset controls, builds help-topic paths and returns 2D/3D sketches for pipes. CreateTool
' builds a new tool on each call and routes its generic events into GenericEventHandler, which
' re-raises resketch requests as ResketchElements. Toolset and UpdateMyToolset sometimes need a
' tool instance rather than a shared method, and get one by raising GetTool with a name. Setting
' changes leave as Generic or UndoableCommand events; this code does not redraw anything itself.
#Region "Imports"

Imports System.Windows.Forms
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Heating.Elements
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Tools
Imports vd = VectorDraw.Professional.vdObjects
Imports geo = VectorDraw.Geometry
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Piping.Sketches
Imports VelmeMex.Architectural.Sketches

#End Region

Namespace Tools
	''' <summary>
	''' &lt;developernote&gt;Namespace Heating.Tools&lt;/developernote&gt;
	''' </summary>

	Partial Public Class HeatingExtraTools
		Implements IEditingTools


#Region "Properties"

#End Region


		''' <summary>
		''' The lookup table is rebuilt on every call, and each entry is a lambda, so only the
		''' requested tool is constructed. Matching ignores case because the name is lowered first:
		''' "RadiatorTool" becomes "radiatortool" and yields a HeatEmitterTool of type Radiator. An
		''' unknown name returns Nothing, and a Nothing name throws a NullReferenceException at
		''' ToLowerInvariant.
		''' </summary>
		Public Function CreateTool(ByVal Toolname As String) As ITool Implements IEditingTools.CreateTool

			' Every key must be written in lower case, since lookups use the lowered name and a
			' mixed-case key could never match. Many keys share one tool class and differ only in
			' the mode or type argument they pass.
			Dim actions As New Dictionary(Of String, Func(Of ITool)) From {
				{
					"dxairconditionersplittool",
					Function()
						Return New DXAirConditionerTool(_VDControl.BaseControl, _project, DXAirConditionerTool.AirConditionerType.DXSplitSystem, Me)
					End Function
				},
				{
					"dxairconditioneroutdoortool",
					Function()
						Return New DXAirConditionerTool(_VDControl.BaseControl, _project, DXAirConditionerTool.AirConditionerType.DXOutDoorUnit, Me)
					End Function
				},
				{
					"dxairconditionerindoortool",
					Function()
						Return New DXAirConditionerTool(_VDControl.BaseControl, _project, DXAirConditionerTool.AirConditionerType.DXIndoorUnit, Me)
					End Function
				},
				{
					"radiatortool",
					Function()
						' HeatEmitterTool serves radiators, normal FCUs, ducted FCUs and DHW
						' boilers; the ElementType argument alone decides which element it places.
						Return New HeatEmitterTool(_VDControl, _project, HeatEmitterTool.ElementType.Radiator, StatusLabel, ToolTip)
					End Function
				},
				{
					"fcutool",
					Function()
						Return New HeatEmitterTool(_VDControl, _project, HeatEmitterTool.ElementType.FCU_Normal, StatusLabel, ToolTip)
					End Function
				},
				{
					"heatrecoveryventilatortool",
					Function()
						Return New HeatRecoveryVentilatorTool(_VDControl, _project, Me)
					End Function
				},
				{
					"ductedfancoiltool",
					Function()
						Return New HeatEmitterTool(_VDControl, _project, HeatEmitterTool.ElementType.FCU_Ducted, StatusLabel, ToolTip)
					End Function
				},
				{
					"flexibleairducttool",
					Function()
						' Flexible air ducts, riser columns and loop pipes all use the generic
						' PipeTool, told apart only by the PipeTypes value.
						Return New PipeTool(PipeTool.PipeTypes.AirDuct, _VDControl.BaseControl, _project, StatusLabel, ToolTip)
					End Function
				},
				{
					"dhwboilertool",
					Function()
						Return New HeatEmitterTool(_VDControl, _project, HeatEmitterTool.ElementType.DHWBoiler, StatusLabel, ToolTip)
					End Function
				},
				{
					"floorheatingtool",
					Function()
						' Floor heating circuits are created from a room polyline.
						Return New FloorHeatingTool(_VDControl.BaseControl, _project, FloorHeatingTool.CreateMode.RoomPolyline, StatusLabel, ToolTip)
					End Function
				},
				{
					"ufhdrycreateslab",
					Function()
						' The three dry-slab keys share UFHDrySlabTool in different modes:
						' creating a slab from a room polyline, adding tiles and deleting a tile.
						Return New UFHDrySlabTool(_VDControl.BaseControl, _project, UFHDrySlabTool.CreateMode.RoomPolyline, StatusLabel, ToolTip)
					End Function
				},
				{
					"ufhdryaddtiles",
					Function()
						Return New UFHDrySlabTool(_VDControl.BaseControl, _project, UFHDrySlabTool.CreateMode.AddTiles, StatusLabel, ToolTip)
					End Function
				},
				{
					"ufhdrydeletetiles",
					Function()
						Return New UFHDrySlabTool(_VDControl.BaseControl, _project, UFHDrySlabTool.CreateMode.DeleteTile, StatusLabel, ToolTip)
					End Function
				},
				{
					"manifoldtool",
					Function()
						' The three manifold keys differ only in ManifoldTool.Type; each also
						' receives GetFlatManager.
						Return _
						    New ManifoldTool(_VDControl.BaseControl, _project, StatusLabel, ManifoldTool.Type.ApartmentManifold, GetFlatManager)
					End Function
				},
				{
					"mainmanifoldtool",
					Function()
						Return _
						    New ManifoldTool(_VDControl.BaseControl, _project, StatusLabel, ManifoldTool.Type.BoilerRoomManifold,
						                     GetFlatManager)
					End Function
				},
				{
					"custommanifoldtool",
					Function()
						Return _
						    New ManifoldTool(_VDControl.BaseControl, _project, StatusLabel, ManifoldTool.Type.CustomMadeManifold,
						                     GetFlatManager)
					End Function
				},
				{
					"doublepipetool",
					Function()
						Return New DoublePipeTool(_VDControl.BaseControl, _project, StatusLabel, ToolTip)
					End Function
				},
				{
					"airdiffusertool",
					Function()
						' The plain "airdiffusertool" key leaves both operation and installation
						' UnDefined, while the four keys below fix supply or return and ceiling or
						' wall mounting.
						Return _
						    New AirDiffuserTool(_VDControl, _project, Products.DiffuserOperation.UnDefined,
						                        Products.DiffuserInstallation.UnDefined, Me)
					End Function
				},
				{
					"airdiffuserceilingsupplytool",
					Function()
						Return _
						    New AirDiffuserTool(_VDControl, _project, Products.DiffuserOperation.SupplyAir,
						                        Products.DiffuserInstallation.CeilingMounted, Me)
					End Function
				},
				{
					"airdiffuserceilingreturntool",
					Function()
						Return _
						    New AirDiffuserTool(_VDControl, _project, Products.DiffuserOperation.ReturnAir,
						                        Products.DiffuserInstallation.CeilingMounted, Me)
					End Function
				},
				{
					"airdiffuserwallsupplytool",
					Function()
						Return _
						    New AirDiffuserTool(_VDControl, _project, Products.DiffuserOperation.SupplyAir,
						                        Products.DiffuserInstallation.WallMounted, Me)
					End Function
				},
				{
					"airdiffuserwallreturntool",
					Function()
						Return _
						    New AirDiffuserTool(_VDControl, _project, Products.DiffuserOperation.ReturnAir,
						                        Products.DiffuserInstallation.WallMounted, Me)
					End Function
				},
				{
					"risercolumntool",
					Function()
						Return New PipeTool(PipeTool.PipeTypes.RiserColumn, _VDControl.BaseControl, _project, StatusLabel, ToolTip)
					End Function
				},
				{
					"looppipetool",
					Function()
						Return New PipeTool(PipeTool.PipeTypes.HeatingPipe, _VDControl.BaseControl, _project, StatusLabel,
						                    ToolTip)
					End Function
				},
				{
					"heatpumpmonotool",
					Function()
						' Heat-pump keys pass a Products.HeatPumpTypes value, while the boiler
						' keys pass a HeatGeneratorTool.GeneratorType, so HeatGeneratorTool's
						' constructor must accept either.
						Return _
						    New HeatGeneratorTool(_VDControl.BaseControl, _project, Products.HeatPumpTypes.Monobloc, Me)
					End Function
				},
				{
					"heatpumpsplittool",
					Function()
						Return New HeatGeneratorTool(_VDControl.BaseControl, _project, Products.HeatPumpTypes.Split, Me)
					End Function
				},
				{
					"buffertanktool",
					Function()
						' Unlike most tools here, BufferTankTool gets no status label, tooltip or
						' reference back to this object.
						Return New BufferTankTool(_VDControl.BaseControl, _project)
					End Function
				},
				{
					"wallhungboilertool",
					Function()
						Return _
						    New HeatGeneratorTool(_VDControl.BaseControl, _project, HeatGeneratorTool.GeneratorType.WallHungBoiler,
						                          Me)
					End Function
				},
				{
					"heatingboilertool",
					Function()
						Return _
						    New HeatGeneratorTool(_VDControl.BaseControl, _project, HeatGeneratorTool.GeneratorType.HeatingBoiler,
						                          Me)
					End Function
				},
				{
					"pumptool",
					Function()
						Return New PumpTool(_VDControl, _project, StatusLabel, ToolTip)
					End Function
				},
				{
					"symbolslegendtoolufhcircuitsperroom",
					Function()
						Return _
						    New SymbolsLegendTool(_VDControl, _project, StatusLabel,
						                          SymbolsLegend.LegendType.UFHCircuitsPerRoom)
					End Function
				},
				{
					"symbolslegendtoolufhcircuitspermanifold",
					Function()
						Return _
						    New SymbolsLegendTool(_VDControl, _project, StatusLabel,
						                          SymbolsLegend.LegendType.UFHCircuitsPerManifold)
					End Function
				},
				{
					"symbolslegendtoolradiatorsperroom",
					Function()
						Return _
						    New SymbolsLegendTool(_VDControl, _project, StatusLabel,
						                          SymbolsLegend.LegendType.RadiatorsPerRoom)
					End Function
				},
				{
					"symbolslegendtoolfcusperroom",
					Function()
						Return _
						    New SymbolsLegendTool(_VDControl, _project, StatusLabel, SymbolsLegend.LegendType.FCUsPerRoom)
					End Function
				},
				{
					"symbolslegendtool",
					Function()
						' The generic "symbolslegendtool" key builds the same UFHCircuitsPerRoom
						' legend as the dedicated key above; Toolset asks GetTool for this exact
						' name.
						Return _
						    New SymbolsLegendTool(_VDControl, _project, StatusLabel,
						                          SymbolsLegend.LegendType.UFHCircuitsPerRoom)
					End Function
				},
				{
					"symbolslegendtoolroomcoveragerate",
					Function()
						Return _
						    New SymbolsLegendTool(_VDControl, _project, StatusLabel, SymbolsLegend.LegendType.RoomCoverageRate)
					End Function
				}
			}

			Dim Tool As ITool = Nothing
			' A name with no entry leaves Tool as Nothing, and the event wiring below is then
			' skipped.
			If actions.ContainsKey(Toolname.ToLowerInvariant) Then Tool = actions(Toolname.ToLowerInvariant).Invoke()

			If Tool IsNot Nothing Then
				' Only tools that implement IRaisesGenericEvent are subscribed. Each newly created
				' instance gets its own handler, so every such tool feeds its GenericEvent into
				' GenericEventHandler.
				If TypeOf (Tool) Is VelmeMex.WindowsForms.IRaisesGenericEvent Then _
				    AddHandler CType(Tool, VelmeMex.WindowsForms.IRaisesGenericEvent).GenericEvent, AddressOf GenericEventHandler
			End If

			Return Tool
		End Function

		''' <summary>
		''' Returns tool as it stands after the GetTool event. If no handler assigns it, the result
		''' is Nothing, and callers that use it directly will throw.
		''' </summary>
		Private Function GetAppSpecificTool(ByVal Toolname As String) As ITool
			Dim tool As ITool = Nothing
			RaiseEvent GetTool(Toolname, tool)
			Return tool
		End Function

		''' <summary>
		''' Only "resketchelements" is acted on, compared without regard to case; any other command
		''' is ignored. arg must hold a List(Of Element), or the CType throws InvalidCastException.
		''' </summary>
		Private Sub GenericEventHandler(ByVal sender As Object, ByVal cmd As String, ByRef arg As Object)
			Select Case cmd.ToLowerInvariant
				Case "resketchelements"
					RaiseEvent ResketchElements(CType(arg, List(Of VelmeMex.Architectural.Elements.Element)))
			End Select
		End Sub

		''' <summary>
		''' The body is empty, so the toolset passed in is returned to the host untouched.
		''' </summary>
		Public Sub UpdateExtraTools(ByVal toolKey As String, ByVal toolset As VelmeMex.WindowsForms.Toolsets.Toolset,
		                            ByVal selectedElement As Boolean) _
		    Implements IEditingTools.UpdateExtraTools
		End Sub

		Public Function IsExtraTool(ByVal e As VelmeMex.Architectural.Elements.Element) As Boolean _
		    Implements IEditingTools.IsExtraTool
			' True only for the element types listed. PipeFitting is not among them, although
			' Toolset and GetHelpTopic do handle it.
			Return (TypeOf (e) Is AirDiffuser) OrElse (TypeOf (e) Is BufferTank) OrElse (TypeOf (e) Is DXAirConditioner) _
		           OrElse (TypeOf (e) Is ConnectionPipe) OrElse (TypeOf (e) Is HeatEmitter) OrElse
		           (TypeOf (e) Is HeatGenerator) _
		           OrElse (TypeOf (e) Is HeatRecoveryVentilator) OrElse (TypeOf (e) Is VelmeMex.Piping.Elements.Manifold) _
		           OrElse (TypeOf (e) Is VelmeMex.Piping.Elements.Pump) OrElse (TypeOf (e) Is SymbolsLegend) OrElse
		           (TypeOf (e) Is UnderfloorCircuit) _
		           OrElse (TypeOf (e) Is UFHSlab)
		End Function

		''' <summary>
		''' The first matching type test decides the toolset, so the order of the tests matters
		''' wherever types overlap. A Nothing Element fails every TypeOf test and gets a new empty
		''' Toolset.
		''' </summary>
		Public Function Toolset(Optional ByVal Element As VelmeMex.Architectural.Elements.Element = Nothing) As VelmeMex.WindowsForms.Toolsets.Toolset _
		    Implements IEditingTools.Toolset
			If TypeOf (Element) Is HeatEmitter Then Return HeatEmitterTool.SelectedElementToolset(Element)
			If TypeOf (Element) Is HeatGenerator Then Return HeatGeneratorTool.SelectedElementToolset(Element)
			If TypeOf (Element) Is UnderfloorCircuit Then Return FloorHeatingTool.SelectedElementToolset(Element)
			' The slab toolset comes from an instance method on the UFHDrySlabTool that GetTool
			' supplies. If none is supplied, the call throws; if a different tool type comes back,
			' the CType throws instead.
			If TypeOf (Element) Is UFHSlab Then Return (CType(GetAppSpecificTool("UFHDryCreateSlab"), UFHDrySlabTool)).SelectedElementToolset(Element)
			If TypeOf (Element) Is VelmeMex.Piping.Elements.Manifold Then Return ManifoldTool.SelectedElementToolset(Element)
			If TypeOf (Element) Is VelmeMex.Piping.Elements.Pump Then Return PumpTool.SelectedElementToolset(Element)
			If TypeOf (Element) Is AirDiffuser Then Return AirDiffuserTool.SelectedElementToolset(Element)
			If TypeOf (Element) Is DXAirConditioner Then Return DXAirConditionerTool.SelectedElementToolset(Element)
			If TypeOf (Element) Is HeatRecoveryVentilator Then Return HeatRecoveryVentilatorTool.SelectedElementToolset(Element)
			' PipeTool.SelectedElementToolset is called with a concrete pipe or fitting type,
			' hence the DirectCasts.
			If TypeOf (Element) Is ConnectionPipe Then Return PipeTool.SelectedElementToolset(DirectCast(Element, VelmeMex.Piping.Elements.ConnectionPipe))
			If TypeOf (Element) Is VelmeMex.Piping.Elements.PipeFitting Then Return PipeTool.SelectedElementToolset(DirectCast(Element, VelmeMex.Piping.Elements.PipeFitting))
			If TypeOf (Element) Is BufferTank Then Return BufferTankTool.SelectedElementToolset(Element)
			If TypeOf (Element) Is SymbolsLegend Then
				Dim tool As ITool = Nothing
				' The legend toolset is taken from the tool that GetTool returns for
				' "symbolslegendtool" and is validated before it is returned; with no handler,
				' tool stays Nothing and the next line throws.
				RaiseEvent GetTool("symbolslegendtool", tool)
				tool.Toolset.Validate()
				Return tool.Toolset
			End If
			If Element IsNot Nothing Then
			End If
			' Unlisted element types fall through to a new, empty toolset.
			Return New VelmeMex.WindowsForms.Toolsets.Toolset()
		End Function


		''' <summary>
		''' The toolkey is matched case-insensitively. The five view keys flip a project flag and
		''' raise "RedrawExtraElements3D" so that 3D extras are redrawn.
		''' </summary>
		Public Sub UpdateMyToolset(ByVal toolkey As String, ByVal e As VelmeMex.WindowsForms.Toolsets.ToolStateChangedEventArgs) _
		    Implements IEditingTools.UpdateMyToolset
			Select Case toolkey.ToLowerInvariant
				Case "comboflats"

					' e must be a ComboboxChangedEventArgs whose SelectedItem is a Flat; otherwise
					' a cast throws.
					_project.Building.ActiveFlat = CType(CType(e, ComboboxChangedEventArgs).SelectedItem, VelmeMex.Architectural.Elements.Flat)

				Case "viewradiators"
					' The flag is inverted rather than read from the control, so it follows the
					' number of change events received.
					_project.ViewSettings.ViewRadiators = Not _project.ViewSettings.ViewRadiators
					RaiseEvent Generic("RedrawExtraElements3D")
				Case "viewfcus"
					_project.ViewSettings.ViewFCUs = Not _project.ViewSettings.ViewFCUs
					RaiseEvent Generic("RedrawExtraElements3D")
				Case "viewpipes"
					_project.ViewSettings.ViewPipes = Not _project.ViewSettings.ViewPipes
					RaiseEvent Generic("RedrawExtraElements3D")
				Case "viewmanifolds"
					_project.ViewSettings.ViewManifolds = Not _project.ViewSettings.ViewManifolds
					RaiseEvent Generic("RedrawExtraElements3D")
				Case "viewboilers"
					_project.ViewSettings.ViewBoilers = Not _project.ViewSettings.ViewBoilers
					RaiseEvent Generic("RedrawExtraElements3D")
				Case "fheattiles_change"
					' The change happens only when the first selected element on the active floor
					' is a UFHSlab with a selected tile; any other selection is ignored without a
					' message.
					If _project.Building.ActiveFloor.Selection.Count > 0 Then
						Dim el As VelmeMex.Architectural.Elements.Element = _project.Building.ActiveFloor.Selection(0)
						If TypeOf (el) Is VelmeMex.Heating.Elements.UFHSlab Then
							If Not CType(el, UFHSlab).SelectedTile Is Nothing Then
								Dim v As Object = Toolset.GetToolValue(toolkey, e)
								' The toolset value is cast to the plate model and applied through
								' the slab tool that GetTool provides under "UFHDryCreateSlab".
								Dim model As Products.UFHPlateModel = CType(v, Products.UFHPlateModel)
								CType(GetAppSpecificTool("UFHDryCreateSlab"), UFHDrySlabTool).ChangeTileModel(CType(el, UFHSlab).SelectedTile, model)
							End If
						End If
					End If
				Case "fheatshowtilepaths"
					Dim b As Boolean = CType(Toolset().GetToolValue(toolkey, e), Boolean)
					' The new value b and the current ShowSlabTiles value are paired in an
					' undoable change, and this method never assigns the setting itself. Every
					' UFHSlab on the active floor is listed for resketching, so their tile display
					' follows both the change and an undo.
					Dim cmd As New VelmeMex.Architectural.UndoCommands.ArchElementCommand(
							New VelmeMex.Undo.UndoableChange(Project.FloorHeatingSettings, "ShowSlabTiles", b,
							                               Project.FloorHeatingSettings.ShowSlabTiles, Nothing, ""), "")
					For Each floor As UFHSlab In _project.Building.GetElements(GetType(UFHSlab), _project.Building.ActiveFloor)
						cmd.ExtraElementsToResketch.Add(floor)
					Next
					RaiseEvent UndoableCommand(cmd)
				Case "fheatshowcircuits"
					Dim b As Boolean = CType(Toolset().GetToolValue(toolkey, e), Boolean)
					Dim cmd As New VelmeMex.Architectural.UndoCommands.ArchElementCommand(
							New VelmeMex.Undo.UndoableChange(Project.FloorHeatingSettings, "ShowCircuits", b,
							                               Project.FloorHeatingSettings.ShowCircuits, Nothing, ""), "")
					' Each circuit on the active floor is resketched along with its supply and
					' return pipes; a pipe that is Nothing is skipped.
					For Each circuit As UnderfloorCircuit In _project.Building.GetElements(GetType(UnderfloorCircuit), _project.Building.ActiveFloor)
						cmd.ExtraElementsToResketch.Add(circuit)
						If circuit.SupplyPipe IsNot Nothing Then cmd.ExtraElementsToResketch.Add(circuit.SupplyPipe)
						If circuit.ReturnPipe IsNot Nothing Then cmd.ExtraElementsToResketch.Add(circuit.ReturnPipe)
					Next
					RaiseEvent UndoableCommand(cmd)
			End Select
		End Sub


		Public Function DrawingCommand(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean _
		    Implements IEditingTools.DrawingCommand
			' Always returns False, for every command.
			Return False
		End Function


		Public Function ExtraDrawingGroups() As List(Of VelmeMex.WindowsForms.Toolsets.RibbonGroup) _
		    Implements IEditingTools.ExtraDrawingGroups
			' A new empty list is returned on each call, so this module adds no drawing groups.
			Return New List(Of VelmeMex.WindowsForms.Toolsets.RibbonGroup)
		End Function

		' The UndoableCommand event is declared with the others in HeatingExtraTools.vb.


		Public Function FormAttributeValues() As Dictionary(Of String, String) _
		    Implements IEditingTools.FormAttributeValues
			' Always returns a new, empty dictionary.
			Dim v As New Dictionary(Of String, String)
			Return v
		End Function


		Public Function GetHelpTopic(ByVal element As Object) As String Implements IEditingTools.GetHelpTopic
			' This overload ignores element and always returns the bare heating-objects prefix.
			Const helpTopicPrefix As String = "project/buildingmodel/heating-objects/"
			Dim Topic As String = helpTopicPrefix
			Return Topic
		End Function

		Public Function GetHelpTopic(ByVal element As Object, ByVal PropertyCategory As String) As String Implements IEditingTools.GetHelpTopic
			Const helpTopicPrefix As String = "project/buildingmodel/heating-objects/"
			Dim Topic As String = helpTopicPrefix
			' Select Case True runs the first case whose test is true, so a more specific type has
			' to be listed above a type it derives from. Heat recovery ventilators share the
			' air-diffuser topic. Room and SymbolsLegend replace the prefix entirely, and an
			' element that matches no case keeps the bare prefix.
			Select Case True
				Case TypeOf element Is AirDiffuser
					Topic = $"{Topic}air-diffuser/properties"
				Case TypeOf element Is HeatRecoveryVentilator
					Topic = $"{Topic}air-diffuser/properties"
				Case TypeOf element Is BufferTank
					Topic = $"{Topic}buffer-tank/properties"
				Case TypeOf element Is ConnectionPipe OrElse TypeOf element Is VelmeMex.Piping.Elements.PipeFitting
					Topic = $"{Topic}pipe-branch/properties"
				Case TypeOf element Is DHWBoiler
					Topic = $"{Topic}dhw-boiler/properties"
				Case TypeOf element Is FanCoilUnit
					Topic = $"{Topic}fcu/properties"
				Case TypeOf element Is HeatGenerator ' Heat Pump, Wall hung Boiler, Condensing Boiler
					Topic = $"{Topic}generator/properties"
				Case TypeOf element Is VelmeMex.Piping.Elements.Manifold
					' The boiler-room manifold topic has no "/properties" suffix, unlike the other
					' manifold topic.
					If DirectCast(element, VelmeMex.Piping.Elements.Manifold).ModelTable.ManifoldType = VelmeMex.Piping.Products.TypeOfManifold.BoilerRoomManifold Then
						Topic += "boilerroom-manifold"
					Else
						Topic += "manifold/properties"
					End If
				Case TypeOf element Is VelmeMex.Piping.Elements.Pump
					Topic += "circulation-pump/properties"
				Case TypeOf element Is Radiator
					Topic = $"{Topic}radiator/properties"
				Case TypeOf element Is Room
					Topic = "project/buildingmodel/architectural/rooms"
				Case TypeOf element Is SymbolsLegend
					Topic = "project/buildingmodel/legends"
				Case TypeOf element Is UnderfloorCircuit
					Topic = $"{Topic}ufh-circuit/properties"
				Case TypeOf element Is UFHSlab
					Topic += "ufh-slab/properties"

			End Select
			If TypeOf element Is IHasCategoryHelp Then
				' For example, a Radiator whose category topic is "sizing" gives
				' "project/buildingmodel/heating-objects/radiator/properties/sizing".
				Dim catTopic As String = DirectCast(element, IHasCategoryHelp).CategoryHelpTopic(PropertyCategory)
				' An empty category topic leaves Topic as chosen above.
				If catTopic <> String.Empty Then
					Topic = $"{Topic}/{catTopic}"
				End If
			End If
			Return Topic
		End Function

		Public Function GetHelpTopic(ByVal cmd As String) As String Implements IEditingTools.GetHelpTopic
			' Commands get no help topic from this module.
			Return ""
		End Function

		Public Function ElementsWithUpdateGeometryPriority() As List(Of VelmeMex.Architectural.Elements.Element) _
		    Implements IEditingTools.ElementsWithUpdateGeometryPriority
			' Pipe-connectable elements are updated before the pipes' accessories, so the
			' accessories are positioned against the connected elements' new geometry. The
			' returned list holds those elements first and the pipes after them.
			Dim lst As New List(Of VelmeMex.Architectural.Elements.Element)
			'Order of processing has importance in some geometric aspects
			For Each el As VelmeMex.Architectural.Elements.Element In Project.Building.Elements
				If TypeOf (el) Is VelmeMex.Piping.Elements.IPipeConnectableElement Then
					' Each pipe-connectable element is updated with a Nothing argument.
					el.UpdateGeometry(Nothing)
					lst.Add(el)
				End If
			Next

			' GetPipes is called with every filter argument set to Nothing.
			For Each pipe As ConnectionPipe In Project.Building.GetPipes(Nothing, Nothing, Nothing, Nothing, Nothing)
				pipe.UpdateAccessoriesGeometry()
				lst.Add(pipe)
			Next
			Return lst
		End Function

		Public Function GetSketch(ByVal d As vd.vdDocument, _
		                          ByVal l As VelmeMex.Architectural.Elements.Element, ByVal Selected As Boolean, ByVal forFloor As VelmeMex.Architectural.Elements.Floor, Optional ByVal SketchType As Sketcher2D.SketchType = Sketcher2D.SketchType.Normal) As VelmeMex.Architectural.Sketches.Sketch _
		    Implements IEditingTools.GetSketch
			' Only ConnectionPipe gets a real 2D sketch, drawn with the project units and pipe
			' settings.
			If TypeOf (l) Is ConnectionPipe Then
				Return PipeSketcher.GetPipe2DSketch(d, CType(l, ConnectionPipe), Selected, _project.Units, SketchType, Project.PipeSettings)
			ElseIf TypeOf (l) Is VelmeMex.Piping.Elements.PipeFitting Then ' Not yet used
			ElseIf TypeOf (l) Is FloorLegend Then ' for Legends
				' FloorLegend and FloorStamp each get a bare Sketch that only wraps the element.
				Dim retVal As New VelmeMex.Architectural.Sketches.Sketch(l)
				Return retVal
			ElseIf TypeOf (l) Is FloorStamp Then
				Return New VelmeMex.Architectural.Sketches.Sketch(l)
			End If
			' Any element type not handled above returns Nothing.
			Return Nothing
		End Function

		Public Function GetSketch3D(ByVal d As vd.vdDocument, _
		                            ByVal l As VelmeMex.Architectural.Elements.Element, ByVal Selected As Boolean) As VelmeMex.Architectural.Sketches.Sketch _
		    Implements IEditingTools.GetSketch3D
			' Only pipes get a 3D sketch, and only while ViewPipes is on. Turning that flag off
			' makes this return Nothing.
			If TypeOf (l) Is ConnectionPipe Then
				If Not _project.ViewSettings.ViewPipes Then Return Nothing
				' The cylinder resolution comes from the building's view settings, not the
				' project's.
				Return PipeSketcher.GetPipe3DSketch(d, CType(l, ConnectionPipe), Selected, 0, _project.Building.ViewSettings.CylinderResolution)
			End If
			Return Nothing
		End Function

	End Class
End Namespace
