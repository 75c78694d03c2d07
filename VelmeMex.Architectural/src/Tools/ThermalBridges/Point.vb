Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements

Namespace Tools.ThermalBridges

''' <summary>
''' A point picked by the thermal bridge tool: where the cursor is, the element line it snapped to
''' (Nothing when it snapped to none), which point of the bridge it is, and the bridge it makes
''' together with the points picked before it (with the existing bridges that bridge would lie on).
''' </summary>
Public Class Point
    Inherits Geometry.Point

    ''' <summary>
    ''' Which point of a bridge the cursor gives: the only point of a vertical bridge, the only
    ''' point of a horizontal bridge drawn along a whole element line, or the first or second point
    ''' of a horizontal bridge drawn between two points.
    ''' </summary>
    Public Enum PointType
        SinglePointOfVertical = 1
        SinglePointOfHorizontal = 2
        FirstPointOfHorizontal = 3
        SecondPointOfHorizontal = 4
    End Enum

    Private ReadOnly _SnapLine As SnapLine
    Private ReadOnly _Type As PointType
    Private ReadOnly _Settings As BuildSettings
    Private _ResultingBridge As ThermalBridge
    Private _CollidingBridges As ThermalBridge() = {}

    Public Sub New(location As Geometry.Point, snapLine As SnapLine, type As PointType, settings As BuildSettings)
        MyBase.New(location)
        _SnapLine = snapLine
        _Type = type
        _Settings = settings
    End Sub

    Public Sub New(location As Geometry.Point, type As PointType, settings As BuildSettings)
        Me.New(location, Nothing, type, settings)
    End Sub

    ''' <summary>
    ''' The element line the point snapped to; Nothing when none was within reach.
    ''' </summary>
    Public ReadOnly Property SnapLine As SnapLine
        Get
            Return _SnapLine
        End Get
    End Property

    ''' <summary>
    ''' The element (wall or column) whose line the point snapped to.
    ''' </summary>
    Public ReadOnly Property Element As Element
        Get
            Return _SnapLine?.Element
        End Get
    End Property

    Public ReadOnly Property Type As PointType
        Get
            Return _Type
        End Get
    End Property

    Public ReadOnly Property Settings As BuildSettings
        Get
            Return _Settings
        End Get
    End Property

    ''' <summary>
    ''' The bridge this point completes; Nothing while more points are needed or none can be made.
    ''' </summary>
    Public ReadOnly Property ResultingBridge As ThermalBridge
        Get
            Return _ResultingBridge
        End Get
    End Property

    ''' <summary>
    ''' The bridges of the floor that lie where the resulting bridge would go.
    ''' </summary>
    Public ReadOnly Property CollidingBridges As IEnumerable(Of ThermalBridge)
        Get
            Return _CollidingBridges
        End Get
    End Property

    ''' <summary>
    ''' A point can be picked when it lies on an element line and its bridge does not fall on an
    ''' existing one.
    ''' </summary>
    Public ReadOnly Property IsValid As Boolean
        Get
            Return Element IsNot Nothing AndAlso Not _CollidingBridges.Any
        End Get
    End Property

    ''' <summary>
    ''' What the cursor tooltip tells about the point.
    ''' </summary>
    Public ReadOnly Property Tooltip As String
        Get
            If Element Is Nothing Then Return SimpleLocalization.L("Point on a wall or column", "Σημείο σε τοίχο ή υποστύλωμα")
            If _CollidingBridges.Any Then Return SimpleLocalization.L("A thermal bridge exists here", "Υπάρχει ήδη θερμογέφυρα εδώ")
            If _ResultingBridge IsNot Nothing Then Return _ResultingBridge.CodePsi
            Return Element.Name
        End Get
    End Property

    ''' <summary>
    ''' Keeps the bridge the point makes and finds the bridges of the same floor it would fall on:
    ''' a vertical bridge on another at the same place in plan, a horizontal one on another along
    ''' the same line at the same elevation.
    ''' </summary>
    Public Sub SetResultingBridge(bridge As ThermalBridge, building As Building)
        _ResultingBridge = bridge
        If bridge Is Nothing OrElse building Is Nothing Then
            _CollidingBridges = {}
            Return
        End If
        _CollidingBridges = (From b In building.Elements.OfType(Of ThermalBridge)
                             Where b IsNot bridge AndAlso b.Floor Is bridge.Floor AndAlso b.IsVertical = bridge.IsVertical AndAlso
                                   If(bridge.IsVertical,
                                      b.ToLine.FromPoint.Equals2D(bridge.ToLine.FromPoint),
                                      Math.Abs(b.ToLine.FromPoint.Z - bridge.ToLine.FromPoint.Z) < 0.001 AndAlso
                                      (bridge.ToLine.BothPointsOn(b.ToLine) OrElse b.ToLine.BothPointsOn(bridge.ToLine)))).ToArray
    End Sub

End Class

End Namespace
