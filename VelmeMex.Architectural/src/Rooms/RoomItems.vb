' Gathers the surfaces and thermal bridges of rooms into a RoomItems bundle that can be narrowed
' by heating or cooling type. RoomItemsSelector takes some part of the project's building, picks
' the matching rooms and wraps them. For flats and unheated spaces, the selector's surface domain
' decides whether only heated or only air-conditioned rooms count. Items built from rooms are lazy
' LINQ queries, so they reflect the rooms at the time they are enumerated.
Imports VelmeMex.Architectural.Elements

Namespace Rooms

    Public Class RoomItems

        Public Property Surfaces As IEnumerable(Of Surface)
        Public Property ThermalBridges As IEnumerable(Of ThermalBridge)


        Friend Sub New(surfaces As IEnumerable(Of Surface), thermalBridges As IEnumerable(Of ThermalBridge))

            Me.Surfaces = surfaces
            Me.ThermalBridges = thermalBridges

        End Sub

        ''' <summary>
        ''' Flattens the surfaces and bridges of every room through SelectMany, so nothing is read
        ''' until a caller enumerates them.
        ''' </summary>
        Public Sub New(rooms As IEnumerable(Of Room))

            Me.Surfaces = rooms.SelectMany(Function(r) r.Surfaces)
            Me.ThermalBridges = rooms.SelectMany(Function(r) r.ThermalBridges)

        End Sub

        ''' <summary>
        ''' Each read builds a fresh instance around its own empty lists, so no single empty object
        ''' is shared.
        ''' </summary>
        Public Shared ReadOnly Property [Empty] As RoomItems
            Get
                Return New RoomItems(New List(Of Surface), New List(Of ThermalBridge))

            End Get
        End Property

        ''' <summary>
        ''' Keeps a surface when its HeatingType is listed and a bridge when its ContactType is
        ''' listed, so an empty list of types yields no items at all.
        ''' </summary>
        Public Function Filter(surfaceContactTypes As IEnumerable(Of SurfaceHeatingType)) As RoomItems

            Dim s = Me.Surfaces.Where(Function(surface) surfaceContactTypes.Contains(surface.HeatingType))
            Dim tb = Me.ThermalBridges.Where(Function(bridge) surfaceContactTypes.Contains(bridge.ContactType))

            Return New RoomItems(s, tb)

        End Function


        Public Function Filter(surfaceCoolingTypes As IEnumerable(Of SurfaceCoolingType)) As RoomItems

            Dim s = Me.Surfaces.Where(Function(surface) surfaceCoolingTypes.Contains(surface.CoolingType))
            ' Cooling has no bridge filter, so ThermalBridges is an empty list here.
            Return New RoomItems(s, New List(Of ThermalBridge))

        End Function

    End Class


    Public Class RoomItemsSelector

        Private project As IProjectWithBuilding
        ''' <summary>
        ''' Only Heating and Cooling narrow the room set; any other domain value leaves the flat and
        ''' unheated queries unfiltered.
        ''' </summary>
        Dim domain As SurfaceDomain


        Public Sub New(project As IProjectWithBuilding, surfaceDomain As SurfaceDomain)

            Me.project = project
            Me.domain = surfaceDomain
        End Sub


        Public Function GetAllBuildingItems() As RoomItems

            Dim roomsFiltered = project.Building.Rooms
            Return New RoomItems(roomsFiltered)

        End Function


        ''' <summary>
        ''' Dispatches on the runtime type. Nothing, any other type, or a string other than exactly
        ''' "UnheatedSpaces" falls through to Empty.
        ''' </summary>
        Public Function GetItemsOf(o As Object) As RoomItems

            If TypeOf o Is Room Then

                Return GetItemsOf(DirectCast(o, Room))

            ElseIf TypeOf o Is Flat Then

                Return GetItemsOf(DirectCast(o, Flat))

            ElseIf TypeOf o Is Tuple(Of Flat, Floor) Then

                Return GetItemsOf(DirectCast(o, Tuple(Of Flat, Floor)))

            ElseIf TypeOf o Is String AndAlso o.ToString = "UnheatedSpaces" Then

                Return GetItemsOf(o.ToString)

            ElseIf TypeOf o Is Building Then

                ' Takes the project's building through GetAllBuildingItems rather than the object
                ' that was passed in.
                Return GetAllBuildingItems()

            Else

                Return RoomItems.Empty

            End If

        End Function

        Public Function GetItemsOf(room As Room) As RoomItems

            Return New RoomItems(room.Surfaces, room.ThermalBridges)

        End Function

        Public Function GetItemsOf(flat As Flat) As RoomItems

            ' Rooms match the flat by reference through Is, not by value equality.
            Dim roomsFiltered = project.Building.Rooms.Where(Function(r) r.Flat Is flat)

            If domain = SurfaceDomain.Heating Then
                roomsFiltered = roomsFiltered.Where(Function(r) r.IsHeated)
            End If

            If domain = SurfaceDomain.Cooling Then
                roomsFiltered = roomsFiltered.Where(Function(r) r.IsAirConditioned)
            End If

            Return New RoomItems(roomsFiltered)

        End Function

        Public Function GetItemsOf(flatFloor As Tuple(Of Flat, Floor)) As RoomItems

            ' Both the flat and the floor must match by reference, and unlike the flat overload no
            ' domain filter is applied here.
            Dim roomsFiltered = project.Building.Rooms.Where(Function(r) r.Flat Is flatFloor.Item1 AndAlso r.Floor Is flatFloor.Item2)
            Return New RoomItems(roomsFiltered)

        End Function

        Public Function GetItemsOf(building As Building) As RoomItems

            Dim roomsFiltered = building.Rooms

            Return New RoomItems(roomsFiltered)

        End Function

        Public Function GetItemsOf(type As String) As RoomItems

            If TypeOf type Is String AndAlso type.ToString = "UnheatedSpaces" Then

                Dim roomsFiltered = project.Building.Rooms

                If domain = SurfaceDomain.Heating Then
                    ' ToList fixes which rooms count at call time, while their surfaces are still
                    ' read lazily.
                    roomsFiltered = roomsFiltered.Where(Function(r) r.IsHeated = False).ToList
                End If

                If domain = SurfaceDomain.Cooling Then
                    roomsFiltered = roomsFiltered.Where(Function(r) r.IsAirConditioned = False).ToList
                End If

                Return New RoomItems(roomsFiltered)

            Else

                Return RoomItems.Empty

            End If

        End Function



    End Class


End Namespace
