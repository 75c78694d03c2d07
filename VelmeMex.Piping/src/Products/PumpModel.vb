' Holds the catalogue data for one pump model and turns it into drawing geometry and
' operating-point answers. Each VelocityData entry stores three (Q, H) points of one speed's
' characteristic curve. VelocityCurves and FindPointOnCharacteristicCurve fit a parabola through
' those points with CoefficientOfParabola. The axis settings drive the sampling step and the
' system-curve families. GetModel2DFigures and GetModel3DFigures build the symbol and solid views
' from the dimension fields, the port settings and the owning PumpTable's type. The Velocities
' list keeps each entry's Model back-reference in step through its add and remove events.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products.Sketches
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports VelmeMex.Drawings
Imports VectorDraw.Geometry

Namespace Products
''' <summary>
''' Every member wraps a typed value holder (TDouble, TDoubleU, TInteger) that carries a default, a
''' display format and a physical measure, and the property reads and writes its Value.
''' </summary>
<Serializable> _
Public Class PumpModel
  Inherits VelmeMex.Products.Model
#Region "Sub Classes"
  ''' <summary>
  ''' One speed step of the pump: nominal values plus three curve points, where Q is on the X axis
  ''' and H on the Y axis.
  ''' </summary>
  <Serializable> _
  Public Class VelocityData
    Implements DataTypes.ISerializable
    ''' <summary>
    ''' A fresh Guid is assigned on construction; the setter lets a stored identity replace it.
    ''' </summary>
    Protected _guid As Guid = Guid.NewGuid
    Public Property guid As Guid Implements DataTypes.ISerializable.guid
      Get
        Return _guid
      End Get
      Set(Value As Guid)
        _guid = Value
      End Set
    End Property
    Public Sub New()

    End Sub
    ''' <summary>
    ''' The curve points are passed as H/Q pairs in the order h1, q1, h2, q2, h3, q3, so callers
    ''' must not swap head and flow.
    ''' </summary>
    Public Sub New(v As Double, n As Double, w As Double, a As Double, h1 As Double, q1 As Double, h2 As Double, q2 As Double, h3 As Double, q3 As Double)
      Me.V = v
      Me.N = n
      Me.W = w
      Me.A = a
      Me.V_POINT_H1 = h1
      Me.V_POINT_H2 = h2
      Me.V_POINT_H3 = h3
      Me.V_POINT_Q1 = q1
      Me.V_POINT_Q2 = q2
      Me.V_POINT_Q3 = q3
    End Sub

    ''' <summary>
    ''' Set by the owning PumpModel's list handlers when the entry is added, and cleared to Nothing
    ''' when it is removed.
    ''' </summary>
    Public Property Model As PumpModel
      Get
        Return _Model.Obj
      End Get
      Set(value As PumpModel)
        _Model.Obj = value
      End Set
    End Property
    Private _Model As New ObjectReference

    Public Property V As Double
      Get
        Return _V.Value
      End Get
      Set(value As Double)
        _V.Value = value
      End Set
    End Property
    Private _V As New TDouble(0, , "N2", , , , "PUMP_V1")
    Public Property N As Double
      Get
        Return _N.Value
      End Get
      Set(value As Double)
        _N.Value = value
      End Set
    End Property
    Private _N As New TDoubleU(0, PhysicalMeasureTypes.RotationalSpeed, Format:="N0")
    Public Property W As Double
      Get
        Return _W.Value
      End Get
      Set(value As Double)
        _W.Value = value
      End Set
    End Property
    Private _W As New TDoubleU(0, PhysicalMeasureTypes.ElectricPower, Format:="N2")
    Public Property A As Double
      Get
        Return _A.Value
      End Get
      Set(value As Double)
        _A.Value = value
      End Set
    End Property
    Private _A As New TDoubleU(0, PhysicalMeasureTypes.ElectricCurrent, Format:="N1")

#Region "Curve Points"
    Public Property V_POINT_H1 As Double
      Get
        Return _V_POINT_H1.Value
      End Get
      Set(value As Double)
        _V_POINT_H1.Value = value
      End Set
    End Property
    Private _V_POINT_H1 As New TDoubleU(0, PhysicalMeasureTypes.WorkCoefficientA)
    Public Property V_POINT_Q1 As Double
      Get
        Return _V_POINT_Q1.Value
      End Get
      Set(value As Double)
        _V_POINT_Q1.Value = value
      End Set
    End Property
    Private _V_POINT_Q1 As New TDoubleU(0, PhysicalMeasureTypes.WorkCoefficientC)

    ''' <summary>
    ''' Packs the first curve point as a Point with X = flow (Q) and Y = head (H); the setter splits
    ''' it back into the two fields.
    ''' </summary>
    Public Property V_Point1 As Point
      Get
        Return New Point(V_POINT_Q1, V_POINT_H1)
      End Get
      Set(value As Point)
        V_POINT_Q1 = value.X
        V_POINT_H1 = value.Y
      End Set
    End Property
    Public Property V_POINT_H2 As Double
      Get
        Return _V_POINT_H2.Value
      End Get
      Set(value As Double)
        _V_POINT_H2.Value = value
      End Set
    End Property
    Private _V_POINT_H2 As New TDoubleU(0, PhysicalMeasureTypes.WorkCoefficientA)
    Public Property V_POINT_Q2 As Double
      Get
        Return _V_POINT_Q2.Value
      End Get
      Set(value As Double)
        _V_POINT_Q2.Value = value
      End Set
    End Property
    Private _V_POINT_Q2 As New TDoubleU(0, PhysicalMeasureTypes.WorkCoefficientC)

    ''' <summary>
    ''' Second curve point, built the same way as V_Point1.
    ''' </summary>
    Public Property V_Point2 As Point
      Get
        Return New Point(V_POINT_Q2, V_POINT_H2)
      End Get
      Set(value As Point)
        V_POINT_Q2 = value.X
        V_POINT_H2 = value.Y
      End Set
    End Property
    Public Property V_POINT_H3 As Double
      Get
        Return _V_POINT_H3.Value
      End Get
      Set(value As Double)
        _V_POINT_H3.Value = value
      End Set
    End Property
    Private _V_POINT_H3 As New TDoubleU(0, PhysicalMeasureTypes.WorkCoefficientA)
    Public Property V_POINT_Q3 As Double
      Get
        Return _V_POINT_Q3.Value
      End Get
      Set(value As Double)
        _V_POINT_Q3.Value = value
      End Set
    End Property
    Private _V_POINT_Q3 As New TDoubleU(0, PhysicalMeasureTypes.WorkCoefficientC)

    ''' <summary>
    ''' Third curve point; VelocityCurves uses its X as the upper flow limit Qmax.
    ''' </summary>
    Public Property V_Point3 As Point
      Get
        Return New Point(V_POINT_Q3, V_POINT_H3)
      End Get
      Set(value As Point)
        V_POINT_Q3 = value.X
        V_POINT_H3 = value.Y
      End Set
    End Property
#End Region

  End Class
#End Region


  ''' <summary>
  ''' Only registers the list handlers and adds no default velocities.
  ''' </summary>
  Public Sub New()
    AddHandler _Velocities.AddedItem, AddressOf VelocityAddedHandler
    AddHandler _Velocities.RemovedItem, AddressOf VelocityRemovedHandler
  End Sub
  ''' <summary>
  ''' sortNo is 1-based, so sortNo 1 inserts the model at index 0 of the table's Models list.
  ''' </summary>
  Public Sub New(sortNo As Integer, name As String, Optional table As PumpTable = Nothing)
    MyBase.New(name)
    If table IsNot Nothing Then
      table.Models.Insert(sortNo - 1, Me)
    End If
    ' The handlers must be attached before InitializeDefaults. Otherwise the default velocities
    ' added there would never get their Model back-reference.
    AddHandler _Velocities.AddedItem, AddressOf VelocityAddedHandler
    AddHandler _Velocities.RemovedItem, AddressOf VelocityRemovedHandler
    InitializeDefaults()
  End Sub

  ''' <summary>
  ''' Fire pumps get zero L0 and L1 and flanged ports, DN200 on Port1 and DN250 on Port2;
  ''' ConnectionPortOutlet then picks Port2 as the outlet.
  ''' </summary>
  Public Overrides Sub InitializeDefaults()
    MyBase.InitializeDefaults()

    If PumpTable.Type = PumpTable.Types.FirePump Then
      DIM_L0 = 0
      DIM_L1 = 0
      Port1.DNViewUnits = ModelConnection.PipeDNViewUnits.Flange
      Port1.DN_Enum = ModelConnection.FlangeDN.DN200
      Port2.DNViewUnits = ModelConnection.PipeDNViewUnits.Flange
      Port2.DN_Enum = ModelConnection.FlangeDN.DN250
    End If

    'Velocities
    If Velocities.Count = 0 Then
      ' Four entries match indexes 0 to 3, which FindPointOnCharacteristicCurve reads for Speed 0
      ' to 3.
      For i As Integer = 1 To 4 ' for protecting dataLoss when reading file through Serializer
        Velocities.Add(New VelocityData)
      Next
    End If
  End Sub
  ''' <summary>
  ''' Raised by the TList when an item is added, so an entry always points back to the model that
  ''' holds it.
  ''' </summary>
  Private Sub VelocityAddedHandler(sender As IList(Of VelocityData), item As VelocityData)
    item.Model = Me
  End Sub
  Private Sub VelocityRemovedHandler(sender As IList(Of VelocityData), item As VelocityData)
    item.Model = Nothing
  End Sub

#Region "Main Data"
  ''' <summary>
  ''' Samples each speed's fitted parabola H = a·Q² + b·Q + c from Qmin to Qmax in steps of
  ''' Q_AXIS_GRI/5. Example: Qmin 0, Qmax 10 and grid 1 give a step of 0.2 and 51 vertexes. The 1.01
  ''' margin keeps the last sample at Qmax despite rounding in the running sum.
  ''' </summary>
  Public ReadOnly Property VelocityCurves As List(Of Polyline)
    Get
      Dim R As New List(Of Polyline)
      Dim p As Polyline = Nothing
      For i As Integer = 0 To Velocities.Count - 1
        Dim v As VelocityData = Velocities(i)
        ' A speed whose first head is not positive is skipped. This is how unused entries among
        ' the four defaults drop out.
        If v.V_Point1.Y > 0 Then

          Dim Qmin As Double = v.V_Point1.X
          Dim Qmax As Double = v.V_Point3.X
          If v.V_Point1.X = 0 And v.V_Point1.Y = 0 And v.V_Point2.X = 0 And v.V_Point2.Y = 0 And v.V_Point3.X = 0 And v.V_Point3.Y = 0 Then
            Continue For
          End If
          ' The returned array is read as a, b, c of the quadratic in Q; a missing or short result
          ' skips that speed.
          Dim V_para As Double() = VelmeMex.Math.Util.CoefficientOfParabola(v.V_Point1.X, v.V_Point1.Y, v.V_Point2.X, v.V_Point2.Y, v.V_Point3.X, v.V_Point3.Y)
          If V_para Is Nothing OrElse V_para.Length < 3 Then
            Continue For
          End If
          ' In variable-speed mode, only speeds 0 and 1 are used. Speed 0 is traced forward and
          ' speed 1 backward into the same closed polyline, giving one band between the two
          ' curves. Entries from index 2 on add nothing.
          If PumpTable.VariableSpeedFlag Then
            If i = 0 Then
              p = New Polyline(True)
              Dim Q As Double = Qmin
              Do While Q <= Qmax * 1.01
                Dim H As Double = V_para(0) * Q ^ 2 + V_para(1) * Q + V_para(2)
                p.Vertexes.Add(New VelmeMex.Geometry.Vertex(Q, H, 0, 0, 801))
                Q += Q_AXIS_GRI / 5
              Loop
            ElseIf i = 1 Then
              Dim Q As Double = Qmax
              Do While Q >= Qmin
                Dim H As Double = V_para(0) * Q ^ 2 + V_para(1) * Q + V_para(2)
                p.Vertexes.Add(New VelmeMex.Geometry.Vertex(Q, H, 0, 0, 801))
                Q -= Q_AXIS_GRI / 5
              Loop
              ' Closes the band at the slow curve's Qmin, since the backward loop can stop short
              ' of Qmin when the range is not a whole number of steps.
              Dim Hmin As Double = V_para(0) * Qmin ^ 2 + V_para(1) * Qmin + V_para(2)
              p.Vertexes.Add(New VelmeMex.Geometry.Vertex(Qmin, Hmin, 0, 0, 801))
              If p.Vertexes.Count > 0 Then
                R.Add(p)
              End If
            End If
          Else
            ' Fixed-speed mode gives one open polyline per valid speed.
            p = New Polyline(False)
            Dim Q As Double = Qmin
            Do While Q <= Qmax * 1.01
              Dim H As Double = V_para(0) * Q ^ 2 + V_para(1) * Q + V_para(2)
              p.Vertexes.Add(New VelmeMex.Geometry.Vertex(Q, H, 0, 0, 801))
              Q += Q_AXIS_GRI / 5
            Loop
            If p.Vertexes.Count > 0 Then
              R.Add(p)
            End If
          End If
        End If
      Next
      Return R
    End Get
  End Property

  ''' <summary>
  ''' Draws system curves H = a·Q² through the origin. Each one ends at height H_AXIS_MAX at a flow
  ''' that steps by Q_AXIS_GRI up to Q_AXIS_MAX. Example: grid 1, max Q 10, max H 10 gives ten
  ''' curves; the one for Q = 2 has a = 2.5 and reaches H = 10 at Q = 2.
  ''' </summary>
  Public ReadOnly Property AuxiliaryCurvesParabola As List(Of Polyline)
    Get
      Dim R As New List(Of Polyline)
      Dim Qmax As Double = Q_AXIS_GRI
      Dim Q As Double = Qmax
      Dim Hmax As Double = H_AXIS_MAX

      Do While Q <= Q_AXIS_MAX
        Dim a As Double'Coeff. of parabola.

        ' Choosing a this way makes the curve pass through (Q, Hmax).
        a = Hmax / Q ^ 2
        Dim p As New Polyline(False)
        Dim i As Double = 0
        ' Sample spacing is one fifth of the grid, and the 1.01 factor keeps the end point Q
        ' itself.
        Do While i <= 1.01 * Q
          Dim h As Double = a * i ^ 2
          p.Vertexes.Add(New VelmeMex.Geometry.Vertex(i, h, 0, 0, 801))
          i += Qmax / 5
        Loop
        If p.Vertexes.Count > 0 Then
          R.Add(p)
        End If
        Q += Qmax
      Loop
      Return R
    End Get
  End Property
  ''' <summary>
  ''' Builds the same family as AuxiliaryCurvesParabola, but from explicit limits: curves end at
  ''' flows dX, 2·dX, … up to Xmax, each reaching Ymax at its end flow.
  ''' </summary>
  Public Function GetCurvesParabola(Xmax As Double, Ymax As Double, dX As Double, dY As Double) As List(Of Polyline)
    Dim R As New List(Of Polyline)
    Dim Q As Double = dX
    Do While Q <= Xmax
      Dim a As Double'Coeff. of parabola.

      a = Ymax / Q ^ 2
      Dim p As New Polyline(False)
      Dim i As Double = 0
      Do While i <= 1.01 * Q
        Dim h As Double = a * i ^ 2
        p.Vertexes.Add(New VelmeMex.Geometry.Vertex(i, h, 0, 0, 801))
        i += dX / 5
      Loop
      If p.Vertexes.Count > 0 Then
        R.Add(p)
      End If
      Q += dX
    Loop
    Return R
  End Function

#Region "Port"
  ''' <summary>
  ''' Port objects are kept out of file I/O and copied by value when the model is copied, so two
  ''' models never share a port instance.
  ''' </summary>
  <IOExclude, DoCopy(DoCopyAttribute.CopyModes.ByValue)> _
  Public Property Port1 As New ModelConnection

  <IOExclude, DoCopy(DoCopyAttribute.CopyModes.ByValue)> _
  Public Property Port2 As New ModelConnection


  ''' <summary>
  ''' Wraps the Table held by the base Model under a typed name; the drawing and curve code reads
  ''' Type, VariableSpeedFlag and CirculatorPumpType from it.
  ''' </summary>
  Public Property PumpTable As PumpTable
    Get
      Return Table
    End Get
    Set(value As PumpTable)
      Table = value
    End Set
  End Property
#End Region
  Public Property MOTOR_CAPACITOR As Double
    Get
      Return _MOTOR_CAPACITOR.Value
    End Get
    Set(value As Double)
      _MOTOR_CAPACITOR.Value = value
    End Set
  End Property
  Private _MOTOR_CAPACITOR As New TDouble(0, , "N1")
#Region "Electric Power Supply"
  Public Property VOLTAGE As Double
    Get
      Return _VOLTAGE.Value
    End Get
    Set(value As Double)
      _VOLTAGE.Value = value
    End Set
  End Property
  Private _VOLTAGE As New TDoubleU(230, PhysicalMeasureTypes.Voltage, Format:="N0")
  Public Property PHASES As Integer
    Get
      Return _PHASES.Value
    End Get
    Set(value As Integer)
      _PHASES.Value = value
    End Set
  End Property
  Private _PHASES As New TInteger(value:=1)
  Public Property FREQUENCY As Double
    Get
      Return _FREQUENCY.Value
    End Get
    Set(value As Double)
      _FREQUENCY.Value = value
    End Set
  End Property
  Private _FREQUENCY As New TDoubleU(50, PhysicalMeasureTypes.Frequency, Format:="N0")
  ''' <summary>
  ''' Formats as phases~volts V hertz Hz with no decimals; the defaults 1, 230 and 50 give
  ''' "1~230V50Hz".
  ''' </summary>
  Public ReadOnly Property ElectricalSupply As String
    Get
      Return $"{PHASES}~{VOLTAGE:N0}V{FREQUENCY:N0}Hz"
    End Get
  End Property
#End Region

#Region "System Curves"
  ''' <summary>
  ''' Upper flow bound for the auxiliary system curves; the matching grid value below is also the
  ''' step VelocityCurves samples with.
  ''' </summary>
  Public Property Q_AXIS_MAX As Double
    Get
      Return _Q_AXIS_MAX.Value
    End Get
    Set(value As Double)
      _Q_AXIS_MAX.Value = value
    End Set
  End Property
  Private _Q_AXIS_MAX As New TDoubleU(10, PhysicalMeasureTypes.WorkCoefficientC, Format:="N2", Min:=0)
  Public Property H_AXIS_MAX As Double
    Get
      Return _H_AXIS_MAX.Value
    End Get
    Set(value As Double)
      _H_AXIS_MAX.Value = value
    End Set
  End Property
  Private _H_AXIS_MAX As New TDoubleU(10, PhysicalMeasureTypes.WorkCoefficientA, Format:="N2", Min:=0)
  Public Property Q_AXIS_GRI As Double
    Get
      Return _Q_AXIS_GRI.Value
    End Get
    Set(value As Double)
      _Q_AXIS_GRI.Value = value
    End Set
  End Property
  Private _Q_AXIS_GRI As New TDoubleU(1, PhysicalMeasureTypes.WorkCoefficientC, Format:="N2", Min:=0, Increment:=0.5)
  Public Property H_AXIS_GRI As Double
    Get
      Return _H_AXIS_GRI.Value
    End Get
    Set(value As Double)
      _H_AXIS_GRI.Value = value
    End Set
  End Property
  Private _H_AXIS_GRI As New TDoubleU(1, PhysicalMeasureTypes.WorkCoefficientA, Format:="N2", Min:=0, Increment:=0.5)
#End Region

#Region "Velocities"
  ''' <summary>
  ''' Exposed as the extended list type; the stored TList raises the AddedItem and RemovedItem
  ''' events the constructors subscribe to.
  ''' </summary>
  Public ReadOnly Property Velocities As VelmeMex.TSystem.ComponentModel.ExtendedList(Of VelocityData)
    Get
      Return _Velocities
    End Get
  End Property
  Private _Velocities As New TList(Of VelocityData)
#End Region
  Public Property ImpellerDiameter As Double
    Get
      Return _ImpellerDiameter.Value
    End Get
    Set(value As Double)
      _ImpellerDiameter.Value = value
    End Set
  End Property
  Private _ImpellerDiameter As New TDoubleU(Nothing, PhysicalMeasureTypes.Length, "dimp", "N0")
  Public Property MainPump_kW As Double
    Get
      Return _MainPump_kW.Value
    End Get
    Set(value As Double)
      _MainPump_kW.Value = value
    End Set
  End Property
  Private _MainPump_kW As New TDoubleU(Nothing, PhysicalMeasureTypes.TotalPowerOutput, "P", "N1")
  ''' <summary>
  ''' Derived from MainPump_kW on every read and never stored.
  ''' </summary>
  Public ReadOnly Property MainPump_HP As Double
    Get
      Return VelmeMex.Math.Util.kWTohp(MainPump_kW)
    End Get
  End Property
  Private _MainPump_HPSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, PropertyType:=SchemaInfo.PropType.Dimension, Format:="N1")
  ''' <summary>
  ''' A line along Y from −DIM_L0/2000 to the origin, so the default DIM_L0 of 180 gives −0.09 to 0.
  ''' </summary>
  Public ReadOnly Property ConnectionPortInlet As ConnectionPort
    Get
      Dim connectionLine As New VelmeMex.Geometry.Line(New VelmeMex.Geometry.Point(0, -DIM_L0 / 2000, 0), New VelmeMex.Geometry.Point(0, 0, 0))
      Return New ConnectionPort(connectionLine, Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.CirculatorPump, color:=System.Drawing.Color.Red, name:=$"{Name}-Inlet")
    End Get
  End Property
  ''' <summary>
  ''' Mirrors the inlet above the origin, from DIM_L0/2000 to 1.5·DIM_L0/1000; with 180 that is 0.09
  ''' to 0.27. Fire pumps use Port2 here, all other types Port1.
  ''' </summary>
  Public ReadOnly Property ConnectionPortOutlet As ConnectionPort
    Get
      Dim connectionLine As New VelmeMex.Geometry.Line(New VelmeMex.Geometry.Point(0, DIM_L0 / 2000, 0), New VelmeMex.Geometry.Point(0, 1.5 * DIM_L0 / 1000, 0))
      Return New ConnectionPort(connectionLine, If(PumpTable.Type = PumpTable.Types.FirePump, Port2, Port1), ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.CirculatorPump, color:=System.Drawing.Color.Red, name:=$"{Name}-Outlet")
    End Get
  End Property
#Region "Dimensions and Weigt"
  Public Property BOX_W As Double
    Get
      Return _BOX_W.Value
    End Get
    Set(value As Double)
      _BOX_W.Value = value
    End Set
  End Property
  Private _BOX_W As New TDoubleU(90, PhysicalMeasureTypes.Length, "W", "N1")
  Public Property BOX_H As Double
    Get
      Return _BOX_H.Value
    End Get
    Set(value As Double)
      _BOX_H.Value = value
    End Set
  End Property
  Private _BOX_H As New TDoubleU(45, PhysicalMeasureTypes.Length, "H", "N1")
  Public Property BOX_D As Double
    Get
      Return _BOX_D.Value
    End Get
    Set(value As Double)
      _BOX_D.Value = value
    End Set
  End Property
  Private _BOX_D As New TDoubleU(45, PhysicalMeasureTypes.Length, "D", "N1")
  ''' <summary>
  ''' Port-to-port length; GetModel3DFigures converts it to the model unit and uses half of it to
  ''' place the nozzles and arrows.
  ''' </summary>
  Public Property DIM_L0 As Double
    Get
      Return _DIM_L0.Value
    End Get
    Set(value As Double)
      _DIM_L0.Value = value
    End Set
  End Property
  Private _DIM_L0 As New TDoubleU(180, PhysicalMeasureTypes.Length, "L0", "N1")
  Public Property DIM_L1 As Double
    Get
      Return _DIM_L1.Value
    End Get
    Set(value As Double)
      _DIM_L1.Value = value
    End Set
  End Property
  Private _DIM_L1 As New TDoubleU(182, PhysicalMeasureTypes.Length, "L1", "N1")
  Public Property DIM_L2 As Double
    Get
      Return _DIM_L2.Value
    End Get
    Set(value As Double)
      _DIM_L2.Value = value
    End Set
  End Property
  Private _DIM_L2 As New TDoubleU(0, PhysicalMeasureTypes.Length, "L2", "N1")
  Public Property DIM_L3 As Double
    Get
      Return _DIM_L3.Value
    End Get
    Set(value As Double)
      _DIM_L3.Value = value
    End Set
  End Property
  Private _DIM_L3 As New TDoubleU(0, PhysicalMeasureTypes.Length, "L3", "N1")
  Public Property DIM_L4 As Double
    Get
      Return _DIM_L4.Value
    End Get
    Set(value As Double)
      _DIM_L4.Value = value
    End Set
  End Property
  Private _DIM_L4 As New TDoubleU(0, PhysicalMeasureTypes.Length, "L4", "N1")
  Public Property KG As Double
    Get
      Return _KG.Value
    End Get
    Set(value As Double)
      _KG.Value = value
    End Set
  End Property
  Private _KG As New TDoubleU(0, PhysicalMeasureTypes.Mass, "W", "N2")
#End Region
#End Region
#Region "Views"
  ''' <summary>
  ''' Builds the plan symbol: a circle of Pump.SymbolRadius around the point with an equilateral
  ''' triangle inscribed in it.
  ''' </summary>
  Public Function GetModel2DFigures(Document As vdDocument, point As Point, angleInRads As Double, LengthUnit As Integer, penColor As System.Drawing.Color, fillColor As System.Drawing.Color) As List(Of vdFigure)
    Dim R As New List(Of vdFigure)
    Dim r1 As Double = Pump.SymbolRadius
    Dim circle As New vdCircle(Document, point.TogPoint, r1)
    circle.PenColor.SystemColor = penColor
    R.Add(circle)

    ' The tip sits on the circle in the direction angleInRads, and the other two corners sit ±120°
    ' from it, so the triangle points along the flow angle.
    Dim P_C As Point = point.Polar(angleInRads, r1)
    Dim P_B As Point = point.Polar(angleInRads + 2 * System.Math.PI / 3, r1)
    Dim P_A As Point = point.Polar(angleInRads - 2 * System.Math.PI / 3, r1)
    Dim triAngle As New Polyline(P_C, P_B, P_A)
    triAngle.IsClosed = True
    R.Add(triAngle.ToVdPolyline(Document, penColor:=penColor, fillColor:=fillColor))
    Return R
  End Function
  ''' <summary>
  ''' Builds the solid view: a flattened body, two nozzles revolved from a profile, a motor cylinder
  ''' and, by circulator type, a terminal box. Fire pumps and models with L0 or L1 of zero give an
  ''' empty list.
  ''' </summary>
  Public Function GetModel3DFigures(doc As vdDocument, LenUnit As Integer, RenderMode As ViewTypes3D, Optional AddDirectionArrows As Boolean = False, Optional CylinderResolution As Integer = 12) As List(Of vdFigure)
    Dim r As New List(Of vdFigure)

    If PumpTable.Type = PumpTable.Types.FirePump Then Return r

    Dim L0 As Double = Units.ConvertDimensionsToLength(DIM_L0, LenUnit)
    Dim L1 As Double = Units.ConvertDimensionsToLength(DIM_L1, LenUnit)
    If L0 = 0 Or L1 = 0 Then Return r
    Dim L2 As Double = Units.ConvertDimensionsToLength(DIM_L2, LenUnit)
    Dim L3 As Double = Units.ConvertDimensionsToLength(DIM_L3, LenUnit)
    Dim L4 As Double = Units.ConvertDimensionsToLength(DIM_L4, LenUnit)
    Dim thickness As Double = 0.025 '25 mm - for L2 estimation
    Dim L_ As Double = 140 '(DN 32)
    Dim M_ As Double = 100 '(DN 32)
    Dim N_ As Double = 76 '(DN 32)
    Dim DN As Double = 0.05 '50mm
    Dim RevolutionRadius As Double = DN / 2 '50/2=25mm
    Dim Diameter_1 As Double = 0 : Dim Diameter_2 As Double = 0
    Dim Diameter_3 As Double = 0 : Dim Diameter_4 As Double = 0
    ' Threaded ports take their diameters from the thread-size tables in millimetres; the other
    ' port types keep the fixed values set just above.
    If Port1.DNViewUnits = ModelConnection.PipeDNViewUnits.ISO_228 OrElse Port1.DNViewUnits = ModelConnection.PipeDNViewUnits.ISO_7 OrElse Port1.DNViewUnits = ModelConnection.PipeDNViewUnits.Metric_Thread Then
      Select Case Port1.DNViewUnits
        Case ModelConnection.PipeDNViewUnits.ISO_228
          Dim ISO_228 As ModelConnection.ISO_228 = Port1.DN_ISO_228
          Dim A As Double = Nothing
          Dim B As Double = Nothing
          Dim C As Double = Nothing
          Sketches.CommonSketches.ISO_228_Thread_Sizes_Parameters(ISO_228, Diameter_1, Diameter_2, Diameter_3, A, B, C)
        Case ModelConnection.PipeDNViewUnits.ISO_7
          Dim ISO_7 As ModelConnection.ISO_7 = Port1.DN_ISO_7
          Dim A As Double = Nothing
          Dim B As Double = Nothing
          Dim C As Double = Nothing
          Sketches.CommonSketches.ISO_7_Thread_Sizes_Parameters(ISO_7, Diameter_1, Diameter_2, Diameter_3, A, B, C)
        Case ModelConnection.PipeDNViewUnits.Metric_Thread
          Dim MetricThread As ModelConnection.MetricThreads = Port1.DN_MetricThread
          Dim A As Double = Nothing
          Dim B As Double = Nothing
          Sketches.CommonSketches.MetricThreadSizesParameters(MetricThread, Diameter_1, Diameter_2, Diameter_3, A, B)
      End Select
      ' Converts the table millimetres to metres. The revolved radius is the major diameter less
      ' twice Diameter_3; for example 30 and 2 give 0.026 and a radius of 0.013.
      Diameter_1 /= 1000
      Diameter_2 /= 1000
      Diameter_3 /= 1000
      Diameter_4 = Diameter_1 - 2 * Diameter_3
      RevolutionRadius = Diameter_4 / 2

    Else
      Select Case DN
        Case 32
          L_ = 140
          M_ = 100
          N_ = 76
        Case 40
          L_ = 150
          M_ = 110
          N_ = 84
        Case 50
          L_ = 165
          M_ = 125
          N_ = 99
        Case 65
          L_ = 185
          M_ = 145
          N_ = 118
        Case 80
          L_ = 200
          M_ = 150
          N_ = 132
        Case 100
          L_ = 220
          M_ = 170
          N_ = 156
        Case 125
          L_ = 250
          M_ = 210
          N_ = 188
        Case 150
          L_ = 285
          M_ = 240
          N_ = 212
        Case 200
          L_ = 340
          M_ = 295
          N_ = 268
      End Select
      L_ /= 1000
      M_ /= 1000
      N_ /= 1000
    End If
    ' Fallbacks for missing dimensions: L2 takes DN (0.05), and L3 takes half of L0 less 0.05, so
    ' L0 = 0.18 gives L3 = 0.065.
    If L2 = 0 Then L2 = DN * 1
    If L3 = 0 Then L3 = (L0 - 0.05) / 2
    Dim BOXW As Double = Units.ConvertDimensionsToLength(BOX_H, LenUnit)
    Dim BOXH As Double = Units.ConvertDimensionsToLength(BOX_W, LenUnit)
    Dim BOXD As Double = Units.ConvertDimensionsToLength(BOX_D, LenUnit)
    Dim L_2 As Double = L4 - BOXW
    ' Motor cylinder length. Types with a frequency converter lose BOXD so the box fits at the
    ' end.
    Dim CylinderLength As Double = L1 - L2
    Select Case PumpTable.CirculatorPumpType
      Case PumpTable.CirculatorPumpTypes.WetRotorWithoutFrequencyConverter
        CylinderLength = L1 - L2
      Case PumpTable.CirculatorPumpTypes.WetRotorWithFrequencyConverter
        CylinderLength = L1 - L2 - BOXD
      Case PumpTable.CirculatorPumpTypes.InlineWithoutFrequencyConverter, PumpTable.CirculatorPumpTypes.InlineWithFrequencyConverter
        CylinderLength = L1 - L2
    End Select

    ' Without L4, the motor radius is three quarters of the body radius L3.
    If L4 = 0 Then
      L_2 = 0.75 * L3
    End If

    'Main Hydraulic Pump from motor side
    Dim GoneShape As Polyline = Polyline.GetNGon(New Point(0, 0, 0), 24, L3)
    ' The body is a 24-gon of radius L3 with its top and bottom clipped at ±H. H is capped at L3,
    ' and L0/2 − 0.02 leaves at least 0.02 of nozzle above each face.
    Dim H As Double = L0 / 2 - 0.02
    If H > L3 Then H = L3
    Dim HasProtectionCohe As Boolean = True
    Dim GoneShapeBackup As Polyline = GoneShape.Copy
    GoneShape.Vertexes.Clear()
    Dim DeltaX As Double = 0
    For Each v As VelmeMex.Geometry.Vertex In GoneShapeBackup.Vertexes
      If System.Math.Abs(v.Y) <= H Then
        DeltaX = System.Math.Max(DeltaX, v.Y)
        GoneShape.Vertexes.Add(v)
      End If
    Next
    ' H becomes the highest vertex actually kept, so the nozzles below start exactly on the
    ' clipped face.
    H = DeltaX
    Dim matrix As New Matrix
    ' Shifting by −L2 and extruding 2·L2 centres the body on the XY plane from z = −L2 to +L2.
    matrix.TranslateMatrix(0, 0, -L2)
    r.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, GoneShape, 2 * L2, True, Color.DimGray, matrix))
    If AddDirectionArrows Then
      Dim Arrow_Radius As Double = 0.05
      Dim Arrow_Distance As Double = 0.03
      Dim ArrowMatrix As Matrix = Nothing

      ArrowMatrix = New Matrix
      ' The inlet arrow sits below −L0/2 and the outlet arrow above +L0/2, each 0.03 clear of the
      ' port end.
      ArrowMatrix.TranslateMatrix(0, -L0 / 2 - Arrow_Radius - Arrow_Distance, 0)
      r.AddRange(VelmeMex.Products.Sketches.CommonSketches.Arrow(doc, Arrow_Radius * 0.4, Arrow_Radius, Color.Red, ArrowMatrix, CylinderResolution))

      ArrowMatrix = New Matrix
      ArrowMatrix.TranslateMatrix(0, L0 / 2 + Arrow_Distance, 0)
      r.AddRange(VelmeMex.Products.Sketches.CommonSketches.Arrow(doc, Arrow_Radius * 0.4, Arrow_Radius, Color.Red, ArrowMatrix, CylinderResolution))
    End If
    'Set of arrow marks on surface of strainer at 0 and 180 degrees to show direction of flow comming from Inlet
    Dim surface_at_front As Double = L2
    Dim ArrowMark_Scale As Double = 0.005
    ' Both marks are turned to stand on the body's side faces at x = +L3 and x = −L3; the second
    ' is offset by the mark scale so it lies on the surface.
    Dim matrix_At_0_Degree As New Matrix : matrix_At_0_Degree.RotateYMatrix(-System.Math.PI / 2) : matrix_At_0_Degree.TranslateMatrix(L3, -surface_at_front / 2, 0)
    r.AddRange(Sketches.PipeAccessorySketches.SpareParts_ArrowMark(doc, Color.Black, surface_at_front, ArrowMark_Scale, matrix_At_0_Degree))

    Dim matrix_At_180_Degree As New Matrix : matrix_At_180_Degree.RotateYMatrix(-System.Math.PI / 2) : matrix_At_180_Degree.TranslateMatrix(-L3 + ArrowMark_Scale, -surface_at_front / 2, 0)
    r.AddRange(Sketches.PipeAccessorySketches.SpareParts_ArrowMark(doc, Color.Black, surface_at_front, ArrowMark_Scale, matrix_At_180_Degree))

    'OUTLET section
    Dim SectionOUTLET As New Polyline
    Dim pt0 As New VelmeMex.Geometry.Point(0, 0, 0)
    Dim pt1 As New VelmeMex.Geometry.Point(0, 0, 0)
    Dim pt3 As New VelmeMex.Geometry.Point(0, 0, 0)
    Dim pt4 As New VelmeMex.Geometry.Point(0, 0, 0)
    Dim pt5 As New VelmeMex.Geometry.Point(0, 0, 0)
    Dim pt6 As New VelmeMex.Geometry.Point(0, 0, 0)
    Dim pt7 As New VelmeMex.Geometry.Point(0, 0, 0)
    Dim pt8 As New VelmeMex.Geometry.Point(0, 0, 0)
    ' Flanged ports get a stepped profile: a closing plate, then a flange whose widths come from
    ' N_ and L_ relative to DN.
    If Port1.DNViewUnits = ModelConnection.PipeDNViewUnits.Flange Then 'FLANGE Connection
      Dim ThicknessClosing As Double = 1 / 200
      Dim ThicknessFlange As Double = ThicknessClosing * 2
      Dim ThicknessRev As Double = 0.5 / 100
      Dim ThicknessRevFlange As Double = ThicknessRev * 2
      ' The profile starts at the origin and rises L0/2 − H, which is the nozzle height beyond the
      ' clipped body face.
      pt1 = pt0.Polar(System.Math.PI / 2, L0 / 2 - H)
      pt3 = pt1.Polar(-System.Math.PI, (N_ - DN) / 2)
      pt4 = pt3.Polar(-System.Math.PI / 2, ThicknessClosing)
      pt5 = pt4.Polar(-System.Math.PI, (L_ - N_) / 2)
      pt6 = pt5.Polar(-System.Math.PI / 2, ThicknessFlange)
      pt8 = pt0.Polar(-System.Math.PI, ThicknessRev)
      pt7.X = pt8.X : pt7.Y = pt6.Y
      SectionOUTLET = New Polyline(True, pt0, pt1, pt3, pt4, pt5, pt6, pt7, pt8)
    Else
      ' Threaded ports get a plain profile, with thread teeth inserted along a segment
      ' 5·Diameter_2 long, ending 2 mm inside the axis.
      Dim a As Double = 2 / 1000
      pt1 = pt0.Polar(System.Math.PI / 2, L0 / 2 - H)
      pt3 = pt1.Polar(-System.Math.PI, Diameter_3)
      pt4 = pt3.Polar(-System.Math.PI / 2, 5 * Diameter_2)
      pt6 = pt0.Polar(-System.Math.PI, a)
      pt5 = New Point(pt6.X, pt4.Y)
      SectionOUTLET.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt0, 0))
      SectionOUTLET.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt1, 0))
      For Each pt As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(pt3, pt4, Diameter_2)
        SectionOUTLET.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt, 0))
      Next
      SectionOUTLET.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt5, 0))
      SectionOUTLET.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt6, 0))
      SectionOUTLET.IsClosed = True
    End If

    ' The same profile is revolved twice, turned +90° about X and moved to −H for the inlet, then
    ' −90° and moved to +H for the outlet, so each nozzle leaves its own clipped face.
    Dim revMatrix As New Matrix : revMatrix.RotateXMatrix(System.Math.PI / 2) : revMatrix.TranslateMatrix(0, -H, 0)
    r.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, SectionOUTLET, RevolutionRadius, 20, Color.Green, revMatrix))
    revMatrix = New Matrix : revMatrix.RotateXMatrix(-System.Math.PI / 2) : revMatrix.TranslateMatrix(0, H, 0)
    r.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, SectionOUTLET, RevolutionRadius, 20, Color.Green, revMatrix))

    'INLET section
    Dim _Big_Shape As Polyline = Polyline.GetNGon(New Point(0, 0, 0), 20, L_2)

    'Extrusion Part
    Dim _ExtrusionMatrix As New Matrix : _ExtrusionMatrix.TranslateMatrix(0, 0, L2)
    ' The motor cylinder of radius L_2 starts at z = L2, the back face of the body.
    r.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, _Big_Shape, CylinderLength, True, Color.Green, _ExtrusionMatrix))
