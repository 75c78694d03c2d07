' Produces lists of UndoableChange records, plus red preview figures, for editing connection
' pipes. The edits cover splitting existing pipes with new fittings, merging riser columns,
' dragging grips, segments, bulges and tags, and reassigning piping systems. The caller applies or
' discards each list. GetMovePreview and GetMoveChanges branch on the same aPoint.PointType, so
' the figure drawn during a drag matches the change made on release. Instance state is only the
' PipeTool and the project read from it at construction, while localized message strings are
' cached in a shared field. A few steps write to objects at once rather than through the change
' list: pipe end elements, snapped cursor points and route resketch flags.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Sketches
Imports VelmeMex.Undo
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Reflection
Imports VectorDraw.Professional.vdPrimaries
Imports vdControls

Namespace Tools
    Public Class ConnectionPipeEditor

        ''' <summary>
        ''' Set once from pipeTool.Project in the constructor and used by
        ''' GetRiserColumnConnectionChanges. ConnectWithOtherPipes takes its own project parameter,
        ''' which hides this field inside that method.
        ''' </summary>
        Private project As IProjectWithPiping
        ''' <summary>
        ''' Builds the new pipes and supplies element-specific move changes and previews that this
        ''' class delegates to.
        ''' </summary>
        Private pipeTool As PipeTool
        Public Sub New(pipeTool As PipeTool)
            Me.pipeTool = pipeTool
            project = pipeTool.Project
        End Sub

        ''' <summary>
        ''' For each end of pipe that touches another ConnectionPipe, splits that existing pipe at
        ''' the touching point. It adds a fitting there, then a new pipe from the fitting to one end
        ''' of the existing pipe, then cuts the existing pipe back to the fitting. pipesCount and
        ''' fittingsCount are ByRef so names such as "P3" and "F2" keep counting across calls. The
        ''' only immediate mutation is the reassignment of pipe's end elements at the bottom of the
        ''' loop; everything else is returned as changes.
        ''' </summary>
        Public Function ConnectWithOtherPipes(pipe As ConnectionPipe, project As IProjectWithPiping, ByRef pipesCount As Integer, ByRef fittingsCount As Integer) As List(Of UndoableChange)
            Dim UndoChanges As New List(Of UndoableChange)
            ' OfType drops ends that are Nothing or not ConnectionPipe, so the loop runs zero, one
            ' or two times.
            Dim ConnectedPipes As List(Of ConnectionPipe) = (New List(Of Architectural.Elements.Element) From {pipe.FromElement, pipe.ToElement}).OfType(Of ConnectionPipe)().ToList()
            For Each FromToElement As ConnectionPipe In ConnectedPipes
                ' The point on the new pipe where it meets the existing pipe; this becomes the
                ' fitting location.
                Dim FromToPoint As Point = If(FromToElement Is pipe.FromElement, pipe.FromPoint, pipe.ToPoint)
                'Insert the Fitting
                Dim FromToFittingPoint As New Point(FromToPoint)
                ' The fitting sits on the active floor and takes the new pipe's color, not the
                ' existing pipe's.
                Dim FromToNewPipeFitting As New PipeFitting(project, "F" & fittingsCount, FromToFittingPoint, Nothing, project.Building.ActiveFloor) With {.Color = pipe.Color}

                UndoChanges.Add(UndoableChange.AddToList(FromToNewPipeFitting, project.Building.Elements))

                ' Incremented right after use, so the next fitting in this or a later call gets
                ' the next number.
                fittingsCount += 1
                ' By default the "other" end is the existing pipe's To end, the portion handed
                ' over to the new pipe. The p-prefixed variables hold its From end, which the
                ' existing pipe keeps.
                Dim FromToOtherPoint As Point = FromToElement.ToPoint
                Dim pFromToOtherPoint As Point = FromToElement.FromPoint
                Dim FromToOtherElement As Architectural.Elements.Element = FromToElement.ToElement
                Dim FromToOtherElementPropName As String = "ToElement"
                Dim pFromToOtherElement As Architectural.Elements.Element = FromToElement.FromElement
                Dim pFromToOtherElementPropName As String = "FromElement"
                Dim FromToOutletAccessories As PipeAccessoryCollection = FromToElement.OutletAccessories
                ' The p-prefixed collections are built from the pipe's live accessory collections.
                ' The live collections are cleared through undo changes below, while the
                ' p-prefixed ones feed the new pipe and the reversal.
                Dim pFromToOutletAccessories As PipeAccessoryCollection = New PipeAccessoryCollection(FromToOutletAccessories)
                Dim FromToInletAccessories As PipeAccessoryCollection = FromToElement.InletAccessories
                Dim pFromToInletAccessories As PipeAccessoryCollection = New PipeAccessoryCollection(FromToInletAccessories)
                ' True when the new pipe runs into the existing pipe, i.e. the existing pipe is
                ' pipe.ToElement; that case turns the existing pipe around below.
                Dim ToIsFrom As Boolean = If(FromToElement Is pipe.ToElement, True, False)
                ' Return-water pipes are treated as running the other way. Every From/To role is
                ' swapped, so "other" now means the From end and the outlet and inlet accessories
                ' trade places.
                If FromToElement.PipeFluid = PipeRunningFluid.HeatingWaterReturn Then
                    swap(FromToOtherPoint, pFromToOtherPoint)
                    swap(FromToOtherElement, pFromToOtherElement)
                    swap(FromToOtherElementPropName, pFromToOtherElementPropName)
                    swap(FromToOutletAccessories, FromToInletAccessories)
                    swap(pFromToOutletAccessories, pFromToInletAccessories)
                    ' After the swap the test flips as well. A return pipe that is
                    ' pipe.FromElement is treated like a non-return pipe that is pipe.ToElement.
                    ToIsFrom = If(FromToElement Is pipe.FromElement, True, False)
                End If
                ' When the existing pipe will be reversed, its kept inlet accessories are put in
                ' reverse order and each one's InvertDirection is toggled, so they still point
                ' along the new flow once moved to the outlet side.
                If ToIsFrom Then
                    pFromToInletAccessories.Reverse()
                    For Each ToPipeAccessory In pFromToInletAccessories
                        UndoChanges.Add(New UndoableChange(ToPipeAccessory, NameOf(PipeAccessory.InvertDirection), Not ToPipeAccessory.InvertDirection, ToPipeAccessory.InvertDirection, Nothing, ""))
                    Next
                End If
                ' Copy of the handed-over end point, moved into the active floor's Z frame.
                ' Example: existing pipe floor elevation 3.0, active floor 0.0, point Z 0.5 gives
                ' Z 3.5.
                Dim FromPoint As New Point(FromToOtherPoint)
                If FromToElement.Floor IsNot project.Building.ActiveFloor Then
                    FromPoint.Z += FromToElement.Floor.Elevation - project.Building.ActiveFloor.Elevation
                End If

                Dim FromToPipe As ConnectionPipe = Nothing
                ' For return water the new pipe runs from the handed-over element into the fitting
                ' and takes the accessories as inlet accessories. Otherwise it runs from the
                ' fitting out to that element and takes them as outlet accessories.
                If FromToElement.PipeFluid = PipeRunningFluid.HeatingWaterReturn Then
                    FromToPipe = pipeTool.CreateConnectionPipe("P" & pipesCount, FromToElement.PipeFluid, New Geometry.Polyline(FromPoint, FromToFittingPoint), FromToOtherElement, FromToNewPipeFitting, project.Building.ActiveFloor)
                    FromToPipe.InletAccessories.AddRange(pFromToOutletAccessories)
                Else
                    FromToPipe = pipeTool.CreateConnectionPipe("P" & pipesCount, FromToElement.PipeFluid, New Geometry.Polyline(FromToFittingPoint, FromPoint), FromToNewPipeFitting, FromToOtherElement, project.Building.ActiveFloor)
                    FromToPipe.OutletAccessories.AddRange(pFromToOutletAccessories)
                End If
                ' The new pipe joins the existing pipe's route and copies its color, so both
                ' halves of the split belong to the same run.
                FromToPipe.PipeRoute = FromToElement.PipeRoute

                FromToPipe.Color = FromToElement.Color
                UndoChanges.Add(UndoableChange.AddToList(FromToPipe, project.Building.Elements))

                ' A fitting at the handed-over end moves to the new pipe's floor at the new pipe's
                ' end elevation, keeping it attached after the floor change.
                If TypeOf FromToOtherElement Is PipeFitting Then
                    Dim FromToOtherFitting As PipeFitting = CType(FromToOtherElement, PipeFitting)
                    UndoChanges.Add(New UndoableChange(FromToOtherFitting, NameOf(PipeFitting.Floor), FromToPipe.Floor, FromToOtherFitting.Floor))
                    UndoChanges.Add(New UndoableChange(FromToOtherFitting, "Point.Z", FromPoint.Z, FromToOtherFitting.Point.Z))
                End If
                pipesCount += 1


                ' Opposite correction to the one above, applied after the new pipe is built. The
                ' values written into the existing pipe below are in that pipe's own floor frame;
                ' with the 3.0/0.0 example, the fitting's Z drops by 3.0.
                If FromToElement.Floor IsNot project.Building.ActiveFloor Then
                    FromToFittingPoint.Z += project.Building.ActiveFloor.Elevation - FromToElement.Floor.Elevation
                End If

                'Modify FromToPoint
                If Not ToIsFrom Then
                    UndoChanges.Add(New UndoableChange(FromToElement, FromToOtherElementPropName, FromToNewPipeFitting, FromToOtherElement))
                    UndoChanges.Add(New UndoableChange(FromToOtherPoint, "X", FromToFittingPoint.X, FromToOtherPoint.X))
                    UndoChanges.Add(New UndoableChange(FromToOtherPoint, "Y", FromToFittingPoint.Y, FromToOtherPoint.Y))
                    UndoChanges.Add(New UndoableChange(FromToOtherPoint, "Z", FromToFittingPoint.Z, FromToOtherPoint.Z))
                    UndoChanges.AddRange(UndoableChange.ClearListChanges(FromToOutletAccessories))
                Else
                    ' Reversal: the former start element becomes the far end and the fitting
                    ' becomes the start. The accessories on the kept side move to the outlet list
                    ' in the reversed, inverted order prepared above.
                    UndoChanges.Add(New UndoableChange(FromToElement, pFromToOtherElementPropName, FromToNewPipeFitting, pFromToOtherElement))
                    UndoChanges.Add(New UndoableChange(FromToElement, FromToOtherElementPropName, pFromToOtherElement, FromToOtherElement))
                    UndoChanges.AddRange(UndoableChange.ClearListChanges(FromToInletAccessories))
                    UndoChanges.AddRange(UndoableChange.ClearListChanges(FromToOutletAccessories))
                    UndoChanges.AddRange(UndoableChange.AddRangeChanges(FromToOutletAccessories, pFromToInletAccessories))
                    ' Each change captures the current coordinates as values when it is built. The
                    ' far point therefore receives the old start coordinates even though the start
                    ' point is also being changed.
                    UndoChanges.Add(New UndoableChange(pFromToOtherPoint, "X", FromToFittingPoint.X, pFromToOtherPoint.X))
                    UndoChanges.Add(New UndoableChange(pFromToOtherPoint, "Y", FromToFittingPoint.Y, pFromToOtherPoint.Y))
                    UndoChanges.Add(New UndoableChange(pFromToOtherPoint, "Z", FromToFittingPoint.Z, pFromToOtherPoint.Z))
                    UndoChanges.Add(New UndoableChange(FromToOtherPoint, "X", pFromToOtherPoint.X, FromToOtherPoint.X))
                    UndoChanges.Add(New UndoableChange(FromToOtherPoint, "Y", pFromToOtherPoint.Y, FromToOtherPoint.Y))
                    UndoChanges.Add(New UndoableChange(FromToOtherPoint, "Z", pFromToOtherPoint.Z, FromToOtherPoint.Z))
                    ' Reversing this pipe makes its neighbours disagree with the new direction, so
                    ' the whole chain on the former start side is reversed too. Because changes
                    ' are not yet applied, ToElement is still original here: the test picks
                    ' downstream pipes for return water and upstream pipes otherwise.
                    If TypeOf pFromToOtherElement Is IPipeConnectableElement Then
                        Dim changesReversed As List(Of ConnectionPipe) = If(FromToElement.ToElement Is pFromToOtherElement, FromToElement.GetAllDownStreamPipes(True), FromToElement.GetAllUpStreamPipes(True))
                        For Each changePipe In changesReversed
                            UndoChanges.AddRange(changePipe.GetReverseChanges())
                        Next
                    End If
                End If
                ' Set directly rather than through an undo change, so the second loop pass and the
                ' caller already see pipe attached to the new fitting.
                If FromToElement Is pipe.FromElement Then
                    pipe.FromElement = FromToNewPipeFitting
                Else
                    pipe.ToElement = FromToNewPipeFitting
                End If
            Next
            Return UndoChanges
        End Function


        ''' <summary>
        ''' Performs exactly the same sequence of steps as ConnectWithOtherPipes, line for line; an
        ''' edit to one method is not carried over to the other.
        ''' </summary>
        Public Function ConnectWithOtherPipes_backup(pipe As ConnectionPipe, project As IProjectWithPiping, ByRef pipesCount As Integer, ByRef fittingsCount As Integer) As List(Of UndoableChange)
            Dim UndoChanges As New List(Of UndoableChange)
            Dim ConnectedPipes As List(Of ConnectionPipe) = (New List(Of Architectural.Elements.Element) From {pipe.FromElement, pipe.ToElement}).OfType(Of ConnectionPipe)().ToList()
            For Each FromToElement As ConnectionPipe In ConnectedPipes
                Dim FromToPoint As Point = If(FromToElement Is pipe.FromElement, pipe.FromPoint, pipe.ToPoint)
                'Insert the Fitting
                Dim FromToFittingPoint As New Point(FromToPoint)
                Dim FromToNewPipeFitting As New PipeFitting(project, "F" & fittingsCount, FromToFittingPoint, Nothing, project.Building.ActiveFloor) With {.Color = pipe.Color}

                UndoChanges.Add(UndoableChange.AddToList(FromToNewPipeFitting, project.Building.Elements))

                fittingsCount += 1
                Dim FromToOtherPoint As Point = FromToElement.ToPoint
                Dim pFromToOtherPoint As Point = FromToElement.FromPoint
                Dim FromToOtherElement As Architectural.Elements.Element = FromToElement.ToElement
                Dim FromToOtherElementPropName As String = "ToElement"
                Dim pFromToOtherElement As Architectural.Elements.Element = FromToElement.FromElement
                Dim pFromToOtherElementPropName As String = "FromElement"
                Dim FromToOutletAccessories As PipeAccessoryCollection = FromToElement.OutletAccessories
                Dim pFromToOutletAccessories As PipeAccessoryCollection = New PipeAccessoryCollection(FromToOutletAccessories)
                Dim FromToInletAccessories As PipeAccessoryCollection = FromToElement.InletAccessories
                Dim pFromToInletAccessories As PipeAccessoryCollection = New PipeAccessoryCollection(FromToInletAccessories)
                Dim ToIsFrom As Boolean = If(FromToElement Is pipe.ToElement, True, False)
                If FromToElement.PipeFluid = PipeRunningFluid.HeatingWaterReturn Then
                    swap(FromToOtherPoint, pFromToOtherPoint)
                    swap(FromToOtherElement, pFromToOtherElement)
                    swap(FromToOtherElementPropName, pFromToOtherElementPropName)
                    swap(FromToOutletAccessories, FromToInletAccessories)
                    swap(pFromToOutletAccessories, pFromToInletAccessories)
                    ToIsFrom = If(FromToElement Is pipe.FromElement, True, False)
                End If
                If ToIsFrom Then
                    pFromToInletAccessories.Reverse()
                    For Each ToPipeAccessory In pFromToInletAccessories
                        UndoChanges.Add(New UndoableChange(ToPipeAccessory, NameOf(PipeAccessory.InvertDirection), Not ToPipeAccessory.InvertDirection, ToPipeAccessory.InvertDirection, Nothing, ""))
                    Next
                End If
                Dim FromPoint As New Point(FromToOtherPoint)
                If FromToElement.Floor IsNot project.Building.ActiveFloor Then
                    FromPoint.Z += FromToElement.Floor.Elevation - project.Building.ActiveFloor.Elevation
                End If

                Dim FromToPipe As ConnectionPipe = Nothing
                If FromToElement.PipeFluid = PipeRunningFluid.HeatingWaterReturn Then
                    FromToPipe = pipeTool.CreateConnectionPipe("P" & pipesCount, FromToElement.PipeFluid, New Geometry.Polyline(FromPoint, FromToFittingPoint), FromToOtherElement, FromToNewPipeFitting, project.Building.ActiveFloor)
                    FromToPipe.InletAccessories.AddRange(pFromToOutletAccessories)
                Else
                    FromToPipe = pipeTool.CreateConnectionPipe("P" & pipesCount, FromToElement.PipeFluid, New Geometry.Polyline(FromToFittingPoint, FromPoint), FromToNewPipeFitting, FromToOtherElement, project.Building.ActiveFloor)
                    FromToPipe.OutletAccessories.AddRange(pFromToOutletAccessories)
                End If
                FromToPipe.PipeRoute = FromToElement.PipeRoute

                FromToPipe.Color = FromToElement.Color
                UndoChanges.Add(UndoableChange.AddToList(FromToPipe, project.Building.Elements))

                If TypeOf FromToOtherElement Is PipeFitting Then
                    Dim FromToOtherFitting As PipeFitting = CType(FromToOtherElement, PipeFitting)
                    UndoChanges.Add(New UndoableChange(FromToOtherFitting, NameOf(PipeFitting.Floor), FromToPipe.Floor, FromToOtherFitting.Floor))
                    UndoChanges.Add(New UndoableChange(FromToOtherFitting, "Point.Z", FromPoint.Z, FromToOtherFitting.Point.Z))
                End If
                pipesCount += 1


                If FromToElement.Floor IsNot project.Building.ActiveFloor Then
                    FromToFittingPoint.Z += project.Building.ActiveFloor.Elevation - FromToElement.Floor.Elevation
                End If

                'Modify FromToPoint
                If Not ToIsFrom Then
                    UndoChanges.Add(New UndoableChange(FromToElement, FromToOtherElementPropName, FromToNewPipeFitting, FromToOtherElement))
                    UndoChanges.Add(New UndoableChange(FromToOtherPoint, "X", FromToFittingPoint.X, FromToOtherPoint.X))
                    UndoChanges.Add(New UndoableChange(FromToOtherPoint, "Y", FromToFittingPoint.Y, FromToOtherPoint.Y))
                    UndoChanges.Add(New UndoableChange(FromToOtherPoint, "Z", FromToFittingPoint.Z, FromToOtherPoint.Z))
                    UndoChanges.AddRange(UndoableChange.ClearListChanges(FromToOutletAccessories))
                Else
                    UndoChanges.Add(New UndoableChange(FromToElement, pFromToOtherElementPropName, FromToNewPipeFitting, pFromToOtherElement))
                    UndoChanges.Add(New UndoableChange(FromToElement, FromToOtherElementPropName, pFromToOtherElement, FromToOtherElement))
                    UndoChanges.AddRange(UndoableChange.ClearListChanges(FromToInletAccessories))
                    UndoChanges.AddRange(UndoableChange.ClearListChanges(FromToOutletAccessories))
                    UndoChanges.AddRange(UndoableChange.AddRangeChanges(FromToOutletAccessories, pFromToInletAccessories))
                    UndoChanges.Add(New UndoableChange(pFromToOtherPoint, "X", FromToFittingPoint.X, pFromToOtherPoint.X))
                    UndoChanges.Add(New UndoableChange(pFromToOtherPoint, "Y", FromToFittingPoint.Y, pFromToOtherPoint.Y))
                    UndoChanges.Add(New UndoableChange(pFromToOtherPoint, "Z", FromToFittingPoint.Z, pFromToOtherPoint.Z))
                    UndoChanges.Add(New UndoableChange(FromToOtherPoint, "X", pFromToOtherPoint.X, FromToOtherPoint.X))
                    UndoChanges.Add(New UndoableChange(FromToOtherPoint, "Y", pFromToOtherPoint.Y, FromToOtherPoint.Y))
                    UndoChanges.Add(New UndoableChange(FromToOtherPoint, "Z", pFromToOtherPoint.Z, FromToOtherPoint.Z))
                    If TypeOf pFromToOtherElement Is IPipeConnectableElement Then
                        Dim changesReversed As List(Of ConnectionPipe) = If(FromToElement.ToElement Is pFromToOtherElement, FromToElement.GetAllDownStreamPipes(True), FromToElement.GetAllUpStreamPipes(True))
                        For Each changePipe In changesReversed
                            UndoChanges.AddRange(changePipe.GetReverseChanges())
                        Next
                    End If
                End If
                If FromToElement Is pipe.FromElement Then
                    pipe.FromElement = FromToNewPipeFitting
                Else
                    pipe.ToElement = FromToNewPipeFitting
                End If
            Next
            Return UndoChanges
        End Function

        ''' <summary>
        ''' Looks at the elements under the first and last drawn points. If both are pipes on
        ''' different riser columns and the user agrees to join them, every route on the second
        ''' column, and every just-created route that points to it, is moved to the first column and
        ''' the second column is removed. Returns an empty list otherwise. Needs at least one point,
        ''' and the CType calls need the list items to be ConnectionPoint.
        ''' </summary>
        Friend Function GetRiserColumnConnectionChanges(points As List(Of aPoint), pipeRoutesCreated As List(Of PipeRoute)) As IEnumerable(Of UndoableChange)

            Dim p1 As ConnectionPoint = points(0)
            Dim p2 As ConnectionPoint = points(points.Count - 1)
            Dim e1 As Architectural.Elements.Element = p1.TopMostElement
            Dim e2 As Architectural.Elements.Element = p2.TopMostElement
            Dim fromRiser As RiserColumn = Nothing
            Dim toRiser As RiserColumn = Nothing
            Dim UndoChanges As New List(Of UndoableChange)
            If ConnectingColumns(e1, e2, fromRiser, toRiser) Then
                'Changing pipe's RiserColumns
                For Each pr In pipeRoutesCreated
                    If pr.RiserColumn Is toRiser Then
                        UndoChanges.Add(New UndoableChange(pr, NameOf(pr.RiserColumn), fromRiser, pr.RiserColumn))
                    End If
                Next
                ' Routes already on toRiser are reassigned as well as the newly created ones, so
                ' no route is left pointing at the column being removed.
                For Each pr In toRiser.PipeRoutes
                    UndoChanges.Add(New UndoableChange(pr, NameOf(pr.RiserColumn), fromRiser, pr.RiserColumn))
                Next
                'Removing toRiser from project's riserColumns
                UndoChanges.Add(UndoableChange.RemoveFromList(toRiser, project.RiserColumns))
            End If
            Return UndoChanges
        End Function

        ''' <summary>
        ''' Same merge as GetRiserColumnConnectionChanges, but takes the two end elements directly
        ''' and reads RiserColumns through pipeTool.Project. AddRange enumerates the LINQ queries at
        ''' once, so the collected changes hold the RiserColumn values as they were at this call.
        ''' </summary>
        Friend Function GetRiserColumnChanges(fromElement As Architectural.Elements.Element, toElement As Architectural.Elements.Element, pipeRoutesCreated As IEnumerable(Of PipeRoute)) As IEnumerable(Of UndoableChange)

            Dim fromRiser As RiserColumn = Nothing
            Dim toRiser As RiserColumn = Nothing
            Dim UndoChanges As New List(Of UndoableChange)

            If ConnectingColumns(fromElement, toElement, fromRiser, toRiser) Then
                'Changing pipe's RiserColumns
                UndoChanges.AddRange(From pr In pipeRoutesCreated Where pr.RiserColumn Is toRiser Select New UndoableChange(pr, NameOf(pr.RiserColumn), fromRiser, pr.RiserColumn))
                UndoChanges.AddRange(From pr In toRiser.PipeRoutes Select New UndoableChange(pr, NameOf(pr.RiserColumn), fromRiser, pr.RiserColumn))
                'Removing toRiser from project's riserColumns
                UndoChanges.Add(UndoableChange.RemoveFromList(toRiser, pipeTool.Project.RiserColumns))

            End If
            Return UndoChanges
        End Function


        ''' <summary>
        ''' Returns True only when both elements are ConnectionPipes, both routes have a riser
        ''' column, the columns differ and the user answers Yes. c1 and c2 are still filled in when
        ''' the columns are equal or the user says No. Each pipe must have a PipeRoute, since its
        ''' RiserColumn is read without a check.
        ''' </summary>
        Public Shared Function ConnectingColumns(fromE As Architectural.Elements.Element, toE As Architectural.Elements.Element, ByRef c1 As RiserColumn, ByRef c2 As RiserColumn) As Boolean
            If Not TypeOf fromE Is ConnectionPipe OrElse Not TypeOf toE Is ConnectionPipe Then Return False
            Dim fromP = CType(fromE, ConnectionPipe)
            Dim toP = CType(toE, ConnectionPipe)
            If fromP.PipeRoute.RiserColumn Is Nothing OrElse toP.PipeRoute.RiserColumn Is Nothing Then Return False
            c1 = fromP.PipeRoute.RiserColumn
            c2 = toP.PipeRoute.RiserColumn
            If c1 Is c2 Then Return False
            Return MsgBox(ToolStrings("Msg_ConnectColumns", c1.Name, c2.Name), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Yes
        End Function

        ''' <summary>
        ''' The string table is loaded on first use from a path built with the application's current
        ''' language and then shared by all instances. Later calls reuse it without checking the
        ''' language again.
        ''' </summary>
        Private Shared Function ToolStrings(key As String, ParamArray params() As String) As String
            If _ToolStrings Is Nothing Then _ToolStrings = New Localization.LocalizedStrings("Heating\PipeTool_" & Applications.Application.Current.Language)
            Return _ToolStrings(key, params)
        End Function
        Private Shared _ToolStrings As Localization.LocalizedStrings = Nothing

        ''' <summary>
        ''' Exchanges the two variables' contents; for reference types only the references swap, not
        ''' the objects.
        ''' </summary>
        Private Shared Sub swap(Of T)(ByRef a As T, ByRef b As T)
            Dim _a As T = a
            a = b
            b = _a
        End Sub

        ''' <summary>
        ''' Chooses a preview by the kind of grip the user pressed. A tag grip redraws the tag text
        ''' centred at the cursor, and an unknown grip kind gives an empty list.
        ''' </summary>
        Public Function GetMovePreview(vd As vdFramedControl, DownPoint As aPoint, CurrentPoint As aPoint, Pipe As ConnectionPipe) As List(Of vdFigure)
            Dim figures As New List(Of vdFigure)
            If DownPoint.Type = aPoint.PointType.GripPoint Then
                figures.AddRange(GetPipeGripMovePreview(vd, DownPoint, CurrentPoint, Pipe))
            ElseIf DownPoint.Type = aPoint.PointType.LineSegmentGrip Then
                figures.AddRange(GetLineSegmentMovePreview(vd, DownPoint, CurrentPoint, Pipe))
            ElseIf DownPoint.Type = aPoint.PointType.BulgeGrip Then
                figures.AddRange(GetBulgeChangePreview(vd, DownPoint, CurrentPoint, Pipe))
            ElseIf DownPoint.Type = aPoint.PointType.TagText Then
                figures.AddRange(Architectural.Sketches.Util.GetTagFigures(vd.BaseControl.ActiveDocument, Pipe.TagText, Pipe.TagTextHeight, CType(CurrentPoint, Point), Pipe.TagTextAngle, Nothing, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenterJust, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerHalfCenterJust).ToList())
            End If
            Return figures

        End Function
        ''' <summary>
        ''' The bulge is set by projecting the cursor onto the perpendicular bisector of the pressed
        ''' segment. The bisector runs through the segment midpoint at the segment angle plus π/2
        ''' and is lengthened with GetExtended(999). The angle from the segment's end vertex to that
        ''' projection, minus the segment angle, gives the value tan(angle), rounded to 4 decimals.
        ''' Example: a projection at the midpoint gives angle π and a value of 0, a straight
        ''' segment. The preview copies the polyline with only the start vertex's bulge replaced.
        ''' </summary>
        Private Shared Function GetBulgeChangePreview(vd As vdFramedControl, DownPoint As aPoint, CurrentPoint As aPoint, Pipe As ConnectionPipe) As List(Of vdFigure)
            Dim vdFigures As New List(Of vdFigure)

            Dim PolySegment As Geometry.Polyline.PolySegment = CType(DownPoint.ExtraProperties, Geometry.Polyline.PolySegment)
            Dim Line As New Line(PolySegment.MidPoint, PolySegment.MidPoint.Polar(PolySegment.Angle + Math.PI / 2, 1), "")
            Line = Line.GetExtended(999)
            Dim projPoint As Point = CType(CurrentPoint, Point).GetProjection(Line, False) 'do not make it a aPoint ... When moving a point to a polyline Element, no need to create a replicate 
            Dim TanSquare As Double = 0
            ' No projection leaves the value 0, which previews the segment as straight.
            If projPoint IsNot Nothing Then
                Dim angle As Double
                angle = CType(PolySegment.EndVertex, Point).GetAngle(projPoint) - PolySegment.Angle
                TanSquare = Math.Round(Math.Tan(angle), 4)
            End If
            Dim PipeToDraw As New Geometry.Polyline
            PipeToDraw.IsClosed = True
            For Each Vertex In Pipe.Polyline.Vertexes
                If CType(Vertex, Point) = CType(PolySegment.StartVertex, Point) Then
                    PipeToDraw.Vertexes.Add(New Vertex(CType(Vertex, Point).X, CType(Vertex, Point).Y, CType(Vertex, Point).Z, TanSquare, CType(Vertex, Point).Unit))
                Else
                    PipeToDraw.Vertexes.Add(New Vertex(Vertex))
                End If
            Next
            vdFigures.Add(PipeToDraw.ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.VdLnW_0, Geometry.Polyline.ClosedFlagArgument.FromPolyline, Nothing, False, "", Nothing))
            Return vdFigures
        End Function
        ''' <summary>
        ''' Turns a finished drag into changes, branching on the pressed grip's kind as
        ''' GetMovePreview does. ExtraProperties is expected to hold a Line for a segment grip and a
        ''' PolySegment for a bulge grip. Segment moves are always treated as mouse moves here with
        ''' no moved-element name.
        ''' </summary>
        Public Function GetMoveChanges(FromPoint As aPoint, ToPoint As aPoint, Pipe As ConnectionPipe, offset As Double) As List(Of UndoableChange)
            Dim UndoChanges As New List(Of UndoableChange)
            If FromPoint.Type = aPoint.PointType.GripPoint Then
                UndoChanges.AddRange(GetGripMoveChanges(FromPoint, ToPoint, Pipe, offset))


            ElseIf FromPoint.Type = aPoint.PointType.LineSegmentGrip Then
                Dim Line As Line = CType(FromPoint.ExtraProperties, Line)
                UndoChanges.AddRange(GetLineSegmentMoveChanges(FromPoint, ToPoint, Line, Pipe, True, offset, ""))
            ElseIf FromPoint.Type = aPoint.PointType.BulgeGrip Then
                Dim PolySegment As Geometry.Polyline.PolySegment = CType(FromPoint.ExtraProperties, Geometry.Polyline.PolySegment)
                UndoChanges.AddRange(GetBulgeChanges(FromPoint, ToPoint, PolySegment, Pipe, offset))
            ElseIf FromPoint.Type = aPoint.PointType.TagText Then
                UndoChanges.AddRange(GetTagMoveChanges(Pipe, ToPoint))
            End If
            Return UndoChanges
        End Function


        ''' <summary>
        ''' The pressed point must coincide with a vertex of the pipe, found by equality with
        ''' FromPoint. Without a snap, the vertex is displaced by the FromPoint-to-ToPoint vector.
        ''' Only X and Y change, so the vertex keeps its elevation. The last change's
        ''' ElementModified is set to Pipe, linking the change set to the pipe.
        ''' </summary>
        Public Shared Function GetGripMoveChanges(FromPoint As aPoint, ToPoint As aPoint, Pipe As ConnectionPipe, offset As Double) As List(Of UndoableChange)
            Dim UndoChanges As New List(Of UndoableChange)
            Dim DraggedVertex As Point = Nothing
            Dim Index As Integer = 0
            Dim StartConnection As Boolean = False


            For Each Vertex In Pipe.Polyline.Vertexes

                If CType(FromPoint, Point) = CType(Vertex, Point) Then
                    DraggedVertex = Vertex
                    Exit For
                End If
                Index += 1
            Next

            Dim ClosestPoint As aPoint = Nothing
            Dim snapPoints As New List(Of aPoint)
            ClosestPoint = aPoint.GetClosest(snapPoints, ToPoint, offset)

            If ClosestPoint Is Nothing Then
                'Snap For Points Alignment
                If StartConnection = True Then
                    Return UndoChanges
                Else
                    ClosestPoint = New aPoint(DraggedVertex.GetDisplaced(FromPoint, ToPoint))
                End If
            End If
            UndoChanges.Add(New UndoableChange(DraggedVertex, "X", ClosestPoint.X, DraggedVertex.X))
            UndoChanges.Add(New UndoableChange(DraggedVertex, "Y", ClosestPoint.Y, DraggedVertex.Y))
            UndoChanges(UndoChanges.Count - 1).ElementModified = Pipe
            Return UndoChanges
        End Function
        ''' <summary>
        ''' Moves one pipe segment parallel to itself and drags along everything
        ''' GetMovePipeSegmentAffectedElements reports. During a mouse move of a mixing-water pipe,
        ''' snapping can also reattach or detach the FromElement. ToPoint is written to in place
        ''' (snap coordinates, then Z), so the caller's point object changes.
        ''' </summary>
        Public Function GetLineSegmentMoveChanges(FromPoint As aPoint, ToPoint As aPoint, LineSegment As Line, pipe As ConnectionPipe, lMovingWithMouse As Boolean, offset As Double, Optional MovedElementName As String = "") As List(Of UndoableChange)
            Dim UndoChanges As New List(Of UndoableChange)
            If lMovingWithMouse Then
                Dim snapPoints As New List(Of aPoint)
                Dim otherType As String = "supply"
                Dim PropertyName As String = "FromElement"
                ' True when the grip lies on the pipe's start or end point, the case where a
                ' missing snap cancels the move.
                Dim lRemoveFromPoint As Boolean = lMovingWithMouse AndAlso (CType(FromPoint, Point) = pipe.FromPoint OrElse CType(FromPoint, Point) = pipe.ToPoint)
                snapPoints.RemoveAll(Function(item) Not item.Tag.ToLowerInvariant.EndsWith(otherType))

                Dim ClosestPoint As aPoint = aPoint.GetClosest(snapPoints, ToPoint, offset)
                ' Reconnection only applies to mixing-water pipes. A snap copies the snapped
                ' coordinates into ToPoint and sets FromElement to the snapped element.
                If pipe.PipeFluid = Elements.PipeRunningFluid.HeatingWaterMix Then
                    If ClosestPoint IsNot Nothing Then
                        CType(ToPoint, Point).X = CType(ClosestPoint, Point).X
                        CType(ToPoint, Point).Y = CType(ClosestPoint, Point).Y
                        CType(ToPoint, Point).Z = CType(ClosestPoint, Point).Z
                        UndoChanges.Add(New UndoableChange(pipe, PropertyName, ClosestPoint.TopMostElement, PropertiesUtil.GetPropertyValue(PropertyName, pipe, True)))
                    Else
                        ' An unsnapped end-point drag returns no changes at all, so the segment
                        ' stays where it was.
                        If lRemoveFromPoint Then Return UndoChanges
                        'Snap For Points Alignment
                        Dim otherElement = PropertiesUtil.GetPropertyValue(PropertyName, pipe, True)
                        ' Dragging away from a heat emitter without snapping disconnects it by
                        ' setting FromElement to Nothing. The type is recognised by its name
                        ' containing "HeatEmitter".
                        If otherElement IsNot Nothing AndAlso otherElement.GetType.Name.Contains("HeatEmitter") Then
                            UndoChanges.Add(New UndoableChange(pipe, PropertyName, Nothing, otherElement))
                        End If

                    End If
                End If
            End If
            ' LinToFig is the segment shifted along the drag direction by the 2D drag distance.
            ' Example: a drag from (0,0) to (3,4) shifts the segment 5 units at the angle of that
            ' vector.
            Dim LinToFig As Geometry.Line = LineSegment.GetDisplaced(CType(FromPoint, Point).GetAngle(CType(ToPoint, Point)), CType(FromPoint, Point).Distance2D(CType(ToPoint, Point)))
            ' Levelling Z makes moveline a purely horizontal displacement, so the affected
            ' elements below are moved only in plan.
            ToPoint.Z = FromPoint.Z
            Dim moveline = New Line(CType(FromPoint, Point), CType(ToPoint, Point), "")
            ' A two-vertex pipe moves only one end. Vertex 0 moves when FromElement's name equals
            ' MovedElementName, otherwise vertex 1. Example: with the default "" and a named
            ' FromElement, the end at vertex 1 follows the drag while vertex 0 stays attached.
            If pipe.Polyline.Vertexes.Count = 2 Then
                Dim FromPipePoint As Point = If(pipe.FromElement IsNot Nothing AndAlso pipe.FromElement.Name = MovedElementName, pipe.Polyline.Vertexes(0), pipe.Polyline.Vertexes(1))
                Dim FromMovePoint As Point = If(pipe.FromElement IsNot Nothing AndAlso pipe.FromElement.Name = MovedElementName, LinToFig.FromPoint, LinToFig.ToPoint)
                UndoChanges.Add(New UndoableChange(FromPipePoint, "X", FromMovePoint.X, FromPipePoint.X))
                UndoChanges.Add(New UndoableChange(FromPipePoint, "Y", FromMovePoint.Y, FromPipePoint.Y))
                UndoChanges(UndoChanges.Count - 1).ElementModified = pipe
            Else
                ' For longer polylines, the vertices matching the pressed segment's two end points
                ' take the shifted segment's end points; other vertices stay in place.
                For Each Vertex In pipe.Polyline.Vertexes
                    Dim moveTo As Point = Nothing
                    If Vertex = LineSegment.FromPoint Then
                        moveTo = LinToFig.FromPoint
                    ElseIf Vertex = LineSegment.ToPoint Then
                        moveTo = LinToFig.ToPoint
                    End If
                    If moveTo IsNot Nothing Then
                        UndoChanges.Add(New UndoableChange(Vertex, "X", moveTo.X, Vertex.X))
                        UndoChanges.Add(New UndoableChange(Vertex, "Y", moveTo.Y, Vertex.Y))
                        UndoChanges(UndoChanges.Count - 1).ElementModified = pipe
                    End If
                Next
            End If

            For Each movedElement In pipe.GetMovePipeSegmentAffectedElements
                If TypeOf movedElement Is PipeFitting Then
                    Dim fitting As PipeFitting = CType(movedElement, PipeFitting)
                    Dim p = fitting.Point.GetDisplaced(moveline)
                    UndoChanges.Add(New UndoableChange(fitting.Point, "X", p.X, fitting.Point.X))
                    UndoChanges.Add(New UndoableChange(fitting.Point, "Y", p.Y, fitting.Point.Y))
                    UndoChanges(UndoChanges.Count - 1).ElementModified = fitting
                ElseIf TypeOf movedElement Is ConnectionPipe Then
                    Dim pipe2 As ConnectionPipe = CType(movedElement, ConnectionPipe)
                    ' A pipe with a vertical segment is shifted whole, apart from manifold points,
                    ' and pipeTool adds the related changes. A plain pipe has only its vertex
                    ' nearest the drag start moved, so it stretches to stay attached.
                    If pipe2.HasVerticalSegment Then
                        Dim l As New List(Of Vertex)(pipe2.GetAllPolylineVertexesExceptManifoldPoints)
                        l.ForEach(Sub(v)
                                      Dim p = v.GetDisplaced(moveline)
                                      UndoChanges.Add(New UndoableChange(v, "X", p.X, v.X))
                                      UndoChanges.Add(New UndoableChange(v, "Y", p.Y, v.Y))
                                  End Sub)
                        UndoChanges.AddRange(pipeTool.GetLineSegmentConnectionPipeMoveChanges(pipe, pipe2, moveline))
                    Else
                        ' Linear search for the vertex with the smallest 2D distance to FromPoint;
                        ' on a tie the earlier vertex wins because the test is strict.
                        Dim closestDist As Double = CType(FromPoint, Point).Distance2D(pipe2.Polyline.Vertexes(0))
                        Dim vClosest As Vertex = pipe2.Polyline.Vertexes(0)
                        For i = 1 To pipe2.Polyline.Vertexes.Count - 1
                            If closestDist > CType(FromPoint, Point).Distance2D(pipe2.Polyline.Vertexes(i)) Then
                                closestDist = CType(FromPoint, Point).Distance2D(pipe2.Polyline.Vertexes(i))
                                vClosest = pipe2.Polyline.Vertexes(i)
                            End If
                        Next
                        Dim p = vClosest.GetDisplaced(moveline)
                        UndoChanges.Add(New UndoableChange(vClosest, "X", p.X, vClosest.X))
                        UndoChanges.Add(New UndoableChange(vClosest, "Y", p.Y, vClosest.Y))
                    End If
                    If TypeOf pipe2.ToElement Is PipeFitting Then
                        ' Name is set to its current value, so the text does not change, but the
                        ' fittings at both ends and pipe2 are included in the returned changes.
                        UndoChanges.Add(New UndoableChange(pipe2.ToElement, "Name", pipe2.ToElement.Name, pipe2.ToElement.Name))
                    End If
                    If TypeOf pipe2.FromElement Is PipeFitting Then
                        UndoChanges.Add(New UndoableChange(pipe2.FromElement, "Name", pipe2.FromElement.Name, pipe2.FromElement.Name))
                    End If
                    UndoChanges.Add(New UndoableChange(pipe2, "Name", pipe2.Name, pipe2.Name))
                Else
                    UndoChanges.AddRange(pipeTool.GetLineSegmentMoveChangesForElement(movedElement, moveline))
                End If
            Next
            Return UndoChanges
        End Function

        ''' <summary>
        ''' Preview of a single-vertex drag. Only a copy of the polyline is edited, so the pipe
        ''' itself is untouched. The snap tolerance is a pixel threshold turned into drawing units.
        ''' Example: 10 pixels at a pixel size of 0.02 gives 0.2.
        ''' </summary>
        Private Shared Function GetPipeGripMovePreview(vd As vdFramedControl, DownPoint As aPoint, CurrentPoint As aPoint, Pipe As ConnectionPipe) As List(Of vdFigure)
            Dim fuzz = Pipe.Floor.Building.DefaultValues.PointProximityThresholdPixels * vd.BaseControl.ActiveDocument.ActiveLayOut.PixelSize()
            Dim vdFigures As New List(Of vdFigure)

            Dim PipeToDraw As New Geometry.Polyline(Pipe.Polyline)
            Dim index As Integer = 0
            For Each Vertex In PipeToDraw.Vertexes
                If CType(DownPoint, Point).Equals3D(CType(Vertex, Point), 0.001) Then
                    Exit For
                End If
                index += 1
            Next

            Dim snapPoints As New List(Of aPoint)
            Dim ClosestPoint As aPoint = aPoint.GetClosest(snapPoints, CurrentPoint, fuzz)
            ' Without a snap the vertex follows the cursor exactly. With a snap, a marker is drawn
            ' at the snapped point as well.
            If ClosestPoint Is Nothing Then
                ClosestPoint = New aPoint(CurrentPoint)
            Else
                vdFigures.AddRange(ActionDrawFigures.GetSnapToPointFigures(vd.BaseControl.ActiveDocument, CType(ClosestPoint, Point).TogPoint, Nothing))
            End If

            For Each Vertex In PipeToDraw.Vertexes
                ' Only X and Y are replaced, matching GetGripMoveChanges, which also keeps the
                ' vertex elevation.
                If CType(DownPoint, Point) = CType(Vertex, Point) Then
                    CType(Vertex, Point).X = CType(ClosestPoint, Point).X
                    CType(Vertex, Point).Y = CType(ClosestPoint, Point).Y
                End If
            Next

            vdFigures.Add(PipeToDraw.ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.VdLnW_0, Geometry.Polyline.ClosedFlagArgument.FromPolyline, Nothing, False, "", Nothing))
            Return vdFigures
        End Function
        ''' <summary>
        ''' Preview counterpart of GetLineSegmentMoveChanges. It snaps, shifts the pressed segment
        ''' by the drag, and draws each affected fitting, pipe or other element displaced by the
        ''' same horizontal line. The snap here does not depend on the pipe's fluid, and
        ''' CurrentPoint is overwritten in place.
        ''' </summary>
        Private Function GetLineSegmentMovePreview(vd As vdFramedControl, DownPoint As aPoint, CurrentPoint As aPoint, Pipe As ConnectionPipe) As List(Of vdFigure)
            Dim doc As New Document(vd.BaseControl)
            Dim fuzz = Pipe.Floor.Building.DefaultValues.PointProximityThresholdPixels * vd.BaseControl.ActiveDocument.ActiveLayOut.PixelSize()
            Dim figures As New List(Of vdFigure)

            Dim LineSegment As Line = CType(DownPoint.ExtraProperties, Line)
            Dim snapPoints As New List(Of aPoint)
            Dim otherType As String = "supply"
            Dim lRemoveFromPoint As Boolean = CType(DownPoint, Point) = Pipe.FromPoint OrElse CType(DownPoint, Point) = Pipe.ToPoint
            snapPoints.RemoveAll(Function(item) Not item.Tag.ToLowerInvariant.EndsWith(otherType))

            Dim ClosestPoint As aPoint = aPoint.GetClosest(snapPoints, CurrentPoint, fuzz)
            If ClosestPoint Is Nothing Then
                ' An end-point drag with no snap target draws nothing, matching the empty change
                ' list returned on release.
                If lRemoveFromPoint Then Return figures
            Else
                CType(CurrentPoint, Point).X = CType(ClosestPoint, Point).X
                CType(CurrentPoint, Point).Y = CType(ClosestPoint, Point).Y
                CType(CurrentPoint, Point).Z = CType(ClosestPoint, Point).Z
                figures.AddRange(ActionDrawFigures.GetSnapToPointFigures(vd.BaseControl.ActiveDocument, CType(ClosestPoint, Point).TogPoint, Nothing))
            End If

            Dim LinToFig As Geometry.Line = LineSegment.GetDisplaced(CType(DownPoint, Point).GetAngle(CType(CurrentPoint, Point)), CType(DownPoint, Point).Distance2D(CType(CurrentPoint, Point)))

            ' Levelled to the pressed point's Z, so mline is a horizontal move vector like
            ' moveline in the change method.
            CType(CurrentPoint, Point).Z = CType(DownPoint, Point).Z
            Dim mline = New Line(CType(DownPoint, Point), CType(CurrentPoint, Point), "")
            Dim PipeToDraw As New Geometry.Polyline
            PipeToDraw.IsClosed = False

            ' The outline is rebuilt at Z 0 with bulge 0 on every vertex, so arcs preview as
            ' straight lines.
            For Each Vertex In Pipe.Polyline.Vertexes
                If CType(Vertex, Point) = LineSegment.FromPoint Then
                    PipeToDraw.Vertexes.Add(New Vertex(LinToFig.FromPoint.X, LinToFig.FromPoint.Y, 0, 0, Units.Length.meter))
                ElseIf CType(Vertex, Point) = LineSegment.ToPoint Then
                    PipeToDraw.Vertexes.Add(New Vertex(LinToFig.ToPoint.X, LinToFig.ToPoint.Y, 0, 0, Units.Length.meter))
                Else
                    PipeToDraw.Vertexes.Add(New Vertex(CType(Vertex, Point).X, CType(Vertex, Point).Y, 0, 0, Units.Length.meter))
                End If
            Next


            For Each movedElement In Pipe.GetMovePipeSegmentAffectedElements
                If TypeOf movedElement Is PipeFitting Then
                    Dim fitting As PipeFitting = CType(movedElement, PipeFitting)
                    Dim p = fitting.Point.GetDisplaced(mline)
                    Dim pts As New List(Of Point)
                    ' The fitting is redrawn at its displaced centre with each connection point
                    ' displaced by the same vector, so its branches follow the move.
                    For Each pt In fitting.ConnectedPoints2D
                        pts.Add(pt.GetDisplaced(mline))
                    Next
                    figures.AddRange(PipeFitting.GetFigures(doc.vdDoc, p, pts, Color.Red, fitting.ConnectionOffset2D, VectorDraw.Professional.Constants.VdConstLineWeight.VdLnW_0))
                ElseIf TypeOf movedElement Is ConnectionPipe Then
                    Dim pipe2 As ConnectionPipe = CType(movedElement, ConnectionPipe)

                    Dim pipePolyline As Geometry.Polyline = New Geometry.Polyline(pipe2.Polyline)
                    If pipe2.HasVerticalSegment Then

                        pipePolyline = pipePolyline.GetDisplaced(mline)

                        ' Pipes with a vertical segment are shown by the elevated figure of their
                        ' first segment after the shift. Half of dTotalU of the dragged pipe is
                        ' passed as the last argument.
                        figures.AddRange(PipeSketcher.GetElevatedLineSegmentFigure(vd.BaseControl.ActiveDocument, pipePolyline.LineSegments(0), Pipe.Floor, Color.Red, Color.LightGray, VectorDraw.Professional.Constants.VdConstLineWeight.VdLnW_0, (Pipe.dTotalU / 2)))
                    Else

                        ' A pipe tied to an element whose type name contains "Pump" is shown
                        ' shifted whole rather than stretched. The From test skips the dragged
                        ' pipe itself; the To test does not.
                        If pipe2 IsNot Pipe AndAlso CType(pipe2.FromElement, Architectural.Elements.Element).GetType.Name.Contains("Pump") Then
                            figures.Add(pipePolyline.GetDisplaced(mline).ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.VdLnW_0, Geometry.Polyline.ClosedFlagArgument.FromPolyline, Nothing, False, "", Nothing))
                        ElseIf CType(pipe2.ToElement, Architectural.Elements.Element).GetType.Name.Contains("Pump") Then
                            figures.Add(pipePolyline.GetDisplaced(mline).ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.VdLnW_0, Geometry.Polyline.ClosedFlagArgument.FromPolyline, Nothing, False, "", Nothing))
                        Else
                            ' Same nearest-vertex search as in GetLineSegmentMoveChanges. The
                            ' chosen vertex is replaced by its displaced copy with bulge 0 to show
                            ' the stretch.
                            Dim closestDist As Double = CType(DownPoint, Point).Distance2D(pipePolyline.Vertexes(0))
                            Dim vClosest As Integer = 0
                            For i = 1 To pipePolyline.Vertexes.Count - 1
                                If closestDist > CType(DownPoint, Point).Distance2D(pipePolyline.Vertexes(i)) Then
                                    closestDist = CType(DownPoint, Point).Distance2D(pipePolyline.Vertexes(i))
                                    vClosest = i
                                End If
                            Next

                            pipePolyline.Vertexes(vClosest) = New Vertex(CType(pipePolyline.Vertexes(vClosest), Point).GetDisplaced(mline), 0)
                            figures.Add(pipePolyline.ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.VdLnW_0, Geometry.Polyline.ClosedFlagArgument.FromPolyline, Nothing, False, "", Nothing))
                        End If
                    End If

                Else
                    figures.AddRange(pipeTool.GetLineSegmentMovePreviewExtraFigures(movedElement, mline))
                End If
            Next

            ' The dragged pipe's own elevation marker is drawn on the shifted segment when it has
            ' a vertical part.
            If Pipe.HasVerticalSegment Then
                figures.AddRange(PipeSketcher.GetElevatedLineSegmentFigure(vd.BaseControl.ActiveDocument, LinToFig, Pipe.Floor, Color.Red, Color.LightGray, VectorDraw.Professional.Constants.VdConstLineWeight.VdLnW_0, (Pipe.dTotalU / 2)))
            End If
            figures.Add(PipeToDraw.ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.VdLnW_0, Geometry.Polyline.ClosedFlagArgument.FromPolyline, Nothing, False, "", Nothing))
            Return figures
        End Function




        ''' <summary>
        ''' Applies the same projection and tan(angle) calculation as GetBulgeChangePreview. The
        ''' rounded value becomes the Bulge of every vertex equal to the segment's start vertex,
        ''' each change marked as modifying the pipe. ExtraProperties must hold the pressed
        ''' PolySegment.
        ''' </summary>
        Public Shared Function GetBulgeChanges(FromPoint As aPoint, ToPoint As aPoint, PolySegment As Geometry.Polyline.PolySegment, Pipe As ConnectionPipe, offset As Double) As List(Of UndoableChange)
            Dim UndoChanges As New List(Of UndoableChange)
            Dim Line As New Line(PolySegment.MidPoint, PolySegment.MidPoint.Polar(PolySegment.Angle + Math.PI / 2, 1), "")
            Line = Line.GetExtended(999)
            Dim projPoint As Point = CType(ToPoint, Point).GetProjection(Line, False)
            Dim TanSquare As Double = 0
            If projPoint IsNot Nothing Then
                Dim angle As Double = CType(PolySegment.EndVertex, Point).GetAngle(projPoint) - PolySegment.Angle
                TanSquare = Math.Round(Math.Tan(angle), 4)
            End If
            For Each Vertex In Pipe.Polyline.Vertexes
                If CType(Vertex, Point) = CType(PolySegment.StartVertex, Point) Then
                    UndoChanges.Add(New UndoableChange(Vertex, "Bulge", TanSquare, Vertex.Bulge))
                    UndoChanges(UndoChanges.Count - 1).ElementModified = Pipe
                End If
            Next
            Return UndoChanges
        End Function

        ''' <summary>
        ''' Only the tag's X and Y follow the drop point, so its elevation stays the same. This
        ''' UndoableChange overload is given the new value only.
        ''' </summary>
        Public Shared Function GetTagMoveChanges(pipe As ConnectionPipe, toPoint As aPoint) As List(Of UndoableChange)
            Dim UndoChanges As New List(Of UndoableChange)
            UndoChanges.Add(New UndoableChange(pipe.TagPoint, NameOf(Point.X), CType(toPoint, Point).X))
            UndoChanges.Add(New UndoableChange(pipe.TagPoint, NameOf(Point.Y), CType(toPoint, Point).Y))
            Return UndoChanges
        End Function

        ''' <summary>
        ''' For a rigid system the user may apply it to the whole hydronic tree. The tree's root is
        ''' found from the pipe's route, and every rigid route in that tree gets the system and a
        ''' NeedsResketch flag. The flag is set at once, not through a change. An empty list results
        ''' when no root is found. A non-rigid system, or a No answer, changes only this pipe's
        ''' route through the "PipeRoute.PipingSystem" path.
        ''' </summary>
        Friend Shared Function GetPipingSystemChanges(pipe As ConnectionPipe, pSys As PipingSystem) As List(Of UndoableChange)
            Dim UndoChanges As New List(Of UndoableChange)
            ' AndAlso short-circuits, so the question is asked only for rigid systems.
            If pSys.PipeType = Products.PipeTable.TubeType.Rigid AndAlso MsgBox(ToolStrings("Msg_ApplyChangesToAllCircuitBranches"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Yes Then
                Dim rootE As Architectural.Elements.Element = pipe.Project.HydronicTree.FindRootElement(pipe.PipeRoute)
                If rootE IsNot Nothing Then
                    Dim pRoutes = pipe.Project.HydronicTree.GetAllPipeRoutesInTree(rootE)
                    For Each pr In pRoutes
                        ' Routes of other tube types in the tree keep their current system.
                        If pr.Model.PipeTable.Type = Products.PipeTable.TubeType.Rigid Then
                            UndoChanges.Add(New UndoableChange(pr, NameOf(pipe.PipeRoute.PipingSystem), pSys, pr.PipingSystem))
                            pr.NeedsResketch = True
                        End If
                    Next

                End If
            Else
                UndoChanges.Add(New UndoableChange(pipe, NameOf(pipe.PipeRoute) & "." & NameOf(pipe.PipeRoute.PipingSystem), pSys, pipe.PipeRoute.PipingSystem))
                UndoChanges(UndoChanges.Count - 1).ElementModified = pipe
            End If
            Return UndoChanges
        End Function

        ''' <summary>
        ''' Lists only the project's piping systems whose pipe type matches the route's model table
        ''' type, and lets the user pick one. Returns the first selected item's Tag, or Nothing when
        ''' the dialog is cancelled or nothing is selected.
        ''' </summary>
        Friend Shared Function SelectPipeSystem(pipe As ConnectionPipe) As PipingSystem
            Dim selectedSys As PipingSystem = Nothing
            Dim pipeSystems As New List(Of PipingSystem)
            For Each pSys As PipingSystem In pipe.Project.PipeSettings.PipingSystems
                If pSys.PipeType = pipe.PipeRoute.ModelTable.Type Then
                    pipeSystems.Add(pSys)
                End If
            Next
            Dim items As New List(Of WindowsForms.ComboBoxIDItem)
            For Each ti In pipeSystems
                ' The system's guid string is the item's ID and the system object is its Tag,
                ' which is what is returned.
                items.Add(New WindowsForms.ComboBoxIDItem(ti.Name, ti.guid.ToString, ti))
            Next
            Dim oFrmSelectFromList As New WindowsForms.frmSelectFromList(ToolStrings("Msg_SelectPipeSystem"), items, False, "")
            oFrmSelectFromList.StartPosition = FormStartPosition.CenterScreen 'comes before ShowDialog() to be visible
            If oFrmSelectFromList.ShowDialog = DialogResult.OK Then
                If oFrmSelectFromList.SelectedComboItems.Length > 0 Then
                    selectedSys = oFrmSelectFromList.SelectedComboItems(0).Tag
                End If
            End If
            Return selectedSys
        End Function
    End Class
End Namespace
