' Models a flat as a named grouping of rooms in a building, with no geometry of its own.
' Membership is stored on each room: AddRoom and RemoveRoom only set or clear the room's Flat
' reference. Every query (GetRooms, the heated and air-conditioned variants, RoomSummary,
' GetFloors, Area, Volume) rescans Building.Rooms for rooms pointing at this instance. Building
' must therefore be set, through the full constructor or the property, before any query runs. The
' equality operators compare guids, but room membership compares object identity.
Imports VelmeMex.DataTypes

Namespace Elements
''' <summary>
''' Flat.
''' A flat has no geometry, it is the logical association between a group of rooms on the same floor.
''' </summary>
''' <remarks>
''' Meta : 
''' - Flat retrieves rooms that are assigned to its floor, based on room.flat property
''' - Its only property, besides name,owner,code... is the area
''' </remarks>
Public MustInherit Class Flat
  Implements ISerializable

#Region " Construction / Destruction / Initialization "
  Public Sub New()
    'EXCLUSIVELY for serialization
  End Sub

  ''' <summary>
  ''' The building is read from the project once here; later changes to project.Building reach the
  ''' flat only through the Building property.
  ''' </summary>
  Public Sub New(code As String, name As String, owner As String,
                 project As IProjectWithBuilding)
    _Code.Value = code
    _Name.Value = name
    _Owner.Value = owner
    _Building.Obj = project.Building
    _project = project
  End Sub


#End Region

#Region " Properties "
  Protected _guid As System.Guid = System.Guid.NewGuid
  Public Property guid As Guid Implements ISerializable.guid
    Get
      Return _guid
    End Get
    Set(value As Guid)
      _guid = value
    End Set
  End Property

  Protected _Building As New ObjectReference
  Public Property Building As Building
    Get
      Return CType(_Building.Obj, Building)
    End Get
    Set(value As Building)
      _Building.Obj = value
    End Set
  End Property

  ''' <summary>
  ''' Floors are derived from the rooms, not stored. For example, rooms on floors at elevations 3, 0
  ''' and 3 give the list [0, 3], with each floor once. A flat with no rooms gives an empty list.
  ''' </summary>
  Public Function GetFloors() As IEnumerable(Of Floor)
    Dim rooms = GetRooms()
    Dim floors = rooms.Select(Function(r) r.Floor).Distinct
    Return floors.OrderBy(Function(f) f.Elevation).ToList
  End Function

  Protected _Code As New TString("", True)
  Public Property Code() As String
    Get
      Return _Code.Value
    End Get
    Set(value As String)
      _Code.Value = value
    End Set
  End Property


  Protected _Name As New TString("", True)
  Public Property Name() As String
    Get
      Return _Name.Value
    End Get
    Set(value As String)
      _Name.Value = value
    End Set
  End Property

  Protected _Owner As New TString("", True)
  Public Property Owner() As String
    Get
      Return _Owner.Value
    End Get
    Set(value As String)
      _Owner.Value = value
    End Set
  End Property

  ''' <summary>
  ''' For example, rooms "Kitchen" and "Bath" give "2 (Kitchen, Bath)", and an empty flat gives "-".
  ''' </summary>
  Public ReadOnly Property RoomSummary As String
    Get
      Dim rooms = GetRooms()
      If Not rooms.Any Then Return "-"
      Return $"{rooms.Count} ({String.Join(", ", rooms.Select(Function(r) r.Name))})"
    End Get
  End Property

  ''' <summary>
  ''' Matching uses reference identity (Is), so a different Flat object with the same guid claims
  ''' none of these rooms, even though the = operator would call the two flats equal. ToList returns
  ''' a snapshot, not a live view.
  ''' </summary>
  Public Function GetRooms() As IEnumerable(Of Room)
    Return Building.Rooms.Where(Function(r) r.Flat IsNot Nothing AndAlso r.Flat Is Me).ToList
  End Function
  Public Function GetAirConditionedRooms() As IEnumerable(Of Room)
    Return Building.Rooms.Where(Function(r) r.Flat IsNot Nothing AndAlso r.Flat Is Me AndAlso r.IsAirConditioned).ToList
  End Function
  Public Function GetHeatedRooms() As IEnumerable(Of Room)
    Return Building.Rooms.Where(Function(r) r.Flat IsNot Nothing AndAlso r.Flat Is Me AndAlso r.IsHeated).ToList
  End Function

  ''' <summary>
  ''' A room holds a single Flat reference, so adding it here drops it from whichever flat it
  ''' pointed to before.
  ''' </summary>
  Public Sub AddRoom(room As Room)
    room.Flat = Me
  End Sub

  Public Sub RemoveRoom(room As Room)
    ' Clears the room's flat unconditionally, even when the room currently belongs to a different
    ' flat.
    room.Flat = Nothing
  End Sub

  Public Function ContainsRoom(room As Room) As Boolean
    Return Me Is room.Flat
  End Function

  Protected _project As Object
#End Region

#Region " Methods "

  Public Shared Operator =(f1 As Flat, f2 As Flat) As Boolean
    ' Two Nothing values are equal and Nothing never equals a real flat, so <> is always the
    ' negation of =.
    If f1 Is Nothing OrElse f2 Is Nothing Then Return f1 Is f2 Else Return f1.guid = f2.guid
  End Operator

  Public Shared Operator <>(f1 As Flat, f2 As Flat) As Boolean
    Return Not (f1 = f2)
  End Operator

  Public Overrides Function ToString() As String
    Return Name
  End Function

#End Region 'Methods

#Region " Area etc "

  Private _AreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Α")
  Private _AreaUnit As Integer = 2101 'MO

  Private _VolumeSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "V")
  Private _VolumeUnit As Integer = 2201 'KIVIK

  Public ReadOnly Property Area As Double
    Get
      Dim rooms = GetRooms()
      Dim RoomsList = rooms.ToList
      ' Plain sum of room areas; an empty flat gives 0.
      Return RoomsList.Sum(Function(r) r.Area)
    End Get
  End Property

  Public ReadOnly Property Volume As Double
    Get
      Dim rooms = GetRooms()
      Dim RoomsList = rooms.ToList
      ' For example, rooms with area 20 and height 3 and with area 10 and height 2.5 give 60 + 25
      ' = 85.
      Return RoomsList.Sum(Function(r) r.Area * r.Height)
    End Get
  End Property
#End Region
End Class
End Namespace
