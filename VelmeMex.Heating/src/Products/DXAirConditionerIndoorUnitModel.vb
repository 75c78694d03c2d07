' Describes one indoor unit model for a product table, with catalogue values, dimensions,
' refrigerant pipe limits and sound levels held in typed wrapper fields behind plain Double and
' String properties. The dimension values are converted on every read into the drawing lengths W2,
' D2 and H2. Those lengths drive the footprint outline, the placement of the liquid and gas
' connection ports, and the 2D and 3D figure builders. The 3D builder draws the wall-hung body and
' then appends the sketches of both ports, and GetModel3DFigures passes straight through to it.
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Products
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Architectural.Sketches.Sketcher2D
Imports VelmeMex.Architectural
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures

Namespace Products

    ''' <summary>
    ''' extends <see cref="VelmeMex.Products.Model"/> to define a DX air conditioner indoor unit model
    ''' </summary>
    Public Class DXAirConditionerInDoorUnitModel

        Inherits VelmeMex.Products.Model
        Public Sub New()
            MyBase.New()
        End Sub


        Public Overrides Sub Initialize()
            MyBase.Initialize()
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DXAirConditionerInDoorUnitModel" /> class.
        ''' </summary>
        ''' <param name="SortNo">The sort no.</param>
        ''' <param name="Name">The name.</param>
        Sub New(SortNo As Integer, Name As String, Optional table As HeatPumpTable = Nothing)
            ' The optional table receives this model at index SortNo - 1, so SortNo counts from 1.
            ' Without a table the model is created but not registered anywhere by this
            ' constructor.
            MyBase.New(Name)
            If table IsNot Nothing Then
                table.Models.Insert(SortNo - 1, Me)
            End If
        End Sub

        ''' <summary>
        ''' Stored in the base Table. The getter casts with DirectCast, so it fails with an
        ''' InvalidCastException when Table holds another table type, and it returns Nothing when
        ''' Table is Nothing.
        ''' </summary>
        Public Property DXAirConditionerIndoorUnitTable As DXAirConditionerInDoorUnitTable
            Set(value As DXAirConditionerInDoorUnitTable)
                Me.Table = value
            End Set
            Get
                Return DirectCast(Me.Table, DXAirConditionerInDoorUnitTable)
            End Get
        End Property

        ''' <summary>
        ''' H2, W2 and D2 are recomputed from IU_Height, IU_Length and IU_Depth on each read, so a
        ''' changed dimension reaches all geometry below without any refresh step.
        ''' </summary>
        Private ReadOnly Property H2 As Double
            Get
                Return Units.ConvertDimensionsToLength(IU_Height, 801)
            End Get
        End Property
        Private ReadOnly Property W2 As Double
            Get
                Return Units.ConvertDimensionsToLength(IU_Length, 801)
            End Get
        End Property
        Private ReadOnly Property D2 As Double
            Get
                Return Units.ConvertDimensionsToLength(IU_Depth, 801)
            End Get
        End Property

        ''' <summary>
        ''' Each TDoubleU pairs a default value with unit code, label and format arguments. The
        ''' public property reads and writes only its Value.
        ''' </summary>
        Private ReadOnly _REFRIGERANT_PIPE_Lmax As New DataTypes.TDoubleU(20.0, 801, "Lmax", "N1")
        Public Property REFRIGERANT_PIPE_Lmax As Double
            Get
                Return _REFRIGERANT_PIPE_Lmax.Value
            End Get
            Set(value As Double)
                _REFRIGERANT_PIPE_Lmax.Value = value
            End Set
        End Property

        Private ReadOnly _REFRIGERANT_PIPE_Lmin As New DataTypes.TDoubleU(5.0, 801, "Lmin", "N1")
        Public Property REFRIGERANT_PIPE_Lmin As Double
            Get
                Return _REFRIGERANT_PIPE_Lmin.Value
            End Get
            Set(value As Double)
                _REFRIGERANT_PIPE_Lmin.Value = value
            End Set
        End Property

        Private ReadOnly _REFRIGERANT_PIPE_DHmax As New DataTypes.TDoubleU(5.0, 801, "DHmax", "N1")
        Public Property REFRIGERANT_PIPE_DHmax As Double
            Get
                Return _REFRIGERANT_PIPE_DHmax.Value
            End Get
            Set(value As Double)
                _REFRIGERANT_PIPE_DHmax.Value = value
            End Set
        End Property


        Private ReadOnly _QC As New DataTypes.TDoubleU(0.0, 1901, "QC", "N2")
        Public Property QC As Double
            Get
                Return _QC.Value
            End Get
            Set(value As Double)
                _QC.Value = value
            End Set
        End Property
        Private ReadOnly _QH As New DataTypes.TDoubleU(0.0, 1901, "QH", "N2")
        Public Property QH As Double
            Get
                Return _QH.Value
            End Get
            Set(value As Double)
                _QH.Value = value
            End Set
        End Property

        Private ReadOnly _IU_Catalogue_No As New DataTypes.TString("", True)
        Public Property IU_Catalogue_No As String
            Get
                Return _IU_Catalogue_No.Value
            End Get
            Set(value As String)
                _IU_Catalogue_No.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the trimmed text after the first "+" in Name. For example, "A + B" gives "B" and
        ''' "A+B+C" gives "B". A name without "+" gives an empty string.
        ''' </summary>
        Public ReadOnly Property IU_Name As String
            Get
                Dim parts() As String = Name.Split("+"c)
                If parts.Length > 1 Then
                    Return parts(1).Trim
                End If
                Return ""
            End Get
        End Property

        Private ReadOnly _IU_Length As New DataTypes.TDoubleU(1000.0, 2001, "W", "N1")
        Public Property IU_Length As Double
            Get
                Return _IU_Length.Value
            End Get
            Set(value As Double)
                _IU_Length.Value = value
            End Set
        End Property
        Private ReadOnly _IU_Height As New DataTypes.TDoubleU(300.0, 2001, "H", "N1")
        Public Property IU_Height As Double
            Get
                Return _IU_Height.Value
            End Get
            Set(value As Double)
                _IU_Height.Value = value
            End Set
        End Property
        Private ReadOnly _IU_Depth As New DataTypes.TDoubleU(300.0, 2001, "D", "N1")
        Public Property IU_Depth As Double
            Get
                Return _IU_Depth.Value
            End Get
            Set(value As Double)
                _IU_Depth.Value = value
            End Set
        End Property
        Private ReadOnly _IU_KG As New DataTypes.TDoubleU(0.0, 1101, "Wt2", "N2")
        Public Property IU_KG As Double
            Get
                Return _IU_KG.Value
            End Get
            Set(value As Double)
                _IU_KG.Value = value
            End Set
        End Property

        Private ReadOnly _IU_SoundPowerLevel As New DataTypes.TDoubleU(0.0, 9001, "Lw", "N0")
        Public Property IU_SoundPowerLevel As Double
            Get
                Return _IU_SoundPowerLevel.Value
            End Get
            Set(value As Double)
                _IU_SoundPowerLevel.Value = value
            End Set
        End Property
        Private ReadOnly _IU_SoundPressureLevel As New DataTypes.TDoubleU(0.0, 9001, "Lp", "N0")
        Public Property IU_SoundPressureLevel As Double
            Get
                Return _IU_SoundPressureLevel.Value
            End Get
            Set(value As Double)
                _IU_SoundPressureLevel.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Builds a closed outline centred on p0 and rotated by Angle, with the two corners on the
        ''' far side of the Angle - π/2 direction cut back by r = 0.02. ControlBaseFace receives a
        ''' separate open chain through p3..p6, each point pushed a further 0.001 outward in that
        ''' same direction.
        ''' </summary>
        Public Function GetFilletedPolylineIndoorUnit(p0 As Point,
                                                      Angle As Double,
                                                     ByRef ControlBaseFace As Polyline) As Polyline
            Dim r As Double = 20.0 / 1000.0
            ' With Angle 0, p0 at the origin, W2 = 1 and D2 = 0.3, the points come out as p1
            ' (-0.5, 0.15), p2 (0.5, 0.15), p3 (0.5, -0.13), p4 (0.48, -0.15), p5 (-0.48, -0.15)
            ' and p6 (-0.5, -0.13).
            Dim p1 As Point = p0.Polar(Angle + Math.PI / 2, D2 / 2)
            p1 = p1.Polar(Angle + Math.PI, W2 / 2)
            Dim p2 As Point = p1.Polar(Angle, W2)
            Dim p3 As Point = p2.Polar(Angle - Math.PI / 2, D2 - r)
            Dim p4 As Point = p2.Polar(Angle - Math.PI / 2, D2)
            p4 = p4.Polar(Angle + Math.PI, r)
            ' W2 - 2r spans the bottom edge between the two cut corners. A W2 below 2r would
            ' reverse that edge.
            Dim p5 As Point = p4.Polar(Angle + Math.PI, W2 - 2 * r)
            Dim p6 As Point = p3.Polar(Angle + Math.PI, W2)
            Dim pPoly As New Polyline(True, p1, p2, p3, p4, p5, p6)
            ControlBaseFace = New Geometry.Polyline
            ' Each vertex has bulge 0, so the control face is made of straight segments only.
            For Each p In New List(Of Point) From {p3, p4, p5, p6}
                Dim p7 = p.Polar(Angle - Math.PI / 2, 1.0 / 1000)
                ControlBaseFace.Vertexes.Add(New Vertex(p7, 0.0))
            Next
            Return pPoly
        End Function

        ''' <summary>
        ''' This field is not ReadOnly, so the setter can replace the whole connection. The
        ''' ConnectionPortIU_Liquid property picks up the replacement on its next read.
        ''' </summary>
        Private _IU_LiquidPort As New ModelConnection(ModelConnection.Sides.All,
                                                       150.0, 110.0, 2 * 17.0, 3)
        Public Property IU_LiquidPort1 As ModelConnection
            Get
                Return _IU_LiquidPort
            End Get
            Set(value As ModelConnection)
                _IU_LiquidPort = value
            End Set
        End Property
        Private _IU_GasPort As New ModelConnection(ModelConnection.Sides.All,
                                                      250.0, 110.0, 2 * 17.0, 5)
        Public Property IU_GasPort2 As ModelConnection
            Get
                Return _IU_GasPort
            End Get
            Set(value As ModelConnection)
                _IU_GasPort = value
            End Set
        End Property

        ''' <summary>
        ''' A new ConnectionPort is created on every read from the current port definition. It is
        ''' placed on the Left face of a box with the unit's W2, D2 and H2, at the local origin with
        ''' angle 0. Callers comparing ports must therefore compare by value or by the name label,
        ''' not by reference.
        ''' </summary>
        Public ReadOnly Property ConnectionPortIU_Liquid As VelmeMex.Piping.Products.ConnectionPort
            Get
                Dim p As Line = IU_LiquidPort1.GetVectorOnSurface(Point.Zero, 0.0, W2, D2, H2, ModelConnection.Directions.Left)
                Return New VelmeMex.Piping.Products.ConnectionPort(p, IU_LiquidPort1, ModelConnection.Directions.Left,
                                                   ConnectionPort.ConnectionTypes.RefrigerantPipe,
                                                   VelmeMex.Piping.Elements.PipeRunningFluid.RefrigerantLiquid,
                                                   System.Drawing.Color.Magenta,
                                                   $"{Me.Name}.IU.Liquid")
            End Get
        End Property
        ''' <summary>
        ''' Works like the liquid port, but uses the Right face, the gas fluid, green colour and the
        ''' ".IU.Gas" name suffix.
        ''' </summary>
        Public ReadOnly Property ConnectionPortIU_Gas As VelmeMex.Piping.Products.ConnectionPort
            Get
                Dim p As Line = IU_GasPort2.GetVectorOnSurface(Point.Zero, 0.0, W2, D2, H2, ModelConnection.Directions.Right)
                Return New VelmeMex.Piping.Products.ConnectionPort(p, IU_GasPort2, ModelConnection.Directions.Right,
                                                   ConnectionPort.ConnectionTypes.RefrigerantPipe,
                                                   VelmeMex.Piping.Elements.PipeRunningFluid.RefrigerantGas,
                                                   System.Drawing.Color.Green,
                                                   $"{Me.Name}.IU.Gas")
            End Get
        End Property

        ''' <summary>
        ''' Produces two figures in the model's local frame. The first is a W2 by D2 rectangle at
        ''' the origin. The second is an exit-air arrow below it. Both figures use pen and fill
        ''' colours chosen from the selection state and the sketch type.
        ''' </summary>
        Public Function GetInDoorUnit2DFigures(Document As vdDocument, selected As Boolean, sketchType As SketchType) As List(Of vdFigure)
            Dim pPens As New List(Of vdFigure)
            Dim pColor As System.Drawing.Color = GetProperPenColor2D(selected, sketchType)
            Dim fillColor As System.Drawing.Color = GetProperFillColor2D(selected, sketchType)
            Dim p0 = Point.Zero
            Dim pRectangle As New Geometry.Rectangle(W2, D2, p0)
            Dim plpolyline0 = pRectangle.ToVdPolyline(Document, pColor, fillColor:=fillColor)
            plpolyline0.Label = "012"
            pPens.Add(plpolyline0)
            Dim lenArrow As Double = 100.0 / 1000
            ' The arrow anchor is placed D2 / 2 plus half the 0.1 arrow length below the origin.
            ' For example, with D2 = 0.3 it sits 0.2 below the origin, so the arrow is drawn
            ' outside the rectangle.
            Dim p1 As Point = p0.PolarDown(D2 / 2 + lenArrow / 2)
            Dim pExitAirArrowBoldPolyLine = CommonSketches.GetExitAirArrowPolyline(p1,
                                                              0.1, 0.03, 0.1, 0.1)
            Dim plpolyline = pExitAirArrowBoldPolyLine.ToVdPolyline(Document, pColor, 0, 1, fillColor, False)
            pPens.Add(plpolyline)
            Return pPens
        End Function

        ''' <summary>
        ''' The body figures come first, followed by the liquid port sketch and then the gas port
        ''' sketch. Both ports are read fresh here, so they reflect the current dimensions and port
        ''' definitions.
        ''' </summary>
        Public Function GetInDoorUnit3DFiguresPlusPorts(document As vdDocument, pColor As System.Drawing.Color,
                                                      LenUnit As Integer, RenderMode As ViewTypes3D,
                                                      CurveResolution As Integer, lAssemblyView As Boolean) As List(Of vdFigure)
            Dim pGraphics As List(Of vdFigure) = CommonSketches.GetInDoorUnitWallHang3DFigures(document,
                                                                                          H2, W2, D2, pColor,
                                                                                          RenderMode)
            pGraphics.AddRange(Me.ConnectionPortIU_Liquid.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView))
            pGraphics.AddRange(Me.ConnectionPortIU_Gas.GetSketch3D_WithoutArrow(document, LenUnit, CurveResolution, lAssemblyView))
            Return pGraphics
        End Function

        Public Function GetModel3DFigures(document As vdDocument, pColor As System.Drawing.Color,
                LenUnit As Integer, RenderMode As ViewTypes3D, CurveResolution As Integer, lAssemblyView As Boolean) As List(Of vdFigure)
            Return GetInDoorUnit3DFiguresPlusPorts(document, pColor, LenUnit, RenderMode, CurveResolution, lAssemblyView)
        End Function
    End Class

End Namespace
