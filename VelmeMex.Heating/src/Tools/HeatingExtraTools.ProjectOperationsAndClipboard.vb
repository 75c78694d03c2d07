Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.DataTypes
Imports VelmeMex.DataTypes.CollectionDataTypes
Imports VelmeMex.Documents.Serialization.CodeArchives
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.UI
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Piping.SystemHydraulics.Engine_Core
Imports VelmeMex.Piping.Tools
Imports VelmeMex.Reflection
Imports VelmeMex.Serialization
Imports VelmeMex.Serialization.Sketcher
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Render

Namespace Tools

	Partial Public Class HeatingExtraTools
		Implements IEditingTools

#Region " IEditingTools: Project-wide operations (ToolsBar driven) "

		''' <summary>
		''' Sets up the project tag settings form
		''' </summary>
		Public Sub ShowProjectObjectsLegendSettings()

			'---Show the window
			Dim f As New frmProjectObjectsLegendSettings(Project, AddressOf ResketchObjectsAfterProjectLegendSettings)
			AddHandler f.DataChanged, AddressOf ProjectPipesTagSettings_Changed
			f.ShowDialog()
			RemoveHandler f.DataChanged, AddressOf ProjectPipesTagSettings_Changed
			f.Dispose()
			' This is raised once the dialog closes, whether or not any setting was changed.
			RaiseEvent Generic("projectchanged")

		End Sub


		''' <summary>
		''' Sets up the calculate project form
		''' </summary>
		Public Sub ShowCalculateProject()

			'---Show the window
			Dim f As New frmCalculateAndCheckProject(Project, AddressOf ResketchElementsAfterCalculation)
			f.ShowDialog()
			f.Dispose()
			' This is raised once the dialog closes, whether or not a calculation was run.
			RaiseEvent Generic("projectchanged")
		End Sub


		''' <summary>
		''' Re-sketches the pipes in the project
		''' </summary>
		Public Sub ResketchPipesAfterProjectTagSettings()
			' ToList takes a snapshot, so handlers get a fixed list even if Building.Elements
			' changes while they resketch.
			RaiseEvent ResketchElements(GetPipesToResketchAfterProjectTagSettings.ToList)
		End Sub


		Private Function GetPipesToResketchAfterProjectTagSettings() As IEnumerable(Of Element)

			Return Building.Elements.OfType(Of Heating.Elements.ConnectionPipe)

		End Function


		''' <summary>
		''' Re-sketches the hydroobject in the project
		''' </summary>
		Public Sub ResketchObjectsAfterProjectLegendSettings()
			' Connection pipes and manifolds are not part of this set.
			RaiseEvent ResketchElements(GetObjectsToResketchAfterProjectLegendSettings.ToList)
		End Sub


		Private Function GetObjectsToResketchAfterProjectLegendSettings() As IEnumerable(Of Element)

			' Typed as elements, so the lists of other kinds join it.
			Dim rads As IEnumerable(Of Element) = Building.Elements.OfType(Of Radiator)
			Dim ucs = Building.Elements.OfType(Of UnderfloorCircuit)
			Dim fans = Building.Elements.OfType(Of FanCoilUnit)
			Dim boilers = Building.Elements.OfType(Of DHWBoiler)
			Dim hptubs = Building.Elements.OfType(Of HeatPump)
			Dim Gboiler = Building.Elements.OfType(Of GasBoiler)
			Dim BoilerOils = Building.Elements.OfType(Of HeatingBoiler)
			Dim TanksInertial = Building.Elements.OfType(Of BufferTank)
			Dim AirDiffusers = Building.Elements.OfType(Of AirDiffuser)
			Dim Dxacs = Building.Elements.OfType(Of DXAirConditioner)
			Return rads.Concat(ucs).Concat(fans).Concat(boilers).Concat(hptubs).Concat(Gboiler).Concat(BoilerOils).Concat(TanksInertial).Concat(AirDiffusers).Concat(Dxacs)
		End Function


		''' <summary>
		''' Re-sketches everything in the project. After calculations.
		''' </summary>
		Public Sub ResketchElementsAfterCalculation()

			RaiseEvent ResketchElements(GetElementsToResketchAfterCalculation.ToList)

		End Sub


		Private Function GetElementsToResketchAfterCalculation() As IEnumerable(Of Element)

			'---Re-generate graphics of the active floor
			Dim FloorElements = Building.Elements.Where(Function(e) e.Floor Is Building.ActiveFloor)
			Dim rads As IEnumerable(Of Element) = FloorElements.OfType(Of Radiator)
			Dim ucs = FloorElements.OfType(Of UnderfloorCircuit)
			Dim mfs = FloorElements.OfType(Of Manifold)
			Dim fans = FloorElements.OfType(Of FanCoilUnit)
			Dim SimpleRooms = Building.Rooms.Where(Function(r) r.Floor Is Building.ActiveFloor)
			' Legends are collected from every floor, unlike the emitters and rooms above, which
			' come from the active floor only.
			Dim Legends = Building.Elements.Where(Function(e) GetType(SymbolsLegend).IsAssignableFrom(e.GetType)).ToList

			' As elements from the start: lists of unrelated kinds have no common type to join them in.
			Return (rads.Cast(Of Element).Concat(ucs).Concat(mfs).Concat(fans).Concat(SimpleRooms).Concat(Legends))

		End Function

#End Region

#Region " IEditingTools: Copy, paste, cut, delete "

		''' <summary>
		''' Checks whether a given TSystem object is part of the duplicate object structure of the Heating module or not.
		''' Should return 'True', if there is an duplicate object instance available for 'l'.
		'''	</summary>
		Public Function IsAugmentedObject(ByVal l As Object) As Boolean Implements IEditingTools.IsAugmentedObject
			'---Implementation-----------------------------
			' > Walls, Windows and Doors are not duplicated by the Heating module.
			' > 'True', if 'l' is an architectural 'Room' instance.
			'----------------------------------------------
			If TypeOf l Is Architectural.Elements.Room Then Return True
			Return False

		End Function

		Public Function IsAugmentationOfObject(ByVal obj As Object) As Boolean Implements IEditingTools.IsAugmentationOfObject
			' Here Room is the project's simple room, whereas IsAugmentedObject tests the
			' architectural Room.
			If TypeOf obj Is Room Then Return True
			Return False

		End Function


		''' <summary>
		'''	Maps an architectural 'Floor' within the 'Active.Building' to a corresponding 'Floor' object within 
		'''	the 'Active.Project' running the Heating module.
		''' </summary>
		''' <param name="f">An architectural 'Floor' within the 'Active.Building'.</param>
		''' <returns>The corresponding heating 'Floor' object.</returns>
		''' <remarks>
		''' In the HeatingExtraTools, an architectural 'Floor' is mapped to itself (<c>Return f</c>).
		''' </remarks>
		Public Function GetAppSpecificFloor(f As Floor) As Floor Implements IEditingTools.GetAppSpecificFloor
			' Heating uses the architectural floors directly, so no mapping is needed.
			Return f
		End Function

		''' <summary>
		''' Returns the duplicate object of the specified element / SimpleRoom, or adds it to the project, if not present.
		''' </summary>
		''' <param name="l">The 'Element' to search the duplicate object for.</param>
		'''	<param name="undoChanges">As an addition output List to collect any duplicate-object functionality related undoable changes.</param>
		Public Function GetAugmentedObject(ByVal l As Element, Optional ByRef undoChanges As List(Of UndoableChange) = Nothing) As Object Implements IEditingTools.GetAugmentedObject
			'---Implementation----------------------------
			' > If 'l' is of type 'Room', a check is made 
			'   to find if the project has an simple-room 
			'   corresponding to 'l'. If not, a new
			'   simple-room is created and returned for 'l'.
			' > For all other element instances 'l' is returned
			'   as the duplicate object.
			'----------------------------------------------

			If TypeOf l Is Architectural.Elements.Room Then

				Dim eRoom As Architectural.Elements.Room = CType(l, Architectural.Elements.Room) 'Room
				Dim sRoom As Room = _project.GetRoom(eRoom) 'Simple room corresponding to an archiectural Room

				If sRoom Is Nothing Then

					' undoChanges is ByRef, so a list created here is handed back to the caller.
					If undoChanges Is Nothing Then undoChanges = New List(Of UndoableChange)

					'---Re-create the simple room.
					Dim simpleRoom As New Room(CType(l, Architectural.Elements.Room), _project)
					' The new simple room joins the project rooms only through this recorded
					' change.
					undoChanges.Add(UndoableChange.AddToList(simpleRoom, _project.Rooms(Nothing, Nothing), Nothing, "", -1))
					Return simpleRoom

				Else
					' An existing simple room is returned as is and no change is recorded.
					Return sRoom
				End If

			Else

				'---All instances except the Room are duplicatable (no duplicate objects).
				Return l

			End If

		End Function


		Private Sub ValidateRoomGeometry(room As Architectural.Elements.Room)
			Dim Validator = New SurfaceDiscovery.RoomValidator(_project.Building)
			Validator.Validate(room)
		End Sub


		''' <summary>
		''' Checks whether a given Project-specific duplicated TSystem object has to be added explicitly to the global project collections or not.
		''' </summary>
		Public Function AddAugmentedObject(ByVal obj As Object) As List(Of UndoableChange) Implements IEditingTools.AddAugmentedObject
			Dim undoChanges = New List(Of UndoableChange)
			If TypeOf obj Is Room Then
				'---If Room is added, upon DeleteCommand, 
				'   set the project of the room.
				CType(obj, Room).Project = _project
				undoChanges.Add(UndoableChange.AddToList(obj, _project.Rooms(Nothing, Nothing), Nothing, "", -1))

			End If

			Return undoChanges

		End Function


		''' <summary>
		''' Returns the base object instance corresponding to a given duplicate object instance.
		'''	</summary>
		'''	<param name="b">The object instance whose base object is searched for.</param>
		'''	<returns>The base object or 'Nothing' if there is no base object.</returns>
		Public Function GetBaseObjectFromAugmentedObject(ByVal b As Object) As Element Implements IEditingTools.GetBaseObjectFromAugmentedObject
			If TypeOf b Is Room Then
				' This returns Nothing when the simple room has no architectural room.
				Return CType(b, Room).ArchRoom
			End If
			Return Nothing
		End Function


		''' <summary>
		'''	Deletes the duplicate object corresponding to the supplied 'Element'.
		''' </summary>
		''' <param name="l">The base 'Element', whose duplicate object is to be removed.</param>
		Private Function DeleteAugmentedObject(ByVal l As Element) As List(Of UndoableChange)
			Dim changes As New List(Of UndoableChange)
			If TypeOf l Is Architectural.Elements.Room Then
				changes.Add(UndoableChange.RemoveFromList(_project.GetRoom(CType(l, Architectural.Elements.Room)), _project.Rooms(Nothing, Nothing), Nothing, "", -1))
			End If
			Return changes

		End Function


		''' <summary>
		''' Returns a copy of the relevant TSystem objects for the supplied architectural element (for the purpose of Undo-ing a DeleteCommand).
		''' </summary>
		'''	<param name="e">The element for which to get the copy.</param>
		'''	<returns>A list of copies of all TSystem objects that are to be included in undo/redo changes.</returns>
		Public Function GetCopy(ByVal e As Element) As IList(Of DataTypes.ISerializable) Implements IEditingTools.GetCopy
			Dim copies As New List(Of DataTypes.ISerializable)

			'---Pipes are re-generated by the system-routing engine after a delete command.
			If TypeOf e Is Heating.Elements.ConnectionPipe OrElse TypeOf e Is PipeFitting OrElse TypeOf e Is Pump Then
				Return copies
			End If
			Dim eCopy = CopyUtil.GetCopy(Of Element)(e)
			copies.Add(eCopy)

			If TypeOf (eCopy) Is Architectural.Elements.Room Then
				Dim sRoom = _project.GetRoom(CType(e, Architectural.Elements.Room))
				Dim sRoomCopy As Room
				' With no simple room yet, a blank Room is paired with the copy so that undo still
				' restores a room for it.
				If sRoom Is Nothing Then
					sRoomCopy = New Room
				Else
					sRoomCopy = CopyUtil.GetCopy(Of Room)(sRoom)
				End If
				' The room copy is linked to the copied architectural room, not the live one, so
				' the restored pair refers to each other.
				sRoomCopy.ArchRoom = CType(eCopy, Architectural.Elements.Room)
				copies.Add(sRoomCopy)
			ElseIf TypeOf (eCopy) Is HeatEmitter Then
				'----The old rooms for the copied HeatEmitters were changed.
				If TypeOf (eCopy) Is Radiator Then
					' The copy drops its room reference so undo does not reattach it to a room
					' whose state has since changed.
					CType(eCopy, Radiator).Room = Nothing
				ElseIf TypeOf (eCopy) Is FanCoilUnit Then
					CType(eCopy, FanCoilUnit).Room = Nothing
				End If
			ElseIf TypeOf (eCopy) Is UnderfloorCircuit Then
				'---The old room was changed.
				Dim uc = CType(eCopy, UnderfloorCircuit)
				uc.Room = Nothing
				' The route is copied so the circuit copy does not share the live route. For
				' example, "UFH1" becomes "UFH1 (copy)".
				uc.PipeRoute = CopyUtil.GetCopy(Of Heating.Elements.PipeRoute)(uc.PipeRoute)
				uc.PipeRoute.Name &= " (copy)"
				' The route copy is returned with the circuit so both are restored together on
				' undo.
				copies.Add(uc.PipeRoute)
			End If

			Return copies
		End Function

