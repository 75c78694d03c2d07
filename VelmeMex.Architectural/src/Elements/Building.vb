' Connects the building's lists to its public events and brings a loaded building into a
' consistent state. Initialize hands the type lists to the default values and points each flat
' back at the building. It then subscribes to the add and remove notifications of the floor, room,
' flat, element and type lists and to each floor's selection change, and runs FixErrors. FixErrors
' deletes openings without a wall, malformed columns and elements without a construction type, and
' gives typeless openings the first opening type. Most handlers re-raise list changes as building
' events, and a units change recomputes all geometry before asking listeners to redraw.
Imports VelmeMex.Models

Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Architectural.Tests

Imports VelmeMex.FileSystem
Imports VelmeMex.Serialization
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Geometry.Coordinates
Imports VelmeMex.Units
Imports VelmeMex.Elements.Interfaces
Imports VectorDraw.Geometry
Imports VectorDraw.Render
Imports VelmeMex.TSystem
Imports System.Windows.Forms


Namespace Elements
Partial Public Class Building
    Implements VelmeMex.DataTypes.ISerializable
    Implements VelmeMex.DataTypes.INeedsInitialization

    Public Sub Initialize() Implements INeedsInitialization.Initialize

        ' Handlers are attached before FixErrors runs, so its removals happen with the building's
        ' list handlers already in place.
        _DefaultValues.SetLists(_ConstructionTypes, _OpeningTypes)
        ' Sets the building back-reference on every flat; ToList is there to get List.ForEach.
        _Flats.ToList.ForEach(Sub(f) f.Building = Me)
        AddHandlers()
        FixErrors()

    End Sub