#Region "Box Station"
    Select Case PumpTable.CirculatorPumpType
      Case PumpTable.CirculatorPumpTypes.WetRotorWithoutFrequencyConverter
        ' The box sits on top of the motor cylinder: its centre is at L_2 + BOXW/2, and it runs
        ' the same z range from L2 to L1.
        Dim RectS As Polyline = Polyline.GetOrthogon(New Point(0, L_2 + BOXW / 2, 0), BOXH, BOXW, 0)
        matrix = New Matrix
        matrix.TranslateMatrix(0, 0, L2)

        r.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, RectS, L1 - L2, True, Color.DarkGray, matrix))

      Case PumpTable.CirculatorPumpTypes.WetRotorWithFrequencyConverter
        ' Profile of an L-shaped mounting plate, in metres, with a 0.03 step below the axis and a
        ' 0.01 lip above BOXD.
        Dim P1 As New Point(BOXH / 4, 0)
        Dim P2 As New Point(BOXH / 4, -0.03)
        Dim P3 As New Point(BOXH / 2, -0.03)
        Dim P4 As New Point(BOXH / 2, BOXD)
        Dim P5 As New Point(0, BOXD + 1 / 100)
        Dim P6 As New Point(-BOXH / 2, BOXD + 1 / 100)
        Dim P7 As New Point(-BOXH / 2, BOXD)
        Dim P8 As New Point(-BOXH / 2, 0)
        Dim l_shapeOfPlateForBox As New Polyline(True, P1, P2, P3, P4, P5, P7, P8)
        matrix = New Matrix
        ' Centres the plate on its extrusion depth, stands it up about X, then moves it to the end
        ' of the motor cylinder.
        matrix.TranslateMatrix(0, 0, -BOXW / 2)
        matrix.RotateXMatrix(System.Math.PI / 2)
        matrix.TranslateMatrix(0, 0, L2 + CylinderLength)
        r.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, l_shapeOfPlateForBox, BOXW, True, Color.DarkGray, matrix))

        ' The triangle P7, P6, P5 forms the red cap on the plate, extruded 30 mm and centred with
        ' the −15 mm shift.
        matrix = New Matrix
        matrix.TranslateMatrix(0, 0, -15 / 1000)
        matrix.RotateXMatrix(System.Math.PI / 2)
        matrix.TranslateMatrix(0, 0, L2 + CylinderLength)
        r.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, P7, P6, P5), 30 / 1000, True, Color.DarkRed, matrix))
      Case PumpTable.CirculatorPumpTypes.InlineWithFrequencyConverter
      Case PumpTable.CirculatorPumpTypes.InlineWithoutFrequencyConverter
    End Select
