' Routes editing commands for heating and piping, keyed by a case-insensitive command string, and
' feeds each result back to the host through events. Most commands act on the first element of the
' active floor's selection and never touch the model directly. Instead they build lists of
' UndoableChange, wrap them in an undo command and raise UndoableCommand, or they raise
' SetActiveTool to hand control to an interactive tool. GetChanges forwards toolset edits of
' underfloor circuits to the floor heating tool. The pipe tag settings dialog is shown modally and
' ends by announcing a project change.
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Tools
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Interoperability
Imports VelmeMex.Units

Imports VelmeMex.Undo
Imports VelmeMex.Piping.Properties
Imports VelmeMex.Math
Imports VelmeMex.Localization
Imports VectorDraw.Professional

Namespace Tools

  Partial Public Class HeatingExtraTools
    Implements Architectural.Tools.IEditingTools

    ' The events (UndoableCommand, SetActiveTool, Generic, ResketchElements) are declared in HeatingExtraTools.vb.

    Public Function Action(cmd As String, arg As Object) As Object Implements Architectural.Tools.IEditingTools.Action
      ' Lower-casing with the invariant culture makes matching ignore case and the user's locale.
      ' Every Case label below is lower case, so mixed-case labels would never match.
      Dim cmdl As String = cmd.ToLower(Globalization.CultureInfo.InvariantCulture)

      ' Cases that do not return on their own fall through to the final Return Nothing.
      Select Case cmdl

        Case "getdefaultsnapper"
          If TypeOf arg Is vdObjects.vdDocument Then
            ' The LINQ query is lazy, so it is evaluated when it is enumerated, not here. It
            ' yields the perimeter polylines of underfloor circuits on the active floor only.
            Dim perimetersEnum = From uf In Building.Elements.OfType(Of Heating.Elements.UnderfloorCircuit)() Where uf.Floor Is Building.ActiveFloor Select uf.PerimeterPolyline
            ' Each TrySnap call returns the snapper, so targets are added in chain order: floor
            ' plan, walls, slabs, columns, then the circuit perimeters. This case is the only one
            ' that returns a non-Nothing object.
            Dim snapper = New Snaps.PointSnapper(Building, DirectCast(arg, vdObjects.vdDocument)).TrySnapToFloorPlan().TrySnapToWalls().TrySnapToSlabs().TrySnapToColumns().TrySnapTo(perimetersEnum)
            Return snapper
          Else
            Return Nothing
          End If

        Case "projectcalculate"
          ShowCalculateProject()

        Case "projectpipestagsettings"
          ShowProjectPipesTagSettings()

        Case "projectobjectslegendsettings"
          ShowProjectObjectsLegendSettings()

        Case "coolingloadcalculationsheet"
          MsgBox("Under construction !!")

        Case "hydronet"
          If Debugger.IsAttached Then
          End If

        Case "afterundo", "afterredo"
          Return Nothing

        Case "splitpipebtn"
          ' Split, bypass and chamfer all activate the same loop pipe tool and differ only in the
          ' mode passed as its argument.
          RaiseEvent SetActiveTool("LoopPipeTool", Piping.Tools.PipeTool.Mode.SplitPipe)
        Case "bypasspipebtn"
          RaiseEvent SetActiveTool("LoopPipeTool", Piping.Tools.PipeTool.Mode.CreateByPass)

        Case "chamferangle"
          RaiseEvent SetActiveTool("LoopPipeTool", Piping.Tools.PipeTool.Mode.ChamferAngle)

        Case "elevatepipebtn"
          ' The next three guards let this command run only when exactly one ConnectionPipe is
          ' selected; anything else returns Nothing silently.
          If _project.Building.ActiveFloor.Selection Is Nothing Then Return Nothing
          If _project.Building.ActiveFloor.Selection.Count <> 1 Then Return Nothing
          If TypeOf _project.Building.ActiveFloor.Selection(0) IsNot Heating.Elements.ConnectionPipe Then Return Nothing
          Dim pipe As Heating.Elements.ConnectionPipe = _project.Building.ActiveFloor.Selection(0)
          Dim loopTool As PipeTool = GetAppSpecificTool("LoopPipeTool")
          ' The elevate handler works through the loop pipe tool fetched just above.
          Dim elevatepipe As New PipeToolHandlers.ElevatePipeHandler(loopTool)
          elevatepipe.ElevatePipe(pipe)

        Case "editaccessories"
          Dim pipe As Heating.Elements.ConnectionPipe = _project.Building.ActiveFloor.Selection(0)
          Dim viewMatrix As VectorDraw.Geometry.Matrix = Nothing
          ' The view matrix stays Nothing when there is no 3D control, and the editor receives it
          ' either way.
          If _VDControl3D IsNot Nothing Then viewMatrix = _VDControl3D.ActiveDocument.World2ViewMatrix
          Dim undoCommand As UndoCommands.ArchElementCommand = PipeAccessoriesEditor.EditPipeAccessories(pipe, viewMatrix)
          ' A Nothing result means the editor produced no command, so nothing is raised.
          If undoCommand IsNot Nothing Then
            RaiseEvent UndoableCommand(undoCommand)
          End If

        Case "editelementaccessories"
          Dim undoCommand As Undo.Command = Nothing
          ' The first selected element picks the branch. For radiators, every radiator in the
          ' selection is edited together and other element types are skipped; for example, two
          ' radiators and one pipe give a list of two.
          If TypeOf _project.Building.ActiveFloor.Selection(0) Is Heating.Elements.Radiator Then
            Dim rads As List(Of Heating.Elements.Radiator) = New List(Of Heating.Elements.Radiator)()
            For Each el In _project.Building.ActiveFloor.Selection
              If TypeOf el Is Heating.Elements.Radiator Then rads.Add(el)
            Next
            Dim changes As List(Of UndoableChange) = HeatEmitterTool.EditRadiatorConnectionOptions(rads)
            ' An undo command is created only when the radiator editor reports at least one
            ' change.
            If changes.Count > 0 Then undoCommand = New Undo.Command(changes)
          Else
            ' Any other first selection is treated as a pipe-connectable element and edited
            ' through the shared piping UI.
            Dim pipeElement As IPipeConnectableElement = _project.Building.ActiveFloor.Selection(0)
            undoCommand = Piping.UI.Util.EditElementAccessories(_project, VDControl3D, pipeElement)
          End If
          If undoCommand IsNot Nothing Then RaiseEvent UndoableCommand(undoCommand)

        Case "fheatfilltiles"
          Dim argsFill = New UFHDrySlabTool.ActivationArgs(UFHDrySlabTool.CreateMode.AddTiles)
          Dim slab As Heating.Elements.UFHSlab = _project.Building.ActiveFloor.Selection(0)
          ' Clearing the selected tile makes the add-tiles tool start without a template; the copy
          ' command below instead passes the current tile on.
          slab.SelectedTile = Nothing
          RaiseEvent SetActiveTool("ufhdryaddtiles", argsFill)

        Case "fheatcopytile"
          Dim slab As Heating.Elements.UFHSlab = _project.Building.ActiveFloor.Selection(0)
          Dim argsCopy = New UFHDrySlabTool.ActivationArgs(UFHDrySlabTool.CreateMode.AddTiles)
          argsCopy.SelectedTile = slab.SelectedTile
          RaiseEvent SetActiveTool("ufhdryaddtiles", argsCopy)

        Case "fheatrefresh"
          Dim slab As Heating.Elements.UFHSlab = _project.Building.ActiveFloor.Selection(0)
          slab.SelectedTile = Nothing
          ' The geometry is rebuilt before the resketch event so that the host draws the refreshed
          ' slab.
          slab.RefreshGeometry()
          RaiseEvent ResketchElements(New List(Of Element) From {slab})

        Case "fheatdeletetile"
          Dim argsDelete = New UFHDrySlabTool.ActivationArgs(UFHDrySlabTool.CreateMode.DeleteTile)
          RaiseEvent SetActiveTool("ufhdrydeletetiles", argsDelete)

        Case "fheatdeletealltiles"
          Dim slab As Heating.Elements.UFHSlab = _project.Building.ActiveFloor.Selection(0)
          ' A slab without tiles produces no command at all.
          If slab.Tiles.Count > 0 Then
            Dim changes As New List(Of UndoableChange)
            For Each lpTile As Heating.Elements.UFHTile In slab.Tiles
              ' One removal change is recorded per tile. With three tiles the command holds three
              ' changes, and only the first is tagged with the slab below.
              changes.Add(UndoableChange.RemoveFromList(lpTile, slab.Tiles))
            Next
            changes(0).ElementModified = slab
            Dim undoCommand As New UndoCommands.ArchElementCommand(changes)
            RaiseEvent UndoableCommand(undoCommand)
          End If