#Region "Events"

    ''' <summary>
    ''' Must be balanced with RemoveHandlers; calling it twice subscribes each handler twice, so
    ''' each event would then be raised twice.
    ''' </summary>
    Public Sub AddHandlers()

        AddHandler _Floors.AddedItem, AddressOf FloorAddedHandler
        AddHandler _Floors.RemovedItem, AddressOf FloorRemovedHandler

        AddHandler _Rooms.AddedItem, AddressOf RoomAddedHandler
        AddHandler _Rooms.RemovedItem, AddressOf RoomRemovedHandler

        AddHandler _Flats.AddedItem, AddressOf FlatAddedHandler
        AddHandler _Flats.RemovedItem, AddressOf FlatRemovedHandler

        AddHandler _Elements.AddedItem, AddressOf ElementAddedHandler
        AddHandler _Elements.RemovedItem, AddressOf ElementRemovedHandler

        AddHandler _ConstructionTypes.AddedItem, AddressOf ConstructionTypeAddedHandler
        AddHandler _ConstructionTypes.RemovedItem, AddressOf ConstructionTypeRemovedHandler

        AddHandler _OpeningTypes.AddedItem, AddressOf OpeningTypeAddedHandler
        AddHandler _OpeningTypes.RemovedItem, AddressOf OpeningTypeRemovedHandler

        ' Only the floors present now are subscribed here; floors added later are subscribed in
        ' FloorAddedHandler.
        For Each floor In Me.Floors
            AddHandler floor.SelectionChanged, AddressOf FloorSelectionChangedHandler
        Next


    End Sub

    Public Sub RemoveHandlers()

        RemoveHandler _Floors.AddedItem, AddressOf FloorAddedHandler
        RemoveHandler _Floors.RemovedItem, AddressOf FloorRemovedHandler

        RemoveHandler _Rooms.AddedItem, AddressOf RoomAddedHandler
        RemoveHandler _Rooms.RemovedItem, AddressOf RoomRemovedHandler

        RemoveHandler _Flats.AddedItem, AddressOf FlatAddedHandler
        RemoveHandler _Flats.RemovedItem, AddressOf FlatRemovedHandler

        RemoveHandler _Elements.AddedItem, AddressOf ElementAddedHandler
        RemoveHandler _Elements.RemovedItem, AddressOf ElementRemovedHandler

        RemoveHandler _ConstructionTypes.AddedItem, AddressOf ConstructionTypeAddedHandler
        RemoveHandler _ConstructionTypes.RemovedItem, AddressOf ConstructionTypeRemovedHandler

        RemoveHandler _OpeningTypes.AddedItem, AddressOf OpeningTypeAddedHandler
        RemoveHandler _OpeningTypes.RemovedItem, AddressOf OpeningTypeRemovedHandler

        For Each floor In Me.Floors
            RemoveHandler floor.SelectionChanged, AddressOf FloorSelectionChangedHandler
        Next


    End Sub

    Public Function GetFlatOrphanedElements() As IEnumerable(Of IBelongsToFlat)

        ' Elements implementing IBelongsToFlat that have no flat; the query is deferred and runs
        ' again each time it is enumerated.
        Return Elements.OfType(Of IBelongsToFlat).Where(Function(e) e.Flat Is Nothing)

    End Function

    Public ReadOnly Property LengthUnit() As Integer
        Get
            ' Falls back to centimetres when no Units object is assigned.
            If Units Is Nothing Then Return VelmeMex.Units.Length.cm

            Return Units.Unit(VelmeMex.Units.Categories.Length)

        End Get
    End Property

    Public ReadOnly Property LengthUnitDescription() As String
        Get

            Return VelmeMex.Units.UnitConverter.GetUnitDescription(LengthUnit, False)

        End Get
    End Property


    Public Sub InitializeGeometry(priorityElements As List(Of Element))

        ' Runs three passes: priority elements with default arguments, then every wall with the
        ' first argument set, then all non-priority elements with the second and third set. Walls
        ' not in priorityElements are therefore updated twice. Rooms are updated after all element
        ' passes.
        For Each e As Element In priorityElements
            e.UpdateGeometry()
        Next

        Dim arg As New Wall.UpdateWallGeometryArguments(True, False, False, Nothing)
        For Each e As Element In Elements
            If TypeOf e Is Wall Then e.UpdateGeometry(arg)
        Next

        Dim afa As New Wall.UpdateWallGeometryArguments(False, True, True, Nothing)
        For Each e As Element In Elements
            If priorityElements.Contains(e) Then Continue For
            e.UpdateGeometry(afa)
        Next


        For Each room As Room In Rooms
            room.UpdateGeometry()
        Next

    End Sub

    ''' <summary>
    ''' Επιδιορθώνει λάθη.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FixErrors()

        ' Removals run before the type fixes, so openings and columns that get deleted are never
        ' given types.
        RemoveOrphanOpenings()
        RemoveBadColumns()
        RemoveBadThermalBridges()

        FixElementsWithoutConstructionType()
        FixOpeningsWithoutOpeningType()

    End Sub

    ''' <summary>
    ''' Διασφαλίζει ότι δεν υπάρχει στοιχείο με ConstructionType = Nothing.
    ''' </summary>
    ''' <remarks>
    ''' Διασφαλίζει ότι όλα τα στοιχεία έχουν ConstructionType.
    ''' </remarks>
    Private Sub FixElementsWithoutConstructionType()

        ' Keeps the rule by deleting such elements rather than assigning a type; the list is
        ' copied first so removal does not disturb the query.
        Dim bad = Elements.OfType(Of IHasConstructionType).Where(Function(e) e.ConstructionType Is Nothing).ToList
        For Each e In bad

            Elements.Remove(e)

        Next

    End Sub

    ''' <summary>
    ''' Διασφαλίζει ότι δεν υπάρχει άνοιγμα με OpeningType = Nothing.
    ''' </summary>
    ''' <remarks>
    ''' Διασφαλίζει ότι όλα τα ανοίγματα έχουν OpeningType.
    ''' </remarks>
    Private Sub FixOpeningsWithoutOpeningType()

        Dim bad = Elements.OfType(Of Opening).Where(Function(o) o.OpeningType Is Nothing).ToList
        For Each o In bad

            ' Every typeless opening gets the first opening type; OpeningTypes must hold at least
            ' one type whenever such an opening exists, because First throws on an empty list.
            o.OpeningType = OpeningTypes.First

        Next

    End Sub

    Private Sub RemoveOrphanOpenings()

        ' Collects first and removes after the loop, so Elements is not changed while it is being
        ' enumerated.
        Dim eesForRemoval As New List(Of Element)

        For Each ee In Elements
            If TypeOf ee IsNot Opening Then Continue For

            Dim o As Opening = CType(ee, Opening)
            If o.Wall Is Nothing Then eesForRemoval.Add(ee)

        Next


        For Each ohn In eesForRemoval
            Elements.Remove(ohn)
        Next


    End Sub

    Private Sub RemoveBadColumns()

        ' A column whose bottom or top outline has fewer than 4 vertexes is removed; a triangular
        ' base with 3 vertexes qualifies.
        Dim bad = Elements.OfType(Of Column)().Where(Function(c) (c.Bottom.Vertexes.Count < 4 OrElse c.Top.Vertexes.Count < 4)).ToList
        For Each c In bad

            Elements.Remove(c)

        Next


    End Sub

    Private Sub RemoveBadThermalBridges()

        Dim bad = Elements.OfType(Of ThermalBridge).Where(Function(tb) tb.AttachedToElement Is Nothing).ToList

    End Sub

#End Region

    Public Function TotalSelections() As Integer

        Dim nSels As Integer = 0
        For Each Floor In Floors

            ' Sums the selection counts of every floor.
            nSels += Floor.Selection.Count

        Next


        Return nSels

    End Function

    Public Event SelectionChanged(ByVal e As List(Of Element), ByVal lRedraw As Boolean)
    Private Sub FloorSelectionChangedHandler(ByVal e As List(Of Element), ByVal Redraw As Boolean)

        RaiseEvent SelectionChanged(e, Redraw)


    End Sub

