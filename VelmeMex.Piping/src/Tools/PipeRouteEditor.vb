' Groups pipes drawn with a pipe tool into named pipe routes, merges adjacent routes, and shows
' per-route lists of fittings and valves. CreatePipeRoutesAndUpdateChanges reads the tool's
' recorded change list through PipeModifications. It numbers the new routes after the highest "R"
' name already in use, then splits the routes whose pipes were cut, and appends every route
' addition and pipe reassignment to that same list. MergePipeRoutes and CheckAndReverseFlows also
' express most edits as UndoableChange entries that carry a new and an old value, instead of
' assigning the properties. AddResketchesForPipeRoutes extends a command's resketch list. The two
' list dialogs are read-only grids built from a quantity surveyor, with captions from ToolStrings.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Undo

Namespace Tools
''' <summary>
''' Instance members work on the routes of one tool and its project. The shared members need no
''' instance and take the routes or the project as arguments.
''' </summary>
Public Class PipeRouteEditor

    Dim pipeTool As VelmeMex.Piping.Tools.PipeTool
    Dim project As IProjectWithPiping

    ''' <summary>
    ''' The project is read from the tool only once, here. All route creation and flow reversal done
    ''' by this instance goes to that project.
    ''' </summary>
    Sub New(pipeTool As PipeTool)
        Me.pipeTool = pipeTool
        project = pipeTool.Project
    End Sub

    ''' <summary>
    ''' Chooses how new pipes are grouped into routes and returns those routes without recording
    ''' them; the caller adds the undo entries. Each created route uses one number from the ByRef
    ''' counter. An empty list returns an empty list and leaves the counter unchanged.
    ''' </summary>
    Private Function CreatePipeRoutesForNewPipes(pSystem As PipingSystem, newPipes As List(Of ConnectionPipe), dmin As Double, ByRef pipeRouteNameCounter As Integer) As List(Of PipeRoute)
        If Not newPipes.Any Then Return New List(Of PipeRoute)
        Dim pipeType As PipesType = GetPipesType(newPipes)

        'Νέοι διπλοί σωλήνες υδραυλικών
        If pipeType = PipesType.PlumbingDoublePipe Then
            ' The twin check runs before the domain check, so a matched hot and cold set becomes
            ' two twinned routes in any domain.
            Return GetPipeRoutesForDoublePipePlumbing(pSystem, newPipes, dmin, pipeRouteNameCounter)
        End If

        'To kathe sosoru xexoristo se diko tou klado
        If pipeTool.Domain = VelmeMex.Products.Domain.Plumbing AndAlso Not pSystem.IsRigid Then
            ' Example: with the counter at 5, three drawn pipes become "R05", "R06" and "R07", and
            ' the counter leaves at 8.
            Return GetPipeRoutesForEachPipe_Plumbing(pSystem, newPipes, dmin, pipeRouteNameCounter)
        End If


        'To idio klado gia oles tis sono8leis
        Return GetPipeRoutesForSinglePipe_HeatingOrPlumbing(pSystem, newPipes, dmin, pipeRouteNameCounter)

    End Function

    ''' <summary>
    ''' Classifies the pipes by counting domestic hot-water and cold-water pipes. Both kinds present
    ''' in equal numbers gives PlumbingDoublePipe, and only one of the two kinds gives
    ''' PlumbingSinglePipe. Anything else gives Heating, including no domestic water pipes at all or
    ''' unequal counts such as 2 hot and 1 cold.
    ''' </summary>
    Private Function GetPipesType(pipes As List(Of ConnectionPipe)) As PipesType
        Dim coldPipes = (From p As ConnectionPipe In pipes Where p.PipeFluid = PipeRunningFluid.DomesticHotWater).ToList()
        Dim hotPipes = (From p As ConnectionPipe In pipes Where p.PipeFluid = PipeRunningFluid.DomesticColdWater).ToList()

        ' In the next condition AndAlso binds tighter than OrElse, so it reads as one kind present
        ' with none of the other.
        If coldPipes.Any AndAlso hotPipes.Any AndAlso coldPipes.Count = hotPipes.Count Then

            Return PipesType.PlumbingDoublePipe

        ElseIf coldPipes.Any AndAlso hotPipes.Count = 0 OrElse hotPipes.Any AndAlso coldPipes.Count = 0 Then

            Return PipesType.PlumbingSinglePipe

        Else

            Return PipesType.Heating

        End If
    End Function

    ''' <summary>
    ''' The cold-water route is created first and the hot-water route second. With the counter at 4,
    ''' cold is "R04", hot is "R05" and the counter leaves at 6. Only domestic hot and cold pipes
    ''' are taken, so pipes of any other fluid in the list get no route here.
    ''' </summary>
    Private Function GetPipeRoutesForDoublePipePlumbing(pSystem As PipingSystem, newPipes As List(Of ConnectionPipe), dmin As Double, ByRef pipeRouteNameCounter As Integer) As List(Of PipeRoute)
        Dim newPipeRoutes = New List(Of PipeRoute)

        Dim coldPipeRoute = pipeTool.CreatePipeRoute(project, PipeRoute.RouteTypes.RiserBranch, $"R{pipeRouteNameCounter:D2}", pSystem, newPipes.Where(Function(p) p.PipeFluid = PipeRunningFluid.DomesticColdWater).ToList(), 5)
        coldPipeRoute.Dmin = dmin
        newPipeRoutes.Add(coldPipeRoute)
        pipeRouteNameCounter += 1

        Dim hotPipeRoute = pipeTool.CreatePipeRoute(project, PipeRoute.RouteTypes.RiserBranch, $"R{pipeRouteNameCounter:D2}", pSystem, newPipes.Where(Function(p) p.PipeFluid = PipeRunningFluid.DomesticHotWater).ToList(), 5)
        hotPipeRoute.Dmin = dmin
        newPipeRoutes.Add(hotPipeRoute)
        pipeRouteNameCounter += 1

        PipeRoute.MakeTwins(hotPipeRoute, coldPipeRoute)

        Return newPipeRoutes
    End Function

    ''' <summary>
    ''' Puts the whole list into one route, whatever the fluid of each pipe, and advances the
    ''' counter by exactly one.
    ''' </summary>
    Private Function GetPipeRoutesForSinglePipe_HeatingOrPlumbing(pSystem As PipingSystem, newPipes As List(Of ConnectionPipe), dmin As Double, ByRef pipeRouteNameCounter As Integer) As List(Of PipeRoute)
        Dim newPipeRoute As PipeRoute = pipeTool.CreatePipeRoute(project, PipeRoute.RouteTypes.RiserBranch, $"R{pipeRouteNameCounter:D2}", pSystem, newPipes, 5)
        newPipeRoute.Dmin = dmin
        pipeRouteNameCounter += 1
        Return New List(Of PipeRoute) From {
            newPipeRoute
            }
    End Function


    ''' <summary>
    ''' Creates one route per pipe, each from a single-element array. The gas-boiler check runs for
    ''' every pipe but reads only the tool's last point list, so it gives the same answer on each
    ''' pass.
    ''' </summary>
    Private Function GetPipeRoutesForEachPipe_Plumbing(pSystem As PipingSystem, newPipes As List(Of ConnectionPipe), dmin As Double, ByRef pipeRouteNameCounter As Integer) As List(Of PipeRoute)

        Dim newPipeRoutes = New List(Of PipeRoute)
        For Each pipe In newPipes

            Dim route = pipeTool.CreatePipeRoute(project, PipeRoute.RouteTypes.RiserBranch, $"R{pipeRouteNameCounter:D2}", pSystem, {pipe}, 5)
            If MustSizingFromUser() Then route.ModelSizing = Sizing.ByUser
            route.Dmin = dmin
            newPipeRoutes.Add(route)
            pipeRouteNameCounter += 1
        Next

        Return newPipeRoutes
    End Function

    ''' <summary>
    ''' Returns true when an element at a point of the tool's most recent point list has the runtime
    ''' type whose full name is exactly "VelmeMex.Plumbing.Elements.GasBoiler". Points with no
    ''' top-most element are skipped. Last() throws when the tool has no point lists, so this needs
    ''' at least one.
    ''' </summary>
    Private Function MustSizingFromUser() As Boolean
        Dim GasBoilerNames As String() = {"VelmeMex.Plumbing.Elements.GasBoiler"}
        Dim GasBoilerConnections As List(Of String) = (From p In pipeTool.PointLists.Last() Select e = p.TopMostElement Where e IsNot Nothing Select typeName = e.GetType().ToString()).Distinct().ToList()
        'Σαν join:
        Return GasBoilerNames.Any(Function(f) GasBoilerConnections.Contains(f))
    End Function

    ''' <summary>
    ''' The changes list is both read, to find new pipes and cut routes, and extended in place with
    ''' route additions and pipe reassignments. Returns every route created: new-pipe routes first,
    ''' then the split-off routes. Each new route gets dmin, except split-off routes on a riser
    ''' column.
    ''' </summary>
    Public Function CreatePipeRoutesAndUpdateChanges(pSystem As PipingSystem, dmin As Double, changes As List(Of UndoableChange)) As List(Of PipeRoute)
        Dim modifications As New PipeModifications(changes)
        Dim newPipeRoutes As New List(Of PipeRoute)

        ' Numbering continues after the existing routes and after the highest "R" number in use,
        ' so no later name repeats one still in use. With 3 routes the next is "R04". The
        ' counter is passed ByRef, so split routes go on from where new-pipe routes stopped. D2
        ' pads only to two digits, so 100 gives "R100".
        Dim pipeRouteNameCounter As Integer = project.PipeRoutes.Count + 1
        For Each route In project.PipeRoutes
            Dim usedNumber As Integer
            ' Example: routes "R01", "R07" and "Main" start the counter at 4. "R07" parses to 7
            ' and lifts the counter to 8, and names without an integer after the "R" are ignored.
            If route.Name IsNot Nothing AndAlso route.Name.StartsWith("R") AndAlso Integer.TryParse(route.Name.Substring(1), usedNumber) AndAlso usedNumber >= pipeRouteNameCounter Then pipeRouteNameCounter = usedNumber + 1
        Next
        Dim createdPipeRoutes = CreatePipeRoutesForNewPipes(pSystem, modifications.NewPipes, dmin, pipeRouteNameCounter)
        newPipeRoutes.AddRange(createdPipeRoutes)
        ' Only the routes for new pipes are in the list at this point; the split-off routes get
        ' their own addition entries inside the loop below.
        changes.AddRange(newPipeRoutes.Select(Function(pipeRoute) UndoableChange.AddToList(pipeRoute, project.PipeRoutes)))

        Dim rightPlacedPipeRoutes As New List(Of PipeRoute)

        ' Each route with a cut pipe gets one new route that starts with no pipes. The new pieces
        ' of its cut pipes, and the pipes reachable from them, are moved to it through undo
        ' entries.
        For Each splitRoute In modifications.SplitRoutes
            ' Uses the split route's own piping system rather than pSystem, so the new part stays
            ' in the same system as the route it came from.
            Dim rightPipeRoute = pipeTool.CreatePipeRoute(project, PipeRoute.RouteTypes.RiserBranch, $"R{pipeRouteNameCounter:D2}", splitRoute.PipingSystem, New List(Of ConnectionPipe), 5)
            rightPipeRoute.Dmin = dmin
            newPipeRoutes.Add(rightPipeRoute)
            rightPipeRoute.RiserColumn = splitRoute.RiserColumn
            ' A split-off route on a riser column takes the project's DminCol instead of the dmin
            ' argument.
            If rightPipeRoute.RiserColumn IsNot Nothing Then
                rightPipeRoute.Dmin = project.PipeSettings.DminCol
            End If
            pipeRouteNameCounter += 1

            changes.Add(UndoableChange.AddToList(rightPipeRoute, project.PipeRoutes))
            rightPlacedPipeRoutes.Add(rightPipeRoute)

            Dim newPipesInRightRoute As New List(Of ConnectionPipe)
            For Each pipe In modifications.SplitPipesNewParts
                ' Only new pieces whose route is this split route belong here; pieces cut from
                ' other routes are handled on their own pass of the loop.
                If pipe.PipeRoute IsNot splitRoute Then Continue For
                newPipesInRightRoute.Add(pipe)
                ' For supplying pipes, every pipe downstream of the new piece is moved as well;
                ' for other pipes, every pipe upstream.
                If pipe.IsSupplying Then
                    newPipesInRightRoute.AddRange(pipe.GetAllDownStreamPipes(True))
                Else
                    newPipesInRightRoute.AddRange(pipe.GetAllUpStreamPipes(True))
                End If
            Next

            For Each pipe In newPipesInRightRoute
                ' The new route is the new value and the pipe's current route is the undo value.
                ' NameOf ties the entry to the PipeRoute property.
                changes.Add(New UndoableChange(pipe, NameOf(pipe.PipeRoute), rightPipeRoute, pipe.PipeRoute))
            Next
            ' The split route's end moves to the new tee: the change brings the route to the end
            ' lookup after the command, its undo and its redo.
            changes.Add(New UndoableChange(splitRoute, NameOf(splitRoute.ToElement), splitRoute.ToElement, splitRoute.ToElement))

        Next

        ' The new parts are twinned only when exactly two routes were split in the plumbing
        ' domain. They are paired in the order their routes first appeared in the change list;
        ' one, three or more split routes get no twinning.
        If rightPlacedPipeRoutes.Count = 2 AndAlso pipeTool.Domain = VelmeMex.Products.Domain.Plumbing Then
            PipeRoute.MakeTwins(rightPlacedPipeRoutes.First(), rightPlacedPipeRoutes.Last())
        End If

        Return newPipeRoutes
    End Function

    ''' <summary>
    ''' Returns an empty list unless R1 and R2 are adjacent. Shared junction fittings are found by
    ''' identity. On different riser columns only the flow direction is made consistent and R2 stays
    ''' a route of its own. On the same column (including both having none), parallel pipe pairs at
    ''' a shared fitting are joined and that fitting removed, all of R2's pipes move to R1, and R2
    ''' leaves the project.
    ''' </summary>
    Public Shared Function MergePipeRoutes(R1 As PipeRoute, R2 As PipeRoute) As List(Of UndoableChange)
        Dim changes As New List(Of UndoableChange)

        If Not R1.NextPipeRoutes.Contains(R2) AndAlso Not R1.PreviousPipeRoutes.Contains(R2) Then Return changes

        Dim isSameRisers As Boolean = True
        If R1.RiserColumn IsNot R2.RiserColumn Then isSameRisers = False

        'Αν έχουν κοινά fittings, τότε αυτά τα ενοποιούμε
        Dim fittingsToMerge As New List(Of PipeFitting)

        ' The inner Exit For stops at the first match, so each entry of R1's junctions is added at
        ' most once.
        For Each fitting In R1.Junctions
            For Each fittingR2 In R2.Junctions
                If fitting Is fittingR2 Then
                    fittingsToMerge.Add(fitting)
                    Exit For
                End If
            Next
        Next

        If Not isSameRisers Then

            For Each fitting In fittingsToMerge

                Dim pipeInR1 As ConnectionPipe = fitting.ConnectedPipes.GetItem(Function(item) item.PipeRoute Is R1)
                Dim pipeInR2 As ConnectionPipe = fitting.ConnectedPipes.GetItem(Function(item) item.PipeRoute Is R2)

                If pipeInR1 IsNot Nothing AndAlso pipeInR2 IsNot Nothing Then


                    'Διορθώστα αν όντως έχει ανάποδη ροή
                    Dim IsInverted As Boolean = pipeInR1.FromElement Is pipeInR2.FromElement OrElse
                                                                        pipeInR1.ToElement Is pipeInR2.ToElement

                    ' The pipes run against each other when they share their start element or
                    ' their end element. In that case R2's pipe is reversed, along with every pipe
                    ' beyond it on R2's side.
                    If IsInverted Then

                        changes.AddRange(pipeInR2.GetReverseChanges())

                        'Reverse all others?
                        Dim allPipes As List(Of ConnectionPipe)
                        ' If R2's pipe ends at the fitting, the rest of R2 lies upstream of it;
                        ' otherwise it lies downstream.
                        If fitting Is pipeInR2.ToElement Then
                            allPipes = pipeInR2.GetAllUpStreamPipes(True)
                        Else
                            allPipes = pipeInR2.GetAllDownStreamPipes(True)
                        End If

                        For Each pipe In allPipes
                            changes.AddRange(pipe.GetReverseChanges())
                        Next

                    End If

                End If

            Next

        Else

            For Each fitting In fittingsToMerge

                Dim neededPipeInR1 As ConnectionPipe = fitting.ConnectedPipes.GetItem(Function(item) item.PipeRoute Is R1)
                Dim neededPipeInR2 As ConnectionPipe = fitting.ConnectedPipes.GetItem(Function(item) item.PipeRoute Is R2)

                If neededPipeInR1 IsNot Nothing AndAlso neededPipeInR2 IsNot Nothing Then

                    'Διορθώστα αν όντως έχει ανάποδη ροή
                    Dim IsInverted As Boolean = neededPipeInR1.FromElement Is neededPipeInR2.FromElement OrElse
                                                                        neededPipeInR1.ToElement Is neededPipeInR2.ToElement

                    'Και περνάμε να ενώσουμε τις δύο γραμμές
                    Dim needsJoinLines As Boolean = neededPipeInR1.Polyline.LastSegment.IsParallel3D(neededPipeInR2.Polyline.LastSegment)
                    ' Parallel last segments mean the fitting sits on a straight run. The R1 pipe
                    ' is then stretched to the far end of the R2 pipe, and both the R2 pipe and
                    ' the fitting are removed.
                    If needsJoinLines Then

                        ' On the R1 pipe, the end that touches the fitting and that end's
                        ' accessories are replaced. pipeFromElementStr names which end property,
                        ' "ToElement" or "FromElement", will point at the far element.
                        Dim newConnectionPoint As Point = If(neededPipeInR1.ToElement Is fitting, neededPipeInR1.ToPoint, neededPipeInR1.FromPoint)
                        Dim accessoriesList As PipeAccessoryCollection = If(neededPipeInR1.ToElement Is fitting, neededPipeInR1.OutletAccessories, neededPipeInR1.InletAccessories)
                        Dim pipeFromElementStr As String = If(neededPipeInR1.ToElement Is fitting, "ToElement", "FromElement")

                        ' From the R2 pipe the far side is taken: the point, accessories and
                        ' element at the end away from the fitting.
                        Dim oldConnectionPoint As Point = If(neededPipeInR2.ToElement Is fitting, neededPipeInR2.FromPoint, neededPipeInR2.ToPoint)
                        Dim oldAccessoriesList As New PipeAccessoryCollection(If(neededPipeInR2.ToElement Is fitting, neededPipeInR2.InletAccessories, neededPipeInR2.OutletAccessories))
                        Dim oldElement As Element = If(neededPipeInR2.ToElement Is fitting, neededPipeInR2.FromElement, neededPipeInR2.ToElement)

                        ' When the flow is inverted, the far-side accessories are put in reverse
                        ' order. Each gets an entry that toggles InvertDirection, with the flipped
                        ' value as new and the current value as old.
                        If IsInverted Then
                            oldAccessoriesList.Reverse()
                            For Each accessory In oldAccessoriesList
                                changes.Add(New UndoableChange(accessory, "InvertDirection", Not accessory.InvertDirection, accessory.InvertDirection))
                            Next
                        End If


                        ' Example: an R1 pipe on a floor at elevation 3.0 and an R2 pipe on a
                        ' floor at 6.0 give 3.0, so a far-point Z of 0.5 is written as 3.5. Pipes
                        ' on the same floor get 0.
                        Dim deltaFloorElevation = If(neededPipeInR1.Floor Is neededPipeInR2.Floor, 0, neededPipeInR2.Floor.Elevation - neededPipeInR1.Floor.Elevation)

                        'Αλλάζουμε το συντεταγμένες και την παράμετρο στον επόμενο σωλήνα (της R2)
                        changes.Add(UndoableChange.RemoveFromList(neededPipeInR2, neededPipeInR2.Floor.Building.Elements))

                        ' The far point's coordinates are the new values and the fitting-side
                        ' coordinates are the undo values, which moves the R1 pipe's end onto the
                        ' far end of the R2 pipe.
                        changes.Add(New UndoableChange(newConnectionPoint, "X", oldConnectionPoint.X, newConnectionPoint.X))
                        changes.Add(New UndoableChange(newConnectionPoint, "Y", oldConnectionPoint.Y, newConnectionPoint.Y))
                        changes.Add(New UndoableChange(newConnectionPoint, "Z", oldConnectionPoint.Z + deltaFloorElevation, newConnectionPoint.Z))

                        ' Reconnects the chosen end of the R1 pipe from the fitting to the far
                        ' element; undo points it back at the fitting.
                        changes.Add(New UndoableChange(neededPipeInR1, pipeFromElementStr, oldElement, fitting))

                        ' The far element moves to the R1 pipe's floor, in line with the Z shift
                        ' above.
                        changes.Add(New UndoableChange(oldElement, NameOf(oldElement.Floor), neededPipeInR1.Floor, oldElement.Floor)) 'Το floor αυτού αλλάζει

                        ' A far element that is a fitting also gets its own point's Z shifted by
                        ' the same floor difference.
                        If TypeOf oldElement Is PipeFitting Then
                            Dim oldFitting As PipeFitting = CType(oldElement, PipeFitting)
                            changes.Add(New UndoableChange(oldFitting.Point, NameOf(oldFitting.Point.Z), oldConnectionPoint.Z + deltaFloorElevation, oldFitting.Point.Z))
                        End If

                        'Και προσθέτουμε τα accessories
                        changes.AddRange(UndoableChange.ClearListChanges(accessoriesList))
                        ' The R1 pipe's fitting-side accessories are cleared first, then filled
                        ' with the R2 pipe's far-side ones in the order built above.
                        changes.AddRange(UndoableChange.AddRangeChanges(accessoriesList, oldAccessoriesList))

                        'Και αφαιρούμε το παλιό fitting
                        changes.Add(UndoableChange.RemoveFromList(fitting, fitting.Floor.Building.Elements))

                    Else

                        'Διορθώσαμε με το παρακάτω, το οποίο αντικαθιστά έναν σωλήνα μόνο, διότι οι άλλοι είχαν ήδη αλλαχθεί στο παρελθον.
                        changes.Add(New UndoableChange(neededPipeInR2, NameOf(neededPipeInR2.PipeRoute), R1, neededPipeInR2.PipeRoute))

                        ' Without a join, the R2 pipe only switches to R1 here and is reversed if
                        ' inverted; the pipes beyond it are reversed just below.
                        If IsInverted Then changes.AddRange(neededPipeInR2.GetReverseChanges())

                    End If

                    ' Runs in both the joined and the non-joined case, so the pipes past the
                    ' shared fitting follow the same reversal.
                    If IsInverted Then

                        'Reverse all others?
                        Dim allPipes As List(Of ConnectionPipe)
                        ' Uses the same upstream-or-downstream choice as in the different-riser
                        ' branch.
                        If fitting Is neededPipeInR2.ToElement Then
                            allPipes = neededPipeInR2.GetAllUpStreamPipes(True)
                        Else
                            allPipes = neededPipeInR2.GetAllDownStreamPipes(True)
                        End If

                        For Each pipe In allPipes
                            changes.AddRange(pipe.GetReverseChanges())
                        Next

                    End If

                End If

            Next

            'Αλλάζουμε τα parameters και στους υπόλοιπους σωλήνες
            Dim allPipesInR2 = R2.GetPipes(PipeRunningFluid.Undefined)
            ' Every pipe that R2 returns for PipeRunningFluid.Undefined is reassigned to R1 before
            ' R2 itself is removed from the project's route list.
            For Each newPipe In allPipesInR2
                changes.Add(New UndoableChange(newPipe, NameOf(newPipe.PipeRoute), R1, newPipe.PipeRoute))
            Next

            'Και αφαιρούμε το R2
            changes.Add(UndoableChange.RemoveFromList(R2, R2.Project.PipeRoutes))

        End If

        ' Set directly, not through undo entries, on both routes whenever they are adjacent, even
        ' when the riser columns differ.
        R1.NeedsResketch = True
        R2.NeedsResketch = True
        Return changes

    End Function

    ''' <summary>
    ''' Sorts a recorded change list. Added pipes with no route are new pipes. Added pipes that
    ''' already carry a route are new pieces of a cut pipe, and their routes are collected once
    ''' each, in order of first appearance. Deleted pipes not already seen as added go to the
    ''' remaining-parts list, so the result depends on the order of the changes.
    ''' </summary>
    Public Class PipeModifications

        Public ReadOnly Property NewPipes As List(Of ConnectionPipe)
        Public ReadOnly Property NewFittings As List(Of PipeFitting)
        Public ReadOnly Property SplitPipesRemainingParts As List(Of ConnectionPipe)
        Public ReadOnly Property SplitPipesNewParts As List(Of ConnectionPipe)
        Public ReadOnly Property SplitRoutes As List(Of PipeRoute)
        Public Sub New(changes As List(Of UndoableChange))
            _NewPipes = New List(Of ConnectionPipe)
            _NewFittings = New List(Of PipeFitting)
            _SplitPipesRemainingParts = New List(Of ConnectionPipe)
            _SplitPipesNewParts = New List(Of ConnectionPipe)
            _SplitRoutes = New List(Of PipeRoute)

            ' Collects every added PipeFitting, in change order, replacing the empty list assigned
            ' just above.
            _NewFittings = (From c In changes Where c.ChangeType = UndoableChange.ChangeTypes.Addition Select c.DataObject).OfType(Of PipeFitting).ToList()

            For Each change In changes

                If TypeOf change.DataObject Is ConnectionPipe Then

                    Dim pipe As ConnectionPipe = CType(change.DataObject, ConnectionPipe)

                    If change.ChangeType = UndoableChange.ChangeTypes.Addition Then
                        'New Pipe OR New Pipe with a PipeRoute exist already
                        If pipe.PipeRoute Is Nothing Then
                            NewPipes.Add(pipe)
                        Else
                            SplitPipesNewParts.Add(pipe)
                            If Not SplitRoutes.Contains(pipe.PipeRoute) Then SplitRoutes.Add(pipe.PipeRoute)
                        End If
                    ElseIf change.ChangeType = UndoableChange.ChangeTypes.Deletion Then
                        If Not NewPipes.Contains(pipe) AndAlso Not SplitPipesNewParts.Contains(pipe) Then SplitPipesRemainingParts.Add(pipe)
                    End If

                End If

            Next


        End Sub

    End Class

    ''' <summary>
    ''' The result of GetPipesType, which selects the grouping in CreatePipeRoutesForNewPipes.
    ''' </summary>
    Public Enum PipesType
        Heating
        PlumbingSinglePipe
        PlumbingDoublePipe
    End Enum

    ''' <summary>
    ''' Shared by all instances and filled on first use.
    ''' </summary>
    Private Shared _ToolStrings As VelmeMex.Localization.LocalizedStrings = Nothing

    ''' <summary>
    ''' Loads the PipeTool string table for the current application language on the first call and
    ''' keeps it, so every later call reuses that table.
    ''' </summary>
    Public Shared Function ToolStrings(key As String, ParamArray params As String()) As String
        If _ToolStrings Is Nothing Then _ToolStrings = New LocalizedStrings("Heating\PipeTool_" & Applications.Application.Current.Language)
        Return _ToolStrings.LocalizedString(key, params)
    End Function

    ''' <summary>
    ''' Shows a modal, read-only list of a route's fittings. Fittings that lack an accessory table
    ''' or model are left out. Every other fitting adds one item with its model, table name, size
    ''' and Zeta, and the grid sums the SumValue column.
    ''' </summary>
    Public Shared Sub ShowPipeRouteFittingsList(pRoute As PipeRoute)

        Dim Lom_surveyor As New QuantityEstimation.Surveyor(Of QuantityEstimation.Item)
        For Each pFitting As PipeFitting In pRoute.Fittings(True)
            If pFitting.AccessoryTable Is Nothing OrElse pFitting.AccessoryModel Is Nothing Then Continue For

            Lom_surveyor.Add(New QuantityEstimation.Item(pFitting.AccessoryModel, Nothing, pFitting.AccessoryTable.Name, pFitting.AccessoryModel.Size, "", 1, -1, pFitting.AccessoryModel.Zeta, ""))
        Next

        ' The column keys double as lookup suffixes: "Grid_Name" gets the localized
        ' "FittingsList_Name", and so on for each column.
        Dim colNames As String() = {"Name", "Description", "Value", "Quantity", "SumValue"}

        Dim textsDict As New Dictionary(Of String, String)
        For Each columnName As String In colNames
            textsDict.Add("Grid_" & columnName, ToolStrings("FittingsList_" & columnName))
        Next

        Dim bcscEd As New Applications.WindowsForms.pnlGridEditor(Lom_surveyor.GetBOQ, colNames, colNames, VelmeMex.WindowsForms.Infragistics.Grids.GridMode.ReadOnly, textsDict)

        WindowsForms.Infragistics.Grids.AddSummaries(bcscEd.Grid.DisplayLayout, {"SumValue"}, Infragistics.Win.UltraWinGrid.SummaryType.Sum)
        bcscEd.Grid.DisplayLayout.Bands(0).Columns("Value").Format = "N2"
        bcscEd.Grid.DisplayLayout.Bands(0).Columns("SumValue").Format = "N2"
        bcscEd.Grid.DisplayLayout.PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None)

        ' The title joins, with commas, the localized branch label carrying the route name, the
        ' route's VText and the localized list caption.
        Dim title As String = ToolStrings("Msg_PipeBranch", {pRoute.Name}) & ", " & pRoute.VText & ", " & ToolStrings("Msg_ListOfFittings")
        Dim dlg As New Applications.WindowsForms.frmGenericDialog(title, "TubeFittings\PipeFittingIcon_16.png", bcscEd, Applications.Application.Current.Language)
        dlg.Size = New Size(500, 400)
        dlg.Cancel_Button.Visible = False
        dlg.ShowDialog
    End Sub
    ''' <summary>
    ''' Converts the route flow once from the project's flow unit to m³ per 3600 s. For each KV
    ''' accessory, the pressure drop is found in kPa from the accessory's KVs and that flow,
    ''' converted to the project's pressure-drop unit and shown as text with three decimals.
    ''' </summary>
    Public Shared Sub ShowPipeRouteValveList(pRoute As PipeRoute, Project As IProjectWithPiping)

        Dim Lom_surveyor As New QuantityEstimation.Surveyor(Of QuantityEstimation.Item)

        Dim G As Double = Units.UnitConverter.Convert(pRoute.G, Project.Units.Unit_WaterFlowRate, Units.UnitQuantity.Number.Water_VolumeFlowRate_m3Per3600s)
        For Each pAccessory As PipeAccessory In pRoute.BranchKVAccessories

            Dim dp As Double = ValveKVs.FindValve_PD_kPa(pAccessory.Model.ValveKVs.KVs, G)
            Dim dpViz As Double = Units.UnitConverter.Convert(dp, Units.UnitQuantity.Number.Water_PressureDrop_kPa, Project.Units.Unit_WaterPressureDrop)

            Lom_surveyor.Add(New QuantityEstimation.Item(pAccessory, Nothing, pAccessory.Table.Name, pAccessory.Model.Size, "", 1, -1, pAccessory.Model.ValveKVs.KVs, dpViz.ToString("N3")))

        Next

        ' A positive Extra_kv adds one more row with no accessory, using the same flow and units;
        ' zero or a negative value adds nothing.
        If pRoute.Extra_kv > 0 Then
            'Add this to valve list
            Dim dp As Double = ValveKVs.FindValve_PD_kPa(pRoute.Extra_kv, G)
            Dim dpViz As Double = Units.UnitConverter.Convert(dp, Units.UnitQuantity.Number.Water_PressureDrop_kPa, Project.Units.Unit_WaterPressureDrop)

            Lom_surveyor.Add(New QuantityEstimation.Item(Nothing, Nothing, "Extra kv", "-", "", 1, -1, pRoute.Extra_kv, dpViz.ToString("N3")))
        End If

        Dim colNames As String() = {"Name", "Description", "Value", "Code"}

        Dim textsDict As New Dictionary(Of String, String)
        For Each columnName As String In colNames
            textsDict.Add("Grid_" & columnName, ToolStrings("ValvesList_" & columnName))
        Next

        Dim bcscEd As New Applications.WindowsForms.pnlGridEditor(Lom_surveyor.GetLOM, colNames, colNames, VelmeMex.WindowsForms.Infragistics.Grids.GridMode.ReadOnly, textsDict)

        ' The Code column holds the pressure-drop text, so it gets the sum summary and a caption
        ' with the formula and the project unit.
        WindowsForms.Infragistics.Grids.AddSummaries(bcscEd.Grid.DisplayLayout, {"Code"}, Infragistics.Win.UltraWinGrid.SummaryType.Sum)
        bcscEd.Grid.DisplayLayout.Bands(0).Columns("Value").Format = "N2"
        bcscEd.Grid.DisplayLayout.Bands(0).Columns("Code").Header.Caption = "Δp=(G/KVs)²" & vbCrLf & Units.UnitConverter.GetUnitDescription(Project.Units.Unit_WaterPressureDrop, True)
        bcscEd.Grid.DisplayLayout.PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None)


        ' This title uses GText where the fittings list uses VText.
        Dim title As String = ToolStrings("Msg_PipeBranch", {pRoute.Name}) & ", " & pRoute.GText & ", " & ToolStrings("Msg_ListOfValves")

        Dim dlg As New Applications.WindowsForms.frmGenericDialog(title, "Products\ballvalve16.png", bcscEd, Applications.Application.Current.Language)
        dlg.Size = New Size(800, 400)
        dlg.Cancel_Button.Visible = False
        dlg.ShowDialog
    End Sub

    ''' <summary>
    ''' Returns at once for commands that are not ArchElementCommand. For each changed object whose
    ''' runtime type is a subclass of PipeRoute, the route's from element, to element and loop
    ''' elements are added to the command's extra resketch list. Nulls, elements already in the list
    ''' and duplicates are skipped.
    ''' </summary>
    Public Shared Sub AddResketchesForPipeRoutes(cmd As Undo.Command)

        If Not TypeOf cmd Is VelmeMex.Architectural.UndoCommands.ArchElementCommand AndAlso
            Not cmd.GetType().IsSubclassOf(GetType(VelmeMex.Architectural.UndoCommands.ArchElementCommand)) Then Return

        Dim archCommand As Architectural.UndoCommands.ArchElementCommand = CType(cmd, Architectural.UndoCommands.ArchElementCommand)
        Dim routes As List(Of PipeRoute) = (From c In cmd.Changes Select o = c.DataObject Where o.GetType.IsSubclassOf(GetType(PipeRoute))).Cast(Of PipeRoute).ToList()
        Dim elementsToResketch As List(Of Element) = (From e In routes.SelectMany(Function(pr) (New List(Of Element) From {pr.FromElement, pr.ToElement}).Concat(pr.LoopElements.Cast(Of Element)))
                                                     Where e IsNot Nothing
                                                     Where Not archCommand.ExtraElementsToResketch.Contains(e)
                                                     Distinct).ToList
        archCommand.ExtraElementsToResketch.AddRange(elementsToResketch)

    End Sub
    ''' <summary>
    ''' The first and last points must be ConnectionPoints, or the casts throw. Ending on an
    ''' existing pipe reverses the previous-flow route of that pipe's route, if it has one. Ending
    ''' on a flat manifold's primary ports reverses the manifold's incoming route, but only when the
    ''' hydronic tree asks for it based on the start element. Other end types change nothing.
    ''' </summary>
    Friend Sub CheckAndReverseFlows(points As List(Of aPoint), changes As List(Of UndoableChange))
        'Δες αν πρέπει να προβεί σε αντιστροφή ροής

        Dim fromPoint = CType(points(0), ConnectionPoint)
        Dim toPoint = CType(points(points.Count - 1), ConnectionPoint)

        'Παλιός σωλήνας
        If toPoint.ElementType = ConnectionPort.ConnectionTypes.OnConnectionPipe Then

            ' RefPointA's top-most element is taken as the pipe being landed on, and the cast
            ' requires it to be a ConnectionPipe.
            Dim oldPipe = CType(toPoint.RefPointA.TopMostElement, ConnectionPipe)
            Dim pr As PipeRoute = oldPipe.PipeRoute.PreviousFlowPipeRoute
            If pr IsNot Nothing Then
                changes.AddRange(project.HydronicTree.ReverseRoute(pr))
            End If

        ElseIf toPoint.ElementType = ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts Then

            ' The top-most element at a primary-port end must be a Manifold for this cast to
            ' succeed.
            Dim oldEnvelope As PipeRoute = CType(toPoint.TopMostElement, Manifold).IncomingPipeRoute
            If oldEnvelope IsNot Nothing Then
                If project.HydronicTree.MustReverseRoute(fromPoint.TopMostElement) Then
                    changes.AddRange(project.HydronicTree.ReverseRoute(oldEnvelope))
                End If
            End If

        End If

    End Sub


End Class
End Namespace
