' Stores the settings for a composite wall built from a wall panel, a beam and a left and right
' column, each with its own construction type reference and optional thermal bridge (an add flag,
' a psi value and a code). Initialize fills any construction type reference that is still unset
' from the given building. The wall comes from the building's defaults, and the beam and columns
' come from the building's list of construction types. Until Initialize runs, the four
' ObjectReference properties may hold no object.
Imports VelmeMex.DataTypes

Namespace Elements
Public Class CompositeWallSettings
    Implements ISerializable

    ''' <summary>
    ''' Each new instance gets a fresh Guid, which serves as the ISerializable identity.
    ''' </summary>
    Public Property guid As Guid = Guid.NewGuid() Implements ISerializable.guid

    Public Property WallConstructionType As New ObjectReference
    Public Property AddWallTopThermalBridge As New TBoolean(True)
    Public Property TopThermalBridgePsi As New TDouble(0.5)
    Public Property TopThermalBridgeCode As New TString("XX")
    Public Property AddWallBottomThermalBridge As New TBoolean(True)
    Public Property BottomThermalBridgePsi As New TDouble(0.5)
    Public Property BottomThermalBridgeCode As New TString("XX")
    Public Property AddWallLeftThermalBridge As New TBoolean(True)
    Public Property LeftThermalBridgePsi As New TDouble(0.5)
    Public Property LeftThermalBridgeCode As New TString("XX")
    Public Property AddWallRightThermalBridge As New TBoolean(True)
    Public Property RightThermalBridgePsi As New TDouble(0.5)
    Public Property RightThermalBridgeCode As New TString("XX")

    Public Property BeamHeight As New TDouble(0.3)
    Public Property BeamConstructionType As New ObjectReference
    Public Property AddBeamThermalBridge As New TBoolean(True)
    Public Property BeamThermalBridgePsi As New TDouble(0.5)
    Public Property BeamThermalBridgeCode As New TString("XX")

    Public Property LeftColumnWidth As New TDouble(0.2)
    Public Property LeftColumnSameAsBeam As New TBoolean(True)
    Public Property LeftColumnConstructionType As New ObjectReference
    Public Property AddLeftColumnThermalBridge As New TBoolean(True)
    Public Property LeftColumnThermalBridgePsi As New TDouble(0.5)
    Public Property LeftColumnThermalBridgeCode As New TString("XX")

    Public Property RightColumnWidth As New TDouble(0.2)
    Public Property RightColumnSameAsLeft As New TBoolean(True)
    Public Property RightColumnConstructionType As New ObjectReference
    Public Property AddRightColumnThermalBridge As New TBoolean(True)
    Public Property RightColumnThermalBridgePsi As New TDouble(0.5)
    Public Property RightColumnThermalBridgeCode As New TString("XX")

    ''' <summary>
    ''' Only references whose Obj is Nothing are filled, so values that are already assigned are
    ''' kept and repeated calls change nothing further.
    ''' </summary>
    Public Sub Initialize(ByVal building As Building)

        If WallConstructionType.Obj Is Nothing Then
            WallConstructionType.Obj = building.DefaultValues.WallConstructionType
        End If

        If LeftColumnConstructionType.Obj Is Nothing Then
            ' Both columns use the same lookup, so when both are unset they get the same
            ' construction type.
            LeftColumnConstructionType.Obj = GetConstructionType(building, ConstructionType.ElementTypes.Columns)
        End If

        If RightColumnConstructionType.Obj Is Nothing Then
            RightColumnConstructionType.Obj = GetConstructionType(building, ConstructionType.ElementTypes.Columns)
        End If

        If BeamConstructionType.Obj Is Nothing Then
            BeamConstructionType.Obj = GetConstructionType(building, ConstructionType.ElementTypes.Beams)
        End If

    End Sub

    ''' <summary>
    ''' Returns the first construction type whose ElementType matches. If none matches, it returns
    ''' the building's first construction type of any element type.
    ''' </summary>
    Private Function GetConstructionType(ByVal building As Building, ByVal elementType As ConstructionType.ElementTypes) As ConstructionType

        Dim result As ConstructionType = building.ConstructionTypes.FirstOrDefault(Function(ct) ct.ElementType = elementType)

        If result IsNot Nothing Then
            Return result
        End If

        ' Enumerable.First throws InvalidOperationException when the building has no construction
        ' types at all.
        Return building.ConstructionTypes.First

    End Function

End Class
End Namespace
