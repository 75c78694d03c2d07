Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories

Namespace Tools

    ''' <summary>
    ''' An extension to the project that has some extra tools
    ''' </summary>
    ''' <remarks>
    ''' Idea of putting here things not related to the project
    ''' These tools may be moved whenever project tools are moved.
    ''' </remarks>
    Public Class PipingExtraTools

        Sub New(ByVal project As IProjectWithPiping)
            Me.project = project
        End Sub
        Private project As IProjectWithPiping


        ''' <summary>
        ''' A method that pre-filters commands that can be executed, adding changes to the command
        ''' </summary>
        ''' <remarks>
        ''' The idea is to treat complex undos (where data is passed and subsquently applied)
        ''' outside of zui, so we are assured that data that needs to be changed is consistent between
        ''' an undo and a redo command and we are making the least number of changes required to provide the filters we want
        ''' This allows user to group the command before prefiltering and after it, both commands will work
        ''' </remarks>
        ''' <param name="cmd"></param>
        Public Sub PrefilterCommand(ByVal cmd As Command, ByVal pRoutesToDelete As List(Of PipeRoute))
            ' Floor and element deletions get dedicated handling. Every other command only gets
            ' follow-up changes for pump and manifold model edits and for pipe tags.
            If TypeOf cmd Is Architectural.UndoCommands.DeleteFloorCommand Then
                HandleDeleteFloorCommand(cmd, pRoutesToDelete)
            ElseIf TypeOf cmd Is Architectural.UndoCommands.DeleteElementsCommand Then
                HandleDeleteElementsCommand(cmd, pRoutesToDelete)
            Else
                HandleGenericCommand(cmd)
            End If
            ' This runs for every command type, after the type-specific changes have been added.
            PipeRouteEditor.AddResketchesForPipeRoutes(cmd)
        End Sub

        Private Sub HandleDeleteFloorCommand(ByVal c As Command, ByVal pRoutesToDelete As List(Of PipeRoute))
            Dim cmd = CType(c, Architectural.UndoCommands.DeleteFloorCommand)
            'user requests to delete a floor, so lets get ready for the actual delete taking place.
            'find all pipe routes that pass via this floor, and explicitly (for proper updating) delete them.
            'add these pipe routes to accompany the pRoutesToDelete

            Dim pRoutesDeletingWithFloor = project.PipeRoutes.Cast(Of PipeRoute).Where(Function(pr) pr.GetPipes(PipeRunningFluid.Undefined).Any(Function(p) p.Floor Is cmd.Floor)).ToList()
            ' The caller's list is extended in place, so the caller sees the routes removed with
            ' the floor.
            pRoutesToDelete.AddRange(pRoutesDeletingWithFloor.Except(pRoutesToDelete).ToList())
            'delete them explicitly so we have changes for the underlaying structure
            pRoutesToDelete.
                ToList.ForEach(
                    Sub(pr)
                        cmd.Changes.Add(UndoableChange.RemoveFromList(pr, project.PipeRoutes))
                    End Sub)

            ' A riser column is removed when every one of its pipe routes is being deleted. A
            ' column with no routes also matches, because 0 = 0.
            Dim relatedRiserColumns = project.RiserColumns.Where(Function(rc) rc.PipeRoutes.Count = pRoutesToDelete.Where(Function(pr) pr.RiserColumn Is rc).Count)
            relatedRiserColumns.ToList.ForEach(Sub(rc) cmd.Changes.Add(UndoableChange.RemoveFromList(rc, project.RiserColumns)))

        End Sub

        Private Sub HandleDeleteElementsCommand(ByVal c As Command, ByVal pRoutesToDelete As List(Of PipeRoute))

            Dim cmd = CType(c, Architectural.UndoCommands.DeleteElementsCommand)

            'treat specifically the pumps
            Dim deletedElements = cmd.ElementsDeleted
            For Each el In deletedElements
                If TypeOf el Is IPipeConnectableElement Then
                    HandleDeleteIPipeConnectable(CType(el, IPipeConnectableElement), cmd)
                ElseIf TypeOf el Is ConnectionPipe Then
                    Dim pipe = CType(el, ConnectionPipe)
                    HandleDeletePipe(pipe, pRoutesToDelete, cmd)
                End If
            Next
            ' This runs after the loop above because HandleDeletePipe grows pRoutesToDelete with
            ' the routes of directly deleted pipes.
            HandleDeletePipeRoutes(pRoutesToDelete, cmd)

            ' This runs last, on the completed route list, so accessories are only stripped for
            ' routes that are really removed.
            RemoveLastAccessoriesFromConnectedElemenstWhenDeletingPipeRoutes(pRoutesToDelete, c)

        End Sub

        Private ReadOnly Property ListOf3DModelerToCheck As List(Of Products.PipeAccessoryTable.Modeler3D)
            Get
                ' A new list is built on every access. Only these four adapter and union modelers
                ' are stripped from a connected element.
                Return New List(Of PipeAccessoryTable.Modeler3D) From {PipeAccessoryTable.Modeler3D.AdapterStraightScrewFemale, PipeAccessoryTable.Modeler3D.AdapterStraightScrewMale, PipeAccessoryTable.Modeler3D.UnionNutFemale, PipeAccessoryTable.Modeler3D.UnionNutMale}
            End Get
        End Property

        Private Sub RemoveLastAccessoriesFromConnectedElemenstWhenDeletingPipeRoutes(ByVal pRoutesToDelete As List(Of PipeRoute), ByVal cmd As Command)

            ' An empty route list adds no changes.
            If Not pRoutesToDelete.Any Then Exit Sub

            ' Every route in the list is inspected for end accessories.
            For Each pRoute In pRoutesToDelete

                ' CType gives Nothing when the route has no start element and throws if the element
                ' does not implement IPipeConnectableElement.
                Dim iceFromElement = CType(pRoute.FromElement, IPipeConnectableElement)
                If iceFromElement IsNot Nothing Then
                    For Each pLink In iceFromElement.PipeLinks
                        If pLink.Pipe Is Nothing Then Continue For
                        If pLink.Pipe.PipeRoute Is pRoute Then
                            If pLink.Accessories Is Nothing Then Continue For
                            If pLink.Accessories.Count > 0 Then
                                ' Only the final accessory on the link is considered, and only when
                                ' its modeler is in ListOf3DModelerToCheck.
                                Dim acc = pLink.Accessories.LastItem
                                If ListOf3DModelerToCheck.Contains(acc.Table.Modeler) Then
                                    cmd.Changes.Add(UndoableChange.RemoveFromList(acc, pLink.Accessories))
                                End If
                            End If
                        End If
                    Next
                End If

                Dim iceToElement = CType(pRoute.ToElement, IPipeConnectableElement)
                If iceToElement IsNot Nothing Then
                    For Each pLink In iceToElement.PipeLinks
                        If pLink.Pipe Is Nothing Then Continue For
                        If pLink.Pipe.PipeRoute Is pRoute Then
                            If pLink.Accessories Is Nothing Then Continue For
                            If pLink.Accessories.Count > 0 Then
                                Dim acc = pLink.Accessories.LastItem
                                If ListOf3DModelerToCheck.Contains(acc.Table.Modeler) Then
                                    cmd.Changes.Add(UndoableChange.RemoveFromList(acc, pLink.Accessories))
                                End If
                            End If
                        End If
                    Next
                End If
            Next


        End Sub


        Private Sub HandleDeleteIPipeConnectable(ice As IPipeConnectableElement, cmd As Architectural.UndoCommands.DeleteElementsCommand)
            ' Every IPipeConnectableElement reaching here is assumed to be an Element, otherwise
            ' this cast throws.
            Dim el = CType(ice, Element)
            Dim deletedElements = cmd.ElementsDeleted
            If TypeOf el Is Pump Then
                'add pump specific changes
                Dim pump As Pump = CType(el, Pump)
                'when dleeting pump as secondary, handle the change with inlet connected pipe updating

                cmd.Changes.Add(UndoableChange.RemoveFromList(pump, project.Building.Elements))

                ' Bridging across the pump needs both pipes. With only one pipe, the pump is
                ' removed and that pipe keeps its link to it.
                If pump.InletConnectedPipe IsNot Nothing AndAlso pump.OutletConnectedPipe IsNot Nothing Then

                    Dim ecNew = pump.OutletConnectedPipe.ToElement

                    'connect the inlet pipe to the outlet pipe element
                    cmd.Changes.Add(New UndoableChange(pump.InletConnectedPipe.Polyline.LastVertex, "X", pump.OutletConnectedPipe.ToPoint.X, pump.InletConnectedPipe.ToPoint.X))
                    cmd.Changes.Add(New UndoableChange(pump.InletConnectedPipe.Polyline.LastVertex, "Y", pump.OutletConnectedPipe.ToPoint.Y, pump.InletConnectedPipe.ToPoint.Y))
                    cmd.Changes.Add(New UndoableChange(pump.InletConnectedPipe.Polyline.LastVertex, "Z", pump.OutletConnectedPipe.ToPoint.Z, pump.InletConnectedPipe.ToPoint.Z))

                    'Add undoable changes that restore all the manifold pipe accessories
                    cmd.Changes.AddRange(UndoableChange.ClearListChanges(pump.InletConnectedPipe.OutletAccessories))
                    cmd.Changes.AddRange(UndoableChange.AddRangeChanges(pump.InletConnectedPipe.OutletAccessories, pump.OutletConnectedPipe.OutletAccessories))

                    'change inlet pipe to element
                    cmd.Changes.Add(New UndoableChange(pump.InletConnectedPipe, "ToElement", pump.OutletConnectedPipe.ToElement, pump.InletConnectedPipe.ToElement))
                    'remove outlet pipe from bulding
                    cmd.Changes.Add(UndoableChange.RemoveFromList(pump.OutletConnectedPipe, project.Building.Elements))
                End If
            Else
                'we are handling a regular IPipeConnectable - alternative: modify fromElement and toElement to nothing of all related pipes 
                Dim pipeConnChanged As Boolean = False
                ' Only pipes on the element's own floor are scanned. ToList snapshots them before
                ' changes are added.
                For Each p In project.Building.GetPipes(el.Floor).ToList
                    If p.FromElement Is el Then
                        pipeConnChanged = True
                        cmd.Changes.Add(New UndoableChange(p, "FromElement", Nothing, p.FromElement))
                        ' Setting ElementModified lets GetGeometryModifiedPipes pick up this pipe
                        ' for the tag refresh.
                        cmd.Changes.Last.ElementModified = p
                    ElseIf p.ToElement Is el Then
                        pipeConnChanged = True
                        cmd.Changes.Add(New UndoableChange(p, "ToElement", Nothing, p.ToElement))
                        cmd.Changes.Last.ElementModified = p
                    End If
                Next
            End If 'if it is a pump

        End Sub

        Private Sub HandleDeletePipe(ByVal p As ConnectionPipe, ByVal pRoutesToDelete As List(Of PipeRoute), ByVal cmd As Architectural.UndoCommands.DeleteElementsCommand)
            Dim deletedElements = cmd.ElementsDeleted

            ' Under-floor circuit pipes neither pull in their route nor trigger resketching.
            If p.ConnectsUnderFloorCircuit Then
                Exit Sub
            End If


            If Not pRoutesToDelete.Contains(p.PipeRoute) Then
                pRoutesToDelete.Add(p.PipeRoute)
            End If

            ' This collects both ends and the loop elements of every route, drops Nothing and
            ' removes duplicates, so each element is resketched once.
            Dim distinctRelatedElements = pRoutesToDelete.SelectMany(Function(pr) (New List(Of Element) From {pr.FromElement, pr.ToElement}).Concat(pr.LoopElements.Cast(Of Element))).Where(Function(e) e IsNot Nothing).Distinct.ToList

            'Those elements, if not deleted, should be resketched
            cmd.ExtraElementsToResketch.AddRange(distinctRelatedElements)

        End Sub

        Private Sub HandleDeletePipeRoutes(ByVal pRoutestoDelete As List(Of PipeRoute), ByVal cmd As Architectural.UndoCommands.DeleteElementsCommand)

            Dim deletedElements = cmd.ElementsDeleted

            'Riser columns con delete specific changes
            For Each rc In project.RiserColumns
                Dim tempCounter = 0
                For Each pr In pRoutestoDelete
                    If pr.RiserColumn Is rc Then
                        tempCounter += 1
                    End If
                    ' The check sits inside the inner loop, so the column is removed as soon as
                    ' enough of its routes have been seen. Exit For prevents a second remove
                    ' change.
                    If tempCounter = rc.PipeRoutes.Count Then
                        'the riser column is completely deleted
                        cmd.Changes.Add(VelmeMex.Undo.UndoableChange.RemoveFromList(rc, project.RiserColumns))
                        Exit For
                    End If
                Next
            Next

            'After deleting pipes, if connected elements or connected pipes remain without previous connection, one must delete them. If they have no pipe connected, that is.
            Dim listPFToDelete As New List(Of PipeFitting)
            For Each pr In pRoutestoDelete
                ' Only routes still in the project get a remove change, and never a second one if
                ' a remove for the same route already exists.
                If project.PipeRoutes.Where(Function(p) p Is pr).Any Then
                    If Not cmd.Changes.Any(Function(c) c.ChangeType = UndoableChange.ChangeTypes.Remove AndAlso c.DataObject Is pr) Then
                        cmd.Changes.Add(UndoableChange.RemoveFromList(pr, project.PipeRoutes))
                    End If
                End If


                Dim pipesOfDeletingPipeRoute = pr.GetPipes(PipeRunningFluid.Undefined)

                'delete all pipes connected to the pipe route
                'pipes will get disconnected from rest of the pipe route, but there is no need to consider them, since whole component is deleted
                For Each p In pipesOfDeletingPipeRoute
                    If Not deletedElements.Contains(p) Then
                        'An element is not added to changes twice
                        cmd.AddChangesConditionally(UndoableChange.RemoveFromList(p, project.Building.Elements))
                    End If
                Next

                For Each p In pr.CirculatorPumps
                    If Not deletedElements.Contains(p) Then
                        cmd.Changes.Add(UndoableChange.RemoveFromList(p, project.Building.Elements))
                        ' Recording the pump as deleted stops a pump shared by several routes from
                        ' getting a second remove change.
                        deletedElements.Add(p)
                    End If
                Next
                For Each pf In pr.Joints
                    'Analyze which pRoutes are kept connected via the current pf,
                    'to know if the fitting can or should be removed
                    If listPFToDelete.Contains(pf) Then
                        'do nothing here, the pipefitting will be deleted
                        Continue For
                    End If

                    ' A fitting is kept as soon as one connected pipe belongs to a route that is
                    ' neither this route nor another deleted one. Example: a tee joining two
                    ' deleted routes and one kept route stays.
                    Dim pfShouldBeDeleted = True
                    Dim connPipeCounterofFurtherRoutes = 0

                    For Each cp In pf.ConnectedPipes
                        'count the connecting pipes of a follow-up pipe route (one that is not to be deleted) to which this pf is still connected
                        If Not cp.PipeRoute Is pr AndAlso Not pRoutestoDelete.Contains(cp.PipeRoute) Then
                            connPipeCounterofFurtherRoutes += 1
                        End If
                        'if this pipeFitting connects more that one routes via pipes that remain, keep this fitting (its pipes will disconnect and will remain without further connection)
                        If connPipeCounterofFurtherRoutes > 0 Then
                            pfShouldBeDeleted = False
                            Exit For
                        End If
                    Next

                    If pfShouldBeDeleted Then
                        listPFToDelete.Add(pf)
                        'delete the pipefitting
                        Dim chPFCondito = cmd.AddChangesConditionally(UndoableChange.RemoveFromList(pf, project.Building.Elements))

                        ' the first of its pipes no longer connects to it
                        For Each pip In pf.ConnectedPipes

                            ' Each remaining pipe is detached from the removed fitting at
                            ' whichever end referenced it, with pf as the undo value.
                            If pip.FromElement Is pf Then
                                'add a change that disconnects one pipe from prec pipe fitting
                                cmd.Changes.Add(New UndoableChange(pip, "FromElement", Nothing, pf))
                            Else
                                'add a change that makes the pipe no more connected to pf

                                Dim eln = pip.ToElement 'this is only done for debugging that the correct pipe was chosen

                                cmd.Changes.Add(New UndoableChange(pip, "ToElement", Nothing, pf))
                            End If
                        Next
                    End If


                Next


                'handle next pipe route not looped. Extract all "next pipe routes" that have not yet been deleted, in order to close the space
                Dim qNextPRoutes = pr.NextPipeRoutes
                ' In case of loops, one needs to clean up double entries
                Dim nextPRoutes = qNextPRoutes.Where(Function(n) n IsNot Nothing AndAlso Not pRoutestoDelete.Contains(n)).Distinct.ToList
                ' This sets the flag directly, outside the undo changes.
                For Each npr In nextPRoutes
                    npr.NeedsResketch = True
                Next
                ' Exactly two surviving next routes are merged into one. Example: deleting one
                ' branch of a tee leaves two routes that get joined. Any other count leaves them
                ' separate.
                If nextPRoutes.Count = 2 Then
                    cmd.AddChangesConditionally(PipeRouteEditor.MergePipeRoutes(nextPRoutes(0), nextPRoutes(1)).ToArray)
                End If
                'handle previous pipe route not looped. Extract all "previous pipe routes" that have not yet been deleted, in order to close the space
                Dim qPrevPRoutes = pr.PreviousPipeRoutes
                'there may be only one previous pipe route. if there are more then one it means one needs to handle looped systems
                If qPrevPRoutes.Count = 2 Then
                    cmd.AddChangesConditionally(PipeRouteEditor.MergePipeRoutes(qPrevPRoutes(0), qPrevPRoutes(1)).ToArray)
                End If
                For Each ppr In qPrevPRoutes
                    ppr.NeedsResketch = True
                Next
            Next 'For Each pr In pRoutestoDelete

        End Sub

        Private Sub RemoveManifoldAccessoriesWhenDeletingPipes(ByVal cmd As Command)
            Dim deletePipeChanges = GetDeletePipeChanges(cmd)
            If deletePipeChanges.Any Then


                Dim deletedHeatPipe = deletePipeChanges.Select(Function(ch) ch.DataObject).Cast(Of ConnectionPipe).ToList

                Dim deletedHeatPipeAccessories = deletedHeatPipe.SelectMany(Function(p) p.GetPipeOriginatingManifoldAccessories).ToList

                Dim changesToAccDeletion = deletedHeatPipeAccessories.Select(Function(acc)
                                                                                 Dim DManifold As Manifold = project.Building.Elements.OfType(Of Manifold).Single(Function(m) m.Contains(acc))
                                                                                 Return DManifold.GetAccessoryRemovalChange(acc)
                                                                             End Function
                    ).ToList

                cmd.Changes.AddRange(changesToAccDeletion)

            End If

        End Sub

        Private Shared Function GetDeletePipeChanges(ByVal cmd As Command) As IEnumerable(Of UndoableChange)
            ' ToList materialises the result, so later additions to cmd.Changes do not alter it.
            Return (From ch In cmd.Changes Where ch.ChangeType = UndoableChange.ChangeTypes.Remove AndAlso TypeOf ch.DataObject Is ConnectionPipe).ToList
        End Function


        'fill up all commands that have a connectable element before deleting epiperoutes with the necessary changes
        Private Sub HandleGenericCommand(ByVal command As Command)

            'add additional changes
            Dim additionalChanges As New List(Of UndoableChange)
            ' Extra changes are collected in a separate list because adding to command.Changes
            ' inside this For Each would break the enumeration.
            For Each ch In command.Changes
                'handle specific changes specific for modified element classes
                If TypeOf ch.DataObject Is Pump Then
                    additionalChanges.AddRange(GetPumpModificationAdditionalChanges(ch))
                ElseIf TypeOf ch.DataObject Is Manifold Then
                    additionalChanges.AddRange(GetManifoldModelChangeSecondaryAccessoryListAdditionalChanges(ch))
                End If
            Next
            command.Changes.AddRange(additionalChanges)

            AddPipeTagUpdateChanges(command)

        End Sub

        Private Sub AddPipeTagUpdateChanges(command As Command)
            ' Only ArchElementCommand exposes the AfterDo and AfterUndoOrRedo hooks used below.
            If Not TypeOf command Is Architectural.UndoCommands.ArchElementCommand Then
                Exit Sub
            End If

            ' if this command alter pipes geometry (moving toelement, fromElement or both, or modifying size) update the tags
            Dim modifiedPipes = GetGeometryModifiedPipes(command).ToList
            If modifiedPipes.Any Then

                ' The closure captures the pipe list computed now, so undo and redo refresh tags
                ' for the same pipes.
                Dim updateTagAFter = Sub()
                                         Dim initializer = New PipeTagInitializer(project.PipeSettings)
                                         initializer.UpdateTags(modifiedPipes)
                                     End Sub


                ' Assigning the delegate replaces any AfterDo already set on the command.
                CType(command, Architectural.UndoCommands.ArchElementCommand).AfterDo = updateTagAFter

                'and on another event after undo or redo
                CType(command, Architectural.UndoCommands.ArchElementCommand).AfterUndoOrRedo = Sub(o) updateTagAFter()

            End If
        End Sub

        Private Function GetGeometryModifiedPipes(command As Command) As IEnumerable(Of ConnectionPipe)

            ' Any Modify change on a ConnectionPipe counts as a geometry change, whatever the
            ' property.
            Dim IsGeometryModified = Function(change As UndoableChange) GetType(ConnectionPipe).IsAssignableFrom(change.DataObject.GetType) AndAlso change.ChangeType = UndoableChange.ChangeTypes.Modify
            ' This is only evaluated after IsGeometryModified succeeds, so PropertyName is read
            ' only for pipe Modify changes.
            Dim IsTagModified = Function(change As UndoableChange) change.ChangeType = UndoableChange.ChangeTypes.Modify AndAlso change.PropertyName.StartsWith("Tag")

            Dim geometryModifiedPipes As List(Of ConnectionPipe)
            Dim tagModifiedPipes As IEnumerable(Of ConnectionPipe)


            geometryModifiedPipes = command.Changes.Where(IsGeometryModified).Select(Function(c) c.DataObject).Cast(Of ConnectionPipe).ToList

            ' This adds pipes whose connection was changed through another object, marked via
            ' ElementModified.
            geometryModifiedPipes.AddRange(command.Changes.Select(Function(c) c.ElementModified).Where(Function(e) e IsNot Nothing).Where(Function(o) GetType(ConnectionPipe).IsAssignableFrom(o.GetType)).Cast(Of ConnectionPipe).Distinct)

            tagModifiedPipes = (From c In command.Changes Where IsGeometryModified(c) AndAlso IsTagModified(c)).Select(Function(c) c.DataObject).Cast(Of ConnectionPipe)

            ' Except removes pipes whose tag the command edits itself, so that edit is not
            ' overwritten. It also drops duplicates.
            Dim returnValue = geometryModifiedPipes.Except(tagModifiedPipes).ToList
            Return returnValue

        End Function

        Private Function GetPumpModificationAdditionalChanges(ch As UndoableChange) As List(Of UndoableChange)
            Dim ListOfAdditionalChanges As New List(Of UndoableChange)

            ' Only a model change moves the pump's connection points.
            If ch.PropertyName <> "Model" Then Return ListOfAdditionalChanges
            ' Example: DIM_L0 = 180 gives lDistance = 0.18, and each pipe end is placed 0.09 from
            ' the pump point.
            Dim lDistance As Double = CType(ch.NewValue, PumpModel).DIM_L0 / 1000

            Dim p As Pump = CType(ch.DataObject, Pump)

            Dim inPipe = p.InletConnectedPipe

            If inPipe IsNot Nothing Then

                Dim pNew As New Point
                ' The pump's X and Y are combined with the pipe end's Z. Only X and Y are changed,
                ' so the pipe end keeps its height.
                Dim pOld = New Point(p.Point.X, p.Point.Y, inPipe.ToPoint.Z)
                ' The new end lies lDistance / 2 from pOld on the line towards the current pipe
                ' end.
                pNew.SetOffsetFrom(pOld, New Line(pOld, inPipe.ToPoint), lDistance / 2)

                ListOfAdditionalChanges.Add(New UndoableChange(inPipe, "ToPoint.X", pNew.X, inPipe.ToPoint.X))
                ListOfAdditionalChanges.Add(New UndoableChange(inPipe, "ToPoint.Y", pNew.Y, inPipe.ToPoint.Y))
            End If

            Dim outPipe = p.OutletConnectedPipe

            If outPipe IsNot Nothing Then

                Dim pNew As New Point
                Dim pOld = New Point(p.Point.X, p.Point.Y, outPipe.FromPoint.Z)
                pNew.SetOffsetFrom(pOld, New Line(pOld, outPipe.FromPoint), lDistance / 2)

                ListOfAdditionalChanges.Add(New UndoableChange(outPipe, "FromPoint.X", pNew.X, outPipe.FromPoint.X))
                ListOfAdditionalChanges.Add(New UndoableChange(outPipe, "FromPoint.Y", pNew.Y, outPipe.FromPoint.Y))
            End If

            Return ListOfAdditionalChanges
        End Function
        Private Function GetManifoldModelChangeSecondaryAccessoryListAdditionalChanges(change As UndoableChange) As List(Of UndoableChange)
            Dim manifold = CType(change.DataObject, Manifold)
            'If change is not Manifold Model modifycation, get out.
            If Not change.ChangeType = UndoableChange.ChangeTypes.Modify OrElse Not change.PropertyName = "Model" Then Return New List(Of UndoableChange)

            Dim cSecondaryPorts = manifold.SecondaryPortsCount
            Dim newManifoldModel = CType(change.NewValue, ManifoldModel)
            Dim cConnectionPorts = newManifoldModel.SecondaryConnectionPorts(801, manifold.NoOfMissingHotPorts, manifold.NoOfHeaders, Nothing, Nothing, False).Count
            Dim cBound = Math.Min(cSecondaryPorts, cConnectionPorts)
            'add any possibly missing accessory lists to the manifold

            Dim missingLists As New TList(Of PipeAccessoryCollection)
            For Each acl In manifold.RawSecondaryAccessoryLists
                missingLists.Add(acl)
            Next
            ' One empty collection is created per added port, after the kept existing lists.
            ' Example: 8 current ports and 10 new ones give 2. Equal or fewer new ports give none.
            For i = 1 To cConnectionPorts - cBound
                missingLists.Add(New PipeAccessoryCollection)
            Next
            Dim additionalChanges As New List(Of UndoableChange)
            additionalChanges.Add(New UndoableChange(manifold, "RawSecondaryAccessoryLists", manifold.RawSecondaryAccessoryLists, missingLists))

            Return additionalChanges
        End Function


    End Class

End Namespace
