' Sets the end heights of thermal bridges that are not horizontal to the roof face above them for
' roofs without a base, and restores the stored top when such a roof is deleted. The roof is
' chosen per call: the roof constructor fixes it for batch updates, UpdateNewThermalBridge
' searches the building, and GetDeleteRoofChanges takes it as an argument. Matching bridges lie on
' the roof's floor with their bottom line inside the roof's offset outline. Each end point is
' projected vertically onto the plane of the face over it and wrapped as an undoable change.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Undo

Namespace Tools
    Public Class ThermalBridgeUpdater

        ''' <summary>
        ''' Current roof: overwritten by UpdateNewThermalBridge and GetDeleteRoofChanges and read by
        ''' the other methods.
        ''' </summary>
        Private roof As Roof
        Private building As Building

        Public Sub New(building As Building)
            Me.building = building
        End Sub

        Public Sub New(roof As Roof)
            Me.roof = roof
        End Sub

        Public Sub UpdateNewThermalBridge(thermalBridge As ThermalBridge)
            ' First baseless roof on the bridge's floor whose offset outline encloses its bottom
            ' line within a 0.0001 tolerance; with no match the bridge is left untouched.
            roof = building.Elements.OfType(Of Roof).Where(Function(r) r.Floor Is thermalBridge.Floor AndAlso Not r.HasBase AndAlso r.OffsetPolyline.Encloses(thermalBridge.BottomLine, 0.0001)).FirstOrDefault()
            If roof Is Nothing Then Return
            If roof.HasBase Then Return

            Dim changes As IEnumerable(Of UndoableChange) = GetUpdateThermalBridgeChanges(thermalBridge)
            ' Building the list first runs the iterator to its end, so TopBeforeRoof is recorded
            ' before any Do_ moves an end point.
            changes.ToList().ForEach(Sub(change) change.Do_())
        End Sub

        Public Function GetUpdateThermalBridgeChanges() As UndoableChange()
            If roof.HasBase Then Return (New List(Of UndoableChange)).ToArray()
            ' Each matching bridge yields at most three changes, two end heights and one name
            ' change; horizontal bridges yield none.
            Return GetThermalBridgesToUpdate().SelectMany(Function(oldThermalBridge) GetUpdateThermalBridgeChanges(oldThermalBridge)).ToArray()
        End Function

        Private Function GetThermalBridgesToUpdate() As ThermalBridge()
            Dim thermalBridgesToUpdate As ThermalBridge() = roof.Building.Elements.OfType(Of ThermalBridge)() _
                .Where(Function(w) w.Floor Is roof.Floor) _
                .Where(Function(w) roof.OffsetPolyline.Includes(w.BottomLine)) _
                .ToArray()
            Return thermalBridgesToUpdate
        End Function

        Private Function GetRoofFacesAbove(thermalBridge as ThermalBridge) As RoofFace()
            ' A face qualifies when its outline includes either end point, taken from
            ' FromLine.ToPoint and ToLine.ToPoint.
            Dim roofFaces As RoofFace() = roof.Faces.Where(Function(f) f.ToPolyline.Includes(thermalBridge.FromLine.ToPoint()) OrElse f.ToPolyline.Includes(thermalBridge.ToLine.ToPoint())).ToArray()
            Return roofFaces
        End Function

        Public Function GetDeleteRoofChanges(roofToDelete As Roof) As IEnumerable(Of UndoableChange)
            If roofToDelete.HasBase Then Return Enumerable.Empty(Of UndoableChange)()

            roof = roofToDelete
            Dim changes As New List(Of UndoableChange)

            Dim thermalBridgesToUpdate As ThermalBridge() = GetThermalBridgesToUpdate()
            For Each thermalBridge As ThermalBridge In thermalBridgesToUpdate
                ' A TopBeforeRoof of 0 is read as never set, so such bridges keep their current
                ' top.
                If thermalBridge.TopBeforeRoof = 0 Then Continue For
                Dim change As New UndoableChange(thermalBridge, "Top", thermalBridge.TopBeforeRoof)
                changes.Add(change)
            Next
            Return changes
        End Function

        Private Iterator Function GetUpdateThermalBridgeChanges(thermalBridge As ThermalBridge) As IEnumerable(Of UndoableChange)
            ' Exiting here skips every change, the name change included, so horizontal bridges are
            ' neither refitted nor given a stored top.
            If thermalBridge.IsHorizontal Then Exit Function

            ' Only faces whose outline includes at least one end point are tried for the end
            ' points.
            Dim roofFaces As RoofFace() = GetRoofFacesAbove(thermalBridge)
            Dim points As Point() = {thermalBridge.FromLine.ToPoint(), thermalBridge.ToLine.ToPoint()}
            For Each point In points
                Dim f As RoofFace = roofFaces.FirstOrDefault(Function(face) face.ToPolyline.Includes(point))
                If f Is Nothing Then Continue For

                ' Saved before any height is applied; it is set once for each end point that has a
                ' face, with the same value each time.
                thermalBridge.TopBeforeRoof = thermalBridge.Top

                Dim plane As Plane = f.GetPlane()
                ' A vertical line through the end point from Z 0 to Z 1 is cut with the face
                ' plane; with no hit the end point keeps its height.
                Dim intersection As Point = plane.GetIntersection(New Line(point.WithZ(0), point.WithZ(1)), True)
                If intersection Is Nothing Then Continue For

                ' For example, if the plane meets the vertical line at (2, 5, 3.2), this change
                ' sets the point's Z to 3.2.
                Dim changeZ As New UndoableChange(point, "Z", intersection.Z)
                Yield changeZ
            Next

            ' Yielded with the current name for every bridge that is not horizontal, even when
            ' neither end point lies under a face.
            Dim changeName As New UndoableChange(thermalBridge, "Name", thermalBridge.Name)
            Yield changeName
        End Function

    End Class
End Namespace
