' Holds the dimensional settings of a board, derives its module capacity, required modules, width
' and height from them, and also wraps a protective device to build its characteristic curves as
' polylines. PinakasDimensions reads the total material width through its Pinakas property, so
' that must be set before MWRequired or IsDrawable are read. Width and Height each pick a formula
' by the Construction value. ProtectiveDeviceSettings looks up curves by the device's
' ProtectiveDeviceIn within its characteristics group, GetPolyline joins the lower curve with the
' reversed upper curve, and changes to ProtectiveDevice or Ics raise CurveDataChanged.
Imports VelmeMex.Drawings.Printing
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes

Namespace Elements
Public Class PinakasDimensions
    Implements ISerializable

#Region "Fields"

    ''' <summary>
    ''' Width of one module, in the same units as W1, W2 and the other dimensions. MWRequired, Width
    ''' and RowWidth all scale by it, so changing it resizes every derived width at once.
    ''' </summary>
    Public Const MATERIAL_WIDTH As Double = 17.5

    ''' <summary>
    ''' Each instance gets a fresh identity here; the setter lets a stored identity replace it.
    ''' </summary>
    Private _GUID As Guid = Guid.NewGuid()
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(ByVal Value As Guid)
            _GUID = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands this back as a Pinakas, and MWRequired reads MaterialsTotalWidth through
    ''' it, so it must hold a Pinakas before MWRequired or IsDrawable are read.
    ''' </summary>
    Private _Pinakas As [Object]

    Public Property Pinakas As Pinakas
        Get
            Return _Pinakas
        End Get
        Set(value As Pinakas)
            _Pinakas = value
        End Set
    End Property

    ''' <summary>
    ''' Each dimension below is kept in a T-wrapper from the component model, and its property only
    ''' reads and writes the wrapper's Value.
    ''' </summary>
    Private _Columns As New TInteger(1, "", "", 1, 20, 1, "", "Columns", True, "", SchemaInfo.PropType.Unknown)
    Public Property Columns As Integer
        Get
            Return _Columns.Value
        End Get
        Set(value As Integer)
            _Columns.Value = value
        End Set
    End Property

    Private _Rows As New TInteger(3, "", "", 1, 20, 1, "", "Rows", True, "", SchemaInfo.PropType.Unknown)
    Public Property Rows As Integer
        Get
            Return _Rows.Value
        End Get
        Set(value As Integer)
            _Rows.Value = value
        End Set
    End Property

    Private _MWPerRow As New TInteger(13, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "MWPerRow", True, "", SchemaInfo.PropType.Unknown)
    Public Property MWPerRow As Integer
        Get
            Return _MWPerRow.Value
        End Get
        Set(value As Integer)
            _MWPerRow.Value = value
        End Set
    End Property

    Public ReadOnly Property MWTotal As Integer
        Get
            ' Module capacity of the whole board, for example 1 column times 3 rows times 13
            ' modules per row gives 39.
            Return Columns * Rows * MWPerRow
        End Get
    End Property

    Public ReadOnly Property MWRequired As Integer
        Get
            ' Math.Ceiling rounds up, so a partial module counts as a whole one. For example,
            ' 230 / 17.5 = 13.14 gives 14.
            Return CInt(System.Math.Ceiling(Pinakas.MaterialsTotalWidth / MATERIAL_WIDTH))
        End Get
    End Property

    Private _RowsDistanceIndex As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "RowsDistanceIndex", True, "", SchemaInfo.PropType.Unknown)
    ''' <summary>
    ''' Stored as a plain integer in the wrapper and converted to and from the enum on each read and
    ''' write.
    ''' </summary>
    Public Property RowsDistanceIndex As PinakesDimensionsRowsDistance
        Get
            Return _RowsDistanceIndex.Value
        End Get
        Set(value As PinakesDimensionsRowsDistance)
            _RowsDistanceIndex.Value = value
        End Set
    End Property

    Public ReadOnly Property RowsDistance As Double
        Get
            ' Only NormalDistance gives 125; every other value, including any integer outside the
            ' enum, gives 150.
            Select Case RowsDistanceIndex
                Case PinakesDimensionsRowsDistance.NormalDistance
                    Return 125
                Case Else
                    Return 150
            End Select
        End Get
    End Property

    Private _Construction As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "Construction", True, "", SchemaInfo.PropType.Unknown)
    ''' <summary>
    ''' Selects which formula Width and Height use; values outside the three handled cases make both
    ''' return 0.
    ''' </summary>
    Public Property Construction As PinakesDimensionsConstructionIndex
        Get
            Return _Construction.Value
        End Get
        Set(value As PinakesDimensionsConstructionIndex)
            _Construction.Value = value
        End Set
    End Property

    Private _Depth As New TDouble(5, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "Depth", True, "", SchemaInfo.PropType.Unknown)
    Public Property Depth As Double
        Get
            Return _Depth.Value
        End Get
        Set(value As Double)
            _Depth.Value = value
        End Set
    End Property

    Private _W1 As New TInteger(30, "w1", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "W1", True, "", SchemaInfo.PropType.Unknown)
    Public Property W1 As Integer
        Get
            Return _W1.Value
        End Get
        Set(value As Integer)
            _W1.Value = value
        End Set
    End Property

    Private _W2 As New TInteger(30, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "W2", True, "", SchemaInfo.PropType.Unknown)
    Public Property W2 As Integer
        Get
            Return _W2.Value
        End Get
        Set(value As Integer)
            _W2.Value = value
        End Set
    End Property

    Private _H1 As New TInteger(60, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "H1", True, "", SchemaInfo.PropType.Unknown)
    Public Property H1 As Integer
        Get
            Return _H1.Value
        End Get
        Set(value As Integer)
            _H1.Value = value
        End Set
    End Property

    Private _H2 As New TInteger(60, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "H2", True, "", SchemaInfo.PropType.Unknown)
    Public Property H2 As Integer
        Get
            Return _H2.Value
        End Get
        Set(value As Integer)
            _H2.Value = value
        End Set
    End Property

    Private _DrawMaterialTerminals As New TBoolean(False, True, "", "", "", SchemaInfo.PropType.Settings, "YesNo", "")
    Public Property DrawMaterialTerminals As Boolean
        Get
            Return _DrawMaterialTerminals.Value
        End Get
        Set(value As Boolean)
            _DrawMaterialTerminals.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as an integer like RowsDistanceIndex and converted to the enum on each read.
    ''' </summary>
    Private _DrawMaterialDirection As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Unknown)
    Public Property DrawMaterialDirection As PinakesDimensionsDrawMaterialDirection
        Get
            Return _DrawMaterialDirection.Value
        End Get
        Set(value As PinakesDimensionsDrawMaterialDirection)
            _DrawMaterialDirection.Value = value
        End Set
    End Property

    Private _FloorMountedHeight As New TDouble(1700, "", "N0", 1700, 2500, 10, "", "", True, "", SchemaInfo.PropType.Unknown)
    Public Property FloorMountedHeight As Double
        Get
            Return _FloorMountedHeight.Value
        End Get
        Set(value As Double)
            _FloorMountedHeight.Value = value
        End Set
    End Property

    Private _FloorMountedWidth As New TDouble(450, "", "N0", 400, 1000, 10, "", "", True, "", SchemaInfo.PropType.Unknown)
    Public Property FloorMountedWidth As Double
        Get
            Return _FloorMountedWidth.Value
        End Get
        Set(value As Double)
            _FloorMountedWidth.Value = value
        End Set
    End Property

    Private _FloorMountedNoOfColumns As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "W2", True, "", SchemaInfo.PropType.Unknown)
    Public Property FloorMountedNoOfColumns As Integer
        Get
            Return _FloorMountedNoOfColumns.Value
        End Get
        Set(value As Integer)
            _FloorMountedNoOfColumns.Value = value
        End Set
    End Property

    Private _FloorMountedDepth As New TDouble(260, "", "N0", 200, 1000, 10, "", "", True, "", SchemaInfo.PropType.Unknown)
    Public Property FloorMountedDepth As Double
        Get
            Return _FloorMountedDepth.Value
        End Get
        Set(value As Double)
            _FloorMountedDepth.Value = value
        End Set
    End Property

    ''' <summary>
    ''' A new Settings object is created per instance, and the setter replaces the reference instead
    ''' of copying.
    ''' </summary>
    Private _PrintSettings As New Drawings.Printing.Settings
    Public Property PrintSettings As Drawings.Printing.Settings
        Get
            Return _PrintSettings
        End Get
        Set(value As Drawings.Printing.Settings)
            _PrintSettings = value
        End Set
    End Property

    Public ReadOnly Property Width As Integer
        Get
            Select Case Construction
                Case PinakesDimensionsConstructionIndex.DistributionBoardsWithRows, PinakesDimensionsConstructionIndex.DistributionBoardsWithRowsAndEmptySpace
                    ' Each column holds MWPerRow modules plus one W2 gap, and W1 plus one more W2
                    ' frame the whole row. For example, 2 columns of 13 modules with W1 = W2 = 30
                    ' give 455 + 30 + 30 + 30 = 545. CInt rounds halves to even, so 1 column gives
                    ' 287.5 and returns 288.
                    Return CInt(Columns * MWPerRow * MATERIAL_WIDTH + W1 + W2 + (Columns - 1) * W2)
                Case PinakesDimensionsConstructionIndex.FloorMountedCabinet
                    ' Floor mounted cabinets ignore modules and rows; 450 wide times 2 columns
                    ' gives 900.
                    Return CInt(FloorMountedWidth * FloorMountedNoOfColumns)
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    Public ReadOnly Property IsDrawable As Boolean
        Get
            ' True only while capacity reaches at least required plus 2%. With MWRequired = 40 the
            ' limit is 40.8, so MWTotal 41 is drawable and 39 is not.
            Return MWTotal >= (1.02 * MWRequired)
        End Get
    End Property

    Public ReadOnly Property IncomerSpaceHeight As Double
        Get
            ' Reserves two row distances for the incomer, so 250 with NormalDistance and 300
            ' otherwise.
            Return 2 * RowsDistance
        End Get
    End Property

    Public ReadOnly Property Height As Integer
        Get
            Select Case Construction
                Case PinakesDimensionsConstructionIndex.DistributionBoardsWithRows
                    ' Rows are spaced RowsDistance apart between the H1 and H2 margins. For
                    ' example, 3 rows at 125 with H1 = H2 = 60 give 60 + 250 + 60 = 370.
                    Return CInt(H1 + (Rows - 1) * RowsDistance + H2)
                Case PinakesDimensionsConstructionIndex.DistributionBoardsWithRowsAndEmptySpace
                    ' Adds the incomer space plus half a row distance above the rows. With the
                    ' same numbers this gives 60 + 250 + 62.5 + 250 + 60 = 682.5, which CInt
                    ' rounds to the even 682.
                    Return CInt(H1 + IncomerSpaceHeight + RowsDistance / 2 + (Rows - 1) * RowsDistance + H2)
                Case PinakesDimensionsConstructionIndex.FloorMountedCabinet
                    ' The cabinet height is the user setting, with no row arithmetic.
                    Return CInt(FloorMountedHeight)
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Same as RowWidth but with a caller-given module width in place of MATERIAL_WIDTH.
    ''' </summary>
    Public ReadOnly Property RowWidth(ByVal ItemWidth As Double) As Double
        Get
            Return MWPerRow * ItemWidth
        End Get
    End Property

    Public ReadOnly Property RowWidth As Double
        Get
            ' For example, 13 modules per row give 13 times 17.5 = 227.5.
            Return MWPerRow * MATERIAL_WIDTH
        End Get
    End Property

    ''' <summary>
    ''' The width one column of the board gives its row of modules on the dimensional drawing:
    ''' the widest a row of materials may be laid before the next row starts (MWPerRow modules).
    ''' </summary>
    Public ReadOnly Property DimColumnWidth As Double
        Get
            Return RowWidth
        End Get
    End Property

#End Region 'Fields

#Region "Constructors"

    ''' <summary>
    ''' All values come from the field initialisers, and Pinakas stays Nothing until assigned.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region 'Constructors

End Class

Public Class ProtectiveDeviceSettings
    Implements ISerializable

#Region "Fields"

    ''' <summary>
    ''' Protected so derived settings classes can read and write the identity directly.
    ''' </summary>
    Protected _GUID As Guid = Guid.NewGuid
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(value As Guid)
            _GUID = value
        End Set
    End Property

    ''' <summary>
    ''' Stored untyped but exposed as IProtectiveDeviceCurves. Every curve and image member reads
    ''' through it, so they all need it set first.
    ''' </summary>
    Protected _ProtectiveDevice As [Object]

    ''' <summary>
    ''' Ics value held in a unit-aware double wrapper, read and written through the Ics property.
    ''' </summary>
    Protected _Ics As New TDoubleU(25, 4801, "", "N2", 10, 200, 1, "", "", True, "", SchemaInfo.PropType.Unknown)
    Public Property ProtectiveDevice As IProtectiveDeviceCurves
        Get
            Return _ProtectiveDevice
        End Get
        Set(value As IProtectiveDeviceCurves)
            _ProtectiveDevice = value
            ' Raised on every assignment, even when the same device is assigned again.
            RaiseEvent CurveDataChanged(Me)
        End Set
    End Property

    Public Property Ics As Double
        Get
            Return _Ics.Value
        End Get
        Set(value As Double)
            _Ics.Value = value
            ' Goes through the helper, which has the same effect as the direct RaiseEvent in
            ' ProtectiveDevice.
            RaiseEvent_CurveDataChanged(Me)
        End Set
    End Property

    Public Event CurveDataChanged(ByVal Sender As ProtectiveDeviceSettings)
    Public Event AvailableOptionsChanged(ByVal Sender As ProtectiveDeviceSettings, ByVal ChangedProperty As String)

    ''' <summary>
    ''' VB allows RaiseEvent only in the declaring class, so derived classes raise CurveDataChanged
    ''' through this helper.
    ''' </summary>
    Protected Sub RaiseEvent_CurveDataChanged(ByVal Sender As ProtectiveDeviceSettings)
        RaiseEvent CurveDataChanged(Sender)
    End Sub

    ''' <summary>
    ''' Lets derived classes raise AvailableOptionsChanged with the name of the property whose
    ''' options changed.
    ''' </summary>
    Protected Sub RaiseEvent_AvailableOptionsChanged(ByVal Sender As ProtectiveDeviceSettings, ByVal PropertyName As String)
        RaiseEvent AvailableOptionsChanged(Sender, PropertyName)
    End Sub

    Protected ReadOnly Property [In] As Double
        Get
            ' Shorthand for the device's ProtectiveDeviceIn, the key every curve lookup below
            ' passes to GetDevice.
            Return ProtectiveDevice.ProtectiveDeviceIn
        End Get
    End Property

    Public Overridable ReadOnly Property CurvesImageDeployed As String
        Get
            ' With no characteristics group there is no image, so an empty path is returned before
            ' any type test.
            If ProtectiveDevice.CharacteristicsGroup Is Nothing Then
                Return ""
            End If

            With ProtectiveDevice.CharacteristicsGroup
                ' Select Case True takes the first case whose condition holds, so the order of the
                ' cases decides which image wins.
                Select Case True
                    Case .DeviceType = Libraries.CharacteristicsGroup.DeviceTypes.Fuse
                        Return "Curves\Fuse.png"
                    Case .DeviceType = Libraries.CharacteristicsGroup.DeviceTypes.MCB_Curve_A OrElse
                   .DeviceType = Libraries.CharacteristicsGroup.DeviceTypes.MCB_Curve_B OrElse
                   .DeviceType = Libraries.CharacteristicsGroup.DeviceTypes.MCB_Curve_C OrElse
                   .DeviceType = Libraries.CharacteristicsGroup.DeviceTypes.MCB_Curve_D OrElse
                   .DeviceType = Libraries.CharacteristicsGroup.DeviceTypes.MCB_Curve_K OrElse
                   .DeviceType = Libraries.CharacteristicsGroup.DeviceTypes.MCB_Curve_Z
                        Return "Curves\MCB.png"
                    Case .DeviceType = Libraries.CharacteristicsGroup.DeviceTypes.CB
                        Return "Curves\MMS_MO.png"
                    ' Device types not listed here give an empty path, as a missing group does.
                    Case Else
                        Return ""
                End Select
            End With
        End Get
    End Property

    Public ReadOnly Property YMax(CurveKind As Libraries.CharacteristicDevice.CurvesTypes) As Double
        Get
            ' Builds a new curve object on each read from the device entry that matches
            ' ProtectiveDeviceIn, then takes that curve's highest Y.
            Dim Curve As New Libraries.CharacteristicCurve(ProtectiveDevice.CharacteristicsGroup.GetDevice(ProtectiveDevice.ProtectiveDeviceIn).Item(CurveKind))
            Return Curve.YMax
        End Get
    End Property

    ''' <summary>
    ''' As the Default property, indexing the settings object by a curve kind returns this lowest Y
    ''' without naming YMin.
    ''' </summary>
    Default Public ReadOnly Property YMin(ByVal CurveKind As Libraries.CharacteristicDevice.CurvesTypes) As Double
        Get
            Dim Curve As New Libraries.CharacteristicCurve(ProtectiveDevice.CharacteristicsGroup.GetDevice(ProtectiveDevice.ProtectiveDeviceIn).Item(CurveKind))
            Return Curve.YMin
        End Get
    End Property

    Public Overridable ReadOnly Property GetLowerCurve(ByVal CurveKind As Libraries.CharacteristicDevice.CurvesTypes, Optional ByVal MediumVoltageTrafoRatio As Double = 1) As ExtendedList(Of Point)
        Get
            ' The curve kinds are handled in two groups. Only Tripping can be rescaled on X;
            ' Delay, Ics and the let-through energy are returned as stored.
            Select Case CurveKind
                Case Libraries.CharacteristicDevice.CurvesTypes.Tripping
                    Dim Curve As New Libraries.CharacteristicCurve(ProtectiveDevice.CharacteristicsGroup.GetDevice(ProtectiveDevice.ProtectiveDeviceIn).Item(Libraries.CharacteristicDevice.CurvesTypes.Tripping))
                    ' The X scaling applies only when the group's voltage category is the shared
                    ' MediumVoltage instance, compared by reference with Is. With the default
                    ' ratio of 1 the points are unchanged, while a ratio of 20 would move an X of
                    ' 10 to 200.
                    If ProtectiveDevice.CharacteristicsGroup.VoltageCategory Is Libraries.VoltageCategories.SharedLib.MediumVoltage Then
                        Curve.ShiftXPointsByMultiply(MediumVoltageTrafoRatio)
                    End If
                    Return Curve.LowerCurve
                Case Libraries.CharacteristicDevice.CurvesTypes.Delay,
                        Libraries.CharacteristicDevice.CurvesTypes.Ics,
                        Libraries.CharacteristicDevice.CurvesTypes.letThroughEnergy
                    Dim Curve As New Libraries.CharacteristicCurve(ProtectiveDevice.CharacteristicsGroup.GetDevice(ProtectiveDevice.ProtectiveDeviceIn).Item(CurveKind))
                    Return Curve.LowerCurve
            End Select

            ' Curve kinds other than Tripping, Delay, Ics and the let-through energy give an empty
            ' list, so GetPolyline then returns a polyline with no vertexes.
            Return New ExtendedList(Of Point)
        End Get
    End Property

    Public Overridable ReadOnly Property GetUpperCurve(ByVal CurveKind As Libraries.CharacteristicDevice.CurvesTypes, Optional ByVal MediumVoltageTrafoRatio As Double = 1) As ExtendedList(Of Point)
        Get
            ' Mirrors GetLowerCurve case by case. GetPolyline pairs the two results, so any change
            ' to one should be made to the other.
            Select Case CurveKind
                Case Libraries.CharacteristicDevice.CurvesTypes.Tripping
                    Dim Curve As New Libraries.CharacteristicCurve(ProtectiveDevice.CharacteristicsGroup.GetDevice(ProtectiveDevice.ProtectiveDeviceIn).Item(Libraries.CharacteristicDevice.CurvesTypes.Tripping))
                    If ProtectiveDevice.CharacteristicsGroup.VoltageCategory Is Libraries.VoltageCategories.SharedLib.MediumVoltage Then
                        Curve.ShiftXPointsByMultiply(MediumVoltageTrafoRatio)
                    End If
                    Return Curve.UpperCurve
                Case Libraries.CharacteristicDevice.CurvesTypes.Delay,
                        Libraries.CharacteristicDevice.CurvesTypes.Ics,
                        Libraries.CharacteristicDevice.CurvesTypes.letThroughEnergy
                    Dim Curve As New Libraries.CharacteristicCurve(ProtectiveDevice.CharacteristicsGroup.GetDevice(ProtectiveDevice.ProtectiveDeviceIn).Item(CurveKind))
                    Return Curve.UpperCurve
            End Select

            ' Unhandled curve kinds give an empty list here too, so the polyline gets no vertexes
            ' from either side.
            Return New ExtendedList(Of Point)
        End Get
    End Property

    Public Overridable ReadOnly Property GetPolyline(ByVal CurveKind As Libraries.CharacteristicDevice.CurvesTypes, Optional ByVal MediumVoltageTrafoRatio As Double = 1) As Polyline
        Get
            Dim Polyline As New Polyline

            ' Both curves are fetched with the same kind and ratio, so the two sides of the
            ' outline share one scaling.
            Dim LowerC As ExtendedList(Of Point) = Me.GetLowerCurve(CurveKind, MediumVoltageTrafoRatio)
            Dim UpperC As ExtendedList(Of Point) = Me.GetUpperCurve(CurveKind, MediumVoltageTrafoRatio)
            If LowerC IsNot Nothing Then
                ' The lower curve is added in its own order, going out along the band.
                For Each Pnt As Point In LowerC
                    Polyline.Vertexes.Add(New Vertex(Pnt, 0))
                Next
            End If
            If UpperC IsNot Nothing Then
                ' The upper curve is added from its last point back to its first, so the outline
                ' returns along the top. For example, lower (1,a),(2,b) and upper (1,c),(2,d) give
                ' the vertexes (1,a),(2,b),(2,d),(1,c).
                For I As Integer = UpperC.Count - 1 To 0 Step -1
                    Polyline.Vertexes.Add(New Vertex(UpperC.Item(I), 0))
                Next
            End If
            ' Only the tripping band is closed into a filled area; the other kinds stay open
            ' lines.
            Polyline.IsClosed = (CurveKind = Libraries.CharacteristicDevice.CurvesTypes.Tripping)

            Return Polyline
        End Get
    End Property

#End Region 'Fields

#Region "Constructors"

    ''' <summary>
    ''' Leaves ProtectiveDevice Nothing, so it must be assigned before any curve or image member is
    ''' read.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal obj As IProtectiveDeviceCurves)
        ' Goes through the property setter, so CurveDataChanged is raised here, before any outside
        ' handler can be attached.
        Me.ProtectiveDevice = obj
    End Sub

#End Region

End Class
End Namespace
