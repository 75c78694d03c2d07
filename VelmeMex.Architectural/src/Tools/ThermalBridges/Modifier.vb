' Derives follow-up undo changes for thermal bridges from the changes already recorded in an undo
' command. It finds openings that were deleted or whose elevation, height, width or end points
' changed, then finds the bridges attached to them through AttachedToElement. For each match it
' builds UndoableChange entries that remove the bridge or move its line endpoints. Those entries
' are appended to the same command, so they are undone and redone together with the opening edit.
Imports System.Runtime.CompilerServices
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem
Imports VelmeMex.Undo

Namespace Tools.ThermalBridges

    Public Class Modifier

        ''' <summary>
        ''' Adds changes to the command to handle extra change for thermal bridges
        ''' </summary>
        Public Shared Sub AddThermalBridgeExtraChanges(command As Command, building As Building)
        End Sub

        ''' <summary>
        ''' Each helper scans command.Changes after the earlier results have already been appended,
        ''' but the later helpers only pick up property changes whose DataObject is an Opening.
        ''' Every helper returns a list that is fully built before AddRange runs, except the width
        ''' query, which filters its own private list. That matters because AddRange would throw if
        ''' it enumerated a lazy query over the same list it is growing.
        ''' </summary>
        Public Shared Sub AddThermalBridgeExtraChanges_Deprecated(command As Command, building As Building)
            command.Changes.AddRange(GetDeleteChanges(command, building))
            command.Changes.AddRange(GetOpeningElevationChanges(command, building))
            command.Changes.AddRange(GetHeightChanges(command, building))
            command.Changes.AddRange(GetWidthChanges(command, building))

            command.Changes.AddRange(GetAlterationChanges(command, building))
        End Sub

        ''' <summary>
        ''' Removes every bridge whose AttachedToElement is one of the objects deleted by this
        ''' command, so no bridge is left pointing at a removed element.
        ''' </summary>
        Private Shared Function GetDeleteChanges(undoCommand As Command, targetBuilding As Building) As IEnumerable(Of UndoableChange)
            ' Snapshot of the deleted objects, so the Contains test below runs against a fixed
            ' list.
            Dim attachedElements = undoCommand.Changes _
                .Where(Function(c) c.ChangeType = UndoableChange.ChangeTypes.DeleteObject) _
                .Select(Function(c) c.DataObject) _
                .ToList()

            ' Materialized so the scan of targetBuilding.Elements is finished before the removal
            ' changes are built against that same list.
            Dim thermalBridges = targetBuilding.Elements.
                OfType(Of ThermalBridge)().
                Where(Function(t) attachedElements.Contains(t.AttachedToElement)).
                ToList()
            Return UndoableChange.RemoveFromList(targetBuilding.Elements, thermalBridges)
        End Function

        Private Shared Function GetOpeningElevationChanges(undoCommand As Command, targetBuilding As Building) As IEnumerable(Of UndoableChange)
            Dim returnVal As New List(Of UndoableChange)
            Dim openingChange = GetOpeningElevationChange(undoCommand)
            ' Only the first Elevation change in the command is handled, and if there is none,
            ' nothing is added.
            If openingChange Is Nothing Then Return returnVal

            Dim thermalBridges = targetBuilding.Elements.OfType(Of ThermalBridge)().Where(Function(tb) tb.AttachedToElement Is openingChange.DataObject)
            ' Both values must hold Doubles. For example, an elevation change from 0.9 to 1.2
            ' gives extraZ 0.3, which is then added to all four bridge endpoints.
            Dim extraZ = CType(openingChange.NewValue, Double) - CType(openingChange.OldValue, Double)
            For Each bridge In thermalBridges
                returnVal.AddRange(GetElevateThermalBridgeChanges(bridge, extraZ))
            Next

            Return returnVal
        End Function

        ''' <summary>
        ''' Moves bridge endpoints that sit at the opening's old top height up or down to its new
        ''' top height.
        ''' </summary>
        Private Shared Function GetHeightChanges(undoCommand As Command, targetBuilding As Building) As IEnumerable(Of UndoableChange)
            Dim returnVal As New List(Of UndoableChange)
            Dim openingChange = GetOpeningHeightChange(undoCommand)
            If openingChange Is Nothing Then Return returnVal

            Dim changedOpening = CType(openingChange.DataObject, Opening)
            Dim thermalBridges = targetBuilding.Elements.OfType(Of ThermalBridge)().Where(Function(tb) tb.AttachedToElement Is openingChange.DataObject).ToList()
            ' The absolute top height is the height plus the floor elevation plus the opening
            ' elevation. For example, with floor 3.0, elevation 0.9 and height 1.2 changing to
            ' 1.5, the heights are 5.1 and 5.4.
            Dim absoluteHeight1 = CDbl(openingChange.OldValue) + changedOpening.Floor.Elevation + changedOpening.Elevation
            Dim absoluteHeight2 = CDbl(openingChange.NewValue) + changedOpening.Floor.Elevation + changedOpening.Elevation

            For Each tb In thermalBridges
                returnVal.AddRange(GetThermalBridgeHeightChanges(tb, absoluteHeight1, absoluteHeight2))
            Next
            Return returnVal
        End Function

        Private Shared Function GetWidthChanges(undoCommand As Command, targetBuilding As Building) As IEnumerable(Of UndoableChange)
            Dim returnVal As New List(Of UndoableChange)

            Dim openingChange = GetOpeningWidthChange(undoCommand)
            If openingChange Is Nothing Then Return returnVal

            Dim changedOpening = CType(openingChange.DataObject, Opening)
            Dim thermalBridges = targetBuilding.Elements.OfType(Of ThermalBridge)().Where(Function(tb) tb.AttachedToElement Is openingChange.DataObject)
            ' Only the difference matters. Growing the width from 1.0 to 1.2 gives extraWidth 0.2,
            ' and both side lines are extended by that amount.
            Dim extraWidth = CDbl(openingChange.NewValue) - CDbl(openingChange.OldValue) 'In autocad we just check how much those have changed
            Dim extendedLeftSide As Line = changedOpening.LeftLine.GetExtended(extraWidth)
            Dim extendedRightSide As Line = changedOpening.RightLine.GetExtended(extraWidth)
            ' Each pair maps a current corner of a side line to the matching end of its extended
            ' line. A bridge endpoint is moved only if it lies on one of these four old corners.
            Dim pointChanges As New List(Of System.Tuple(Of Geometry.Point, Geometry.Point)) From {
                Tuple.Create(changedOpening.LeftLine.FromPoint, extendedLeftSide.FromPoint),
                Tuple.Create(changedOpening.LeftLine.ToPoint, extendedLeftSide.ToPoint),
                Tuple.Create(changedOpening.RightLine.FromPoint, extendedRightSide.FromPoint),
                Tuple.Create(changedOpening.RightLine.ToPoint, extendedRightSide.ToPoint)
           }

            For Each termalBridge In thermalBridges
                For Each pointChange In pointChanges
                    returnVal.AddRange(GetThermalBridgeChanges(termalBridge, pointChange.Item1, pointChange.Item2))
                Next
            Next
            ' Returned as a lazy filter over returnVal, which only this method holds.
            Return returnVal.Where(Function(c) c IsNot Nothing)
        End Function

        Private Shared Function GetMoveThermalBridgeChanges(bridge As ThermalBridge, fromPoint As Point, toPoint As Point) As IEnumerable(Of UndoableChange)
            Return {
                New UndoableChange(bridge.FromLine, NameOf(Line.FromPoint), bridge.FromLine.FromPoint.GetDisplaced(fromPoint, toPoint), Nothing, ""),
                New UndoableChange(bridge.FromLine, NameOf(Line.ToPoint), bridge.FromLine.ToPoint.GetDisplaced(fromPoint, toPoint), Nothing, ""),
                New UndoableChange(bridge.ToLine, NameOf(Line.FromPoint), bridge.ToLine.FromPoint.GetDisplaced(fromPoint, toPoint), Nothing, ""),
                New UndoableChange(bridge.ToLine, NameOf(Line.ToPoint), bridge.ToLine.ToPoint.GetDisplaced(fromPoint, toPoint), Nothing, ""),
                New UndoableChange(bridge, NameOf(ThermalBridge.Name), bridge.Name, Nothing, "")
            }
        End Function

        ''' <summary>
        ''' Shifts all four endpoints by extraZ whatever their height, and also records a Name
        ''' change holding the bridge's current name.
        ''' </summary>
        Private Shared Function GetElevateThermalBridgeChanges(bridge As ThermalBridge, extraZ As Double) As IEnumerable(Of UndoableChange)
            Return {
                New UndoableChange(bridge.FromLine, NameOf(Line.FromPoint), bridge.FromLine.FromPoint.WithExtraZ(extraZ), Nothing, ""),
                New UndoableChange(bridge.FromLine, NameOf(Line.ToPoint), bridge.FromLine.ToPoint.WithExtraZ(extraZ), Nothing, ""),
                New UndoableChange(bridge.ToLine, NameOf(Line.FromPoint), bridge.ToLine.FromPoint.WithExtraZ(extraZ), Nothing, ""),
                New UndoableChange(bridge.ToLine, NameOf(Line.ToPoint), bridge.ToLine.ToPoint.WithExtraZ(extraZ), Nothing, ""),
                New UndoableChange(bridge, NameOf(ThermalBridge.Name), bridge.Name, Nothing, "")
                }
        End Function


        ''' <summary>
        ''' Unlike the elevation shift, only endpoints at the old height (within 0.00001) move, so
        ''' endpoints at other heights stay put. In the example above, an endpoint at Z 5.1 goes to
        ''' 5.4, while one at 3.9 is left unchanged.
        ''' </summary>
        Private Shared Function GetThermalBridgeHeightChanges(bridge As ThermalBridge, fromAbsoluteHeight As Double, toAbsoluteHeight As Double) As IEnumerable(Of UndoableChange)
            Dim returnVal As New List(Of UndoableChange)
            Dim lineList As Line() = {bridge.FromLine, bridge.ToLine}
            For Each bridgeLine In lineList
                If TSystem.Double.AreEqual(bridgeLine.FromPoint.Z, fromAbsoluteHeight, 0.00001) Then returnVal.Add(New UndoableChange(bridgeLine.FromPoint, NameOf(Point.Z), toAbsoluteHeight, Nothing, ""))
                If TSystem.Double.AreEqual(bridgeLine.ToPoint.Z, fromAbsoluteHeight, 0.00001) Then returnVal.Add(New UndoableChange(bridgeLine.ToPoint, NameOf(Point.Z), toAbsoluteHeight, Nothing, ""))
            Next
            ' The Name entry is added only when at least one endpoint matched, so an untouched
            ' bridge contributes no changes at all.
            If returnVal.Any Then returnVal.Add(New UndoableChange(bridge, NameOf(ThermalBridge.Name), bridge.Name, Nothing, ""))
            Return returnVal
        End Function

        ''' <summary>
        ''' The match is made in plan only, with a tolerance of 0.001, so Z is ignored. Each
        ''' matching endpoint on either line gets the changes that
        ''' GeometryUtil.GetModifyPointChanges2d builds toward toPoint2d.
        ''' </summary>
        Private Shared Function GetThermalBridgeChanges(bridge As ThermalBridge, fromPoint2d As Geometry.Point, toPoint2d As Geometry.Point) As IEnumerable(Of UndoableChange)

            Dim returnVal As New List(Of UndoableChange)

            Dim lineList As Line() = {bridge.FromLine, bridge.ToLine}
            For Each bridgeLine In lineList
                If bridgeLine.FromPoint.Equals2D(fromPoint2d, 0.001) Then returnVal.AddRange(UndoCommands.GeometryUtil.GetModifyPointChanges2d(bridgeLine.FromPoint, toPoint2d))
                If bridgeLine.ToPoint.Equals2D(fromPoint2d, 0.001) Then returnVal.AddRange(UndoCommands.GeometryUtil.GetModifyPointChanges2d(bridgeLine.ToPoint, toPoint2d))
            Next


            If returnVal.Any Then returnVal.Add(New UndoableChange(bridge, NameOf(ThermalBridge.Name), bridge.Name, Nothing, ""))
            Return returnVal
        End Function

        ''' <summary>
        ''' Gets the extra changes that all the thermal bridge will do.
        ''' </summary>
        Private Shared Function GetAlterationChanges(undoCommand As Command, targetBuilding As Building) As IEnumerable(Of UndoableChange)
            ' Follows grip moves of an opening's FromPoint or ToPoint, carrying the attached
            ' bridge endpoints along with the grip.
            Dim returnVal As New List(Of UndoableChange)

            Dim moveChanges = GetMoveGripChanges(undoCommand)
            For Each change In moveChanges
                Dim changedOpening = CType(change.DataObject, Opening)
                Dim thermalBridges = targetBuilding.Elements.OfType(Of ThermalBridge)().Where(Function(tb) tb.AttachedToElement Is changedOpening)
                Dim oldPoint As Point = CType(change.OldValue, Point)
                Dim newPoint As Point = CType(change.NewValue, Point)
                ' Besides the grip point itself, the point offset by the wall thickness in the
                ' direction AngleRad minus π/2 is tracked too. Both its old and new positions are
                ' computed, so bridge endpoints at that offset move by the same displacement.
                Dim oldShiftedOldPoint As Point = CType(change.OldValue, Point).Polar(changedOpening.AngleRad - Math.PI / 2.0, changedOpening.Wall.Thickness)
                Dim newShiftedOldPoint As Point = CType(change.NewValue, Point).Polar(changedOpening.AngleRad - Math.PI / 2.0, changedOpening.Wall.Thickness)
                ' The thermalBridges query is lazy and is evaluated once for each SelectMany. The
                ' changes for the grip point come first, followed by those for the offset point.
                Dim changesForChange = thermalBridges.SelectMany(Function(t) GetThermalBridgeChanges(t, oldPoint, newPoint)).Concat(thermalBridges.SelectMany(Function(t) GetThermalBridgeChanges(t, oldShiftedOldPoint, newShiftedOldPoint)))
                returnVal.AddRange(changesForChange)
            Next

            Return returnVal
        End Function

        ''' <summary>
        ''' Returns only the first elevation change on an opening, or Nothing. Later elevation
        ''' changes in the same command are ignored.
        ''' </summary>
        Private Shared Function GetOpeningElevationChange(undoCommand As Command) As UndoableChange
            Return undoCommand.Changes.
                Where(Function(c) c.ChangeType = UndoableChange.ChangeTypes.ChangePropertyValue).
                Where(Function(c) TypeOf c.DataObject Is Opening).
                Where(Function(c) c.PropertyName = NameOf(Opening.Elevation)).
                FirstOrDefault()
        End Function

        ''' <summary>
        ''' Same selection as the elevation lookup, but for the Height property.
        ''' </summary>
        Private Shared Function GetOpeningHeightChange(undoCommand As Command) As UndoableChange
            Return undoCommand.Changes.
                Where(Function(c) c.ChangeType = UndoableChange.ChangeTypes.ChangePropertyValue).
                Where(Function(c) TypeOf c.DataObject Is Opening).
                Where(Function(c) c.PropertyName = NameOf(Opening.Height)).
                FirstOrDefault()
        End Function

        ''' <summary>
        ''' Same selection again, but for the Width property.
        ''' </summary>
        Private Shared Function GetOpeningWidthChange(undoCommand As Command) As UndoableChange
            Return undoCommand.Changes.
                Where(Function(c) c.ChangeType = UndoableChange.ChangeTypes.ChangePropertyValue).
                Where(Function(c) TypeOf c.DataObject Is Opening).
                Where(Function(c) c.PropertyName = NameOf(Opening.Width)).
                FirstOrDefault()
        End Function

        ''' <summary>
        ''' OldValue and NewValue must both be Points for these casts to work. Moves shorter than
        ''' 0.001 in plan, such as a change in Z only, are dropped, so they produce no bridge
        ''' changes.
        ''' </summary>
        Private Shared Function GetMoveGripChanges(undoCommand As Command) As IEnumerable(Of UndoableChange)
            Return undoCommand.Changes.
                Where(Function(c) TypeOf c.DataObject Is Opening).
                Where(Function(c) c.ChangeType = UndoableChange.ChangeTypes.ChangePropertyValue).
                Where(Function(c) {NameOf(Opening.FromPoint), NameOf(Opening.ToPoint)}.Contains(c.PropertyName)).
                Where(Function(c) Not CType(c.OldValue, Point).Equals2D(CType(c.NewValue, Point), 0.001))
        End Function
    End Class
End Namespace
