' Fits the tops of columns that stand under a roof without a base to that roof's faces, and
' restores those tops when such a roof is deleted. Each public entry point first settles which
' roof is current. It then collects the columns on that roof's floor inside its offset outline and
' builds undoable changes that move each top vertex to the face plane above it. The top as it was
' before the roof is stored on the column so deletion can put it back.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Undo

Namespace Tools
    Public Class ColumnUpdater

        ''' <summary>
        ''' Current roof: set by the roof constructor, replaced by UpdateNewColumn and
        ''' GetDeleteRoofChanges, and read by every change builder.
        ''' </summary>
        Private roof As Roof
        Private building As Building

        Public Sub New(building As Building)
            Me.building = building
        End Sub

        Public Sub New(roof As Roof)
            Me.roof = roof
        End Sub

        ''' <summary>
        ''' A roof with a base yields an empty array. The lazy per-column sequences are fully
        ''' materialised here, so every TopBeforeRoof copy is taken before the caller applies any
        ''' change.
        ''' </summary>
        Public Function GetUpdateColumnsChanges() As UndoableChange()
            If roof.HasBase Then Return (New List(Of UndoableChange)).ToArray()
            Dim columnsToUpdate As Column() = GetColumnsToUpdate()
            Return columnsToUpdate.SelectMany(Function(oldColumn) GetUpdateColumnChanges(oldColumn)).ToArray()
        End Function

        Public Sub UpdateNewColumn(column as Column)
            ' Picks the first baseless roof on the column's floor whose offset outline encloses
            ' the column bottom within a 0.0001 tolerance; with no match the column is left
            ' untouched.
            roof = building.Elements.OfType(Of Roof).Where(Function(r) r.Floor Is column.Floor AndAlso Not r.HasBase AndAlso r.OffsetPolyline.Encloses(column.Bottom, 0.0001)).FirstOrDefault()
            If roof Is Nothing Then Return
            If roof.HasBase Then Return

            Dim changes As IEnumerable(Of UndoableChange) = GetUpdateColumnChanges(column)
            ' ToList runs the whole iterator, including the TopBeforeRoof copy, before any Do_
            ' call moves a vertex.
            changes.ToList().ForEach(Sub(change) change.Do_())
        End Sub

        Private Function GetColumnsToUpdate() As Column()
            ' The roof is reached through roof.Building, so this works even when the building
            ' field was never set.
            Dim columnsToUpdate As Column() = roof.Building.Elements.OfType(Of Column)() _
                .Where(Function(w) w.Floor Is roof.Floor) _
                .Where(Function(w) roof.OffsetPolyline.Includes(w.Bottom)) _
                .ToArray()
            Return columnsToUpdate
        End Function

        Public Function GetDeleteRoofChanges(roofToDelete As Roof) As IEnumerable(Of UndoableChange)
            If roofToDelete.HasBase Then Return Enumerable.Empty(Of UndoableChange)()

            roof = roofToDelete
            Dim changes As New List(Of UndoableChange)

            Dim columnsToUpdate As Column() = GetColumnsToUpdate()
            For Each column As Column In columnsToUpdate
                ' Columns never fitted to a roof have no stored top and are skipped; the others
                ' get Top reset to a copy of the stored shape.
                If column.TopBeforeRoof Is Nothing Then Continue For
                Dim change As New UndoableChange(column, "Top", column.TopBeforeRoof.Copy)
                changes.Add(change)
            Next
            Return changes
        End Function

        ''' <summary>
        ''' For each top vertex, the first face in roof.Faces whose outline includes it wins; a
        ''' vertical line through the vertex (Z 0 to 1) is cut with that face's plane, and the
        ''' vertex Z is set to the height of the hit.
        ''' </summary>
        Private Iterator Function GetUpdateColumnChanges(column As Column) As IEnumerable(Of UndoableChange)
            For Each v As Geometry.Vertex In column.Top.Vertexes
                Dim f As RoofFace = roof.Faces.FirstOrDefault(Function(face) face.ToPolyline.Includes(v))
                If f Is Nothing Then Continue For

                ' Rewritten for each matched vertex, but it holds the same shape each time because
                ' nothing is applied while the callers here enumerate.
                column.TopBeforeRoof = column.Top.Copy()

                Dim plane As Plane = f.GetPlane()
                Dim intersection As Point = plane.GetIntersection(New Line(v.WithZ(0), v.WithZ(1)), True)
                If intersection Is Nothing Then Continue For

                Dim changeZ As New UndoableChange(v, "Z", intersection.Z)
                Yield changeZ
            Next
            ' Yielded with the current name for every column, so each one contributes at least one
            ' change even when no vertex moves.
            Dim changeName As New UndoableChange(column, "Name", column.Name)
            Yield changeName
        End Function
    End Class

End Namespace