#End Region

#Region " OLD COMMENTS "

		''' <summary>
		''' Performs additional transformations on the supplied Heating-specific 'ISerializable' object after it's
		''' Rotation for a given Center and Angle.
		''' </summary>
		''' <param name="l">The 'ISerializable' object to be rotated.</param>
		''' <param name="Center">The center point of rotation.</param>
		''' <param name="Angle">The rotation angle.</param>
		Public Function GetRotationChanges(ByVal l As Element, ByVal Center As Point, ByVal Angle As Double) As List(Of UndoableChange) Implements IEditingTools.GetRotationChanges

			Dim changes As New List(Of UndoableChange)

			If TypeOf l Is Manifold Then
			End If

			Return changes

		End Function


		''' <summary>
		'''	Performs additional transformations on the supplied Heating-specific 'ISerializable' object after it's
		'''	Mirroring about the given axis coordinate.
		'''	</summary>
		'''	<param name="l">The 'ISerializable' object to be mirrored.</param>
		'''	<param name="AxisCoordinate">The coordinate of the axis of mirroring</param>
		'''	<param name="OnVerticalAxis">Tells whether the axis of mirroring is a vertical axis.</param>
		Public Function GetMirrorChanges(ByVal l As Element, ByVal AxisCoordinate As Double, ByVal OnVerticalAxis As Boolean) As List(Of UndoableChange) Implements IEditingTools.GetMirrorChanges
			Dim changes As New List(Of UndoableChange)
			Return changes
		End Function

