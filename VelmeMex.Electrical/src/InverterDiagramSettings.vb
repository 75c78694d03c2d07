' Keeps the editable sizes for an inverter drawing: paper size with user-entered width and height,
' module, MPPT and box widths, five Dx and four Dy distances, and three text heights. Each
' property hands a plain value to or from one wrapper field seeded at construction, and a
' per-instance Guid satisfies ISerializable. No property here derives its value from another, so
' members can be set in any order.
Imports VelmeMex.DataTypes

''' <summary>
''' Holds the inverter wiring-diagram layout settings, stored like BlockDiagramSettings: one
''' VelmeMex.DataTypes wrapper per setting, with each property forwarding to its Value. This
''' file has no Option Strict or Option Explicit line, so it follows the project-level settings.
''' </summary>
Public Class InverterDiagramSettings
    Implements VelmeMex.DataTypes.ISerializable

    ''' <summary>
    ''' Each new instance gets its own Guid, and only the guid property's setter replaces it.
    ''' </summary>
    Private _GUID As Guid = Guid.NewGuid
    ''' <summary>
    ''' The paper size is seeded with PaperSize.A1, where BlockDiagramSettings uses A2; despite the
    ''' Index in its name, the property exposes the PaperSize enum.
    ''' </summary>
    Private _PaperSizeIndex As New VelmeMex.DataTypes.TInteger(VelmeMex.Drawings.Constants.PaperSize.A1, "", "", , , 1)                          'PaperSizeIndex
    ''' <summary>
    ''' The user-entered paper dimensions use TDoubleU with -1 as the second argument, unlike the
    ''' TDouble fields below, which pass an empty string there.
    ''' </summary>
    Private _PaperHeightFromUser As New VelmeMex.DataTypes.TDoubleU(500, -1, "", "", , , 1)                   'PaperHeightFromUser
    Private _PaperWidthFromUser As New VelmeMex.DataTypes.TDoubleU(1000, -1, "", "", , , 1)                    'PaperWidthFromUser

    ''' <summary>
    ''' Every size and distance field passes "N1", 0 and 1 in the same positions; the three text
    ''' heights at the end pass 0.1 in place of 1.
    ''' </summary>
    Private _ModuleWidth As New VelmeMex.DataTypes.TDouble(20, "", "N1", 0, , 1)       'ModuleWidth
    Private _ModuleHeight As New VelmeMex.DataTypes.TDouble(40, "", "N1", 0, , 1)      'ModuleHeight
    Private _MPPTWidth As New VelmeMex.DataTypes.TDouble(100, "", "N1", 0, , 1)        'MPPT Width
    Private _BoxWidth As New VelmeMex.DataTypes.TDouble(50, "", "N1", 0, , 1)                    'BoxWidth

    ''' <summary>
    ''' DistanceDx1 to DistanceDx5 and DistanceDy1 to DistanceDy4 are nine independent wrappers, and
    ''' nothing in this class relates one distance to another.
    ''' </summary>
    Private _DistanceDx1 As New VelmeMex.DataTypes.TDouble(40, "", "N1", 0, , 1)             'DistanceDx1
    Private _DistanceDx2 As New VelmeMex.DataTypes.TDouble(20, "", "N1", 0, , 1)             'DistanceDx2
    Private _DistanceDx3 As New VelmeMex.DataTypes.TDouble(60, "", "N1", 0, , 1)             'DistanceDx3
    Private _DistanceDx4 As New VelmeMex.DataTypes.TDouble(40, "", "N1", 0, , 1)             'DistanceDx4
    Private _DistanceDx5 As New VelmeMex.DataTypes.TDouble(10, "", "N1", 0, , 1)             'DistanceDx5
    Private _DistanceDy1 As New VelmeMex.DataTypes.TDouble(20, "", "N1", 0, , 1)             'DistanceDy1
    Private _DistanceDy2 As New VelmeMex.DataTypes.TDouble(10, "", "N1", 0, , 1)             'DistanceDy2
    Private _DistanceDy3 As New VelmeMex.DataTypes.TDouble(40, "", "N1", 0, , 1)             'DistanceDy3
    Private _DistanceDy4 As New VelmeMex.DataTypes.TDouble(80, "", "N1", 0, , 1)             'DistanceDy4
    Private _ElementTextHeight As New VelmeMex.DataTypes.TDouble(4, "", "N1", 0, , 0.1)      'ElementTextHeight
    Private _CableTextHeight As New VelmeMex.DataTypes.TDouble(3, "", "N1", 0, , 0.1)        'CableTextHeight
    Private _TerminalTextHeight As New VelmeMex.DataTypes.TDouble(2.5, "", "N1", 0, , 0.1)   'TerminalTextHeight

    ''' <summary>
    ''' Reading returns the id made at construction unless a later Set replaced it.
    ''' </summary>
    Public Property guid As Guid Implements VelmeMex.DataTypes.ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(Value As Guid)
            _GUID = Value
        End Set
    End Property
    Public Property PaperSizeIndex As PaperSize
        Get
            ' Unlike BlockDiagramSettings.PageSize, no CType is written here, so the wrapper's
            ' Value reaches the PaperSize return type by implicit conversion.
            Return _PaperSizeIndex.Value
        End Get
        Set(value As PaperSize)
            _PaperSizeIndex.Value = value
        End Set
    End Property

    ''' <summary>
    ''' PaperHeightFromUser and PaperWidthFromUser are kept whatever PaperSizeIndex holds, and this
    ''' class never switches between the user sizes and the named size.
    ''' </summary>
    Public Property PaperHeightFromUser As Double
        Get
            Return _PaperHeightFromUser.Value
        End Get
        Set(value As Double)
            _PaperHeightFromUser.Value = value
        End Set
    End Property
    Public Property PaperWidthFromUser As Double
        Get
            Return _PaperWidthFromUser.Value
        End Get
        Set(value As Double)
            _PaperWidthFromUser.Value = value
        End Set
    End Property

    Public Property ModuleWidth As Double
        Get
            Return _ModuleWidth.Value
        End Get
        Set(value As Double)
            _ModuleWidth.Value = value
        End Set
    End Property

    ''' <summary>
    ''' ModuleWidth and ModuleHeight pass 20 and 40 as first arguments, so those values give a
    ''' height twice the width.
    ''' </summary>
    Public Property ModuleHeight As Double
        Get
            Return _ModuleHeight.Value
        End Get
        Set(value As Double)
            _ModuleHeight.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Πλάτος MPPT TRACKER
    ''' </summary>
    Public Property MPPTWidth As Double
        Get
            Return _MPPTWidth.Value
        End Get
        Set(value As Double)
            _MPPTWidth.Value = value
        End Set
    End Property
    ''' <summary>
    ''' This BoxWidth is separate from BlockDiagramSettings.BoxWidth, and the two classes share no
    ''' state.
    ''' </summary>
    Public Property BoxWidth As Double
        Get
            Return _BoxWidth.Value
        End Get
        Set(value As Double)
            _BoxWidth.Value = value
        End Set
    End Property

    Public Property DistanceDx1 As Double
        Get
            Return _DistanceDx1.Value
        End Get
        Set(value As Double)
            _DistanceDx1.Value = value
        End Set
    End Property
    Public Property DistanceDx2 As Double
        Get
            Return _DistanceDx2.Value
        End Get
        Set(value As Double)
            _DistanceDx2.Value = value
        End Set
    End Property

    Public Property DistanceDx3 As Double
        Get
            Return _DistanceDx3.Value
        End Get
        Set(value As Double)
            _DistanceDx3.Value = value
        End Set
    End Property
    Public Property DistanceDx4 As Double
        Get
            Return _DistanceDx4.Value
        End Get
        Set(value As Double)
            _DistanceDx4.Value = value
        End Set
    End Property
    Public Property DistanceDx5 As Double
        Get
            Return _DistanceDx5.Value
        End Get
        Set(value As Double)
            _DistanceDx5.Value = value
        End Set
    End Property
    Public Property DistanceDy1 As Double
        Get
            Return _DistanceDy1.Value
        End Get
        Set(value As Double)
            _DistanceDy1.Value = value
        End Set
    End Property
    Public Property DistanceDy2 As Double
        Get
            Return _DistanceDy2.Value
        End Get
        Set(value As Double)
            _DistanceDy2.Value = value
        End Set
    End Property
    Public Property DistanceDy3 As Double
        Get
            Return _DistanceDy3.Value
        End Get
        Set(value As Double)
            _DistanceDy3.Value = value
        End Set
    End Property
    Public Property DistanceDy4 As Double
        Get
            Return _DistanceDy4.Value
        End Get
        Set(value As Double)
            _DistanceDy4.Value = value
        End Set
    End Property

    ''' <summary>
    ''' ΥΨΟΣ ΚΕΙΜΕΝΟΥ ΣΤΟΙΧΕΙΩΝ
    ''' </summary>
    Public Property ElementTextHeight As Double
        Get
            Return _ElementTextHeight.Value
        End Get
        Set(value As Double)
            _ElementTextHeight.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Independent of BlockDiagramSettings.CableTextHeight, whose field passes 2 rather than 3
    ''' first.
    ''' </summary>
    Public Property CableTextHeight As Double
        Get
            Return _CableTextHeight.Value
        End Get
        Set(value As Double)
            _CableTextHeight.Value = value
        End Set
    End Property

    ''' <summary>
    ''' TerminalTextHeight passes 2.5 first, below CableTextHeight's 3 and ElementTextHeight's 4.
    ''' </summary>
    Public Property TerminalTextHeight As Double
        Get
            Return _TerminalTextHeight.Value
        End Get
        Set(value As Double)
            ' As with every setter in this class, the value goes to the wrapper without a check
            ' here.
            _TerminalTextHeight.Value = value
        End Set
    End Property


End Class
