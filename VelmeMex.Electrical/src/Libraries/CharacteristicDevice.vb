' Holds one protective device from the library: its name, rated current, voltage, comments,
' manufacturer product numbers, the characteristics group it belongs to, and a settings object. It
' owns three CharacteristicCurve instances and links them back to itself on construction. As an
' IProtectiveDeviceCurves it takes its drawn polyline from Settings. Tripping time comes from
' intersecting that polyline with a vertical line at the given current, using the tripping curve's
' Y range. IsMCCB, IsMCB and CurveLabel read from Group, so Group must be set before they are
' used. CurveLabel and Polyline read Settings.
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings

Namespace Libraries

    Public Class CharacteristicDevice
        Implements DataTypes.ISerializable, IProtectiveDeviceCurves, IHasResources

#Region "Enumerators"
        ''' <summary>
        ''' Only Tripping, LetThroughCurrent and letThroughEnergy map to their own curve in the
        ''' Curve property. Every other member maps to the tripping curve.
        ''' </summary>
        Public Enum CurvesTypes
            [Unknown]
            [Tripping]
            [LetThroughCurrent]
            [letThroughEnergy]
            ''' <summary>Short-time delay band of a circuit breaker.</summary>
            [Delay]
            ''' <summary>Service breaking capacity (Ics) limit.</summary>
            [Ics]
            ''' <summary>Cable or device damage curve.</summary>
            [Damage]
            ''' <summary>Total clearing curve of a fuse.</summary>
            [Clearing]
            ''' <summary>Production (generator) decrement curve.</summary>
            [Production]
            ''' <summary>Current-limiting curve.</summary>
            [Limited]
        End Enum
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Sets the back-reference on all three owned curves, so each curve's axis symbol and unit
        ''' can tell which role it plays in this device.
        ''' </summary>
        Public Sub New()
            _TrippingCurve.Device = Me
            _LetThroughCurrentCurve.Device = Me
            _LetThroughEnergyCurve.Device = Me

        End Sub
#End Region

