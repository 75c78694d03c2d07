Partial Public Class HeatingProject

#Region "Loads of all rooms"
    ''' <summary>
    ''' The people loads of every room of the building, room by room in the order of Rooms. Never
    ''' Nothing: a building without rooms or loads gives an empty list.
    ''' </summary>
    Public Function GetBuildingInternalLoadsFromPeople() As IList(Of RoomPeople)
        Return Rooms.SelectMany(Function(r) r.People).ToList
    End Function

    ''' <summary>
    ''' The lighting loads of every room of the building, room by room; never Nothing.
    ''' </summary>
    Public Function GetBuildingInternalLoadsFromLighting() As IList(Of RoomLighting)
        Return Rooms.SelectMany(Function(r) r.Lights).ToList
    End Function

    ''' <summary>
    ''' The miscellaneous (equipment) loads of every room of the building, room by room; never
    ''' Nothing.
    ''' </summary>
    Public Function GetBuildingInternalLoadsFromMiscellaneous() As IList(Of RoomMiscellaneous)
        Return Rooms.SelectMany(Function(r) r.Miscellaneous).ToList
    End Function

    ''' <summary>
    ''' The ventilation air of every room of the building, room by room; never Nothing.
    ''' </summary>
    Public Function GetBuildingAirLoadsFromVentilation() As IList(Of RoomAir)
        Return Rooms.SelectMany(Function(r) r.Ventilation).ToList
    End Function

    ''' <summary>
    ''' The infiltration air of every room of the building, room by room; never Nothing.
    ''' </summary>
    Public Function GetBuildingAirLoadsFromInfiltration() As IList(Of RoomAir)
        Return Rooms.SelectMany(Function(r) r.Infiltration).ToList
    End Function
#End Region

End Class
