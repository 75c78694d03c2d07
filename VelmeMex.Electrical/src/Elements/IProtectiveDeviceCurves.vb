Namespace Elements
    ''' <summary>
    ''' A protective device whose time-current curves are drawn and compared (tripping curves,
    ''' selectivity): a switchgear material of a board, or a library device. Its pen (IDrwUI)
    ''' colours its curve; Settings holds the adjustable settings the curves are built from.
    ''' </summary>
    Public Interface IProtectiveDeviceCurves
        Inherits DrawingObjects.IDrwUI
        ''' <summary>The device's adjustable settings, from which its curves are built.</summary>
        Property Settings As ProtectiveDeviceSettings
        ''' <summary>The rated current In used on the curves, in A.</summary>
        ReadOnly Property ProtectiveDeviceIn As Double
        ''' <summary>The text of the device in a chart legend.</summary>
        ReadOnly Property LegendLabel As String
        ''' <summary>The text written along the device's curve.</summary>
        ReadOnly Property CurveLabel As String
        ''' <summary>The devices upstream of this one, nearest first; empty for a library device.</summary>
        ReadOnly Property GetUpstreamDevices As List(Of IProtectiveDeviceCurves)
        ''' <summary>The characteristics group (MCB, MCCB, fuse, relay) of the device.</summary>
        ReadOnly Property CharacteristicsGroup As Libraries.CharacteristicsGroup
        ''' <summary>The curve of the given kind, in A and s (or A²s).</summary>
        Default ReadOnly Property Polyline(ByVal CurveKind As Libraries.CharacteristicDevice.CurvesTypes) As Geometry.Polyline
#Region "Get Functions"
#Region "fetch time-current characteristics (i.e. tripping times per current values)"
        ReadOnly Property TrippingTime(ByVal Current As Double) As TSystem.Tuple(Of Double, Double)
            'current in Amperes, tripping time in seconds
#End Region
#Region "fetch let-through-energy values per current values"
        ''' <summary>
        ''' The units multiply out to I²t, e.g. 1000 A for 0.01 s gives 10,000 A²s.
        ''' </summary>
        ReadOnly Property LetThroughEnergy(ByVal Current As Double) As Double
            'current in Amperes, LTE in A2sec
#End Region
#End Region
    End Interface
End Namespace
