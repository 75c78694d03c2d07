' Models a radiator for a heating drawing. It holds the output values Q60…Q22, its size, six pipe
' connection points and an optional built-in valve, and turns these into connection ports and
' VectorDraw figures. The radiator kind comes from the RadiatorTable kept in the base Table slot,
' and almost every port and drawing member reads it, so it must be set first. Ports are rebuilt
' from Center and the dimensions on every access, so moving or resizing the model moves them with
' no extra call. Inlet and outlet ports are picked by number from RadiatorConnectionSettings and
' linked to each other. GetModel3DFigures dispatches to the panel and towel-dryer builders by
' radiator type.
Imports VelmeMex.Drawings
Imports VelmeMex.Products
Imports VelmeMex.Reflection
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.DataTypes
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Connectors
Imports VectorDraw.Render
Imports VelmeMex.TSystem
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Geometry
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Piping.Products

Namespace Products
Public Class RadiatorModel

    Inherits Model

#Region "Table Properties"
    ''' <summary>
    ''' Typed view of the base Table. The getter converts whatever the base holds, so a table of
    ''' another type fails the conversion. If the table is Nothing, HasBottomConnections, the
    ''' library lookups and the 2D and 3D builders throw, because they all read it.
    ''' </summary>
    Public Property RadiatorTable As RadiatorTable
        Get
            Return MyBase.Table
        End Get
        Set(ByVal value As RadiatorTable)
            MyBase.Table = value
        End Set
    End Property

    Public ReadOnly Property HasBottomConnections As Boolean
        Get
            ' True when the table marks the radiator as centrally connected, or when it is one of
            ' the two Ventil compact panel types. GetModel3DFigures uses this to decide whether
            ' ports 5 and 6 are sketched. Or evaluates all three tests, which only read the table.
            Return Me.RadiatorTable.CentrallyConnected Or Me.RadiatorTable.RadiatorType = RadiatorTable.RadiatorTypes.Panel_Compact_Ventil_Plan Or Me.RadiatorTable.RadiatorType = RadiatorTable.RadiatorTypes.Panel_Compact_Ventil_Profil
        End Get
    End Property
#End Region

#Region "Model Poperties"

    'Center point of radiator
    Public Property Center As Point = New Point(0, 0, 0, -1, -1)

    Private _NoOfColumns As New TInteger(5)
    Public Property NoOfColumns As Integer
        Get
            Return _NoOfColumns.Value
        End Get
        Set(ByVal value As Integer)
            _NoOfColumns.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Picks one output value and its matching ΔT and label from the five Q properties. A band of
    ''' thita_V sets the preferred rating, and the code falls back through the others in a fixed
    ''' order, taking the first one above zero. Example: thita_V = 70 lands in the 62.5–72.5 band,
    ''' which prefers Q42. If Q42 is 0 and Q50 is 1200, the result is (1200, 50, "(75/65/20°C)n").
    ''' </summary>
    Private Function HeatOutput(ByVal thita_V As Double) As Triple(Of Double, Double, String)
        Dim _outputTn As Double
        Dim _dThetan As Double
        ' Stays as the result label when no case runs or every Q is zero or negative; the two
        ' numbers then stay 0.
        Dim _temperatureGrp As String = "(!!!)n"
        ' Select Case takes the first matching case, so shared bounds go to the higher band: 82.5
        ' takes the first case, 72.5 the second, 62.5 the third and 50 the fourth. A NaN input
        ' matches no case and returns the defaults.
        Select Case thita_V
            Case Is >= 82.5
                If Me.Q60 > 0 Then
                    _outputTn = Me.Q60
                    _temperatureGrp = "(90/70/20°C)n"
                    ' Each ΔT equals the mean of the first two temperatures in its label minus the
                    ' third, e.g. (90+70)/2−20 = 60 and (45+40)/2−20 = 22.5, and this pairing is
                    ' the same in every band.
                    _dThetan = 60
                ElseIf Me.Q50 > 0 Then
                    _outputTn = Me.Q50
                    _temperatureGrp = "(75/65/20°C)n"
                    _dThetan = 50
                ElseIf Me.Q42 > 0 Then
                    _outputTn = Me.Q42
                    _temperatureGrp = "(70/55/20°C)n"
                    _dThetan = 42.5
                ElseIf Me.Q30 > 0 Then
                    _outputTn = Me.Q30
                    _temperatureGrp = "(55/45/20°C)n"
                    _dThetan = 30
                ElseIf Me.Q22 > 0 Then
                    _outputTn = Me.Q22
                    _temperatureGrp = "(45/40/20°C)n"
                    _dThetan = 22.5
                End If

            Case 72.5 To 82.5
                If Me.Q50 > 0 Then
                    _outputTn = Me.Q50
                    _temperatureGrp = "(75/65/20°C)n"
                    _dThetan = 50
                ElseIf Me.Q60 > 0 Then
                    _outputTn = Me.Q60
                    _temperatureGrp = "(90/70/20°C)n"
                    _dThetan = 60
                ElseIf Me.Q42 > 0 Then
                    _outputTn = Me.Q42
                    _temperatureGrp = "(70/55/20°C)n"
                    _dThetan = 42.5
                ElseIf Me.Q30 > 0 Then
                    _outputTn = Me.Q30
                    _temperatureGrp = "(55/45/20°C)n"
                    _dThetan = 30
                ElseIf Me.Q22 > 0 Then
                    _outputTn = Me.Q22
                    _temperatureGrp = "(45/40/20°C)n"
                    _dThetan = 22.5
                End If

            Case 62.5 To 72.5
                If Me.Q42 > 0 Then
                    _outputTn = Me.Q42
                    _temperatureGrp = "(70/55/20°C)n"
                    _dThetan = 42.5
                ElseIf Me.Q50 > 0 Then
                    _outputTn = Me.Q50
                    _temperatureGrp = "(75/65/20°C)n"
                    _dThetan = 50
                ElseIf Me.Q60 > 0 Then
                    _outputTn = Me.Q60
                    _temperatureGrp = "(90/70/20°C)n"
                    _dThetan = 60
                ElseIf Me.Q30 > 0 Then
                    _outputTn = Me.Q30
                    _temperatureGrp = "(55/45/20°C)n"
                    _dThetan = 30
                ElseIf Me.Q22 > 0 Then
                    _outputTn = Me.Q22
                    _temperatureGrp = "(45/40/20°C)n"
                    _dThetan = 22.5
                End If

            ' Below 62.5 the fallback goes downwards first (Q30, Q42, Q22) before trying the
            ' higher ratings Q50 and Q60.
            Case 50 To 62.5
                If Me.Q30 > 0 Then
                    _outputTn = Me.Q30
                    _temperatureGrp = "(55/45/20°C)n"
                    _dThetan = 30
                ElseIf Me.Q42 > 0 Then
                    _outputTn = Me.Q42
                    _temperatureGrp = "(70/55/20°C)n"
                    _dThetan = 42.5
                ElseIf Me.Q22 > 0 Then
                    _outputTn = Me.Q22
                    _temperatureGrp = "(45/40/20°C)n"
                    _dThetan = 22.5
                ElseIf Me.Q50 > 0 Then
                    _outputTn = Me.Q50
                    _temperatureGrp = "(75/65/20°C)n"
                    _dThetan = 50
                ElseIf Me.Q60 > 0 Then
                    _outputTn = Me.Q60
                    _temperatureGrp = "(90/70/20°C)n"
                    _dThetan = 60
                End If

            Case Is < 50
                'DeltaThetaN = 45/40/20°C
                If Me.Q22 > 0 Then
                    _outputTn = Me.Q22
                    _temperatureGrp = "(45/40/20°C)n"
                    _dThetan = 22.5
                ElseIf Me.Q30 > 0 Then
                    _outputTn = Me.Q30
                    _temperatureGrp = "(55/45/20°C)n"
                    _dThetan = 30
                ElseIf Me.Q42 > 0 Then
                    _outputTn = Me.Q42
                    _temperatureGrp = "(70/55/20°C)n"
                    _dThetan = 42.5
                ElseIf Me.Q50 > 0 Then
                    _outputTn = Me.Q50
                    _temperatureGrp = "(75/65/20°C)n"
                    _dThetan = 50
                ElseIf Me.Q60 > 0 Then
                    _outputTn = Me.Q60
                    _temperatureGrp = "(90/70/20°C)n"
                    _dThetan = 60
                End If
        End Select
        ' A is the chosen output, B its ΔT and C the label; the three public getters below each
        ' pick one field.
        Return New Triple(Of Double, Double, String)(_outputTn, _dThetan, _temperatureGrp)
    End Function

    ''' <summary>
    ''' GetPn, GetTemperatureGroup and GetDTn each rerun HeatOutput. Their answers agree for the
    ''' same thita_V because the choice depends only on the Q properties.
    ''' </summary>
    Public Function GetPn(ByVal thita_V As Double) As Double
        Return Me.HeatOutput(thita_V).A
    End Function
    Public Function GetTemperatureGroup(ByVal thita_V As Double) As String
        Return Me.HeatOutput(thita_V).C
    End Function
    Public Function GetDTn(ByVal thita_V As Double) As Double
        Return Me.HeatOutput(thita_V).B
    End Function
    ''' <summary>
    ''' The five Q properties are only read by HeatOutput, which treats any value not above zero as
    ''' a missing rating and skips it.
    ''' </summary>
    Private _Q60 As New TDoubleU(0, 101, "Qn,60", "N0")
    Public Property Q60 As Double
        Get
            Return Me._Q60.Value
        End Get
        Set(ByVal value As Double)
            Me._Q60.Value = value
        End Set
    End Property
    Private _Q50 As New TDoubleU(0, 101, "Qn,50", "N0")
    Public Property Q50 As Double
        Get
            Return Me._Q50.Value
        End Get
        Set(ByVal value As Double)
            Me._Q50.Value = value
        End Set
    End Property
    Private _Q42 As New TDoubleU(0, 101, "Qn,40", "N0")
    Public Property Q42 As Double
        Get
            Return Me._Q42.Value
        End Get
        Set(ByVal value As Double)
            Me._Q42.Value = value
        End Set
    End Property
    Private _Q30 As New TDoubleU(0, 101, "Qn,30", "N0")
    Public Property Q30 As Double
        Get
            Return Me._Q30.Value
        End Get
        Set(ByVal value As Double)
            Me._Q30.Value = value
        End Set
    End Property
    Private _Q22 As New TDoubleU(0, 101, "Qn,22", "N0")
    Public Property Q22 As Double
        Get
            Return Me._Q22.Value
        End Get
        Set(ByVal value As Double)
            Me._Q22.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Length, Height and Depth feed the ports divided by 1000 (600 gives 0.6). The figure builders
    ''' convert them with Units.ConvertDimensionsToLength.
    ''' </summary>
    Private _Length As New TDoubleU(600, 2001, "L", "N1")
    Public Property Length As Double
        Get
            Return Me._Length.Value
        End Get
        Set(ByVal value As Double)
            Me._Length.Value = value
        End Set
    End Property
    Private _Height As New TDoubleU(600, 2001, "H", "N1")
    Public Property Height As Double
        Get
            Return Me._Height.Value
        End Get
        Set(ByVal value As Double)
            Me._Height.Value = value
        End Set
    End Property
    Private _Depth As New TDoubleU(100, 2001, "D", "N1")
    Public Property Depth As Double
        Get
            Return Me._Depth.Value
        End Get
        Set(ByVal value As Double)
            Me._Depth.Value = value
        End Set
    End Property
    Private _SOMA_C As New TDoubleU(0, 2001, "C", "N1")
    Public Property SOMA_C As Double
        Get
            Return Me._SOMA_C.Value
        End Get
        Set(ByVal value As Double)
            Me._SOMA_C.Value = value
        End Set
    End Property

    Private _KG As New TDoubleU(0, 1101, "W", "N2")
    Public Property KG As Double
        Get
            Return Me._KG.Value
        End Get
        Set(ByVal value As Double)
            Me._KG.Value = value
        End Set
    End Property
    Private _WATER_LT As New TDoubleU(0, 3401, "V", "N2")
    Public Property WATER_LT As Double
        Get
            Return Me._WATER_LT.Value
        End Get
        Set(ByVal value As Double)
            Me._WATER_LT.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Port1 and Port3 are the same connection on the Left and Right sides, as are Port2 and Port4.
    ''' The two pairs differ only in the third argument, 575 against 25. The property setters
    ''' replace the whole ModelConnection that the ConnectionPort builders read.
    ''' </summary>
    Private _LeftWaterInlet As New ModelConnection(ModelConnection.Sides.Left, 50.0, 575.0, 5.0, 5, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.TypeOfThread.Female)
    Public Property Port1 As ModelConnection
        Get
            Return Me._LeftWaterInlet
        End Get
        Set(ByVal value As ModelConnection)
            Me._LeftWaterInlet = value
        End Set
    End Property

    Private _LeftWaterOutlet As New ModelConnection(ModelConnection.Sides.Left, 50.0, 25.0, 5.0, 5, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.TypeOfThread.Female)
    Public Property Port2 As ModelConnection
        Get
            Return Me._LeftWaterOutlet
        End Get
        Set(ByVal value As ModelConnection)
            Me._LeftWaterOutlet = value
        End Set
    End Property


    Private _RightWaterInlet As New ModelConnection(ModelConnection.Sides.Right, 50.0, 575.0, 5.0, 5, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.TypeOfThread.Female)
    Public Property Port3 As ModelConnection
        Get
            Return Me._RightWaterInlet
        End Get
        Set(ByVal value As ModelConnection)
            Me._RightWaterInlet = value
        End Set
    End Property


    Private _RightWaterOutlet As New ModelConnection(ModelConnection.Sides.Right, 50.0, 25.0, 5.0, 5, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.TypeOfThread.Female)
    Public Property Port4 As ModelConnection
        Get
            Return Me._RightWaterOutlet
        End Get
        Set(ByVal value As ModelConnection)
            Me._RightWaterOutlet = value
        End Set
    End Property


    ''' <summary>
    ''' Port5 and Port6 sit on the Bottom side and differ only by 275 against 325. Unlike the side
    ''' ports they use 7 and a Male thread. They are drawn only when HasBottomConnections is true.
    ''' </summary>
    Private _BottomWaterInlet As New ModelConnection(ModelConnection.Sides.Bottom, 275.0, 50.0, 5.0, 7, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.TypeOfThread.Male)
    Public Property Port5 As ModelConnection
        Get
            Return Me._BottomWaterInlet
        End Get
        Set(ByVal value As ModelConnection)
            Me._BottomWaterInlet = value
        End Set
    End Property

    Private _BottomWaterOutlet As New ModelConnection(ModelConnection.Sides.Bottom, 325.0, 50.0, 5.0, 7, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.TypeOfThread.Male)
    Public Property Port6 As ModelConnection
        Get
            Return Me._BottomWaterOutlet
        End Get
        Set(ByVal value As ModelConnection)
            Me._BottomWaterOutlet = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the accessory table from the radiator table's library that has the same guid as
    ''' libInstance. If none is found, it adds a copy with that guid, so later calls find the same
    ''' instance. If the library is Nothing, the input is returned unchanged.
    ''' </summary>
    Public Function GetSameAccessoryFromRadiatorsLibList(ByVal libInstance As PipeAccessoryTable) As PipeAccessoryTable
        If Me.RadiatorTable.GetLibrary Is Nothing Then
            Return libInstance
        End If

        Dim libTable As PipeAccessoryTable = Nothing

        For Each accessoryTable As PipeAccessoryTable In Me.RadiatorTable.GetLibrary.PipeAccessories
            ' Guids are compared through ToString, and the first match wins if the library holds
            ' duplicates.
            If libInstance.guid.ToString = accessoryTable.guid.ToString Then
                libTable = accessoryTable
                Exit For
            End If
        Next

        If libTable Is Nothing Then
            ' The copy gets the original guid set explicitly, so the next lookup for this
            ' accessory matches it.
            libTable = libInstance.GetCopy
            libTable.guid = libInstance.guid

            Me.RadiatorTable.GetLibrary.PipeAccessories.Add(libTable)
        End If

        Return libTable

    End Function

    ''' <summary>
    ''' Maps a model to its counterpart in the library table by position. The model must be in its
    ''' own table's Models list, and the library table must list its models in the same order.
    ''' </summary>
    Public Function GetSameAccessoryDetailFromRadiatorsLibList(ByVal libInstance As PipeAccessoryModel) As PipeAccessoryModel
        Dim libTable = GetSameAccessoryFromRadiatorsLibList(libInstance.PipeAccessoryTable)
        Dim indexLibModel As Integer
        indexLibModel = libInstance.PipeAccessoryTable.Models.IndexOf(libInstance)
        Return libTable.Models(indexLibModel)
    End Function

    Private _BuiltInValve_Τable As New ObjectReference
    Private _BuiltInValve_Model As New ObjectReference
    ''' <summary>
    ''' Assigning stores the library-owned table and model, not the objects passed in. The getter
    ''' can therefore return a different instance from the one assigned, taken from the radiator
    ''' table's library. The table reference is kept alongside the model; only the model is read
    ''' back.
    ''' </summary>
    Public Property BuiltInValve As PipeAccessoryModel
        Get
            Return Me._BuiltInValve_Model.Obj
        End Get
        Set(ByVal value As PipeAccessoryModel)
            ' Nothing clears both references, so no library lookup is attempted and the library is
            ' not changed.
            If value Is Nothing Then
                Me._BuiltInValve_Τable.Obj = Nothing
                Me._BuiltInValve_Model.Obj = Nothing
            Else
                Me._BuiltInValve_Τable.Obj = GetSameAccessoryFromRadiatorsLibList(value.PipeAccessoryTable)
                Me._BuiltInValve_Model.Obj = GetSameAccessoryDetailFromRadiatorsLibList(value)
            End If
        End Set
    End Property

    Private _BuiltInValveTurns As New TDouble(0)
    Public Property BuiltInValveTurns As Double
        Get
            Return Me._BuiltInValveTurns.Value
        End Get
        Set(ByVal value As Double)
            Me._BuiltInValveTurns.Value = value
        End Set
    End Property

    Private _BuiltInValveManufacturer As New TString
    Public Property BuiltInValveManufacturer As String
        Get
            Return Me._BuiltInValveManufacturer.Value
        End Get
        Set(ByVal value As String)
            Me._BuiltInValveManufacturer.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Default property: builds the inlet port chosen by conSettings.InletConnectionPortNo and
    ''' links it with its outlet. Every call creates fresh ConnectionPort objects, so pairs from
    ''' separate calls are separate objects.
    ''' </summary>
    Default Public ReadOnly Property ConnectionPortInlet(conSettings As RadiatorConnectionSettings, Optional OutletPairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim connP As ConnectionPort
            Select Case conSettings.InletConnectionPortNo
                Case 1
                    connP = Me.ConnectionPort1
                Case 2
                    connP = Me.ConnectionPort2
                    ' Ports 2 and 4 are built as outlets (Heating, Blue). When one is used as an
                    ' inlet, it is rebuilt with the opposite direction vector, Inlet direction,
                    ' Water and Red, keeping its ModelConnection and angled offset.
                    connP = New ConnectionPort(connP.DirectionVector.GetOpposite(), connP.ModelConnection, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.SocketFree, PipeRunningFluid.Water, Color.Red, String.Format("{0}-Port2", Name), Nothing, Nothing, connP.AngledConnectionOffset)
                Case 3
                    connP = Me.ConnectionPort3
                Case 4
                    connP = Me.ConnectionPort4
                    connP = New ConnectionPort(connP.DirectionVector.GetOpposite(), connP.ModelConnection, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.SocketFree, PipeRunningFluid.Water, Color.Red, String.Format("{0}-Port4", Name), Nothing, Nothing, connP.AngledConnectionOffset)
                Case 5
                    connP = Me.ConnectionPort5
                ' Any number other than 1 to 5, including 6, yields port 6 as built, with no
                ' reversal.
                Case Else
                    connP = Me.ConnectionPort6
            End Select

            ' The two properties call each other to pair ports. Passing connP as the partner stops
            ' the recursion after one hop, and both sides end up pointing at each other through
            ' Pair.
            If OutletPairPort Is Nothing Then OutletPairPort = Me.ConnectionPortOutlet(conSettings, connP)
            connP.Pair = OutletPairPort

            Return connP

        End Get
    End Property

    ''' <summary>
    ''' Counterpart of the default property for conSettings.OutletConnectionPortNo. The chosen port
    ''' is used as built, so picking 1, 3 or 5 gives a port still marked as an inlet.
    ''' </summary>
    Public ReadOnly Property ConnectionPortOutlet(conSettings As RadiatorConnectionSettings, Optional InletPairPort As ConnectionPort = Nothing) As ConnectionPort
        Get
            Dim connP As ConnectionPort
            Select Case conSettings.OutletConnectionPortNo
                Case 1
                    connP = Me.ConnectionPort1
                Case 2
                    connP = Me.ConnectionPort2
                Case 3
                    connP = Me.ConnectionPort3
                Case 4
                    connP = Me.ConnectionPort4
                Case 5
                    connP = Me.ConnectionPort5
                Case Else
                    connP = Me.ConnectionPort6
            End Select

            ' When called from ConnectionPortInlet, the partner is already supplied and no second
            ' inlet is built.
            If InletPairPort Is Nothing Then InletPairPort = Me.ConnectionPortInlet(conSettings, connP)
            connP.Pair = InletPairPort

            Return connP

        End Get
    End Property

    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            ' Builds the port line from the current Center and the dimensions divided by 1000. The
            ' odd-numbered ports are Inlet, Water and Red; all six use the same 0.08 angled
            ' offset.
            Dim L As Line = Me.Port1.GetVectorOnSurface(Center, 0, Me.Length / 1000.0#, Me.Depth / 1000, Me.Height / 1000, ModelConnection.Directions.Inlet)
            Return New ConnectionPort(L, Me.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.SocketFree, PipeRunningFluid.Water, Color.Red, String.Format("{0}-Port1", Name), Nothing, Nothing, 0.08)
        End Get
    End Property

    Public ReadOnly Property ConnectionPort2 As ConnectionPort
        Get
            ' The even-numbered ports are Outlet, Heating and Blue. ConnectionPortInlet reverses
            ' ports 2 and 4 when they serve as inlets.
            Dim L As Line = Me.Port2.GetVectorOnSurface(Center, 0, Me.Length / 1000.0#, Me.Depth / 1000, Me.Height / 1000, ModelConnection.Directions.Outlet)
            Return New ConnectionPort(L, Me.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.SocketFree, PipeRunningFluid.Heating, Color.Blue, String.Format("{0}-Port2", Name), Nothing, Nothing, 0.08)
        End Get
    End Property

    Public ReadOnly Property ConnectionPort3 As ConnectionPort
        Get
            Dim L As Line = Me.Port3.GetVectorOnSurface(Center, 0, Me.Length / 1000.0#, Me.Depth / 1000, Me.Height / 1000, ModelConnection.Directions.Inlet)
            Return New ConnectionPort(L, Me.Port3, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.SocketFree, PipeRunningFluid.Water, Color.Red, String.Format("{0}-Port3", Name), Nothing, Nothing, 0.08)
        End Get
    End Property

    Public ReadOnly Property ConnectionPort4 As ConnectionPort
        Get
            Dim L As Line = Me.Port4.GetVectorOnSurface(Center, 0, Me.Length / 1000.0#, Me.Depth / 1000, Me.Height / 1000, ModelConnection.Directions.Outlet)
            Return New ConnectionPort(L, Me.Port4, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.SocketFree, PipeRunningFluid.Heating, Color.Blue, String.Format("{0}-Port4", Name), Nothing, Nothing, 0.08)
        End Get
    End Property

    Public ReadOnly Property ConnectionPort5 As ConnectionPort
        Get
            Dim L As Line = Me.Port5.GetVectorOnSurface(Center, 0, Me.Length / 1000.0#, Me.Depth / 1000, Me.Height / 1000, ModelConnection.Directions.Inlet)
            Return New ConnectionPort(L, Me.Port5, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.SocketFree, PipeRunningFluid.Water, Color.Red, String.Format("{0}-Port5", Name), Nothing, Nothing, 0.08)
        End Get
    End Property

    Public ReadOnly Property ConnectionPort6 As ConnectionPort
        Get
            Dim L As Line = Me.Port6.GetVectorOnSurface(Center, 0, Me.Length / 1000.0#, Me.Depth / 1000, Me.Height / 1000, ModelConnection.Directions.Outlet)
            Return New ConnectionPort(L, Me.Port6, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.SocketFree, PipeRunningFluid.Heating, Color.Blue, String.Format("{0}-Port6", Name), Nothing, Nothing, 0.08)
        End Get
    End Property

#End Region

#Region "Docking Connection Points"
    ''' <summary>
    ''' Despite its name, this builds a closed four-corner rectangle of Length by Depth, centred on
    ''' p0 and rotated by Anglerads. With angle 0, Length 600 and Depth 100, the corners relative to
    ''' p0 are (−0.3, −0.05), (0.3, −0.05), (0.3, 0.05) and (−0.3, 0.05), in that order.
    ''' </summary>
    Public Function GetFilletedPolyline(ByVal p0 As Point, ByVal Anglerads As Double) As Polyline 'Angle in radians
        Dim filleted_p1 As Point = p0.Polar(Anglerads - Math.PI / 2, Me.Depth / 2000.0#)
        filleted_p1 = filleted_p1.Polar(Anglerads + Math.PI, Me.Length / 2000.0#)

        Dim filleted_p2 As Point = filleted_p1.Polar(Anglerads, Me.Length / 1000.0#)
        Dim filleted_p3 As Point = filleted_p2.Polar(Anglerads + Math.PI / 2, Me.Depth / 1000.0#)
        Dim filleted_p4 As Point = filleted_p3.Polar(Anglerads + Math.PI, Me.Length / 1000.0#)
        Dim _polyline As New Polyline(True, filleted_p1, filleted_p2, filleted_p3, filleted_p4)
        Return _polyline
    End Function

    Public ReadOnly Property ConnetionMiddlePoint(ByVal conSettings As RadiatorConnectionSettings) As Point
        Get
            ' Each of the two calls builds a full inlet/outlet pair, so four ports are created to
            ' get this midpoint.
            Dim pIn As Point = Me.ConnectionPortInlet(conSettings).Point
            Dim pOut As Point = Me.ConnectionPortOutlet(conSettings).Point
            Return pIn.Middle(pOut)
        End Get
    End Property
#End Region

#Region "2D"
    ''' <summary>
    ''' Builds the plan view. Column radiators are drawn as a row of section outlines plus one line
    ''' per section. The listed panel and towel-dryer types are drawn as a rectangle with evenly
    ''' spaced cross lines. A type not listed returns an empty list.
    ''' </summary>
    Public Function GetModel2DFigures(ByVal document As VectorDraw.Professional.vdObjects.vdDocument, ByVal lengthUnit As Integer, ByVal selected As Boolean, ByVal sketchType As Sketcher2D.SketchType) As List(Of vdFigure)
        Dim FigList As New List(Of vdFigure)
        Dim lColor As Color = Sketcher2D.GetProperPenColor2D(selected, sketchType)
        Dim fillColor As Color = Sketcher2D.GetProperFillColor2D(selected, sketchType)

        Dim _Length = Units.ConvertDimensionsToLength(Me.Length, lengthUnit)
        Dim _Depth = Units.ConvertDimensionsToLength(Me.Depth, lengthUnit)

        Dim filletRadius = Units.UnitConverter.Convert(0.0175, 801, lengthUnit)

        ' Column sections start from ConnectionPort2's point, so they follow that port's position.
        Dim p2 = Me.ConnectionPort2.Point 'ConnectionPort2

        Dim l As New Line(Me.Center, p2)
        Select Case Me.RadiatorTable.RadiatorType
            Case RadiatorTable.RadiatorTypes.Column
                Dim FetesLines As New List(Of Line)

                Dim FetesPlines As List(Of Polyline) = GetRadiatorFetes(p2, 0.0, lengthUnit, FetesLines, 6)
                For Each _polyline As Polyline In FetesPlines
                    Dim pplVd As vdPolyline = _polyline.ToVdPolyline(document, lColor, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.LeaveAsIs)

                    ' Fill is added only when the sketch colour helper returns a colour, so
                    ' selected and unselected sketches can differ.
                    If fillColor <> Color.Empty Then
                        pplVd.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
                        pplVd.HatchProperties.FillColor.SystemColor = fillColor
                    End If
                    FigList.Add(pplVd)
                    ' Outlines and lines get different labels, "012" and "013", which the panel
                    ' branch below uses too.
                    pplVd.Label = "012"
                Next
                'Add the fetes lines
                For Each fLine As Line In FetesLines
                    Dim fld As vdLine = fLine.ToVdline(document, lColor)
                    fld.Label = "013"
                    FigList.Add(fld)
                Next
            Case RadiatorTable.RadiatorTypes.Panel_Compact_Profil,
                RadiatorTable.RadiatorTypes.Panel_Compact_Plan,
                RadiatorTable.RadiatorTypes.Panel_Compact_Ventil_Profil,
                RadiatorTable.RadiatorTypes.Panel_Compact_Ventil_Plan,
                RadiatorTable.RadiatorTypes.Towel_Dryer,
                RadiatorTable.RadiatorTypes.Vertical_Panel_Profil,
                RadiatorTable.RadiatorTypes.Vertical_Panel_Plan

                'MAIN GEOMETRY
                Dim rect As Polyline = New Rectangle(_Length,
                             _Depth,
                             Center, VelmeMex.Geometry.Angle.RToD(0, False)).ToPolyline
                Dim _vdPolyline_0 As vdPolyline = rect.ToVdPolyline(document, lColor, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed)
                If fillColor <> Color.Empty Then
                    _vdPolyline_0.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
                    _vdPolyline_0.HatchProperties.FillColor.SystemColor = fillColor
                End If
                _vdPolyline_0.Label = "012"
                FigList.Add(_vdPolyline_0)
                'MAIN GEOMETRY-Draw AdditionalCuts
                Dim shiftF As Double = Units.UnitConverter.Convert(0.05, 801, lengthUnit)
                ' The cut lines start shiftF in from the left end and repeat every shiftF.
                ' Example: if _Length is 0.6 and shiftF is 0.05, lines fall at x = −0.25, −0.20, …
                ' 0.30 from the centre, 12 in all.
                Dim pFirstCutV As Point = Me.Center.Polar(0, shiftF - _Length / 2)
                Dim pFirstV As New Point(pFirstCutV)
                ' The 0.9 factor leaves a margin, so float drift on the last step (distance 0.55
                ' against a limit of 0.555 in the example) still draws it.
                While pFirstCutV.Distance2D(pFirstV) < _Length - (shiftF * 0.9)
                    ' Each cut line reaches Depth/2 − 0.02 above and below the centre line; with
                    ' _Depth 0.1 that is 0.03 each way.
                    Dim p1V As Point = pFirstV.Polar(Math.PI / 2, CSng(_Depth / 2 - 0.02))
                    Dim p2V As Point = pFirstV.Polar(3 * Math.PI / 2, CSng(_Depth / 2 - 0.02))

                    Dim lV As New Line(p1V, p2V)
                    Dim lvdV As vdLine = lV.ToVdline(document, lColor)
                    lvdV.Label = "013"
                    FigList.Add(lvdV)

                    pFirstV = pFirstV.Polar(0, shiftF)
                End While

        End Select

        Return FigList
    End Function

    ''' <summary>
    ''' Returns one closed six-point outline per section in a row along angleInRads, and adds one
    ''' line per section to FetesLines. The caller must pass a list there. Only the section count
    ''' depends on the fillet; the 0.03 section width is a fixed value.
    ''' </summary>
    Public Function GetRadiatorFetes(ByVal p1 As Point, ByVal angleInRads As Double, ByVal LengthUnit As Integer, ByRef FetesLines As List(Of Line), ByVal CurveResolution As Integer) As List(Of Polyline)
        Dim _FetesPlinesList As New List(Of Polyline)
        Dim _Length = Units.ConvertDimensionsToLength(Me.Length, LengthUnit)
        Dim _Depth = Units.ConvertDimensionsToLength(Me.Depth, LengthUnit)

        Dim _Fillet = Units.UnitConverter.Convert(0.002, 801, LengthUnit)
        Dim _Spacing = Units.UnitConverter.Convert(0.038, 801, LengthUnit)
        ' Moves the start down by Depth/4, so each outline spans the full depth: the side points
        ' sit at ±Depth/4 and the middle points at ±Depth/2.
        p1 = p1.Polar(angleInRads + 3 * Math.PI / 2, _Depth / 2 - _Depth / 4)
        ' Example, if the conversions leave the values as written: _Length 0.6 gives Int(0.602 /
        ' 0.038) = 15 sections, 0.038 apart.
        For i As Double = 1 To Int((_Length + _Fillet) / _Spacing)
            Dim p2 As Point = p1.Polar(angleInRads, 0.03)
            Dim Pmid = New Line(p1, p2).MidPoint
            Dim p3 As Point = Pmid.Polar(angleInRads + 3 * Math.PI / 2, _Depth / 4)
            Dim ptempA As Point = p1.Polar(angleInRads + Math.PI / 2, _Depth / 2)
            Dim ptemp As Point = ptempA.Polar(angleInRads, 0.03)
            Pmid = New Line(ptempA, ptemp).MidPoint
            Dim pMidlast As Point = Pmid.Polar(angleInRads + Math.PI / 2, _Depth / 4)
            ' Point order goes up the left edge, over the top peak, down the right edge, then to
            ' the bottom dip, so the closed outline is a six-sided section.
            Dim plc As New Polyline(True, p1, ptempA, pMidlast, ptemp, p2, p3)

            p1 = p1.Polar(angleInRads, _Spacing)
            _FetesPlinesList.Add(plc)
            ' The line joins the top peak to the bottom dip, i.e. the section's centre line.
            FetesLines.Add(New Line(pMidlast, p3))
        Next
        Return _FetesPlinesList
    End Function


#End Region

#Region "3D"
    ''' <summary>
    ''' Builds a towel rail: two upright cylinders near the ends, four horizontal bars up from the
    ''' bottom, four down from the top, and middle groups of six bars. The number of middle groups
    ''' depends on the converted height.
    ''' </summary>
    Public Function Get3DFigures_TowelDryer(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal pColor As Color, ByVal LenUnit As Integer,
                                            ByVal RenderMode As ViewTypes3D, ByVal CurveResolution As Integer) As List(Of vdFigure)
        Dim figureList As New List(Of vdFigure)
        Dim mcenter As New Point(Me.Center)
        Dim _Length = Units.ConvertDimensionsToLength(Me.Length, LenUnit)
        Dim _Depth = Units.ConvertDimensionsToLength(Me.Depth, LenUnit)
        Dim _Height = Units.ConvertDimensionsToLength(Me.Height, LenUnit)
        ' Each upright is set 0.02 in from its end and shifted 0.011 sideways.
        Dim P1 As Point = mcenter.Polar(Math.PI, _Length / 2 - 0.02)
        P1 = P1.Polar((Math.PI / 2), 0.011)
        'left Cap
        figureList.AddRange(CommonSketches.GetCylinderFigures(doc, 0.03, _Height, pColor, P1, 10, CommonSketches.KapakiaStyles.DetailedFlat))

        Dim P2 As Point = mcenter.Polar(0, _Length / 2 - 0.02)
        P2 = P2.Polar((Math.PI / 2), 0.011)
        figureList.AddRange(CommonSketches.GetCylinderFigures(doc, 0.03, _Height, pColor, P2, 10, CommonSketches.KapakiaStyles.DetailedFlat))

        'horizontal  
        Dim pStart As Point = mcenter.Polar(-Math.PI / 2, 0.015)
        ' Bottom bars start 0.02 up and step 0.04, ending at 0.14. The top set mirrors them
        ' downward from Height − 0.02.
        pStart.Z += 0.02
        For i As Integer = 1 To 2 * 2
            figureList.AddRange(CommonSketches.GetHorizontalCylinderFigures(doc, 0.022, _Length, pStart, pColor, Nothing, 10))
            pStart.Z += 0.02 * 2
        Next

        Dim pStartIN As Point = mcenter.Polar(-Math.PI / 2, 0.015)
        pStartIN.Z += (_Height - 0.02)
        For i As Integer = 1 To 2 * 2
            figureList.AddRange(CommonSketches.GetHorizontalCylinderFigures(doc, 0.022, _Length, pStartIN, pColor, Nothing, 10))
            pStartIN.Z -= 0.02 * 2
        Next

        ' A height of 0.7 matches the first case, since Select Case takes the first match. Heights
        ' up to 0.7 get one middle group, up to 1.1 two groups, and anything else, including
        ' negatives, three.
        Select Case _Height
            Case 0 To 0.7
                Dim _pStartCEN As Point = mcenter.Polar(-Math.PI / 2, 0.015)
                ' Each group of six starts 0.12 below its anchor fraction of the height and steps
                ' 0.04, so it spans the anchor −0.12 to +0.08. With Height 1.2 and three groups,
                ' the starts are 0.18, 0.48 and 0.78.
                _pStartCEN.Z += ((_Height / 2) - 0.02 * 6)
                For i As Integer = 1 To 6
                    figureList.AddRange(CommonSketches.GetHorizontalCylinderFigures(doc, 0.022, _Length, _pStartCEN, pColor, Nothing, 10))
                    _pStartCEN.Z += 0.02 * 2
                Next
            Case 0.7 To 1.1
                Dim _pStartCEN As Point = mcenter.Polar(-Math.PI / 2, 0.015)
                _pStartCEN.Z += ((_Height / 3) - 0.02 * 6)
                For i As Integer = 1 To 6
                    figureList.AddRange(CommonSketches.GetHorizontalCylinderFigures(doc, 0.022, _Length, _pStartCEN, pColor, Nothing, 10))
                    _pStartCEN.Z += 0.02 * 2
                Next

                Dim _pStartCEN1 As Point = mcenter.Polar(-Math.PI / 2, 0.015)
                _pStartCEN1.Z += ((_Height * 2 / 3) - 0.02 * 6)
                For i As Integer = 1 To 6
                    figureList.AddRange(CommonSketches.GetHorizontalCylinderFigures(doc, 0.022, _Length, _pStartCEN1, pColor, Nothing, 10))
                    _pStartCEN1.Z += 0.02 * 2
                Next
            Case Else
                Dim _pStartCEN As Point = mcenter.Polar(-Math.PI / 2, 0.015)
                _pStartCEN.Z += ((_Height / 4) - 0.02 * 6)
                For i As Integer = 1 To 6
                    figureList.AddRange(CommonSketches.GetHorizontalCylinderFigures(doc, 0.022, _Length, _pStartCEN, pColor, Nothing, 10))
                    _pStartCEN.Z += 0.02 * 2
                Next

                Dim _pStartCEN1 As Point = mcenter.Polar(-Math.PI / 2, 0.015)
                _pStartCEN1.Z += ((_Height / 2) - 0.02 * 6)
                For i As Integer = 1 To 6
                    figureList.AddRange(CommonSketches.GetHorizontalCylinderFigures(doc, 0.022, _Length, _pStartCEN1, pColor, Nothing, 10))
                    _pStartCEN1.Z += 0.02 * 2
                Next

                Dim _pStartCEN2 As Point = mcenter.Polar(-Math.PI / 2, 0.015)
                _pStartCEN2.Z += ((_Height * 3 / 4) - 0.02 * 6)
                For i As Integer = 1 To 6
                    figureList.AddRange(CommonSketches.GetHorizontalCylinderFigures(doc, 0.022, _Length, _pStartCEN2, pColor, Nothing, 10))
                    _pStartCEN2.Z += 0.02 * 2
                Next

        End Select
        Return figureList
    End Function

    ''' <summary>
    ''' Builds a panel body by extruding the Length×Depth rectangle to Height, then adds two grey
    ''' brackets near each end. Profile types also get vertical strips on one face.
    ''' </summary>
    Public Function Get3DFigures_PanelType(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal pColor As Color, ByVal LenUnit As Integer,
                                            ByVal RenderMode As ViewTypes3D, ByVal CurveResolution As Integer) As List(Of vdFigure)

        Dim figureList As New List(Of vdFigure)
        Dim mcenter As New Point(Me.Center)

        Dim _Length = Units.ConvertDimensionsToLength(Me.Length, LenUnit)
        Dim _Depth = Units.ConvertDimensionsToLength(Me.Depth, LenUnit)
        Dim _Height = Units.ConvertDimensionsToLength(Me.Height, LenUnit)
        Dim plc As Polyline = Me.GetFilletedPolyline(mcenter, 0)

        ' A zero curve resolution returns only the plain extruded body, with no style choice and
        ' no brackets.
        If CurveResolution = 0 Then
            figureList.AddRange(CommonSketches.GetExtruded3DPolyline(doc, plc, _Height, pColor, CommonSketches.KapakiaStyles.Faces))
            Return figureList
        End If
        '2)GET KAPAKIA STYLE
        Dim kstyle As CommonSketches.KapakiaStyles = CommonSketches.KapakiaStyles.Faces

        ' Wireframe keeps the Faces style, Exploded uses MultiColor, and any other mode uses
        ' DetailedFlat.
        Select Case RenderMode
            Case ViewTypes3D.Wireframe
                kstyle = CommonSketches.KapakiaStyles.Faces
            Case ViewTypes3D.Exploded
                kstyle = CommonSketches.KapakiaStyles.MultiColor
            Case Else
                kstyle = CommonSketches.KapakiaStyles.DetailedFlat
        End Select
        '3)MAIN GEOMETRY
        figureList.AddRange(CommonSketches.GetExtruded3DPolyline(doc, plc, _Height, pColor, kstyle))

        'add additional geometry for panelplan, panelPofile,panelvplan, panelvprofile,panelCompact
        Dim _p1 As Point = plc.Vertexes(0)
        ' With angle 0, the vertices run from the −X −Y corner counter-clockwise. _p3 and _p4 are
        ' therefore the +Y corners where the brackets go, and _p1 is where the strips start.
        Dim _p2 As Point = plc.Vertexes(1)
        Dim _p3 As Point = plc.Vertexes(2)
        Dim _p4 As Point = plc.Vertexes(3)

        'LEFTATT
        Dim patt1T As Point = _p4.Polar(0, 0.05)
        Dim patt2T As Point = patt1T.Polar(0, 0.1)
        Dim patt3T As Point = patt2T.Polar(Math.PI / 2, 0.01)
        Dim patt4T As Point = patt1T.Polar(Math.PI / 2, 0.01)
        Dim pleftAtt As New Polyline(False, patt1T, patt4T, patt3T, patt2T)
        ' Each bracket profile is 0.1 long and 0.01 deep, starting 0.05 in from its corner. It is
        ' raised 0.07 and extruded 0.04, then raised by Height − 0.18, so the upper copy spans
        ' Height − 0.11 to Height − 0.07 and mirrors the lower one.
        Dim pright As Polyline = pleftAtt.Copy()
        pright.AddZ(0.07)
        figureList.AddRange(CommonSketches.GetExtruded3DPolyline(doc, pright, 0.04, Color.Gray, CommonSketches.KapakiaStyles.Faces, Nothing))
        pright.AddZ(_Height - 0.07 - 0.07 - 0.04)
        figureList.AddRange(CommonSketches.GetExtruded3DPolyline(doc, pright, 0.04, Color.Gray, CommonSketches.KapakiaStyles.Faces, Nothing))

        '===
        'RIGHTATT
        Dim patt1T2 As Point = _p3.Polar(Math.PI, 0.05)
        Dim patt2T2 As Point = patt1T2.Polar(Math.PI, 0.1)
        Dim patt3T2 As Point = patt2T2.Polar(Math.PI / 2, 0.01)
        Dim patt4T2 As Point = patt1T2.Polar(Math.PI / 2, 0.01)
        Dim pRightAtt As New Polyline(False, patt1T2, patt4T2, patt3T2, patt2T2)
        pRightAtt.AddZ(0.07)
        figureList.AddRange(CommonSketches.GetExtruded3DPolyline(doc, pRightAtt, 0.04, Color.Gray, CommonSketches.KapakiaStyles.Faces, Nothing))
        pRightAtt.AddZ(_Height - 0.07 - 0.07 - 0.04)
        figureList.AddRange(CommonSketches.GetExtruded3DPolyline(doc, pRightAtt, 0.04, Color.Gray, CommonSketches.KapakiaStyles.Faces, Nothing))

        Select Case Me.RadiatorTable.RadiatorType
            Case RadiatorTable.RadiatorTypes.Panel_Compact_Profil, RadiatorTable.RadiatorTypes.Vertical_Panel_Profil, RadiatorTable.RadiatorTypes.Panel_Compact_Ventil_Profil
                'SECTIONS CPROF
                Dim Top As Double = 0.05
                Dim sectionW As Double = 0.033
                ' CInt rounds to nearest, so a 0.6 length gives CInt(9.09) = 9. The loop then
                ' draws 8 strips, each 0.033 wide and 0.066 apart, starting 0.033 from _p1.
                Dim sectionNo As Integer = CInt(_Length / (2 * sectionW))
                Dim pointS As Point = _p1.Polar(0, sectionW)
                ' The 0.001 offset puts the strips just outside the −Y face. Their height runs
                ' from 0.05 above the centre's Z to 0.05 below the top.
                pointS = pointS.Polar(-Math.PI / 2, 0.001)
                pointS.Z = Top + mcenter.Z
                For i As Integer = 1 To sectionNo - 1
                    Dim p2 As Point = pointS.Polar(0, sectionW)
                    Dim p2_ As New Point(p2)
                    p2_.Z += _Height - 2 * Top
                    Dim p3_ As New Point(pointS)
                    p3_.Z += _Height - 2 * Top
                    Dim _pp As New Polyline(pointS, p2, p2_, p3_)
                    figureList.Add(_pp.To3DFace(doc, Color.Gray))
                    pointS = pointS.Polar(0, 2 * sectionW)
                Next
            Case Else
                'No more geometric detail will be added 
        End Select

        Return figureList
    End Function

    ''' <summary>
    ''' Entry point for 3D. It picks the body geometry by radiator type, then adds port sketches
    ''' only when CurveResolution is above zero. A type not listed gets port sketches only.
    ''' </summary>
    Public Function GetModel3DFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal pColor As Color, ByVal LenUnit As Integer,
                                      ByVal RenderMode As Drawings.ViewTypes3D, ByVal CurveResolution As Integer, ByVal lAssemblyView As Boolean) As List(Of vdFigure)
        Dim figureList As New List(Of vdFigure)

        Dim mcenter As New Point(Me.Center)
        Dim _Length = Units.ConvertDimensionsToLength(Me.Length, LenUnit)
        Dim _Depth = Units.ConvertDimensionsToLength(Me.Depth, LenUnit)
        Dim _Height = Units.ConvertDimensionsToLength(Me.Height, LenUnit)
        Select Case Me.RadiatorTable.RadiatorType
            Case RadiatorTable.RadiatorTypes.Column
                Dim p11 As Point = mcenter.Polar(Math.PI, _Length / 2.0#)
                Dim I_RadiatorFetes As New List(Of Line)
                ' Column sections are extruded to full height in LightGray, regardless of pColor.
                Dim p_RadiatorFetes As List(Of Polyline) = Me.GetRadiatorFetes(p11, 0.0, LenUnit, I_RadiatorFetes, CurveResolution)
                For Each plc As Polyline In p_RadiatorFetes
                    figureList.AddRange(CommonSketches.GetExtruded3DPolyline(doc, plc, _Height, Color.LightGray, CommonSketches.KapakiaStyles.DetailedFlat))
                Next
            Case RadiatorTable.RadiatorTypes.Panel_Compact_Profil,
                RadiatorTable.RadiatorTypes.Vertical_Panel_Profil,
                 RadiatorTable.RadiatorTypes.Vertical_Panel_Plan,
                RadiatorTable.RadiatorTypes.Panel_Compact_Plan,
                RadiatorTable.RadiatorTypes.Panel_Compact_Ventil_Profil,
                RadiatorTable.RadiatorTypes.Panel_Compact_Ventil_Plan
                figureList.AddRange(Get3DFigures_PanelType(doc, pColor, LenUnit, RenderMode, CurveResolution))

            Case RadiatorTable.RadiatorTypes.Towel_Dryer
                figureList.AddRange(Get3DFigures_TowelDryer(doc, pColor, LenUnit, RenderMode, CurveResolution))
        End Select

        'Add Connection points
        If CurveResolution > 0 Then
            figureList.AddRange(Me.ConnectionPort1.GetSketch3D_WithoutArrow(doc, LenUnit, CurveResolution, lAssemblyView))
            figureList.AddRange(Me.ConnectionPort2.GetSketch3D_WithoutArrow(doc, LenUnit, CurveResolution, lAssemblyView))
            ' The towel dryer shows only ports 1 and 2. Ports 3 and 4 are sketched for every other
            ' type.
            If Me.RadiatorTable.RadiatorType <> RadiatorTable.RadiatorTypes.Towel_Dryer Then
                figureList.AddRange(Me.ConnectionPort3.GetSketch3D_WithoutArrow(doc, LenUnit, CurveResolution, lAssemblyView))
                figureList.AddRange(Me.ConnectionPort4.GetSketch3D_WithoutArrow(doc, LenUnit, CurveResolution, lAssemblyView))
            End If
            ' Ports 5 and 6 appear only for the bottom-connected cases defined by
            ' HasBottomConnections.
            If Me.HasBottomConnections Then
                figureList.AddRange(Me.ConnectionPort5.GetSketch3D_WithoutArrow(doc, LenUnit, CurveResolution, lAssemblyView))
                figureList.AddRange(Me.ConnectionPort6.GetSketch3D_WithoutArrow(doc, LenUnit, CurveResolution, lAssemblyView))
            End If
        End If

        Return figureList
    End Function

#End Region


End Class

End Namespace
