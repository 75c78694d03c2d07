' Holds the settings of one local shading element: an overhang, a left and a right side fin, and a
' set of louvres. Each group has its own Boolean flag and numeric values. Every setting lives in a
' typed wrapper field (TString, TBoolean, TDoubleU, TInteger), built with a starting value, a key
' string and a category string. Each public property reads and writes that wrapper's Value, so any
' checking or conversion is left to the wrapper. The element also carries an identity Guid and a
' Project reference, and reports a resource file name through IHasResources.
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization
Imports VelmeMex.Geometry
Imports VelmeMex.Units
Imports VelmeMex.Drawings
Imports VelmeMex.Projects
Imports System.Drawing.Color

Namespace Elements

    ''' <summary>
    ''' The debugger shows an instance by its Name, which reads through the _Name wrapper, so it
    ''' shows the wrapper's current value.
    ''' </summary>
    <DebuggerDisplay("{Name}")> _
    Public Class LocalShading
        Implements ISerializable
        Implements IHasResources

        ''' <summary>
        ''' A fresh Guid is created for every instance, including ones built with the parameterless
        ''' constructor; the guid setter can later replace it.
        ''' </summary>
        Private _guid As System.Guid = System.Guid.NewGuid()
        ''' <summary>
        ''' Typed as Object but only written through the Project setter, so it holds either a
        ''' Project or Nothing.
        ''' </summary>
        Private _Project As Object
        ''' <summary>
        ''' The wrappers are created once with the instance and never replaced; properties change
        ''' only their Value.
        ''' </summary>
        Private _Name As New TString("Name", True, "NAME", "", "Cat_General", SchemaInfo.PropType.Text, "")
        ''' <summary>
        ''' Fields sharing a category string ("Cat_OverHang", "Cat_LeftSideFin", "Cat_RightSideFin",
        ''' "Cat_Louvres") form one group; only the flag and the name use a PropType other than
        ''' Number.
        ''' </summary>
        Private _OverHangFlag As New TBoolean(True, True, "OVERHANG_FLAG", "", "Cat_OverHang", SchemaInfo.PropType.Bool, "YesNo", "")
        ''' <summary>
        ''' The double fields of the overhang and fins pass 0, 1000 or 0, 100 and then 0.1, while
        ''' the louvre doubles pass 0, 100 and 0.01; change these per field, not as a group.
        ''' </summary>
        Private _OverHangVerticalOffset As New TDoubleU(0.0, 801, "H1", "N2", 0, 1000, 0.1, "OVERHANG_VERTICAL_OFFSET", "", True, "Cat_OverHang", SchemaInfo.PropType.Number, True, "")
        Private _OverHangProjection As New TDoubleU(1.0, 801, "P", "N2", 0, 1000, 0.1, "OVERHANG_PROJECTION", "", True, "Cat_OverHang", SchemaInfo.PropType.Number, True, "")
        Private _OverHanghHorizontalOverlap As New TDoubleU(0.5, 801, "O1", "N2", 0, 1000, 0.1, "OVERHANG_HORIZONTAL_OVERLAP", "", True, "Cat_OverHang", SchemaInfo.PropType.Number, True, "")
        ''' <summary>
        ''' The overhang and both fin flags are constructed with True as first argument, the louvres
        ''' flag with False.
        ''' </summary>
        Private _LeftSideFinFlag As New TBoolean(True, True, "LEFT_SIDEFIN_FLAG", "", "Cat_LeftSideFin", SchemaInfo.PropType.Bool, "YesNo", "")
        Private _LeftSideFinProjection As New TDoubleU(0.5, 801, "P1", "N2", 0, 1000, 0.1, "LEFT_SIDEFIN_PROJECTION", "", True, "Cat_LeftSideFin", SchemaInfo.PropType.Number, True, "")
        Private _LeftSideFinHorizontalOffset As New TDoubleU(0.0, 801, "L1", "N2", 0, 100, 0.1, "LEFT_SIDEFIN_HORIZONTAL_OFFSET", "", True, "Cat_LeftSideFin", SchemaInfo.PropType.Number, True, "")
        ''' <summary>
        ''' The key string passed here is "LEFT_SIDEFIN_TOP_OVERLAP", which does not match the field
        ''' name, so search by key when tracing stored data.
        ''' </summary>
        Private _LeftSideTopOverlap As New TDoubleU(0.0, 801, "TO1", "N2", 0, 100, 0.1, "LEFT_SIDEFIN_TOP_OVERLAP", "", True, "Cat_LeftSideFin", SchemaInfo.PropType.Number, True, "")
        Private _LeftSideBottomOverlap As New TDoubleU(0.0, 801, "BO1", "N2", 0, 100, 0.1, "LEFT_SIDEFIN_BOTTOM_OVERLAP", "", True, "Cat_LeftSideFin", SchemaInfo.PropType.Number, True, "")
        Private _RightSideFinFlag As New TBoolean(True, True, "RIGHT_SIDEFIN_FLAG", "", "Cat_RightSideFin", SchemaInfo.PropType.Bool, "YesNo", "")
        Private _RightSideFinProjection As New TDoubleU(0.5, 801, "P2", "N2", 0, 1000, 0.1, "RIGHT_SIDEFIN_PROJECTION", "", True, "Cat_RightSideFin", SchemaInfo.PropType.Number, True, "")
        Private _RightSideFinHorizontalOffset As New TDoubleU(0.0, 801, "L2", "N2", 0, 100, 0.1, "RIGHT_SIDEFIN_HORIZONTAL_OFFSET", "", True, "Cat_RightSideFin", SchemaInfo.PropType.Number, True, "")
        Private _RightSideTopOverlap As New TDoubleU(0.0, 801, "TO2", "N2", 0, 100, 0.1, "RIGHT_SIDEFIN_TOP_OVERLAP", "", True, "Cat_RightSideFin", SchemaInfo.PropType.Number, True, "")
        Private _RightSideBottomOverlap As New TDoubleU(0.0, 801, "BO2", "N2", 0, 100, 0.1, "RIGHT_SIDEFIN_BOTTOM_OVERLAP", "", True, "Cat_RightSideFin", SchemaInfo.PropType.Number, True, "")
        ''' <summary>
        ''' Louvre geometry fields are set up regardless of this flag, so the values survive when
        ''' the group is switched off and back on.
        ''' </summary>
        Private _LouvresFlag As New TBoolean(False, True, "LOUVRES_FLAG", "", "Cat_Louvres", SchemaInfo.PropType.Bool, "YesNo", "")
        ''' <summary>
        ''' Both integer fields pass Decimal.MinValue and Decimal.MaxValue where the double fields
        ''' pass explicit numbers.
        ''' </summary>
        Private _LouvresNoOfBlades As New TInteger(4, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "LOUVRES_NO_OF_BLADES", "", True, "Cat_Louvres", SchemaInfo.PropType.Number, "")
        Private _LouvresAngle As New TInteger(10, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "LOUVRES_ANGLE", "", True, "Cat_Louvres", SchemaInfo.PropType.Number, "")
        Private _LouvresVerticalSpacing As New TDoubleU(0.3, 801, "L2", "N2", 0, 100, 0.01, "LOUVRES_VERTICAL_SPACING", "", True, "Cat_Louvres", SchemaInfo.PropType.Number, True, "")
        Private _LouvresDistanceFromWindow As New TDoubleU(0.3, 801, "L2", "N2", 0, 100, 0.01, "LOUVRES_DISTANCE_FROM_WINDOW", "", True, "Cat_Louvres", SchemaInfo.PropType.Number, True, "")
        Private _LouvresBladeDepth As New TDoubleU(0.2, 801, "L2", "N2", 0, 100, 0.01, "LOUVRES_BLADE_DEPTH", "", True, "Cat_Louvres", SchemaInfo.PropType.Number, True, "")
        Private _LouvresVerticalOffset As New TDoubleU(0.0, 801, "L2", "N2", 0, 100, 0.01, "LOUVRES_VERTICAL_OFFSET", "", True, "Cat_Louvres", SchemaInfo.PropType.Number, True, "")
        Private _LouvresHorizontalOverlap As New TDoubleU(0.8, 801, "L2", "N2", 0, 100, 0.01, "LOUVRES_HORIZONTAL_OVERLAP", "", True, "Cat_Louvres", SchemaInfo.PropType.Number, True, "")
        Private _Strings As LocalizedStrings

#Region "Constructors"
        ''' <summary>
        ''' Leaves Project as Nothing and Name at whatever the _Name wrapper starts with, so callers
        ''' must set both before use.
        ''' </summary>
        Public Sub New()
        End Sub
#End Region

        ''' <summary>
        ''' Assigns through the properties rather than the fields, so the name goes through the
        ''' _Name wrapper's Value setter.
        ''' </summary>
        Public Sub New(name As String, project As Project)
            Me.Name = name
            Me.Project = project
        End Sub

        ''' <summary>
        ''' Part of ISerializable; unlike the other settings this is a plain field, not a wrapper.
        ''' </summary>
        Public Property guid As System.Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(Value As System.Guid)
                ' Overwriting the id means two instances can end up sharing one Guid; nothing here
                ' prevents that.
                _guid = Value
            End Set
        End Property

#Region "Serializable Properties"

        Public Property Project As Project
            Get
                ' CType of Nothing gives Nothing, so an instance with no project returns Nothing
                ' here rather than failing.
                Return CType(_Project, Project)
            End Get
            Set
                _Project = Value
            End Set
        End Property

        ''' <summary>
        ''' From here on, every property is a direct pass-through to its wrapper's Value, with no
        ''' checks or side effects in this class.
        ''' </summary>
        Public Property Name As String
            Get
                Return _Name.Value
            End Get
            Set
                _Name.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Turning a flag off does not reset the group's numeric values; the flag and values are
        ''' stored independently.
        ''' </summary>
        Public Property OverHangFlag As Boolean
            Get
                Return _OverHangFlag.Value
            End Get
            Set
                _OverHangFlag.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Each Double property maps to one TDoubleU field; for example, setting OverHangProjection
        ''' to 1.5 stores 1.5 in _OverHangProjection.Value.
        ''' </summary>
        Public Property OverHangVerticalOffset As Double
            Get
                Return _OverHangVerticalOffset.Value
            End Get
            Set
                _OverHangVerticalOffset.Value = Value
            End Set
        End Property

        Public Property OverHangProjection As Double
            Get
                Return _OverHangProjection.Value
            End Get
            Set
                _OverHangProjection.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' The property name keeps the same spelling as its field, so renaming one means renaming
        ''' both.
        ''' </summary>
        Public Property OverHanghHorizontalOverlap As Double
            Get
                Return _OverHanghHorizontalOverlap.Value
            End Get
            Set
                _OverHanghHorizontalOverlap.Value = Value
            End Set
        End Property

        Public Property LeftSideFinFlag As Boolean
            Get
                Return _LeftSideFinFlag.Value
            End Get
            Set
                _LeftSideFinFlag.Value = Value
            End Set
        End Property

        Public Property LeftSideFinProjection As Double
            Get
                Return _LeftSideFinProjection.Value
            End Get
            Set
                _LeftSideFinProjection.Value = Value
            End Set
        End Property

        Public Property LeftSideFinHorizontalOffset As Double
            Get
                Return _LeftSideFinHorizontalOffset.Value
            End Get
            Set
                _LeftSideFinHorizontalOffset.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' The property name drops "Fin" while its key string keeps it; both sides share the same
        ''' pattern.
        ''' </summary>
        Public Property LeftSideTopOverlap As Double
            Get
                Return _LeftSideTopOverlap.Value
            End Get
            Set
                _LeftSideTopOverlap.Value = Value
            End Set
        End Property

        Public Property LeftSideBottomOverlap As Double
            Get
                Return _LeftSideBottomOverlap.Value
            End Get
            Set
                _LeftSideBottomOverlap.Value = Value
            End Set
        End Property

        Public Property RightSideFinFlag As Boolean
            Get
                Return _RightSideFinFlag.Value
            End Get
            Set
                _RightSideFinFlag.Value = Value
            End Set
        End Property

        Public Property RightSideFinProjection As Double
            Get
                Return _RightSideFinProjection.Value
            End Get
            Set
                _RightSideFinProjection.Value = Value
            End Set
        End Property

        Public Property RightSideFinHorizontalOffset As Double
            Get
                Return _RightSideFinHorizontalOffset.Value
            End Get
            Set
                _RightSideFinHorizontalOffset.Value = Value
            End Set
        End Property

        Public Property RightSideTopOverlap As Double
            Get
                Return _RightSideTopOverlap.Value
            End Get
            Set
                _RightSideTopOverlap.Value = Value
            End Set
        End Property

        Public Property RightSideBottomOverlap As Double
            Get
                Return _RightSideBottomOverlap.Value
            End Get
            Set
                _RightSideBottomOverlap.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to the value the _LouvresFlag wrapper was built with, which differs from the
        ''' other three flags.
        ''' </summary>
        Public Property LouvresFlag As Boolean
            Get
                Return _LouvresFlag.Value
            End Get
            Set
                _LouvresFlag.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Integer property backed by TInteger, so whatever the wrapper does with out-of-range
        ''' values applies here too.
        ''' </summary>
        Public Property LouvresNoOfBlades As Integer
            Get
                Return _LouvresNoOfBlades.Value
            End Get
            Set
                _LouvresNoOfBlades.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' An Integer like the blade count, so fractional angles cannot be stored through this
        ''' property.
        ''' </summary>
        Public Property LouvresAngle As Integer
            Get
                Return _LouvresAngle.Value
            End Get
            Set
                _LouvresAngle.Value = Value
            End Set
        End Property

        Public Property LouvresVerticalSpacing As Double
            Get
                Return _LouvresVerticalSpacing.Value
            End Get
            Set
                _LouvresVerticalSpacing.Value = Value
            End Set
        End Property

        Public Property LouvresDistanceFromWindow As Double
            Get
                Return _LouvresDistanceFromWindow.Value
            End Get
            Set
                _LouvresDistanceFromWindow.Value = Value
            End Set
        End Property

        Public Property LouvresBladeDepth As Double
            Get
                Return _LouvresBladeDepth.Value
            End Get
            Set
                _LouvresBladeDepth.Value = Value
            End Set
        End Property

        Public Property LouvresVerticalOffset As Double
            Get
                Return _LouvresVerticalOffset.Value
            End Get
            Set
                _LouvresVerticalOffset.Value = Value
            End Set
        End Property

        Public Property LouvresHorizontalOverlap As Double
            Get
                Return _LouvresHorizontalOverlap.Value
            End Get
            Set
                _LouvresHorizontalOverlap.Value = Value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Overridable, so a derived class can point to another resource name; the base value is a
        ''' constant.
        ''' </summary>
        Public Overridable ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
            Get
                ' Returns the same string for every instance, independent of Name or Project.
                Return "Cooling.LocalShading"
            End Get
        End Property

    End Class

End Namespace
