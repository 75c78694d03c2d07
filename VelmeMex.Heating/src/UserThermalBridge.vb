' Holds a linear thermal bridge of a heating room, either typed in by the user or derived from an
' opening surface, plus a set of plan visibility flags. Each value lives in a typed wrapper field
' (TInteger, TDoubleU, Tstring, TBoolean or ObjectReference), and the public properties read and
' write the wrapper's Value or Obj. When Opening is set, the Contact, Description and Length
' getters take their values from the opening instead of the stored fields. ToThermalBridge copies
' the current values into an architectural ThermalBridge, and it needs Room to be set first.
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Math
Imports VelmeMex.Reflection
Imports VelmeMex.Physics
Imports VelmeMex.Serialization

<Obsolete()> Public Class UserThermalBridge
    Implements ISerializable
#Region "Properties"
    Public Property guid As Guid = Guid.NewGuid Implements ISerializable.guid

    ''' <summary>
    ''' Selects which edge of the opening the bridge runs along. The Length getter uses it: Sides
    ''' counts both jambs, while Top and Base use the opening's length.
    ''' </summary>
    Public Enum OpeningBridgeTypes
        Top = 0
        Sides = 1
        Base = 2
    End Enum

    Private _AdjacentSpace As New ObjectReference
    Public Property AdjacentSpace As Architectural.Elements.Room
        Get
            Return _AdjacentSpace.Obj
        End Get
        Set(value As Architectural.Elements.Room)
            _AdjacentSpace.Obj = value
        End Set
    End Property

    Private _Opening As New ObjectReference
    Public Property Opening As UserSurface
        Get
            Return _Opening.Obj
        End Get
        Set(value As UserSurface)
            _Opening.Obj = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as an integer wrapper. The property converts it to and from the enum, so an unlisted
    ''' integer gives an enum value that no Select case matches.
    ''' </summary>
    Private _OpeningBridgeType As New TInteger(0)
    Public Property OpeningBridgeType As OpeningBridgeTypes
        Get
            Return _OpeningBridgeType.Value
        End Get
        Set(value As OpeningBridgeTypes)
            _OpeningBridgeType.Value = value
        End Set
    End Property

    Private _SortNo As New TInteger(1)
    Public Property SortNo As Integer
        Get
            Return _SortNo.Value
        End Get
        Set(value As Integer)
            _SortNo.Value = value
        End Set
    End Property
    ''' <summary>
    ''' While an Opening is attached, the getter returns the opening's contact. The setter still
    ''' writes this field, but that value is ignored until Opening is cleared.
    ''' </summary>
    Private _Contact As New TInteger(1, , , , , , "ADJACENT", , True)
    Public Property Contact As Architectural.Elements.SurfaceContactType
        Get
            If Opening IsNot Nothing Then Return Opening.Contact
            Return _Contact.Value
        End Get
        Set(value As Architectural.Elements.SurfaceContactType)
            _Contact.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The adjacent room's name wins over the contact type's enum name. With no adjacent space, a
    ''' contact of ADJACENT reads "ADJACENT".
    ''' </summary>
    Public ReadOnly Property ContactDescription As String
        Get
            Dim S As String = Contact.ToString
            If AdjacentSpace IsNot Nothing Then
                S = AdjacentSpace.Name
            End If
            Return S
        End Get
    End Property

    Private _Code As New Tstring
    Public Property Code As String
        Get
            Return _Code.Value
        End Get
        Set(value As String)
            _Code.Value = value
        End Set
    End Property
    ''' <summary>
    ''' With an opening, the text is built from the opening's code and the edge type. For example,
    ''' opening code "W1" with Sides gives "W1 Sides". The stored value, and any value set, is then
    ''' unused.
    ''' </summary>
    Private _Description As New Tstring
    Public Property Description As String
        Get
            If Opening IsNot Nothing Then
                Return Opening.Code & " " & OpeningBridgeType.ToString
            End If
            Return _Description.Value
        End Get
        Set(value As String)
            _Description.Value = value
        End Set
    End Property

    Private _NoOfSurfaces As New TInteger(1, , , 1, 99999, 1, "NoOfWalls", "", True)
    Public Property NoOfSurfaces() As Integer
        Get
            Return _NoOfSurfaces.Value
        End Get
        Set(value As Integer)
            _NoOfSurfaces.Value = value
        End Set
    End Property

    Private _Length As New TDoubleU(0, [Units].Categories.Length, "", "N2")

    ''' <summary>
    ''' With an opening, the length follows its geometry. Top and Base return the opening's length,
    ''' and Sides returns twice its height, so a height of 2.1 gives 4.2. With no opening, or an
    ''' enum value not listed, the stored length is returned.
    ''' </summary>
    Public Property Length() As Double
        Get
            If Opening IsNot Nothing Then
                Select Case OpeningBridgeType
                    Case OpeningBridgeTypes.Top, OpeningBridgeTypes.Base
                        Return Opening.Length
                    Case OpeningBridgeTypes.Sides
                        Return Opening.Height * 2
                End Select
            End If
            Return _Length.Value
        End Get
        Set(value As Double)
            _Length.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The total over all identical surfaces. The setter stores the per-surface length, so 10 with
    ''' 4 surfaces stores 2.5. If NoOfSurfaces is 0, the division is done in Double and stores
    ''' Infinity or NaN rather than throwing. While an Opening is set, the getter ignores the stored
    ''' length.
    ''' </summary>
    Public Property FinalLength As Double
        Get
            Return NoOfSurfaces * Length
        End Get
        Set(value As Double)
            _Length.Value = value / NoOfSurfaces
        End Set
    End Property

    Private _Psi As New TDoubleU(0, [Units].Categories.LinearThermalTransmittance, "", "N3")
    Public Property Psi As Double
        Get
            Return _Psi.Value
        End Get
        Set(value As Double)
            _Psi.Value = value
        End Set
    End Property

    Private _NoOfBridges As New TInteger(1, , , , , , "NoOfWalls", "", True)

    ''' <summary>
    ''' Goes through Room, so it throws NullReferenceException when Room has not been set.
    ''' </summary>
    Public ReadOnly Property ArchRoom As Architectural.Elements.Room
        Get
            Return Room.ArchRoom
        End Get
    End Property

    ''' <summary>
    ''' Stored untyped and cast back on read. Only values of type Room can be assigned through the
    ''' setter.
    ''' </summary>
    Private _Room As Object
    Public Property Room() As Room
        Get
            Return CType(_Room, Room)
        End Get
        Set(value As Room)
            _Room = value
        End Set
    End Property

    ''' <summary>
    ''' Sorts bridges by contact or adjacent room, then by code. For example, a room "Kitchen" with
    ''' code "TB1" gives "Kitchen TB1".
    ''' </summary>
    Public ReadOnly Property OrderingString As String
        Get
            Return $"{ContactDescription} {Code}"
        End Get
    End Property

    ''' <summary>
    ''' Splits the literal at commas into six entries. Each entry is the name of a property of this
    ''' class, and ArchRoom is a read-only one.
    ''' </summary>
    Public Shared ReadOnly Property TabulationPropertyNames As String()
        Get
            Return "OpeningBridgeType,Contact,Description,Length,Psi,ArchRoom".Split(","c).ToArray
        End Get
    End Property

    ''' <summary>
    ''' Uses Length, not FinalLength, so NoOfSurfaces is not multiplied in. The contact type is
    ''' always set to Undefined, whatever Contact returns. Room must be set, or the ArchRoom read
    ''' throws.
    ''' </summary>
    Public Function ToThermalBridge() As Architectural.Elements.ThermalBridge
        ToThermalBridge = New Architectural.Elements.ThermalBridge
        ToThermalBridge.Name = Code
        ToThermalBridge.Length = Length
        ToThermalBridge.Psi = Psi
        ToThermalBridge.LibName = Description
        ToThermalBridge.Room = Room.ArchRoom
        ToThermalBridge.ContactType = Architectural.Elements.SurfaceHeatingType.Undefined
        ToThermalBridge.AdjacentSpace = AdjacentSpace
    End Function

    ''' <summary>
    ''' True only when no opening is attached, meaning the values come from the stored fields.
    ''' </summary>
    Public ReadOnly Property AddedByUser As Boolean
        Get
            Return Opening Is Nothing
        End Get
    End Property
#End Region

#Region "Constructors"
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Builds a user-entered bridge. No Opening is set, so the stored code, description, length and
    ''' psi are the values the getters return.
    ''' </summary>
    Public Sub New(Room As Heating.Room, Code As String, Description As String, Length As Double, Psi As Double)
        Me.Room = Room
        Me.Code = Code
        Me.Description = Description
        Me.Length = Length
        Me.Psi = Psi
    End Sub

    ''' <summary>
    ''' Builds a bridge tied to an opening. Description and Length are worked out from the opening
    ''' when read, and Code and Psi keep their defaults until set.
    ''' </summary>
    Public Sub New(Room As Heating.Room, Opening As UserSurface, BridgeType As OpeningBridgeTypes)
        Me.Room = Room
        Me.Opening = Opening
        Me.OpeningBridgeType = BridgeType
    End Sub
#End Region
End Class

''' <summary>
''' Flags that switch groups of plan elements on or off. Each one is a TBoolean that starts as True.
''' </summary>
Public Class ViewSettings
    Implements ISerializable