#End Region

		Public Sub PrefilterCommand(ByVal c As Command) Implements IEditingTools.PrefilterCommand
			Dim PipeRoutesToDelete As New List(Of Heating.Elements.PipeRoute)
			Dim helperPiping = New PipingExtraTools(_project)
			If TypeOf c Is DeleteFloorCommand Then
				HandleDeleteFloorCommand(c, PipeRoutesToDelete)
			ElseIf TypeOf c Is DeleteElementsCommand Then
				HandleDeleteElementsCommand(c, PipeRoutesToDelete)
			End If
			' The piping helper filters the command after the heating-specific handlers have
			' collected the pipe routes to delete.
			helperPiping.PrefilterCommand(c, PipeRoutesToDelete.Distinct.Cast(Of Piping.Elements.PipeRoute).ToList)
			' This must run after both handlers. Deleting two circuits that share a route adds the
			' same pipe and route removals once per circuit, and these are collapsed here.
			c.RemoveDuplicateChanges()
		End Sub

		Private Sub HandleDeleteElementsCommand(ByVal c As Command, ByVal pRoutesToDelete As List(Of Heating.Elements.PipeRoute))
			Dim dec = CType(c, DeleteElementsCommand)
			Dim DeletedElements = dec.ElementsDeleted

			For Each e In DeletedElements
				'---Delete any augmented renditions of the object	
				If IsAugmentedObject(e) Then
					' Only architectural rooms pass this test, so this removes their matching
					' simple room from the project.
					c.Changes.AddRange(DeleteAugmentedObject(e))
				End If

				If TypeOf e Is UnderfloorCircuit Then
					Dim uc = CType(e, UnderfloorCircuit)

					'---Also delete the pipes that were intended for minimization after uc is deleted
					'   (otherwise, pipes connected to the old Circuit can overalp the circuit, and they will be recreated as two consecutive coption pipes after delete

					HandleDeleteUnderFloor(uc, dec)
				End If

				If TypeOf e Is Heating.Elements.ConnectionPipe Then
					Dim owningPipeRoute = CType(e, Heating.Elements.ConnectionPipe).PipeRoute
					If CType(e, Heating.Elements.ConnectionPipe).ConnectsUnderFloorCircuit Then

						' Every underfloor connection pipe on the owning route is removed, not
						' only the deleted one. The route is then replaced by one new route per
						' circuit that used it.
						Dim pchanges = (From p In owningPipeRoute.GetPipes(PipeRunningFluid.HotWater)
										Where (p.ConnectsUnderFloorCircuit)
										Select UndoableChange.RemoveFromList(p, _project.Building.Elements, Nothing, "", -1)).ToList

						dec.Changes.AddRange(pchanges)
						pRoutesToDelete.Add(owningPipeRoute)
						dec.Changes.AddRange(GetReplacePipeRouteChanges(owningPipeRoute))
					End If
				End If

			Next

		End Sub


		''' <summary>
		''' Generates the changes for deleting the supplied pipe route and re-creating it on the underfloor circuits
		''' </summary>
		Private Function GetReplacePipeRouteChanges(pipeRouteToBeRemoved As Heating.Elements.PipeRoute) As IEnumerable(Of UndoableChange)


			Dim changes As New List(Of UndoableChange)
			' The old route's removal is recorded first, ahead of the routes that replace it.
			changes.Add(UndoableChange.RemoveFromList(pipeRouteToBeRemoved, _project.PipeRoutes, Nothing, "", -1))

			' This query is lazy. It runs in the loop below and finds every underfloor circuit
			' whose PipeRoute is still the old route.
			Dim newPipeRouteToBeCreated = _project.Building.Elements.OfType(Of UnderfloorCircuit) _
																		.Where(Function(uc) uc.PipeRoute Is pipeRouteToBeRemoved)

			'---Create a new pipe route for each underfloor circuit
			Dim lb = New ElementLabeler(Building)
			For Each uc In newPipeRouteToBeCreated

				'---In order to avoid confusion between pipe labels in large buildings, slicing the UFH to UF
				Dim NewName = uc.Name.Replace("UFH", "UF")

				Dim pr As Heating.Elements.PipeRoute = New Heating.Elements.PipeRoute(_project, Piping.Elements.PipeRoute.RouteTypes.UnderfloorCircuit, NewName, uc.FloorHeatingSystem.TubeModel, 5.0)
				pr.ModelSizing = Piping.Elements.Sizing.Nominal
				changes.Add(UndoableChange.AddToList(pr, _project.PipeRoutes, Nothing, "", -1))
				' The circuit is pointed at its new route through an undoable property change, so
				' undo restores the old route reference.
				changes.Add(New UndoableChange(uc, NameOf(uc.PipeRoute), pr, Nothing, ""))
			Next

			Return changes

		End Function


		Private Sub HandleDeleteFloorCommand(c As Command, pRoutesToDelete As List(Of Heating.Elements.PipeRoute))
			Dim dfc = CType(c, DeleteFloorCommand)

			'---Rooms on this floor are deleted from the project. When pipe routes on the 2 floors are joined on deletion, this
			'   makes the check for special connectors fail because the geometry at the level of the project no longer shows the deleted
			'   space. I agree that the user expects to lose the special connector when he deletes the floor.
			Dim roomsToDelete = (From r In _project.Rooms(Nothing, Nothing)
								 Where (r.ArchRoom IsNot Nothing AndAlso r.ArchRoom.Floor Is dfc.Floor)).ToList
			' Rooms without an ArchRoom are never selected, so they stay in the project.
			roomsToDelete.ForEach(Sub(r) dfc.Changes.Add(UndoableChange.RemoveFromList(r, _project.Rooms(Nothing, Nothing), Nothing, "", -1)))

			Dim pipeRoutesToDelete = (From pr As Heating.Elements.PipeRoute In _project.PipeRoutes
									  Where (pr.Floor Is dfc.Floor)).ToList
			pRoutesToDelete.AddRange(pipeRoutesToDelete)

		End Sub

		Private Sub HandleDeleteUnderFloor(uc As UnderfloorCircuit,
										   cmd As DeleteElementsCommand)

			Dim DeletedElements = cmd.ElementsDeleted

			' All hot-water pipes of the route are removed, even when the route itself is kept
			' below.
			For Each p In uc.PipeRoute.GetPipes(PipeRunningFluid.HotWater)
				' Pipes already in the deleted set are skipped because the delete command removes
				' them itself.
				If Not DeletedElements.Contains(p) Then cmd.Changes.Add(UndoableChange.RemoveFromList(p, _project.Building.Elements, Nothing, "", -1))
			Next


			Dim willDeleteRoute As Boolean = True
			Dim DeletedCircuitsCount As Integer = 0
			Dim allCircuits As IEnumerable(Of UnderfloorCircuit) = uc.PipeRoute.UnderFloorCircuits
			If allCircuits.Count > 1 Then
				For Each UFC In allCircuits
					If DeletedElements.Contains(UFC) Then DeletedCircuitsCount += 1
				Next

				' The shared route is kept unless every circuit on it is being deleted. For
				' example, with 3 circuits on the route and 2 deleted, 2 <> 3, so the route stays.
				' A route with a single circuit is always removed.
				If DeletedCircuitsCount <> allCircuits.Count Then willDeleteRoute = False
			End If

			If willDeleteRoute Then cmd.Changes.Add(UndoableChange.RemoveFromList(uc.PipeRoute, _project.PipeRoutes, Nothing, "", -1))

		End Sub


		Public Sub ResetElement(ByVal e As Element) Implements IEditingTools.ResetElement
			If TypeOf e Is HeatEmitter Then
				Dim heEm = CType(e, HeatEmitter)
				' The project is rebound so the element refers to this project again after it is
				' restored or copied.
				heEm.Project = _project
			End If

			If TypeOf e Is AirDiffuser Then
				Dim Ad = CType(e, AirDiffuser)
				Ad.Project = _project
			End If

			If TypeOf e Is IPipeConnectableWithAccessories Then
				Dim pc = CType(e, IPipeConnectableWithAccessories)
				' Every accessory in every accessory list is rebound to this project as well.
				For Each l In pc.ListsWithAccessories
					For Each p In l
						p.Project = _project
					Next
				Next
				If TypeOf (e) Is Radiator Then
					Dim rad = CType(e, Radiator)
					' Radiators also rebind their thermostatic head and kit accessory, and both
					' must be non-null here.
					rad.ThermostaticHead.Project = _project
					rad.KitAccessory.Project = _project
				End If
			End If

		End Sub

	End Class
End Namespace