#Region "Underfloor heating"

        Case "ufhtofreehand"
          Dim circuit As Heating.Elements.UnderfloorCircuit = _project.Building.ActiveFloor.Selection(0)
          Dim changes As New List(Of UndoableChange)
          ' UndoableChange receives the element, the property name, the target value and then the
          ' current value, here switching the circuit to freehand.
          changes.Add(New UndoableChange(circuit, "PipeDefinition", Heating.Elements.UnderfloorCircuit.PipeLineDefinitions.FreeHand, circuit.PipeDefinition))

          ' The circuit polyline is recorded as well only when both the supply and the return
          ' polylines exist, and that last change is tagged as modifying the circuit.
          If circuit.SupplyPolyline IsNot Nothing AndAlso circuit.ReturnPolyline IsNot Nothing Then
            Dim poly As Geometry.Polyline = circuit.CircuitPolyline
            changes.Add(New UndoableChange(circuit, "CircuitPolyline", poly, circuit.CircuitPolyline))
            changes(changes.Count - 1).ElementModified = circuit
          End If

          Dim undoCommand As New UndoCommands.ArchElementCommand(changes)
          RaiseEvent UndoableCommand(undoCommand)

        Case "ufhreverseflow"
          Dim circuit As Heating.Elements.UnderfloorCircuit = _project.Building.ActiveFloor.Selection(0)
          Dim changes As New List(Of UndoableChange)
          ' In Auto mode the flow is reversed by flipping which pipe the circuit starts with,
          ' between SupplyPipe and ReturnPipe. Other modes instead reverse the drawn circuit
          ' polyline.
          If circuit.PipeDefinition = Heating.Elements.UnderfloorCircuit.PipeLineDefinitions.Auto Then
            Dim loopStarts As Heating.Elements.UnderfloorCircuit.CircuitStartsWith
            If circuit.CIRCUIT_STARTS_INDEX = Heating.Elements.UnderfloorCircuit.CircuitStartsWith.SupplyPipe Then
              loopStarts = Heating.Elements.UnderfloorCircuit.CircuitStartsWith.ReturnPipe
            Else
              loopStarts = Heating.Elements.UnderfloorCircuit.CircuitStartsWith.SupplyPipe
            End If
            changes.Add(New UndoableChange(circuit, "CIRCUIT_STARTS_INDEX", loopStarts, circuit.CIRCUIT_STARTS_INDEX))
          Else
            ' A new polyline is built from the current one and reversed, while the current
            ' polyline is kept as the change's previous value.
            Dim newPoly As New Geometry.Polyline(circuit.CircuitPolyline)
            newPoly.Reverse()
            changes.Add(New UndoableChange(circuit, "CircuitPolyline", newPoly, circuit.CircuitPolyline))
          End If
          ' Only the last change carries ElementModified, which marks the circuit on the undo
          ' command.
          changes(changes.Count - 1).ElementModified = circuit
          Dim undoCommand As New UndoCommands.ArchElementCommand(changes)
          RaiseEvent UndoableCommand(undoCommand)

        Case "ufhreversesides"
          Dim circuit As Heating.Elements.UnderfloorCircuit = _project.Building.ActiveFloor.Selection(0)
          ' A circuit joined to a supply or return pipe cannot be edited, so a warning is shown
          ' and no command is raised.
          If circuit.SupplyPipe IsNot Nothing OrElse circuit.ReturnPipe IsNot Nothing Then
            Dim txt As String = Applications.SimpleLocalization.L("UFH circuit is connected, cannot edit", "Το UFH κυκλωμα είναι συνδεδεμένο, δεν μπορείτε να το διορθώσετε")
            Dim cat As String = Applications.SimpleLocalization.L("Edit UFH circuit", "Διόρθωση UFH κυκλώματος")
            MsgBox(txt, MsgBoxStyle.Exclamation, cat)
            Return Nothing
          End If
          Dim changes As New List(Of UndoableChange)
          ' Only Auto circuits have their perimeter reversed. In any other mode the list stays
          ' empty and the early return below skips the undo command.
          If circuit.PipeDefinition = Heating.Elements.UnderfloorCircuit.PipeLineDefinitions.Auto Then
            Dim cnt As Geometry.Polyline = New Geometry.Polyline(circuit.PerimeterPolyline)
            cnt.Reverse()
            changes.Add(New UndoableChange(circuit, "PerimeterPolyline", cnt, circuit.PerimeterPolyline))
          End If
          If changes.Count = 0 Then Return Nothing
          changes(changes.Count - 1).ElementModified = circuit
          Dim undoCommand As New UndoCommands.ArchElementCommand(changes)
          RaiseEvent UndoableCommand(undoCommand)

        Case "ufhnextvertex"
          Dim circuit As Heating.Elements.UnderfloorCircuit = _project.Building.ActiveFloor.Selection(0)
          ' This uses the same connected-circuit refusal as reversing sides.
          If circuit.SupplyPipe IsNot Nothing OrElse circuit.ReturnPipe IsNot Nothing Then
            Dim txt As String = Applications.SimpleLocalization.L("UFH circuit is connected, cannot edit", "Το UFH κυκλωμα είναι συνδεδεμένο, δεν μπορείτε να το διορθώσετε")
            Dim cat As String = Applications.SimpleLocalization.L("Edit UFH circuit", "Διόρθωση UFH κυκλώματος")
            MsgBox(txt, MsgBoxStyle.Exclamation, cat)
            Return Nothing
          End If
          Dim changes As New List(Of UndoableChange)
          If circuit.PipeDefinition = Heating.Elements.UnderfloorCircuit.PipeLineDefinitions.Auto Then
            Dim cnt As Geometry.Polyline = New Geometry.Polyline(circuit.PerimeterPolyline)
            ' ReorderVertices(1) is applied to the new perimeter, not to the circuit's current
            ' one, which stays as the previous value.
            cnt.ReorderVertices(1)
            changes.Add(New UndoableChange(circuit, "PerimeterPolyline", cnt, circuit.PerimeterPolyline))
          End If
          If changes.Count = 0 Then Return Nothing
          changes(changes.Count - 1).ElementModified = circuit
          Dim undoCommand As New UndoCommands.ArchElementCommand(changes)
          RaiseEvent UndoableCommand(undoCommand)