#Region "Properties"
    Public Property guid As Guid = Guid.NewGuid Implements ISerializable.guid

    Private _ViewRadiators As New TBoolean(True, True, , , , , "YesNo")
    ''' <summary>
    ''' Στην κάτοψη να εμφανίζονται τα σώματα
    ''' </summary>
    Public Property ViewRadiators As Boolean
        Get
            Return _ViewRadiators.Value
        End Get
        Set(value As Boolean)
            _ViewRadiators.Value = value
        End Set
    End Property

    Private _ViewFCUs As New TBoolean(True, True, , , , , "YesNo")
    ''' <summary>
    ''' Στην κάτοψη να εμφανίζονται τα FCUs
    ''' </summary>
    Public Property ViewFCUs As Boolean
        Get
            Return _ViewFCUs.Value
        End Get
        Set(value As Boolean)
            _ViewFCUs.Value = value
        End Set
    End Property

    Private _ViewPipes As New TBoolean(True, True, , , , , "YesNo")
    Public Property ViewPipes As Boolean
        Get
            Return _ViewPipes.Value
        End Get
        Set(value As Boolean)
            _ViewPipes.Value = value
        End Set
    End Property
    Private _ViewManifolds As New TBoolean(True, True, , , , , "YesNo")
    Public Property ViewManifolds As Boolean
        Get
            Return _ViewManifolds.Value
        End Get
        Set(value As Boolean)
            _ViewManifolds.Value = value
        End Set
    End Property
    Private _ViewBoilers As New TBoolean(True, True, , , , , "YesNo")
    Public Property ViewBoilers As Boolean
        Get
            Return _ViewBoilers.Value
        End Get
        Set(value As Boolean)
            _ViewBoilers.Value = value
        End Set
    End Property
    Private _ViewFloorHeatingCircuits As New TBoolean(True, True, , , , , "YesNo")
    Public Property ViewFloorHeatingCircuits As Boolean
        Get
            Return _ViewFloorHeatingCircuits.Value
        End Get
        Set(value As Boolean)
            _ViewFloorHeatingCircuits.Value = value
        End Set
    End Property
    Private _ViewHeatPumps As New TBoolean(True, True, , , , , "YesNo")
    Public Property ViewHeatPumps As Boolean
        Get
            Return _ViewHeatPumps.Value
        End Get
        Set(value As Boolean)
            _ViewHeatPumps.Value = value
        End Set
    End Property

    Private _ViewHeatingBoilers As New TBoolean(True, True, , , , , "YesNo")
    Public Property ViewHeatingBoilers As Boolean
        Get
            Return _ViewHeatingBoilers.Value
        End Get
        Set(value As Boolean)
            _ViewHeatingBoilers.Value = value
        End Set
    End Property
#End Region

End Class