#Region "Properties"
        Private _GUID As Guid = Guid.NewGuid()
        Public Property guid As Guid Implements DataTypes.ISerializable.GUID
            Get
                Return _GUID
            End Get
            Set(value As Guid)
                _GUID = value
            End Set
        End Property

        Public Property LineColor As System.Drawing.Color = Nothing Implements DrawingObjects.IDrwUI.LineColor
        Public Property LineType As Drawings.Constants.LineTypes = CType(24, Drawings.Constants.LineTypes) Implements DrawingObjects.IDrwUI.LineType
        Public Property LineWeight As Integer = 60 Implements DrawingObjects.IDrwUI.LineWeight
        Public Property PenWidth As Double Implements DrawingObjects.IDrwUI.PenWidth
        Private _Group As New DataTypes.ObjectReference()
        Public Property Group As CharacteristicsGroup
            Get
                Return _Group.Obj
            End Get
            Set(value As CharacteristicsGroup)
                _Group.Obj = value
            End Set
        End Property

        Private _Name As New DataTypes.TString("", True, "", "", "ElectricalProperties")
        Public Property Name As String
            Get
                Return _Name.Value
            End Get
            Set(value As String)
                _Name.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults are 10 for the rated current and 400 for Un. ProtectiveDeviceIn and CurveLabel
        ''' read the rated current.
        ''' </summary>
        Private _In As New DataTypes.TDouble(10.0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "ElectricalProperties")
        Public Property [In] As Double
            Get
                Return _In.Value
            End Get
            Set(value As Double)
                _In.Value = value
            End Set
        End Property

        Private _Un As New DataTypes.TDouble(400.0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "ElectricalProperties")
        Public Property Un As Double
            Get
                Return _Un.Value
            End Get
            Set(value As Double)
                _Un.Value = value
            End Set
        End Property

        Private _Comments As New DataTypes.TString("", True, "", "", "ElectricalProperties")
        Public Property Comments As String
            Get
                Return _Comments.Value
            End Get
            Set(value As String)
                _Comments.Value = value
            End Set
        End Property

        Private _ABBProductNo As New DataTypes.TString("", True, "", "", "Manufacturer")
        Public Property ABBProductNo As String
            Get
                Return _ABBProductNo.Value
            End Get
            Set(value As String)
                _ABBProductNo.Value = value
            End Set
        End Property
        Private _HAGERProductNo As New DataTypes.TString("", True, "", "", "Manufacturer")
        Public Property HAGERProductNo As String
            Get
                Return _HAGERProductNo.Value
            End Get
            Set(value As String)
                _HAGERProductNo.Value = value
            End Set
        End Property
        Private _SIEMENSProductNo As New DataTypes.TString("", True, "", "", "Manufacturer")
        Public Property SIEMENSProductNo As String
            Get
                Return _SIEMENSProductNo.Value
            End Get
            Set(value As String)
                _SIEMENSProductNo.Value = value
            End Set
        End Property
        Private _LegrandProductNo As New DataTypes.TString("", True, "", "", "Manufacturer")
        Public Property LegrandProductNo As String
            Get
                Return _LegrandProductNo.Value
            End Get
            Set(value As String)
                _LegrandProductNo.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The three curve setters store the given instance as is. They do not set its Device, so
        ''' its axis labels depend on the Device it already carries.
        ''' </summary>
        Private _TrippingCurve As New CharacteristicCurve
        Public Property TrippingCurve As CharacteristicCurve
            Get
                Return _TrippingCurve
            End Get
            Set(value As CharacteristicCurve)
                _TrippingCurve = value
            End Set
        End Property

        Private _LetThroughCurrentCurve As New CharacteristicCurve
        Public Property LetThroughCurrentCurve As CharacteristicCurve
            Get
                Return _LetThroughCurrentCurve
            End Get
            Set(value As CharacteristicCurve)
                _LetThroughCurrentCurve = value
            End Set
        End Property

        Private _LetThroughEnergyCurve As New CharacteristicCurve
        Public Property LetThroughEnergyCurve As CharacteristicCurve
            Get
                Return _LetThroughEnergyCurve
            End Get
            Set(value As CharacteristicCurve)
                _LetThroughEnergyCurve = value
            End Set
        End Property
        ''' <summary>
        ''' Default indexer: device(kind) returns the matching curve object itself, not a copy. For
        ''' example, device(CurvesTypes.Ics) falls through to Case Else and returns the tripping
        ''' curve.
        ''' </summary>
        Default Public ReadOnly Property Curve(Kind As CurvesTypes) As CharacteristicCurve
            Get
                Select Case Kind
                    Case CurvesTypes.Tripping
                        Return _TrippingCurve
                    Case CurvesTypes.LetThroughCurrent
                        Return _LetThroughCurrentCurve
                    Case CurvesTypes.letThroughEnergy
                        Return _LetThroughEnergyCurve
                    Case Else
                        Return _TrippingCurve
                End Select
            End Get
        End Property
        ''' <summary>The curve of the kind, as the default property Curve gives it.</summary>
        Public ReadOnly Property Item(Kind As CurvesTypes) As CharacteristicCurve
            Get
                Return Curve(Kind)
            End Get
        End Property
        Public Property Settings As ProtectiveDeviceSettings Implements IProtectiveDeviceCurves.Settings
            Get
                Return _Settings
            End Get
            Set(val As ProtectiveDeviceSettings)
                ' Links the settings back to this device before storing them. Assigning Nothing
                ' clears the field without touching any previous settings object.
                If Not val Is Nothing Then
                    val.ProtectiveDevice = Me
                End If
                _Settings = val
            End Set
        End Property
        Private _Settings As Object

        Public ReadOnly Property GetUpstreamDevices As List(Of IProtectiveDeviceCurves) Implements IProtectiveDeviceCurves.GetUpstreamDevices
            Get
                ' Returns a new, empty list on each call, so a library device never reports
                ' upstream devices.
                Return New List(Of IProtectiveDeviceCurves)
            End Get
        End Property

        Public ReadOnly Property ProtectiveDeviceIn As Double Implements IProtectiveDeviceCurves.ProtectiveDeviceIn
            Get
                Return [In]
            End Get
        End Property
        Public ReadOnly Property CharacteristicsGroup As CharacteristicsGroup Implements IProtectiveDeviceCurves.CharacteristicsGroup
            Get
                Return Group
            End Get
        End Property

        ''' <summary>
        ''' Delegates to Group and throws a NullReferenceException when Group is Nothing. The same
        ''' holds for IsMCB.
        ''' </summary>
        Public ReadOnly Property IsMCCB As Boolean
            Get
                Return Group.IsMCCB
            End Get
        End Property

        Public ReadOnly Property IsMCB As Boolean
            Get
                Return Group.IsMCB
            End Get
        End Property
        Public ReadOnly Property ResourceFile As String Implements DataTypes.IHasResources.ResourceFile
            Get
                Return "Electrical.Libraries.CharacteristicDevice"
            End Get
        End Property

        Public ReadOnly Property Polyline(CurveKind As CurvesTypes) As Geometry.Polyline Implements IProtectiveDeviceCurves.Polyline
            Get
                ' The polyline comes from Settings, not from the stored point lists. It passes 1
                ' as the second argument and needs Settings to be set.
                Return Settings.GetPolyline(CurveKind, 1)
            End Get
        End Property

        Public ReadOnly Property LegendLabel As String Implements IProtectiveDeviceCurves.LegendLabel
            Get
                Return Name
            End Get
        End Property

        Public ReadOnly Property CurveLabel As String Implements IProtectiveDeviceCurves.CurveLabel
            Get
                ' MCCBs label the curve with the I1 setting from MCCBSettings, with "A" added.
                ' Overcurrent protection relays get no label. Other devices use the rated current,
                ' for example 16 gives "16A".
                If Me.CharacteristicsGroup.IsMCCB Then
                    Dim L As MCCBSettings = Settings
                    Return L.I1 & "A"
                ElseIf Me.CharacteristicsGroup.DeviceType = CharacteristicsGroup.DeviceTypes.OvercurrentProtectionRelay Then
                    Return ""
                Else
                    Return ProtectiveDeviceIn & "A"
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns a pair (A, B) for the given current: the lowest and highest tripping times where
        ''' the tripping polyline crosses that current. (-1, -1) means no time was found.
        ''' </summary>
        Public ReadOnly Property TrippingTime(Current As Double) As TSystem.Tuple(Of Double, Double) Implements IProtectiveDeviceCurves.TrippingTime
            Get
                Dim Res As New TSystem.Tuple(Of Double, Double)(-1, -1)
                ' Despite its name, this line is vertical at x = Current. It runs from YMin − YMax
                ' up to 2·YMax so that it spans the whole curve. With the defaults 0.001 and
                ' 10000, it runs from −9999.999 to 20000.
                Dim horLine As New Geometry.Line(New Geometry.Point(Current, _TrippingCurve.YMin - _TrippingCurve.YMax, 0, -1, -1), New Geometry.Point(Current, 2 * _TrippingCurve.YMax, 0, -1, -1), "")
                Dim pLine As Geometry.Polyline = Polyline(CurvesTypes.Tripping)
                ' A current left of the polyline's extent gives (-1, -1).
                If pLine.Left > Current Then
                    Return Res
                ElseIf pLine.Right < Current Then
                    ' A current beyond the right end gets the polyline's bottom value for both
                    ' bounds.
                    Res.A = pLine.Bottom
                    Res.B = pLine.Bottom
                    Return Res
                Else
                    ' Several crossings are possible, for example with a tolerance band. The loop
                    ' then keeps the minimum in A and the maximum in B. A single crossing at Y =
                    ' 0.2 gives (0.2, 0.2).
                    Dim idate As List(Of Point) = pLine.IntersectionPoints(horLine)
                    If idate.Count = 0 Then
                        Return Res
                    End If
                    Res.A = idate(0).Y
                    Res.B = idate(0).Y
                    For Each P In idate
                        Res.A = System.Math.Min(Res.A, P.Y)
                        Res.B = System.Math.Max(Res.B, P.Y)
                    Next
                    Return Res
                End If
            End Get
        End Property
        Public ReadOnly Property LetThroughEnergy(Current As Double) As Double Implements IProtectiveDeviceCurves.LetThroughEnergy
            Get
                ' Every read throws, so callers through IProtectiveDeviceCurves must not request
                ' let-through energy from a library device.
                Throw New Exception("Library CharacteristicDevice does not implement LetThroughEnergy functionality")
            End Get
        End Property
#End Region

    End Class

End Namespace
