Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Reflection
Imports ArchElements = VelmeMex.Architectural.Elements
Imports VelmeMex.Undo
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Architectural.Elements

Namespace Tools
Public Class Generic

#Region "Methods"

    ''' <summary>
    ''' Gets a gPoint from a string like "x; y" or "x, y" depending on the current decimal separator.
    ''' </summary>
    ''' <param name="s">String to parse.</param>
    ''' <param name="p">Point to initialize.</param>
    ''' <returns>Returns False if s is empty and p remains unchanged; else sets p and returns True.</returns>
    Public Shared Function GetPointFromString(s As String, ByRef p As VectorDraw.Geometry.gPoint) As Boolean
        Dim x As Double = 0
        Dim y As Double = 0
        If s = "" Then Return False
        ' The separator between X and Y depends on the culture: ";" where "," is the decimal mark,
        ' so "1,5; 2" gives (1.5, 2), and "," where "." is the decimal mark. With any other
        ' decimal mark no case matches, and p is set to (0, 0) with True returned.
        Select Case System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            Case "," 'Eg. Czechia.
                Dim a() As String = Split(s, ";") 'Translatable by Culture amends.
                Dim ax As String = a(0)
                ' A missing or non-numeric part leaves that coordinate at 0. Parts after the
                ' second, such as Z, are ignored. The conversion follows the current culture, like
                ' IsNumeric.
                If ax <> "" AndAlso IsNumeric(ax) Then x = ax
                If a.Length > 1 Then
                    Dim ay As String = a(1)
                    If ay <> "" AndAlso IsNumeric(ay) Then y = ay
                End If
            Case "." 'Eg. US.
                Dim a() As String = Split(s, ",") 'Translatable by Culture amends.
                Dim ax As String = a(0)
                If a.Length > 1 Then
                    Dim ay As String = a(1)
                    If ay <> "" AndAlso IsNumeric(ay) Then y = ay
                End If
                ' X is read after Y here, but the result is the same as in the "," case.
                If ax <> "" AndAlso IsNumeric(ax) Then x = ax
        End Select
        p = New VectorDraw.Geometry.gPoint(x, y)
        Return True
    End Function

    ''' <summary>
    ''' Composes a string like "x; y; z" or "x, y, z" depending on the current decimal separator.
    ''' </summary>
    ''' <param name="p">Point.</param>
    ''' <param name="DecimalPlaces">Number of decimal places.</param>
    ''' <param name="ShowZ">Shows Z coordinate if True.</param>
    ''' <returns>Returns a new string.</returns>
    Public Shared Function PointToString(p As VectorDraw.Geometry.gPoint, Optional DecimalPlaces As Integer = 3, Optional ShowZ As Boolean = False) As String
        Dim Delimiter As String = "; "
        Select Case System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            Case "," 'Eg. Czechia.
                Delimiter = "; "
            Case "." 'Eg. US.
                Delimiter = ", "
        End Select
        ' With DecimalPlaces 3 under a "." culture, (1.5, 2) gives "1.500, 2.000".
        Dim t As String = p.x.ToString("F" & DecimalPlaces) & Delimiter &
                          p.y.ToString("F" & DecimalPlaces)
        If ShowZ Then t += Delimiter & p.z.ToString("F" & DecimalPlaces)
        Return t
    End Function

    ''' <summary>
    ''' Checks that neither Shift nor Ctrl alone is pressed.
    ''' </summary>
    ''' <returns>Returns False if only Shift or only Ctrl is pressed; else True.</returns>
    Public Shared Function NoModifierKeys() As Boolean
        ' Only an exact match counts, so Shift+Ctrl together, or either one combined with Alt,
        ' still returns True.
        If System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Shift Then Return False
        If System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Control Then Return False
        Return True
    End Function

#Region "Element Deletion"

    ''' <summary>
    ''' Gets the DeleteElementsCommand for deleting an element.
    ''' </summary>
    ''' <param name="Building">Building containing target element.</param>
    ''' <param name="e">Element to be deleted.</param>
    ''' <returns>Returns the DeleteElementsCommand.</returns>
    Public Shared Function GetDeleteElementCommand(Building As Elements.Building, e As Elements.Element) As DeleteElementsCommand
        Dim Changes As New List(Of UndoableChange)
        ' The element itself is always removed first; the changes below only clear links to it.
        If e.GetType = GetType(Elements.Room) Then
            Changes.Add(UndoableChange.RemoveFromList(e, CType(Building.Rooms, IList)))
        Else
            Changes.Add(UndoableChange.RemoveFromList(e, Building.Elements))
        End If
        If TypeOf e Is Wall Then
            Dim w As Wall = e
            If w.ConnectedFrom IsNot Nothing Then
                ' The neighbour's link back to w is set to Nothing, and its current value is
                ' passed too so undo can restore it.
                Changes.Add(New UndoableChange(w.ConnectedFrom, NameOf(w.ConnectedTo), Nothing, w.ConnectedFrom.ConnectedTo))
            End If
            If w.ConnectedTo IsNot Nothing Then
                Changes.Add(New UndoableChange(w.ConnectedTo, NameOf(w.ConnectedFrom), Nothing, w.ConnectedTo.ConnectedFrom))
            End If
        End If
        Return New DeleteElementsCommand(Changes, "Deleted " & e.Name)
    End Function

    ''' <summary>
    ''' Gets the DeleteElementsCommand to delete set of elements.
    ''' </summary>
    ''' <param name="building">Building containing target elements.</param>
    ''' <param name="elements">List of elements to be deleted.</param>
    ''' <returns>Returns the DeleteElementsCommand.</returns>
    Public Shared Function GetDeleteElementsCommand(building As Elements.Building, elements As List(Of Elements.Element)) As DeleteElementsCommand
        Dim AllElementsToDelete As New List(Of Elements.Element)
        Dim Changes As New List(Of UndoableChange)
        Dim ElementNames As New List(Of String)
        Dim GeometryUpdates As New List(Of ArchElementCommand.GeometryUpdates)
        For Each e In elements
            ' This list also collects openings of deleted walls, so an element listed twice or
            ' reached both ways is removed only once.
            If Not AllElementsToDelete.Contains(e) Then AllElementsToDelete.Add(e)
            If TypeOf e Is Room Then
                'Rooms should have Room=Nothing by now. This is a backup.
                For Each a In building.Elements
                    If TypeOf a Is IElementInRoom AndAlso CType(a, IElementInRoom).Room Is e Then
                        Changes.Add(New UndoableChange(a, "Room", Nothing, e))
                    End If
                Next
            End If
            If TypeOf e Is Wall Then
                Dim w As Wall = e
                ' A neighbour that is itself being deleted keeps its link, since it is removed
                ' along with w. Only surviving neighbours are unlinked and get their geometry
                ' updated.
                If w.ConnectedFrom IsNot Nothing AndAlso Not elements.Contains(w.ConnectedFrom) Then
                    Changes.Add(New UndoableChange(w.ConnectedFrom, NameOf(w.ConnectedTo), Nothing, w.ConnectedFrom.ConnectedTo))
                    GeometryUpdates.Add(New ArchElementCommand.GeometryUpdates(w.ConnectedFrom, Nothing))
                End If
                If w.ConnectedTo IsNot Nothing AndAlso Not elements.Contains(w.ConnectedTo) Then
                    Changes.Add(New UndoableChange(w.ConnectedTo, NameOf(w.ConnectedFrom), Nothing, w.ConnectedTo.ConnectedFrom))
                    GeometryUpdates.Add(New ArchElementCommand.GeometryUpdates(w.ConnectedTo, Nothing))
                End If
                ' Openings belong to the wall and are deleted with it.
                For Each o As Opening In w.GetOpenings
                    If Not AllElementsToDelete.Contains(o) Then AllElementsToDelete.Add(o)
                Next
                ' Overlapping walls are not deleted. They only get a geometry update once this
                ' wall is gone.
                For Each o As Elements.Wall In w.Overlapping
                    GeometryUpdates.Add(New ArchElementCommand.GeometryUpdates(o, New Elements.Wall.UpdateWallGeometryArguments(False, True, False, Nothing)))
                Next
            End If
            Changes.AddRange(GetDeleteExtraChanges(building, e))
        Next
        For Each ElementToDelete As Elements.Element In AllElementsToDelete
            ElementNames.Add(ElementToDelete.Name)
            ' This is an exact type match, so only Room itself is removed from building.Rooms.
            ' Everything else, including any type derived from Room, is removed from
            ' building.Elements.
            If ElementToDelete.GetType = GetType(Elements.Room) Then
                Changes.Add(UndoableChange.RemoveFromList(ElementToDelete, CType(building.Rooms, IList)))
            Else
                Changes.Add(UndoableChange.RemoveFromList(ElementToDelete, building.Elements))
            End If
        Next
        Dim d As New DeleteElementsCommand(Changes, "Deleted " & StringFunctions.Concat(ElementNames, ", "))
        ' The same change can be added more than once, for example when an element appears twice
        ' in elements.
        d.RemoveDuplicateChanges()
        d.ResketchesAndGeometryUpdates.AddRange(GeometryUpdates)
        Return d
    End Function

    ''' <summary>
    ''' Returns UndoableChanges for deleting additional elements when the element is deleted.
    ''' </summary>
    ''' <param name="building">Building containing the element.</param>
    ''' <param name="element">Element to be deleted.</param>
    ''' <returns>Returns list of additional UndoableChanges.</returns>
    Private Shared Function GetDeleteExtraChanges(building As Building, element As Elements.Element) As IEnumerable(Of UndoableChange)
        Dim Changes As New List(Of UndoableChange)
        ' Skylights are removed together with their roof or slab. Only a roof also needs rooms,
        ' walls, columns and thermal bridges updated.
        If TypeOf element Is Roof Then
            Dim SkylightsToBeDeleted = CType(element, Roof).GetSkylights
            Changes.AddRange(UndoableChange.RemoveFromList(building.Elements, SkylightsToBeDeleted))
            'Update Rooms
            Dim RoomUpdater As New RoomUpdater(building)
            Changes.AddRange(RoomUpdater.GetDeleteRoofChanges(element))
            'Update Walls
            Dim WallUpdater As New WallUpdater(building)
            Changes.AddRange(WallUpdater.GetDeleteRoofChanges(element))
            'Update Columns
            Dim ColumnUpdater As New ColumnUpdater(building)
            Changes.AddRange(ColumnUpdater.GetDeleteRoofChanges(element))
            'Update ThermalBridges
            Dim ThermalBridgeUpdater As New ThermalBridgeUpdater(building)
            Changes.AddRange(ThermalBridgeUpdater.GetDeleteRoofChanges(element))
        ElseIf TypeOf element Is Slab Then
            Dim SkylightsToBeDeleted = CType(element, Slab).GetSkylights
            Changes.AddRange(UndoableChange.RemoveFromList(building.Elements, SkylightsToBeDeleted))
        End If
        Return Changes
    End Function

#End Region

#End Region

End Class
End Namespace