#End Region

        Case "sizefittings"
          Dim resketched As New List(Of Element)
          ' Fittings, edge adapters and accessories are sized on every route first. Geometry is
          ' rebuilt only in the second loop, so it reflects the new sizes.
          For Each route In _project.PipeRoutes
            route.SizeFittingsAndEdgeAapters()
            route.SizeAccessories()
          Next
          For Each route In _project.PipeRoutes
            For Each pipe In route.GetPipes()
              pipe.UpdateGeometry()
              resketched.Add(pipe)
            Next
            ' Route end elements may be missing, so each one is updated and resketched only when
            ' present.
            If route.FromElement IsNot Nothing Then
              route.FromElement.UpdateGeometry()
              resketched.Add(route.FromElement)
            End If
            If route.ToElement IsNot Nothing Then
              route.ToElement.UpdateGeometry()
              resketched.Add(route.ToElement)
            End If
          Next
          RaiseEvent ResketchElements(resketched)

        ' The label is lower-cased at run time so that it can match the already lower-cased
        ' command.
        Case "AppSpecificDebugAction".ToLowerInvariant
          Dim cps = _project.Building.Elements.OfType(Of IPipeConnectableElement)().ToList()
          Dim cps2 = cps.SelectMany(Function(e) e.GetConnectionPoints(ConnectionPoint.Status.Assigned, ConnectionPoint.Pairing.Paired)).ToList()
          Dim cnt As Integer = cps2.Count()

          Dim cntCPS As Integer = cps2.Where(Function(cp) cp.PipeFluid = PipeRunningFluid.Heating).Count()
          Dim m As Integer = 1

        Case Else

      End Select
      Return Nothing
    End Function

    Public Function GetChanges(Toolset As WindowsForms.Toolsets.Toolset, ToolKey As String, e As WindowsForms.Toolsets.ToolStateChangedEventArgs, l As Architectural.Elements.Element) As System.Collections.Generic.List(Of VelmeMex.Undo.UndoableChange) Implements Architectural.Tools.IEditingTools.GetChanges
      ' Only underfloor circuits have toolset changes, and they are delegated to the floor heating
      ' tool. Every other element receives an empty list rather than Nothing.
      If TypeOf l Is Heating.Elements.UnderfloorCircuit Then
        Dim fht As FloorHeatingTool = GetAppSpecificTool("FloorHeatingTool")
        Return fht.GetToolsetChanges(Toolset, ToolKey, e, l)
      End If
      Return New List(Of UndoableChange)()
    End Function

    Public Function GenericCommand(cmd As String, arg As Object) As Object Implements Architectural.Tools.IEditingTools.GenericCommand
      ' No generic commands are handled here, so every call returns Nothing.
      Return Nothing
    End Function

    Public Sub ShowProjectPipesTagSettings()
      ' The dialog gets the project and a callback that resketches pipes after tag settings
      ' change.
      Dim dlg As New Piping.UI.frmProjectPipesTagSettings(Me.Project, AddressOf ResketchPipesAfterProjectTagSettings)
      ' The DataChanged handler is attached only while the modal dialog is open and is removed
      ' before disposal, so the closed dialog keeps no reference to this object.
      AddHandler dlg.DataChanged, AddressOf ProjectPipesTagSettings_Changed
      dlg.ShowDialog()
      RemoveHandler dlg.DataChanged, AddressOf ProjectPipesTagSettings_Changed
      dlg.Dispose()
      ' A project change is announced after every close, whatever the dialog's result.
      RaiseEvent Generic("projectchanged")
    End Sub


  End Class

End Namespace
