' Holds thermal bridge settings for the four edges of a wall: top, bottom, left and right. Each
' edge has a flag, a psi value and a code, each wrapped in a typed value class from
' VelmeMex.DataTypes. The constructor creates a new guid and fills all twelve wrapped properties,
' so a new instance has no property left as Nothing.
Imports VelmeMex.DataTypes

Namespace Elements
Public Class WallThermalBridgesSettings
    Implements ISerializable

    ''' <summary>
    ''' Implements ISerializable.guid; the constructor assigns a fresh Guid.NewGuid(), so separately
    ''' constructed instances get distinct identities unless the property is set afterward.
    ''' </summary>
    Public Property guid As System.Guid Implements ISerializable.guid

    ''' <summary>
    ''' Every edge repeats the same group of three properties (flag, psi and code); the groups
    ''' differ only in their names.
    ''' </summary>
    Public Property AddWallTopThermalBridge As TBoolean
    Public Property TopThermalBridgePsi As TDouble
    Public Property TopThermalBridgeCode As TString

    Public Property AddWallBottomThermalBridge As TBoolean
    Public Property BottomThermalBridgePsi As TDouble
    Public Property BottomThermalBridgeCode As TString

    Public Property AddWallLeftThermalBridge As TBoolean
    Public Property LeftThermalBridgePsi As TDouble
    Public Property LeftThermalBridgeCode As TString

    Public Property AddWallRightThermalBridge As TBoolean
    Public Property RightThermalBridgePsi As TDouble
    Public Property RightThermalBridgeCode As TString

    Public Sub New()
        guid = System.Guid.NewGuid()
        ' Every edge gets the same leading literals: True for the flag, 0.5 for psi and "XX" for
        ' the code.
        AddWallTopThermalBridge = New TBoolean(True, True, "", "", "", SchemaInfo.PropType.Boolean, "YesNo", "")
        ' Decimal.MinValue and Decimal.MaxValue span the whole Decimal range; every psi line
        ' repeats this exact argument list.
        TopThermalBridgePsi = New TDouble(0.5, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Double, False, "")
        TopThermalBridgeCode = New TString("XX", True, "", "", "", SchemaInfo.PropType.String, "")
        AddWallBottomThermalBridge = New TBoolean(True, True, "", "", "", SchemaInfo.PropType.Boolean, "YesNo", "")
        BottomThermalBridgePsi = New TDouble(0.5, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Double, False, "")
        BottomThermalBridgeCode = New TString("XX", True, "", "", "", SchemaInfo.PropType.String, "")
        AddWallLeftThermalBridge = New TBoolean(True, True, "", "", "", SchemaInfo.PropType.Boolean, "YesNo", "")
        LeftThermalBridgePsi = New TDouble(0.5, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Double, False, "")
        LeftThermalBridgeCode = New TString("XX", True, "", "", "", SchemaInfo.PropType.String, "")
        AddWallRightThermalBridge = New TBoolean(True, True, "", "", "", SchemaInfo.PropType.Boolean, "YesNo", "")
        RightThermalBridgePsi = New TDouble(0.5, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Double, False, "")
        RightThermalBridgeCode = New TString("XX", True, "", "", "", SchemaInfo.PropType.String, "")
    End Sub

End Class
End Namespace
