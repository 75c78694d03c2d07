' Keeps the editable settings for laying out an electrical block diagram: page size and custom
' page dimensions, title and drawing number, box and margin sizes, first-box position, text
' heights, and which cable and protection values to show. Each setting lives in a
' VelmeMex.DataTypes wrapper field built with its starting arguments, and callers only ever touch
' the plain-typed properties. IncomerHeight alone derives its returned value from another setting,
' BoxHeight, so a change to one must be weighed against the other. A Guid per instance satisfies
' ISerializable, and apart from that pairing every property can be read or set in any order.
Option Strict On
Option Explicit On
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings.Constants

''' <summary>
''' Holds the block-diagram layout settings. Each setting lives in a VelmeMex.DataTypes wrapper
''' field, and its public property only forwards to that wrapper's Value. The wrappers, not the
''' properties, hold the state.
''' </summary>
Public Class BlockDiagramSettings
    Implements VelmeMex.DataTypes.ISerializable

    ''' <summary>
    ''' Each instance gets its own Guid from Guid.NewGuid. Visual Basic ignores case, so the
    ''' property guid shares its name with the Guid type; As clauses and Guid.NewGuid still resolve
    ''' to the type under the language's same-name rule.
    ''' </summary>
    Private _GUID As Guid = Guid.NewGuid

    ''' <summary>
    ''' Each TBoolean field passes True as its second argument and SchemaInfo.PropType.YesOrNo as
    ''' its last, so a new flag should follow the same pattern.
    ''' </summary>
    Private _DrawNodeSiblings As New VelmeMex.DataTypes.TBoolean(False, True, "", "", "", VelmeMex.DataTypes.SchemaInfo.PropType.YesOrNo)                'DrawNodeSiblings
    ''' <summary>
    ''' PageSize is held in a TInteger seeded with PaperSize.A2, while the property exposes
    ''' PaperSize, so the getter converts the Value back with CType.
    ''' </summary>
    Private _PageSize As New VelmeMex.DataTypes.TInteger(VelmeMex.Drawings.Constants.PaperSize.A2, "", "", , , 1, "", "", True, "Cat_PaperSize")                          'PageSize
    ''' <summary>
    ''' AddPageBorder differs from the other flags by passing "Cat_PaperSize" in the fifth position
    ''' and by naming PropertyType instead of passing it positionally.
    ''' </summary>
    Private _AddPageBorder As New VelmeMex.DataTypes.TBoolean(False, True, "", "", "Cat_PaperSize", PropertyType:=VelmeMex.DataTypes.SchemaInfo.PropType.YesOrNo)          'AddPageBorder
    ''' <summary>
    ''' PageWidth and PageHeight share the "Cat_CustomPaperSize" string, just as PageSize and
    ''' AddPageBorder share "Cat_PaperSize" and Title and DrawingNo share "Cat_Legend"; a new
    ''' setting in one of these groups should reuse the same literal exactly.
    ''' </summary>
    Private _PageWidth As New VelmeMex.DataTypes.TDouble(1000, "", "", 0, , 10, "", "", True, "Cat_CustomPaperSize")            'PageWidth
    Private _PageHeight As New VelmeMex.DataTypes.TDouble(500, "", "", 0, , 10, "", "", True, "Cat_CustomPaperSize")          'PageHeight
    ''' <summary>
    ''' Title and DrawingNo start from fixed Greek text passed to TString; their properties take and
    ''' return plain String.
    ''' </summary>
    Private _Title As New VelmeMex.DataTypes.TString("ΚΥΒΟ-ΔΙΑΓΡΑΜΜΑ ΗΛ.ΕΓΚΑΤΑΣΤΑΣΗΣ", True, "", "", "Cat_Legend")                'Title
    Private _DrawingNo As New VelmeMex.DataTypes.TString("Α-2001", True, "", "", "Cat_Legend")                            'DrawingNo
    ''' <summary>
    ''' The box, margin and first-box sizes pass "N1" third, 0 fourth and 1 sixth; the text heights
    ''' below keep the first two but pass 0.1 sixth.
    ''' </summary>
    Private _BoxWidth As New VelmeMex.DataTypes.TDouble(70, "", "N1", 0, , 1)                    'BoxWidth
    Private _BoxHeight As New VelmeMex.DataTypes.TDouble(35, "", "N1", 0, , 1)                     'BoxHeight
    Private _HorizontalMargin As New VelmeMex.DataTypes.TDouble(10, "", "N1", 0, , 1)             'HorizontalMargin
    Private _VerticalMargin As New VelmeMex.DataTypes.TDouble(45, "", "N1", 0, , 1)                'VerticalMargin

    Private _x_first_box As New VelmeMex.DataTypes.TDouble(100, "", "N1", 0, , 1)                'x_first_box
    Private _y_first_box As New VelmeMex.DataTypes.TDouble(200, "", "N1", 0, , 1)                'y_first_box
    ''' <summary>
    ''' The two extra-source values break the pattern above, with "" instead of "N1" and no fourth
    ''' argument.
    ''' </summary>
    Private _ExtraSourceHeight As New VelmeMex.DataTypes.TDouble(15, "", "", , , 1)    'Extra Source Height
    Private _ExtraSourceVerticalMargin As New VelmeMex.DataTypes.TDouble(45, "", "", , , 1)            'Extra Source VerticalMargin
    Private _TextHeight As New VelmeMex.DataTypes.TDouble(3, "", "N1", 0, , 0.1)              'TextHeight
    Private _CableTextHeight As New VelmeMex.DataTypes.TDouble(2, "", "N1", 0, , 0.1)        'CableTextHeight
    Private _VoltageTextHeight As New VelmeMex.DataTypes.TDouble(2.5, "", "N1", 0, , 0.1)        'VoltageTextHeight
    ''' <summary>
    ''' IncomerHeight is the only TDoubleU in this class, with its second argument left empty.
    ''' </summary>
    Private _IncomerHeight As New VelmeMex.DataTypes.TDoubleU(15, , "", "", , , 1)    'IncomerHeight

    ''' <summary>
    ''' Of the Show* flags only ShowCableLength, ShowCableDU and ShowPower pass True as the first
    ''' argument; the other six pass False.
    ''' </summary>
    Private _ShowIncomerProtectiveDevices As New VelmeMex.DataTypes.TBoolean(False, True, "", "", "", VelmeMex.DataTypes.SchemaInfo.PropType.YesOrNo) 'ShowIncomerProtectiveDevices
    Private _ShowProtectiveDevices As New VelmeMex.DataTypes.TBoolean(False, True, "", "", "", VelmeMex.DataTypes.SchemaInfo.PropType.YesOrNo)                'ShowProtectiveDevices
    Private _ShowIkmax As New VelmeMex.DataTypes.TBoolean(False, True, "", "", "", VelmeMex.DataTypes.SchemaInfo.PropType.YesOrNo)                            'ShowIkmax
    Private _ShowCableLength As New VelmeMex.DataTypes.TBoolean(True, True, "", "", "", VelmeMex.DataTypes.SchemaInfo.PropType.YesOrNo)                       'ShowCableLength
    Private _ShowCableIb As New VelmeMex.DataTypes.TBoolean(False, True, "", "", "", VelmeMex.DataTypes.SchemaInfo.PropType.YesOrNo)                'ShowCableIb
    Private _ShowCableIr As New VelmeMex.DataTypes.TBoolean(False, True, "", "", "", VelmeMex.DataTypes.SchemaInfo.PropType.YesOrNo)                'ShowCableIr
    Private _ShowCableIz As New VelmeMex.DataTypes.TBoolean(False, True, "", "", "", VelmeMex.DataTypes.SchemaInfo.PropType.YesOrNo)                'ShowCableIz
    Private _ShowCableDU As New VelmeMex.DataTypes.TBoolean(True, True, "", "", "", VelmeMex.DataTypes.SchemaInfo.PropType.YesOrNo)                'ShowCableDU
    Private _ShowPower As New VelmeMex.DataTypes.TBoolean(True, True, "", "", "", VelmeMex.DataTypes.SchemaInfo.PropType.YesOrNo)                'ShowPower


    ''' <summary>
    ''' This satisfies VelmeMex.DataTypes.ISerializable. Assigning a value replaces the identity
    ''' given at construction.
    ''' </summary>
    Public Property guid As Guid Implements VelmeMex.DataTypes.ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(Value As Guid)
            _GUID = Value
        End Set
    End Property

    Public Property DrawNodeSiblings As Boolean
        Get
            ' Like every property below except IncomerHeight's getter, this reads and writes
            ' straight through to the wrapper with no logic of its own.
            Return _DrawNodeSiblings.Value
        End Get
        Set(value As Boolean)
            _DrawNodeSiblings.Value = value
        End Set
    End Property
    Public Property AddPageBorder As Boolean
        Get
            Return _AddPageBorder.Value
        End Get
        Set(value As Boolean)
            _AddPageBorder.Value = value
        End Set
    End Property
    Public Property PageSize As VelmeMex.Drawings.Constants.PaperSize
        Get
            ' CType on an enum does not check the value, so a stored integer with no named
            ' PaperSize member comes back as an unnamed PaperSize rather than as an error.
            Return CType(_PageSize.Value, VelmeMex.Drawings.Constants.PaperSize)
        End Get
        Set(value As VelmeMex.Drawings.Constants.PaperSize)
            ' The enum is assigned without an explicit conversion, which Option Strict allows
            ' because an enum widens to its underlying numeric type.
            _PageSize.Value = value
        End Set
    End Property
    Public Property PageWidth As Double
        Get
            Return _PageWidth.Value
        End Get
        Set(value As Double)
            ' No setter in this class checks its value; PageWidth takes whatever the TDouble
            ' wrapper's Value setter accepts.
            _PageWidth.Value = value
        End Set
    End Property
    Public Property PageHeight As Double
        Get
            Return _PageHeight.Value
        End Get
        Set(value As Double)
            _PageHeight.Value = value
        End Set
    End Property
    Public Property Title As String
        Get
            Return _Title.Value
        End Get
        Set(value As String)
            _Title.Value = value
        End Set
    End Property
    Public Property DrawingNo As String
        Get
            Return _DrawingNo.Value
        End Get
        Set(value As String)
            _DrawingNo.Value = value
        End Set
    End Property


    Public Property BoxWidth As Double
        Get
            Return _BoxWidth.Value
        End Get
        Set(value As Double)
            _BoxWidth.Value = value
        End Set
    End Property

    ''' <summary>
    ''' BoxHeight also sets what IncomerHeight returns, since that getter halves it.
    ''' </summary>
    Public Property BoxHeight As Double
        Get
            Return _BoxHeight.Value
        End Get
        Set(value As Double)
            _BoxHeight.Value = value
        End Set
    End Property


    Public Property ExtraSourceHeight As Double
        Get
            Return _ExtraSourceHeight.Value
        End Get
        Set(value As Double)
            _ExtraSourceHeight.Value = value
        End Set
    End Property
    Public Property VerticalMargin As Double
        Get
            Return _VerticalMargin.Value
        End Get
        Set(value As Double)
            _VerticalMargin.Value = value
        End Set
    End Property
    Public Property ExtraSourceVerticalMargin As Double
        Get
            Return _ExtraSourceVerticalMargin.Value
        End Get
        Set(value As Double)
            _ExtraSourceVerticalMargin.Value = value
        End Set
    End Property

    Public Property HorizontalMargin As Double
        Get
            Return _HorizontalMargin.Value
        End Get
        Set(value As Double)
            _HorizontalMargin.Value = value
        End Set
    End Property

    Public Property TextHeight As Double
        Get
            Return _TextHeight.Value
        End Get
        Set(value As Double)
            _TextHeight.Value = value
        End Set
    End Property
    Public Property CableTextHeight As Double
        Get
            Return _CableTextHeight.Value
        End Get
        Set(value As Double)
            _CableTextHeight.Value = value
        End Set
    End Property
    Public Property VoltageTextHeight As Double
        Get
            Return _VoltageTextHeight.Value
        End Get
        Set(value As Double)
            _VoltageTextHeight.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The two first-box coordinates are separate wrappers, so setting one leaves the other
    ''' unchanged.
    ''' </summary>
    Public Property x_First_box As Double
        Get
            Return _x_first_box.Value
        End Get
        Set(value As Double)
            _x_first_box.Value = value
        End Set
    End Property
    Public Property y_First_box As Double
        Get
            Return _y_first_box.Value
        End Get
        Set(value As Double)
            _y_first_box.Value = value
        End Set
    End Property


    Public Property ShowIncomerProtectiveDevices As Boolean
        Get
            Return _ShowIncomerProtectiveDevices.Value
        End Get
        Set(value As Boolean)
            _ShowIncomerProtectiveDevices.Value = value
        End Set
    End Property
    Public Property IncomerHeight As Double
        Get
            ' The value is worked out as half of BoxHeight instead of being read from
            ' _IncomerHeight: with BoxHeight set to 35 this returns 17.5, and with 70 it returns
            ' 35.
            Return BoxHeight / 2
        End Get
        Set(value As Double)
            ' Assignments go into the _IncomerHeight wrapper and leave BoxHeight unchanged.
            _IncomerHeight.Value = value
        End Set
    End Property


    Public Property ShowProtectiveDevices As Boolean
        Get
            Return _ShowProtectiveDevices.Value
        End Get
        Set(value As Boolean)
            _ShowProtectiveDevices.Value = value
        End Set
    End Property
    Public Property ShowIkmax As Boolean
        Get
            Return _ShowIkmax.Value
        End Get
        Set(value As Boolean)
            _ShowIkmax.Value = value
        End Set
    End Property
    Public Property ShowCableLength As Boolean
        Get
            Return _ShowCableLength.Value
        End Get
        Set(value As Boolean)
            _ShowCableLength.Value = value
        End Set
    End Property
    ''' <summary>
    ''' ShowCableIb, ShowCableIr and ShowCableIz each forward to a separate wrapper, so switching
    ''' one leaves the other two as they were.
    ''' </summary>
    Public Property ShowCableIb As Boolean
        Get
            Return _ShowCableIb.Value
        End Get
        Set(value As Boolean)
            _ShowCableIb.Value = value
        End Set
    End Property
    Public Property ShowCableIr As Boolean
        Get
            Return _ShowCableIr.Value
        End Get
        Set(value As Boolean)
            _ShowCableIr.Value = value
        End Set
    End Property
    Public Property ShowCableIz As Boolean
        Get
            Return _ShowCableIz.Value
        End Get
        Set(value As Boolean)
            _ShowCableIz.Value = value
        End Set
    End Property
    Public Property ShowPower As Boolean
        Get
            Return _ShowPower.Value
        End Get
        Set(value As Boolean)
            _ShowPower.Value = value
        End Set
    End Property
    Public Property ShowCableDU As Boolean
        Get
            Return _ShowCableDU.Value
        End Get
        Set(value As Boolean)
            _ShowCableDU.Value = value
        End Set
    End Property


End Class
