' Holds the shared identity, naming and floor data for non-visual electrical entities and exposes
' a GUID through ISerializable. Each value lives in a wrapper object (TString, TBoolean, TInteger,
' ObjectReference), and the public properties read or write its Value or Obj. Settings arrive
' through either the parameterized constructor or Initialize, and both copy the settings' standard
' into _Standard. Derived classes override the name and type-text properties.
Imports VelmeMex.DataTypes
Imports VelmeMex.Architectural.Elements

Namespace Elements
    '! Our basic class for all Non Visual Electrical entities.
    Public Class Base
        Implements DataTypes.ISerializable

        ''' <summary>
        ''' Each instance starts with a fresh Guid, and the guid setter can replace it.
        ''' </summary>
        Protected _GUID As Guid = Guid.NewGuid()
        ''' <summary>
        ''' Holds the floor as an untyped reference; the Floor property casts it back.
        ''' </summary>
        Protected _Floor As New ObjectReference
        Protected _ShortName As New TString("ΠΦ", True, , , "Cat_General")
        Protected _Name As New TString("", True, , , "Cat_General")
        Protected _Comments As New TString("", True, , , )
        Protected _PrintComments As New TBoolean(False, True, , , , , , )
        'new member variable for Electrical settings
        Protected _ElectricalSettings As Object
        'new member variable for Electrical standard
        Protected _Standard As New TInteger(0, , , Decimal.MinValue, Decimal.MaxValue, 1, , , True)


        '! Default constructor (no parameters).
        Public Sub New()
            MyBase.New()
        End Sub

        '!Base Constructor.
        Public Sub New(ByVal Settings As Electrical.Settings, Optional ByVal Floor As Architectural.Elements.Floor = Nothing, Optional ByVal NodeName As String = "")
            MyBase.New()
            _ElectricalSettings = Settings
            ' Settings must not be Nothing, because its Standard is read here. The same holds in
            ' Initialize.
            _Standard.Value = Settings.Standard
            ' A Floor left as Nothing is stored as is, and FloorName then returns its placeholder
            ' text.
            Me.Floor = Floor
            Name = NodeName
        End Sub

        '! Sets the electrical settings and standard of the object.
        Public Overridable Sub Initialize(Settings As Electrical.Settings)
            ' Calling Initialize again replaces the settings and overwrites the stored standard.
            _ElectricalSettings = Settings
            _Standard.Value = Settings.Standard
        End Sub


        Public Property guid As System.Guid Implements DataTypes.ISerializable.guid
            Get
                guid = _GUID
            End Get
            Set
                _GUID = Value
            End Set
        End Property

        Public Property Floor As Architectural.Elements.Floor
            Get
                ' Nothing casts to Nothing, but any non-Floor object stored in the reference makes
                ' this cast throw.
                Floor = CType(_Floor.Obj, Architectural.Elements.Floor)
            End Get
            Set
                _Floor.Obj = Value
            End Set
        End Property
        'property Name
        Public Property Name As String
            Get
                Name = _Name.Value
            End Get
            Set
                _Name.Value = Value
            End Set
        End Property
        'property Comments
        Public Property Comments As String
            Get
                Comments = _Comments.Value
            End Get
            Set
                _Comments.Value = Value
            End Set
        End Property
        'property PrintComments
        Public Property PrintComments As Boolean
            Get
                PrintComments = _PrintComments.Value
            End Get
            Set
                _PrintComments.Value = Value
            End Set
        End Property
        'property short name
        Public Property ShortName As String
            Get
                ShortName = _ShortName.Value
            End Get
            Set
                _ShortName.Value = Value
            End Set
        End Property
        '!Floor's name
        Public ReadOnly Property FloorName As String
            Get
                ' This guard is needed because the Floor is optional in the constructor and can be
                ' Nothing.
                If Me.Floor IsNot Nothing Then
                    FloorName = Me.Floor.Name
                Else
                    FloorName = "!!!!"
                End If
            End Get
        End Property
        Protected ReadOnly Property _ES As Settings
            Get
                ' Returns Nothing when no settings were given, such as after the parameterless
                ' constructor; Standard relies on this.
                _ES = CType(_ElectricalSettings, Settings)
            End Get
        End Property
        Public Overridable ReadOnly Property ObjectTypeName As String
            Get
                ' Generic default text that derived types are expected to override.
                Return "Object type"
            End Get
        End Property
        Public Overridable ReadOnly Property NameWithData As String
            Get
                ' Without an override, this and NameWithDataAndCable both return the plain Name.
                Return Me.Name
            End Get
        End Property
        Public Overridable ReadOnly Property NameWithDataAndCable As String
            Get
                Return Me.Name
            End Get
        End Property
        Public ReadOnly Property Standard As ElectricalStandard
            Get
                ' Live settings win over the copy: if the settings' Standard changes after
                ' Initialize, this returns the new value. Only when no settings are attached does
                ' it cast the stored integer, 0 by default, to ElectricalStandard.
                Return If(_ES IsNot Nothing, _ES.Standard, CType(_Standard.Value, ElectricalStandard))
            End Get
        End Property
    End Class
End Namespace
