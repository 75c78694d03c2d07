' Holds the layout, text and colour settings for an electrical riser drawing. Each setting lives
' in a private typed wrapper from VelmeMex.DataTypes (TInteger, TBoolean, TDouble, TString or
' TColor). Each wrapper is built with its default value and, for most, a category string. A public
' property of matching name reads and writes that wrapper's Value, or its SystemColor for colours,
' and adds no logic of its own. The guid and ResourceFile members fulfil ISerializable and
' IHasResources.
Imports VelmeMex
Imports VelmeMex.Data
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Constants
Imports VelmeMex.NationalStandards
Imports VelmeMex.Projects


Public Class ElectricalRiserSettings
    Implements VelmeMex.DataTypes.ISerializable, VelmeMex.DataTypes.IHasResources

    ''' <summary>
    ''' Each new instance starts with a fresh Guid, and the guid property setter can replace it with
    ''' a stored one.
    ''' </summary>
    Protected _guid As Guid = Guid.NewGuid

    Public Property guid As Guid Implements VelmeMex.DataTypes.ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal Value As Guid)
            _guid = Value
        End Set
    End Property

    ''' <summary>
    ''' Paper size is stored as a plain integer, not as the PaperSize enum, and the PageSize
    ''' property casts in both directions, so the default 1 is whichever PaperSize member has
    ''' underlying value 1. New Decimal(-1, -1, -1, True, 0) is Decimal.MinValue, and the same call
    ''' with False is Decimal.MaxValue; both recur in the wrapper constructors below.
    ''' </summary>
    Private _PageSize As New VelmeMex.DataTypes.TInteger(1, , , New Decimal(-1, -1, -1, True, 0), New Decimal(-1, -1, -1, False, 0), 1, , , True, "Cat_PaperSize", VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)
    ''' <summary>
    ''' This defaults to False and shares the "Cat_PaperSize" category with the page size; the
    ''' trailing "YesNo" argument appears only here.
    ''' </summary>
    Private _AddPageBorder As New VelmeMex.DataTypes.TBoolean(False, True, , , "Cat_PaperSize", VelmeMex.DataTypes.SchemaInfo.PropType.Boolean, "YesNo")
    ''' <summary>
    ''' Width and height default to 1000 and 500 and sit in "Cat_CustomPaperSize". They pass 0 where
    ''' _PageSize passes Decimal.MinValue, and 10 where it passes 1.
    ''' </summary>
    Private _PageWidth As New VelmeMex.DataTypes.TDouble(1000.0, , , 0, New Decimal(-1, -1, -1, False, 0), 10, , , True, "Cat_CustomPaperSize", VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)
    Private _PageHeight As New VelmeMex.DataTypes.TDouble(500.0, , , 0, New Decimal(-1, -1, -1, False, 0), 10, , , True, "Cat_CustomPaperSize", VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)
    ''' <summary>
    ''' Title and drawing number default to fixed Greek text and share the "Cat_Legend" category, so
    ''' these strings are what every new settings object starts with.
    ''' </summary>
    Private _Title As New VelmeMex.DataTypes.TString("ΚΑΤΑΚΟΡΥΦΟ ΔΙΑΓΡΑΜΜΑ ΗΛ.ΕΓΚΑΤΑΣΤΑΣΗΣ", True, , , "Cat_Legend")
    Private _DrawingNo As New VelmeMex.DataTypes.TString("Α-1001", True, , , "Cat_Legend")
    ''' <summary>
    ''' The box and spacing fields from here to _dy_BoxTop_cable all use the "N1" format and omit
    ''' the category argument, unlike the page and text fields. Their defaults are a 40 by 20 box, a
    ''' horizontal margin of 10, a vertical margin of 45 and the first box at 100.
    ''' </summary>
    Private _BoxWidth As New VelmeMex.DataTypes.TDouble(40.0, , "N1", 0, New Decimal(-1, -1, -1, False, 0), 1, , , True, , VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)
    Private _BoxHeight As New VelmeMex.DataTypes.TDouble(20.0, , "N1", 0, New Decimal(-1, -1, -1, False, 0), 1, , , True, , VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)
    Private _HorizontalMargin As New VelmeMex.DataTypes.TDouble(10.0, , "N1", 0, New Decimal(-1, -1, -1, False, 0), 1, , , True, , VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)
    Private _VerticalMargin As New VelmeMex.DataTypes.TDouble(45.0, , "N1", 0, New Decimal(-1, -1, -1, False, 0), 1, , , True, , VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)
    Private _x_first_box As New VelmeMex.DataTypes.TDouble(100.0, , "N1", 0, New Decimal(-1, -1, -1, False, 0), 1, , , True, , VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)
    ''' <summary>
    ''' This distance alone passes 0.1 where its neighbours pass 1, and it defaults to 5.
    ''' </summary>
    Private _dy_bet_cables As New VelmeMex.DataTypes.TDouble(5.0, , "N1", 0, New Decimal(-1, -1, -1, False, 0), 0.1, , , True, , VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)
    Private _dy_Floor_BoxTop As New VelmeMex.DataTypes.TDouble(40.0, , "N1", 0, New Decimal(-1, -1, -1, False, 0), 1, , , True, , VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)
    Private _dy_BoxTop_cable As New VelmeMex.DataTypes.TDouble(10.0, , "N1", 0, New Decimal(-1, -1, -1, False, 0), 1, , , True, , VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)

    ''' <summary>
    ''' The three text heights default to 4, 3.5 and 2 and share "Cat_TextSizes". They pass 0.01
    ''' where the layout distances pass 0.
    ''' </summary>
    Private _LevelNameTextHeight As New VelmeMex.DataTypes.TDouble(4.0,, "N1", 0.01, New Decimal(-1, -1, -1, False, 0), 0.1, , , True, "Cat_TextSizes", VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)
    Private _DeviceNameTextHeight As New VelmeMex.DataTypes.TDouble(3.5,, "N1", 0.01, New Decimal(-1, -1, -1, False, 0), 0.1, , , True, "Cat_TextSizes", VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)
    Private _DevicePropertiesTextHeight As New VelmeMex.DataTypes.TDouble(2.0,, "N1", 0.01, New Decimal(-1, -1, -1, False, 0), 0.1, , , True, "Cat_TextSizes", VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)


    ''' <summary>
    ''' These two are the only fields given a second string argument, "y_first" and "dy_levels".
    ''' They default to 100 and 80, pass Decimal.MinValue as _PageSize does, and sit in
    ''' "Cat_AuxDistances".
    ''' </summary>
    Private _Y_First_Level As New VelmeMex.DataTypes.TDouble(100.0, "y_first", , New Decimal(-1, -1, -1, True, 0), New Decimal(-1, -1, -1, False, 0), 1, , , True, "Cat_AuxDistances", VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)
    Private _DY_Bet_Level As New VelmeMex.DataTypes.TDouble(80.0, "dy_levels", , New Decimal(-1, -1, -1, True, 0), New Decimal(-1, -1, -1, False, 0), 1, , , True, "Cat_AuxDistances", VelmeMex.DataTypes.SchemaInfo.PropType.Numeric)
    ''' <summary>
    ''' Six colour wrappers share "Cat_LayersColors", each seeded from a System.Drawing.Color. Their
    ''' properties go through SystemColor rather than Value.
    ''' </summary>
    Private _Layer_Somata_Color As New VelmeMex.DataTypes.TColor(System.Drawing.Color.DarkGray, True, , , "Cat_LayersColors")
    Private _Layer_Epipeda_Color As New VelmeMex.DataTypes.TColor(System.Drawing.Color.Magenta, True, , , "Cat_LayersColors")
    Private _Layer_Supply_Line_Color As New VelmeMex.DataTypes.TColor(System.Drawing.Color.Red, True, , , "Cat_LayersColors")
    Private _Layer_Return_Line_Color As New VelmeMex.DataTypes.TColor(System.Drawing.Color.Blue, True, , , "Cat_LayersColors")
    Private _Layer_Valves_Color As New VelmeMex.DataTypes.TColor(System.Drawing.Color.Green, True, , , "Cat_LayersColors")
    Private _Layer_Text_Color As New VelmeMex.DataTypes.TColor(System.Drawing.Color.Black, True, , , "Cat_LayersColors")

    Public Property AddPageBorder As Boolean
        Get
            Return _AddPageBorder.Value
        End Get
        Set(value As Boolean)
            _AddPageBorder.Value = value
        End Set
    End Property
    Public Property PageSize As Global.VelmeMex.Drawings.Constants.PaperSize
        Get
            ' CType to an enum does not check the stored integer against the enum's members, so a
            ' number with no matching member comes back as that raw value instead of failing.
            Return CType(_PageSize.Value, Global.VelmeMex.Drawings.Constants.PaperSize)
        End Get
        Set(value As Global.VelmeMex.Drawings.Constants.PaperSize)
            ' CInt stores the enum's underlying value, so renumbering PaperSize members changes
            ' what an already stored setting means.
            _PageSize.Value = CInt(value)
        End Set
    End Property
    Public Property PageWidth As Double
        Get
            Return _PageWidth.Value
        End Get
        Set(value As Double)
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

    ''' <summary>
    ''' Every Double property from here on maps one to one onto its TDouble field. HorizontalMargin
    ''' comes later in the class but follows the same pattern.
    ''' </summary>
    Public Property BoxWidth As Double
        Get
            Return _BoxWidth.Value
        End Get
        Set(value As Double)
            _BoxWidth.Value = value
        End Set
    End Property
    Public Property BoxHeight As Double
        Get
            Return _BoxHeight.Value
        End Get
        Set(value As Double)
            _BoxHeight.Value = value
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
    Public Property x_First_box As Double
        Get
            Return _x_first_box.Value
        End Get
        Set(value As Double)
            _x_first_box.Value = value
        End Set
    End Property
    Public Property dy_bet_cables As Double
        Get
            Return _dy_bet_cables.Value
        End Get
        Set(value As Double)
            _dy_bet_cables.Value = value
        End Set
    End Property
    Public Property dy_Floor_BoxTop As Double
        Get
            Return _dy_Floor_BoxTop.Value
        End Get
        Set(value As Double)
            _dy_Floor_BoxTop.Value = value
        End Set
    End Property
    ''' <summary>
    ''' How the lines from a board to the boards it feeds are drawn.
    ''' </summary>
    Public Property ConnectorLinesType As ConnectorLinesType = ConnectorLinesType.Diagonal
    Public Property dy_BoxTop_cable As Double
        Get
            Return _dy_BoxTop_cable.Value
        End Get
        Set(value As Double)
            _dy_BoxTop_cable.Value = value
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

    Public Property LevelNameTextHeight As Double
        Get
            Return _LevelNameTextHeight.Value
        End Get
        Set(value As Double)
            _LevelNameTextHeight.Value = value
        End Set
    End Property
    Public Property DeviceNameTextHeight As Double
        Get
            Return _DeviceNameTextHeight.Value
        End Get
        Set(value As Double)
            _DeviceNameTextHeight.Value = value
        End Set
    End Property
    Public Property DevicePropertiesTextHeight As Double
        Get
            Return _DevicePropertiesTextHeight.Value
        End Get
        Set(value As Double)
            _DevicePropertiesTextHeight.Value = value
        End Set
    End Property

    Public Property Y_First_Level As Double
        Get
            Return _Y_First_Level.Value
        End Get
        Set(value As Double)
            _Y_First_Level.Value = value
        End Set
    End Property
    Public Property Dy_Bet_Level As Double
        Get
            Return _DY_Bet_Level.Value
        End Get
        Set(value As Double)
            _DY_Bet_Level.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Colour properties pass System.Drawing.Color in and out of the wrapper's SystemColor, so
    ''' callers of these properties handle plain colours and not TColor.
    ''' </summary>
    Public Property Layer_Epipeda_Color As Color
        Get
            Return _Layer_Epipeda_Color.SystemColor
        End Get
        Set(value As Color)
            _Layer_Epipeda_Color.SystemColor = value
        End Set
    End Property
    Public Property Layer_Return_Line_Color As Color
        Get
            Return _Layer_Return_Line_Color.SystemColor
        End Get
        Set(value As Color)
            _Layer_Return_Line_Color.SystemColor = value
        End Set
    End Property
    Public Property Layer_Supply_Line_Color As Color
        Get
            Return _Layer_Supply_Line_Color.SystemColor
        End Get
        Set(value As Color)
            _Layer_Supply_Line_Color.SystemColor = value
        End Set
    End Property
    Public Property Layer_Somata_Color As Color
        Get
            Return _Layer_Somata_Color.SystemColor
        End Get
        Set(value As Color)
            _Layer_Somata_Color.SystemColor = value
        End Set
    End Property
    Public Property Layer_Valves_Color As Color
        Get
            Return _Layer_Valves_Color.SystemColor
        End Get
        Set(value As Color)
            _Layer_Valves_Color.SystemColor = value
        End Set
    End Property
    Public Property Layer_Text_Color As Color
        Get
            Return _Layer_Text_Color.SystemColor
        End Get
        Set(value As Color)
            _Layer_Text_Color.SystemColor = value
        End Set
    End Property

    ''' <summary>
    ''' This is a fixed key, the same for every instance, returned to satisfy IHasResources.
    ''' </summary>
    Public ReadOnly Property ResourceFile As String Implements DataTypes.IHasResources.ResourceFile
        Get
            Return "Electrical.RiserSettings"
        End Get
    End Property

End Class
