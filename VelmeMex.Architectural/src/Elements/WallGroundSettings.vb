' Holds a wall's ground settings: four dimensions and a ground level line, together with a guid
' that identifies the object for serialization. Each dimension sits in a TDouble wrapper, and the
' properties only pass its Value through.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry

Namespace Elements
    Public Class WallGroundSettings
        Implements ISerializable
        ''' <summary>
        ''' A new guid is made on construction, and the setter lets a loader replace it with a
        ''' stored one.
        ''' </summary>
        Private _guid As Guid = Guid.NewGuid

        '****************************************************************************************************
        '* Grouping properties
        '****************************************************************************************************
        Private _GroundLeft As New TDouble(0, "", "N3", 0, 100, 0.1, "", "", True, "Cat_Dimensions")
        ''' <summary>
        ''' Like the other three dimensions, this starts at 0 and is given 0 and 100 as limits, with
        ''' a step of 0.1 and a three-decimal format.
        ''' </summary>
        Private _GroundRight As New TDouble(0, "", "N3", 0, 100, 0.1, "", "", True, "Cat_Dimensions")
        Private _TopDepth As New TDouble(0, "", "N3", 0, 100, 0.1, "", "", True, "Cat_Dimensions")
        Private _BottomDepth As New TDouble(0, "", "N3", 0, 100, 0.1, "", "", True, "Cat_Dimensions")
        ''' <summary>
        ''' Starts as a new Line rather than Nothing, but the setter accepts any value including
        ''' Nothing, so readers may still meet Nothing.
        ''' </summary>
        Private _GroundLevelLine As New Line

        Public Property guid As System.Guid Implements DataTypes.ISerializable.guid
            Get
                Return _guid
            End Get
            Set(ByVal Value As System.Guid)
                _guid = Value
            End Set
        End Property

        Public Property GroundLeft As Double
            Get
                Return _GroundLeft.Value
            End Get
            Set(ByVal Value As Double)
                _GroundLeft.Value = Value
            End Set
        End Property

        Public Property GroundRight As Double
            Get
                Return _GroundRight.Value
            End Get
            Set(ByVal Value As Double)
                _GroundRight.Value = Value
            End Set
        End Property

        Public Property TopDepth As Double
            Get
                Return _TopDepth.Value
            End Get
            Set(ByVal Value As Double)
                _TopDepth.Value = Value
            End Set
        End Property

        Public Property BottomDepth As Double
            Get
                Return _BottomDepth.Value
            End Get
            Set(ByVal Value As Double)
                _BottomDepth.Value = Value
            End Set
        End Property

        Public Property GroundLevelLine As Line
            Get
                Return _GroundLevelLine
            End Get
            Set(ByVal Value As Line)
                _GroundLevelLine = Value
            End Set
        End Property
    End Class
End Namespace