#Region "Events Functions"
    Public Event FloorAdded(ByVal Floor As Floor)
    Private Sub FloorAddedHandler(ByVal sender As IList(Of Floor), ByVal item As Floor)

        ' Each new floor is subscribed so its selection changes reach SelectionChanged;
        ' FloorRemovedHandler unsubscribes floors that are removed.
        AddHandler item.SelectionChanged, AddressOf FloorSelectionChangedHandler

        RaiseEvent FloorAdded(item)

    End Sub

    Public Event FloorRemoved(ByVal Floor As Floor)

    Private Sub FloorRemovedHandler(ByVal sender As IList(Of Floor), ByVal item As Floor)

        RemoveHandler item.SelectionChanged, AddressOf FloorSelectionChangedHandler
        RaiseEvent FloorRemoved(item)

    End Sub

    Public Event FlatAdded(ByVal Flat As Flat)
    Private Sub FlatAddedHandler(ByVal sender As IList(Of Flat), ByVal item As Flat)

        ' The flat list is re-sorted by Name after every addition, so positions, including
        ' Flats(0), can shift.
        _Flats.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)
        RaiseEvent FlatAdded(item)

    End Sub

    Public Event FlatRemoved(ByVal Flat As Flat)
    Private Sub FlatRemovedHandler(ByVal sender As IList(Of Flat), ByVal item As Flat)

        RaiseEvent FlatRemoved(item)

    End Sub


    Public Event ConstructionTypeAdded(ByVal ConType As ConstructionType)
    Private Sub ConstructionTypeAddedHandler(ByVal sender As IList(Of ConstructionType), ByVal item As ConstructionType)

        RaiseEvent ConstructionTypeAdded(item)

    End Sub

    Public Event ConstructionTypeRemoved(ByVal ConType As ConstructionType)
    Private Sub ConstructionTypeRemovedHandler(ByVal sender As IList(Of ConstructionType), ByVal item As ConstructionType)

        RaiseEvent ConstructionTypeRemoved(item)

    End Sub

    Public Event ConstructionTypesModified(ByVal ConTypes As List(Of ConstructionType))

    Private Sub OpeningTypeAddedHandler(ByVal sender As IList(Of OpeningType), ByVal item As OpeningType)

        RaiseEvent OpeningTypeAdded(item)

    End Sub
    Public Event OpeningTypeAdded(ByVal ConType As OpeningType)


    Private Sub OpeningTypeRemovedHandler(ByVal sender As IList(Of OpeningType), ByVal item As OpeningType)

        RaiseEvent OpeningTypeRemoved(item)

    End Sub
    Public Event OpeningTypeRemoved(ByVal ConType As OpeningType)

    Public Event OpeningTypesModified(ByVal ConTypes As List(Of OpeningType))

    Private Sub RoomAddedHandler(ByVal sender As IList(Of Room), ByVal item As Room)

        RaiseEvent RoomAdded(item)

    End Sub
    Public Event RoomAdded(ByVal Room As Room)


    Private Sub RoomRemovedHandler(ByVal sender As IList(Of Room), ByVal item As Room)

        RaiseEvent RoomRemoved(item)

    End Sub
    Public Event RoomRemoved(ByVal Room As Room)

    Private Sub ElementAddedHandler(ByVal sender As IList(Of Element), ByVal item As Element)

        RaiseEvent ElementAdded(item)

    End Sub
    Public Event ElementAdded(ByVal Element As Element)


    Private Sub ElementRemovedHandler(ByVal sender As IList(Of Element), ByVal item As Element)

        RaiseEvent ElementRemoved(item)

    End Sub
    Public Event ElementRemoved(ByVal Element As Element)


#End Region

    Public Sub ToTree(treeview As TreeView)

        ' Rebuilds the tree on each call: a Building root with Elements, Floors and Rooms
        ' branches, rooms shown by name only, fully expanded.
        treeview.Nodes.Clear()

        Dim treeroot = treeview.Nodes.Add("Building")

        'Elements
        Dim root_elements = treeroot.Nodes.Add("Elements")
        For Each element In Me.Elements
            root_elements.Nodes.Add(element.ToTreeNode)
        Next

        'Floors
        Dim root_floors = treeroot.Nodes.Add("Floors")
        For Each floor In Me.Floors
            root_floors.Nodes.Add(floor.ToTreeNode)
        Next

        Dim root_rooms = treeroot.Nodes.Add("Rooms")
        For Each room In Me.Rooms
            root_rooms.Nodes.Add(room.Name)
        Next

        treeroot.ExpandAll()


    End Sub

    Private Sub UnitsChanged()

        ' Recomputes the geometry of all elements and then all rooms before raising
        ' ResketchAfterUnitsChanged, so listeners redraw from updated shapes.
        For Each el As Element In Elements
            el.UpdateGeometry()
        Next


        For Each room In Rooms
            room.UpdateGeometry()
        Next

        Dim name As String
        For Each floor As Floor In Floors
            name = floor.Name
        Next


        RaiseEvent ResketchAfterUnitsChanged()

    End Sub

    Public Event ResketchAfterUnitsChanged()

End Class

End Namespace
