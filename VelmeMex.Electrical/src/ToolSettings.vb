' Keeps per-user drawing-tool preferences for cable routing, cable line appearance and symbols,
' and carries a Guid through the ISerializable interface. Each public property forwards to a
' private typed holder from VelmeMex.DataTypes, so the holders, not this class, store every value.
' No property depends on another or on call order.
Imports VelmeMex.DataTypes

Public Class ToolSettings
    Implements VelmeMex.DataTypes.ISerializable
    ''' <summary>
    ''' Each instance gets a new random identifier when it is created. The setter lets a caller
    ''' replace it, so two instances share an identity only if one is given the other's value.
    ''' </summary>
    Private _GUID As System.Guid = System.Guid.NewGuid()
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(value As Guid)
            _GUID = value
        End Set
    End Property
    ''' <summary>
    ''' Every public property below uses the same pattern: a private holder stores the value, and
    ''' the property only passes reads and writes to the holder's Value (or SystemColor for
    ''' colours). Any checking or conversion therefore happens inside the holder type.
    ''' </summary>
    Private _AutoSuggestCableRoutes As VelmeMex.DataTypes.TBoolean = New TBoolean(True, True, "", "Πρόταση διαδρομής στο εργαλείο καλώδιο-γραμμή", _
                                                                    "", SchemaInfo.PropType.Other, "YesNo", "")
    Public Property AutoSuggestCableRoutes As Boolean
        Get
            Return _AutoSuggestCableRoutes.Value
        End Get
        Set(value As Boolean)
            _AutoSuggestCableRoutes.Value = value
        End Set
    End Property
    Private _AutoCreateCableJunction As VelmeMex.DataTypes.TBoolean = New TBoolean(True, True, "", "Αυτόματη προσθήκη κουτιών διακλάδωσης όταν ενώνω δύο καλώδια", _
                                                                    "", SchemaInfo.PropType.Other, "YesNo", "")
    Public Property AutoCreateCableJunction As Boolean
        Get
            Return _AutoCreateCableJunction.Value
        End Get
        Set(value As Boolean)
            _AutoCreateCableJunction.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The numeric holders get Decimal.MinValue and Decimal.MaxValue among their constructor
    ''' arguments, the full span of Decimal. This class itself adds no narrower limit on the width.
    ''' </summary>
    Private _CableLinePenWidth As TDouble = New TDouble(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "Πάχος γραμμής καλωδίου", True, "", 1, False, "")
    Public Property CableLinePenWidth As Double
        Get
            Return _CableLinePenWidth.Value
        End Get
        Set(value As Double)
            _CableLinePenWidth.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Colour settings go through SystemColor rather than Value, so callers exchange a
    ''' System.Drawing.Color.
    ''' </summary>
    Private _CableLineColor As TColor = New TColor(Drawing.Color.Black, True, "", "", "", 5, "")
    Public Property CableLineColor As Drawing.Color
        Get
            Return _CableLineColor.SystemColor
        End Get
        Set(value As Drawing.Color)
            _CableLineColor.SystemColor = value
        End Set
    End Property
    ''' <summary>
    ''' The line type is free text starting from "SOLID". Nothing here checks it against a fixed set
    ''' of line types.
    ''' </summary>
    Private _CableLineType As TString = New TString("SOLID", True, "", "", "", 0, "")
    Public Property CableLineType As String
        Get
            Return _CableLineType.Value
        End Get
        Set(value As String)
            _CableLineType.Value = value
        End Set
    End Property
    Private _SymbolColor As TColor = New TColor(Drawing.Color.Black, True, "", "", "", 5, "")
    Public Property SymbolColor As Drawing.Color
        Get
            Return _SymbolColor.SystemColor
        End Get
        Set(value As Drawing.Color)
            _SymbolColor.SystemColor = value
        End Set
    End Property

    ''' <summary>
    ''' The scale holder is built with 1 as its first argument, where the pen-width holder above
    ''' gets 0.
    ''' </summary>
    Private _SymbolScale As TDouble = New TDouble(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", 1, False, "")
    Public Property SymbolScale As Double
        Get
            Return _SymbolScale.Value
        End Get
        Set(value As Double)
            _SymbolScale.Value = value
        End Set
    End Property
    Private _CableLineWeight As TDouble = New TDouble(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "Πάχος γραμμής καλωδίου (old)", True, "", 1, False, "")

End Class