#End Region
    Return r
  End Function

  ''' <summary>
  ''' Shifts every vertex of the polyface along Z by dist.
  ''' </summary>
  Private Sub MoveUp(p As vdPolyface, dist As Double)
    For Each pt As gPoint In p.VertexList
      pt.z += dist
    Next
  End Sub
#End Region
#Region "Functions"
  ''' <summary>
  ''' Returns the flow and head where the chosen speed's curve meets the requested condition.
  ''' Results come through the ByRef outputs: 0,0 when the curve has no points, −1,−1 when no
  ''' parabola fits or the point falls below the minimum.
  ''' </summary>
  Public Sub FindPointOnCharacteristicCurve(Speed As Integer, OperationPoint As Pump.PumpOperationPoints, Gmin_m3_per_h As Double, HPmin_mWS As Double, ByRef G1_m3_per_h As Double, ByRef HP1_mWS As Double, Optional SpecificUnitsFlag As Boolean = False, Optional x_Correction As Double = 1, Optional y_Correction As Double = 1)
    Dim V_POINT_Q1 As Double = Velocities(0).V_POINT_Q1
    Dim V_POINT_H1 As Double = Velocities(0).V_POINT_H1
    Dim V_POINT_Q2 As Double = Velocities(0).V_POINT_Q2
    Dim V_POINT_H2 As Double = Velocities(0).V_POINT_H2
    Dim V_POINT_Q3 As Double = Velocities(0).V_POINT_Q3
    Dim V_POINT_H3 As Double = Velocities(0).V_POINT_H3
    ' Speeds 1 to 3 replace the speed-0 points only when their first head is positive; otherwise
    ' speed 0 is used. The list must therefore hold at least Speed + 1 entries.
    Select Case Speed
      Case 1
        If Velocities(1).V_POINT_H1 > 0 Then
          V_POINT_Q1 = Velocities(1).V_POINT_Q1
          V_POINT_H1 = Velocities(1).V_POINT_H1
          V_POINT_Q2 = Velocities(1).V_POINT_Q2
          V_POINT_H2 = Velocities(1).V_POINT_H2
          V_POINT_Q3 = Velocities(1).V_POINT_Q3
          V_POINT_H3 = Velocities(1).V_POINT_H3
        End If
      Case 2
        If Velocities(2).V_POINT_H1 > 0 Then
          V_POINT_Q1 = Velocities(2).V_POINT_Q1
          V_POINT_H1 = Velocities(2).V_POINT_H1
          V_POINT_Q2 = Velocities(2).V_POINT_Q2
          V_POINT_H2 = Velocities(2).V_POINT_H2
          V_POINT_Q3 = Velocities(2).V_POINT_Q3
          V_POINT_H3 = Velocities(2).V_POINT_H3
        End If
      Case 3
        If Velocities(3).V_POINT_H1 > 0 Then
          V_POINT_Q1 = Velocities(3).V_POINT_Q1
          V_POINT_H1 = Velocities(3).V_POINT_H1
          V_POINT_Q2 = Velocities(3).V_POINT_Q2
          V_POINT_H2 = Velocities(3).V_POINT_H2
          V_POINT_Q3 = Velocities(3).V_POINT_Q3
          V_POINT_H3 = Velocities(3).V_POINT_H3
        End If
    End Select

    ' Scales flows by x_Correction and heads by y_Correction before fitting, so the result comes
    ' out in the corrected units.
    If SpecificUnitsFlag Then
      V_POINT_Q1 *= x_Correction
      V_POINT_H1 *= y_Correction
      V_POINT_Q2 *= x_Correction
      V_POINT_H2 *= y_Correction
      V_POINT_Q3 *= x_Correction
      V_POINT_H3 *= y_Correction
    End If

    If V_POINT_Q1 = 0 And V_POINT_H1 = 0 And V_POINT_Q2 = 0 And V_POINT_H2 = 0 And V_POINT_Q3 = 0 And V_POINT_H3 = 0 Then
      G1_m3_per_h = 0
      HP1_mWS = 0
      Exit Sub
    End If
    Dim Coeffs As Double() = VelmeMex.Math.Util.CoefficientOfParabola(V_POINT_Q1, V_POINT_H1, V_POINT_Q2, V_POINT_H2, V_POINT_Q3, V_POINT_H3)
    If Coeffs Is Nothing Then
      G1_m3_per_h = -1
      HP1_mWS = -1
      Exit Sub
    End If
    Dim aPara As Double = Coeffs(0)
    Dim bPara As Double = Coeffs(1)
    Dim cPara As Double = Coeffs(2)

    ' In the cases below, the outputs are only written on paths that assign them; otherwise they
    ' keep the values the caller passed in.
    Select Case OperationPoint
      Case Pump.PumpOperationPoints.PointOfTwoParabola
        If Gmin_m3_per_h > 0 Then
          ' The system curve H = a·G² through the origin and (Gmin, HPmin). Example: Gmin 2 and
          ' HPmin 8 give a = 2. Against a pump curve H = −0.5·G² + 20, this gives 2.5·G² = 20, so
          ' G ≈ 2.83 and H = 16.
          aPara = HPmin_mWS / Gmin_m3_per_h ^ 2 'in order to intersect System Parabola at minimum point
          'bPara = 0 because a1 and a2 have to pass through Zero
          'cPara = 0
          Dim Coeffs2 As Double() = {aPara, 0, 0}
          Dim Roots As Single() = VelmeMex.Math.Util.IntersectionOfTwoParabola(Coeffs, Coeffs2)
          If Not Roots Is Nothing Then
            ' Takes the larger intersection as the operating flow; its head is read from the
            ' system curve.
            Dim G As Single = System.Math.Max(Roots(0), Roots(1))
            Dim Hp As Double = aPara * G ^ 2
            ' A point below the required flow or head is reported as −1,−1.
            If G < Gmin_m3_per_h Or Hp < HPmin_mWS Then
              G1_m3_per_h = -1
              HP1_mWS = -1
            Else
              G1_m3_per_h = G
              HP1_mWS = Hp
            End If
          End If
        End If

      ' Fixed flow: the head is the pump curve's value at Gmin.
      Case Pump.PumpOperationPoints.PointOfVerticalAndParabola
        G1_m3_per_h = Gmin_m3_per_h
        HP1_mWS = aPara * Gmin_m3_per_h ^ 2 + bPara * Gmin_m3_per_h + cPara
      Case Pump.PumpOperationPoints.PointOfHorizontalAndParabola
        ' Fixed head: solves a·G² + b·G + c − HPmin = 0 and keeps the larger root. With the curve
        ' −0.5·G² + 20 and HPmin 8, G² = 24, so G ≈ 4.90.
        Dim roots As Single() = VelmeMex.Math.Util.RootsOfParabola(aPara, bPara, cPara - HPmin_mWS)
        If Not roots Is Nothing Then
          G1_m3_per_h = System.Math.Max(roots(0), roots(1))
          HP1_mWS = HPmin_mWS
        End If
    End Select
  End Sub
#End Region
End Class
End Namespace
