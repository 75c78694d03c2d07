' Holds the catalogue data of one DX air conditioner outdoor unit and turns its dimensions into
' drawing geometry. Each value lives in a private typed wrapper field created with a default, a
' numeric code and a display format, and a public property reads or writes that wrapper's Value.
' The raw length, height and depth are converted on every read into W1, H1 and D1. Those converted
' sizes feed both the refrigerant connection ports and the 2D and 3D sketches, so a dimension
' change shows up in the next drawing without any refresh call. The 3D figures need the owning
' table to be set, because the fan layout is read from it.
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.Math
Imports VelmeMex.Math.Util
Imports VelmeMex.Physics
Imports VelmeMex.Units
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Reports

Namespace Products

    ''' <summary>
    ''' Instances are mostly value holders. Every public property except OU_Name,
    ''' DXAirConditionerOutDoorUnitTable and the two ConnectionPort getters reads straight from, or
    ''' writes straight into, a wrapper or port field, and this class adds no checks of its own.
    ''' </summary>
    Public Class DXAirConditionerOutDoorUnitModel
        Inherits VelmeMex.Products.Model

#Region "Properties"

#Region "Fields"

        ''' <summary>
        ''' Hesaplanan Isıtma gücü (W)
        ''' </summary>
        ''' <remarks></remarks>
        Private ReadOnly _QH As New TDoubleU(0, 1901, "QH", "N2")

        ''' <summary>
        ''' Starts at 4.5 rather than 0, so a model whose COP is never set still reports that
        ''' figure; SCOP and the annual heating consumption start at 0.
        ''' </summary>
        Private ReadOnly _COP As New TDouble(4.5, "COP", "N2")
        Private ReadOnly _SCOP As New TDouble(0, "SCOP", "N2")
        Private ReadOnly _AnnualConsumption_Heating As New TDoubleU(0, 5501, "", "N0")
        ''' <summary>
        ''' Holds the heating label as a plain integer starting at 4; EnergyLabel_Heating casts it
        ''' to EnergyLabelLetters on read, so the enum member whose value is 4 is the default label.
        ''' </summary>
        Private ReadOnly _EnergyLabel_Heating As New TInteger(0 + 4, "", "")

        ''' <summary>
        ''' Hesaplanan Soğutma gücü (W)
        ''' </summary>
        ''' <remarks></remarks>
        Private ReadOnly _QC As New TDoubleU(0, 1901, "QC", "N2")

        ''' <summary>
        ''' Like COP, starts at a non-zero default of 4.3; SEER and the annual cooling consumption
        ''' start at 0.
        ''' </summary>
        Private ReadOnly _EER As New TDouble(4.3, "EER", "N2")
        Private ReadOnly _SEER As New TDouble(0, "SEER", "N2")
        Private ReadOnly _AnnualConsumption_Cooling As New TDoubleU(0, 5501, "", "N0")
        ''' <summary>
        ''' Uses the same integer-backed label scheme as the heating label, also defaulting to 4.
        ''' </summary>
        Private ReadOnly _EnergyLabel_Cooling As New TInteger(0 + 4, "", "")

        Private ReadOnly _OU_Catalogue_No As New TString("", True)
        ''' <summary>
        ''' Raw outline sizes in the catalogue's dimension unit, defaulting to 900 long, 1200 high
        ''' and 400 deep; geometry never uses them directly but goes through W1, H1 and D1.
        ''' </summary>
        Private ReadOnly _OU_Length As New TDoubleU(900.0, 2001, "W", "N1")
        Private ReadOnly _OU_Height As New TDoubleU(1200.0, 2001, "H", "N1")
        Private ReadOnly _OU_Depth As New TDoubleU(400.0, 2001, "D", "N1")
        Private ReadOnly _OU_KG As New TDoubleU(0, 1101, "Wt1", "N2")
        Private ReadOnly _OU_SoundPowerLevel As New TDoubleU(0, 9001, "Lw", "N0")
        Private ReadOnly _OU_SoundPressureLevel As New TDoubleU(0, 9001, "Lp", "N0")
        ''' <summary>
        ''' The setter stores any integer; the 1 or 3 in the note is not checked here.
        ''' </summary>
        Private ReadOnly _PHASES As New TInteger(1, "", "") ' 1 or 3 phases
        ''' <summary>
        ''' Electrical defaults are 230 for voltage, 50 for frequency, 12 for the RNC current and 16
        ''' for the breaker In value.
        ''' </summary>
        Private ReadOnly _VOLTAGE As New TDoubleU(230.0, 4001, "U", "N0")
        Private ReadOnly _FREQUENCY As New TDoubleU(50, 3901, "f", "N0")
        ''' <summary>
        ''' Passed unchanged to the 3D sketch builders, so it decides how many fans the body is
        ''' drawn with.
        ''' </summary>
        Private ReadOnly _OU_NUMBER_OF_FANS As New TInteger(1, "", "")
        Private ReadOnly _OU_RNC_A As New TDoubleU(12, 4101, "RNC", "N1")
        Private ReadOnly _OU_CB_In As New TDoubleU(16, 4101, "In", "N0")
        ''' <summary>
        ''' Refrigerant pipe limits default to 20 for maximum length, 5 for minimum length and 5 for
        ''' maximum height difference; they share code 801 with the dimension conversion in H1, W1
        ''' and D1.
        ''' </summary>
        Private ReadOnly _REFRIGERANT_PIPE_Lmax As New TDoubleU(20, 801, "Lmax", "N1")
        Private ReadOnly _REFRIGERANT_PIPE_Lmin As New TDoubleU(5, 801, "Lmin", "N1")
        Private ReadOnly _REFRIGERANT_PIPE_DHmax As New TDoubleU(5, 801, "DHmax", "N1")

#End Region

        ''' <summary>
        ''' Leaves every field at its declared default and does not attach the model to any table.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Only runs the base initialization; no field of this class is reset by it.
        ''' </summary>
        Public Overrides Sub Initialize()
            MyBase.Initialize()
        End Sub

        ''' <summary>
        ''' SortNo is 1-based: SortNo 1 inserts the model at index 0 of table.Models and SortNo 3 at
        ''' index 2, shifting later entries down. This constructor only inserts the model into that
        ''' list and does not assign Table; with no table the model is created detached.
        ''' </summary>
        Public Sub New(ByVal SortNo As Integer, ByVal Name As String, Optional table As HeatPumpTable = Nothing)
            MyBase.New(Name)

            If table IsNot Nothing Then
                table.Models.Insert(SortNo - 1, Me)
            End If

        End Sub

        ''' <summary>
        ''' DirectCast returns Nothing when Table is Nothing and throws InvalidCastException when
        ''' Table holds another table type. GetOutDoorUnit3DFiguresPlusPorts depends on this cast
        ''' succeeding with a non-null table.
        ''' </summary>
        Public Property DXAirConditionerOutDoorUnitTable As DXAirConditionerOutDoorUnitTable
            Get
                Return DirectCast(Table, DXAirConditionerOutDoorUnitTable)
            End Get
            Set(value As DXAirConditionerOutDoorUnitTable)
                Table = value
            End Set
        End Property
        ''' <summary>
        ''' H1, W1 and D1 convert the raw catalogue dimensions with code 801 on each read. They are
        ''' the only sizes handed to port placement and sketches, so both always match whatever
        ''' OU_Height, OU_Length and OU_Depth hold at that moment.
        ''' </summary>
        Private ReadOnly Property H1 As Double
            Get
                Return Units.ConvertDimensionsToLength(OU_Height, 801)
            End Get
        End Property
        Private ReadOnly Property W1 As Double
            Get
                Return Units.ConvertDimensionsToLength(OU_Length, 801)
            End Get
        End Property
        Private ReadOnly Property D1 As Double
            Get
                Return Units.ConvertDimensionsToLength(OU_Depth, 801)
            End Get
        End Property
        'REFRIGERANT_PIPE_Lmax
        Public Property REFRIGERANT_PIPE_Lmax As Double
            Get
                Return _REFRIGERANT_PIPE_Lmax.Value
            End Get
            Set(value As Double)
                _REFRIGERANT_PIPE_Lmax.Value = value
            End Set
        End Property
        'REFRIGERANT_PIPE_Lmin
        Public Property REFRIGERANT_PIPE_Lmin As Double
            Get
                Return _REFRIGERANT_PIPE_Lmin.Value
            End Get
            Set(value As Double)
                _REFRIGERANT_PIPE_Lmin.Value = value
            End Set
        End Property
        'REFRIGERANT_PIPE_DHmax
        Public Property REFRIGERANT_PIPE_DHmax As Double
            Get
                Return _REFRIGERANT_PIPE_DHmax.Value
            End Get
            Set(value As Double)
                _REFRIGERANT_PIPE_DHmax.Value = value
            End Set
        End Property

        'QC
        Public Property QC As Double
            Get
                Return _QC.Value
            End Get
            Set(value As Double)
                _QC.Value = value
            End Set
        End Property
        'EER
        Public Property EER As Double
            Get
                Return _EER.Value
            End Get
            Set(value As Double)
                _EER.Value = value
            End Set
        End Property

        'SEER
        Public Property SEER As Double
            Get
                Return _SEER.Value
            End Get
            Set(value As Double)
                _SEER.Value = value
            End Set
        End Property

        'Annual Consumption Cooling
        Public Property AnnualConsumption_Cooling As Double
            Get
                Return _AnnualConsumption_Cooling.Value
            End Get
            Set(value As Double)
                _AnnualConsumption_Cooling.Value = value
            End Set
        End Property

        'Energy Label Cooling
        Public Property EnergyLabel_Cooling As VelmeMex.Products.EnergyLabelLetters
            Get
                ' CType maps the stored integer to the enum by value without checking, so an
                ' integer with no matching member comes back as an undefined EnergyLabelLetters
                ' value.
                Return CType(_EnergyLabel_Cooling.Value, VelmeMex.Products.EnergyLabelLetters)
            End Get
            Set(value As VelmeMex.Products.EnergyLabelLetters)
                ' The enum is stored as its underlying integer value, which is what the getter
                ' casts back.
                _EnergyLabel_Cooling.Value = value
            End Set
        End Property

        'QH
        Public Property QH As Double
            Get
                Return _QH.Value
            End Get
            Set(value As Double)
                _QH.Value = value
            End Set
        End Property
        'COP
        Public Property COP As Double
            Get
                Return _COP.Value
            End Get
            Set(value As Double)
                _COP.Value = value
            End Set
        End Property

        'SCOP
        Public Property SCOP As Double
            Get
                Return _SCOP.Value
            End Get
            Set(value As Double)
                _SCOP.Value = value
            End Set
        End Property

        'Annual Consumption Heating
        Public Property AnnualConsumption_Heating As Double
            Get
                Return _AnnualConsumption_Heating.Value
            End Get
            Set(value As Double)
                _AnnualConsumption_Heating.Value = value
            End Set
        End Property

        'Energy Label Heating
        Public Property EnergyLabel_Heating As VelmeMex.Products.EnergyLabelLetters
            Get
                Return CType(_EnergyLabel_Heating.Value, VelmeMex.Products.EnergyLabelLetters)
            End Get
            Set(value As VelmeMex.Products.EnergyLabelLetters)
                _EnergyLabel_Heating.Value = value
            End Set
        End Property

        'VOLTAGE   
        Public Property VOLTAGE As Double
            Get
                Return _VOLTAGE.Value
            End Get
            Set(value As Double)
                _VOLTAGE.Value = value
            End Set
        End Property
        'FREQUENCY   
        Public Property FREQUENCY As Double
            Get
                Return _FREQUENCY.Value
            End Get
            Set(value As Double)
                _FREQUENCY.Value = value
            End Set
        End Property

        'Phases   
        Public Property PHASES As Integer
            Get
                Return _PHASES.Value
            End Get
            Set(value As Integer)
                _PHASES.Value = value
            End Set
        End Property

        'Catalogue No 
        Public Property OU_Catalogue_No As String
            Get
                Return _OU_Catalogue_No.Value
            End Get
            Set(value As String)
                _OU_Catalogue_No.Value = value
            End Set
        End Property

        'DXAirConditionerTable.Models için Model.Name --> "AAA - BBBBB", DXAirConditionerTable.Catalog için "AAA" kısmı (kenetleme parçası) MODEL.NAME olarak alınacak!
        Public ReadOnly Property OU_Name As String
            Get
                ' Splits on '+', not on the dash shown in the note above: "AAA + BBBBB" gives
                ' "AAA" after trimming, and "AAA + B + C" also gives "AAA".
                Dim nameArr() As String = Name.Split(CChar("+"))
                If nameArr.Length >= 2 Then
                    Return nameArr(0).Trim()
                Else
                    ' A name with no '+' comes back unchanged and untrimmed.
                    Return Name
                End If
            End Get
        End Property

        'Out Door Unit Length   
        Public Property OU_Length As Double
            Get
                Return _OU_Length.Value
            End Get
            Set(value As Double)
                _OU_Length.Value = value
            End Set
        End Property

        'Out Door Unit Height   
        Public Property OU_Height As Double
            Get
                Return _OU_Height.Value
            End Get
            Set(value As Double)
                _OU_Height.Value = value
            End Set
        End Property

        'Out Door Unit Depth   
        Public Property OU_Depth As Double
            Get
                Return _OU_Depth.Value
            End Get
            Set(value As Double)
                _OU_Depth.Value = value
            End Set
        End Property


        'Out Door Unit weight KG   
        Public Property OU_KG As Double
            Get
                Return _OU_KG.Value
            End Get
            Set(value As Double)
                _OU_KG.Value = value
            End Set
        End Property
        'Sound Power Level   
        Public Property OU_SoundPowerLevel As Double
            Get
                Return _OU_SoundPowerLevel.Value
            End Get
            Set(value As Double)
                _OU_SoundPowerLevel.Value = value
            End Set
        End Property
        'Sound Pressure Level   
        Public Property OU_SoundPressureLevel As Double
            Get
                Return _OU_SoundPressureLevel.Value
            End Get
            Set(value As Double)
                _OU_SoundPressureLevel.Value = value
            End Set
        End Property

        'Out Door Unit  Number Of Fans   
        Public Property OU_NUMBER_OF_FANS As Integer
            Get
                Return _OU_NUMBER_OF_FANS.Value
            End Get
            Set(value As Integer)
                _OU_NUMBER_OF_FANS.Value = value
            End Set
        End Property

        'Out Door Unit  OU_RNC_A Current  (A)
        Public Property OU_RNC_A As Double
            Get
                Return _OU_RNC_A.Value
            End Get
            Set(value As Double)
                _OU_RNC_A.Value = value
            End Set
        End Property

        'Out Door Unit  OU_CB_In Current  (A)
        Public Property OU_CB_In As Double
            Get
                Return _OU_CB_In.Value
            End Get
            Set(value As Double)
                _OU_CB_In.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Dış Ünite Sıvı bağlantı noktası (Liquid)
        ''' </summary>
        ''' <remarks></remarks>
        Private _OU_LiquidPort As New Piping.Products.ModelConnection(
            Piping.Products.ModelConnection.Sides.Top,
            150, 110, 34, 3, Piping.Products.ModelConnection.PipeDNViewUnits.FreonPipe,
            Piping.Products.ModelConnection.TypeOfThread.Male)

        ''' <summary>
        ''' Dış Ünite Gaz bağlantı noktası (Gas)
        ''' </summary>
        ''' <remarks></remarks>
        Private _OU_GasPort As New Piping.Products.ModelConnection(
            Piping.Products.ModelConnection.Sides.Top,
            150, 170, 34, 5, Piping.Products.ModelConnection.PipeDNViewUnits.FreonPipe,
            Piping.Products.ModelConnection.TypeOfThread.Male)


        ''' <summary>
        ''' Both port definitions are mutable fields, so assigning a new ModelConnection here
        ''' changes where the next ConnectionPortOU_Liquid or ConnectionPortOU_Gas read places the
        ''' port. As declared, both sit on the top side and differ only in the third and fifth
        ''' constructor arguments: 110 and 3 for liquid, 170 and 5 for gas.
        ''' </summary>
        Public Property OU_LiquidPort1 As Piping.Products.ModelConnection
            Get
                Return _OU_LiquidPort
            End Get
            Set
                _OU_LiquidPort = Value
            End Set
        End Property

        Public Property OU_GasPort2 As Piping.Products.ModelConnection
            Get
                Return _OU_GasPort
            End Get
            Set
                _OU_GasPort = Value
            End Set
        End Property


        ''' <summary>
        ''' Builds a new ConnectionPort on every read. The port is placed on the surface of a W1 by
        ''' D1 by H1 box anchored at the origin, points up, is tagged as liquid refrigerant in
        ''' magenta and is named after the model, so a model named "X" gives "X.OU.Liquid". Callers
        ''' comparing ports by reference get a different object each time.
        ''' </summary>
        Public ReadOnly Property ConnectionPortOU_Liquid() As Piping.Products.ConnectionPort
            Get
                Dim pLine As Line = OU_LiquidPort1.GetVectorOnSurface(
                    Geometry.Point.Zero,
                    0, W1, D1, H1,
                    Piping.Products.ModelConnection.Directions.Up)

                Return New Piping.Products.ConnectionPort(pLine,
                    OU_LiquidPort1,
                    Piping.Products.ModelConnection.Directions.Up,
                    Piping.Products.ConnectionPort.ConnectionTypes.Accessories,
                    Piping.Elements.PipeRunningFluid.Refrigerant_Liquid, System.Drawing.Color.Magenta,
                    String.Format("{0}.OU.Liquid", Name),
                    Nothing, Nothing, 0.08)
            End Get
        End Property

        ''' <summary>
        ''' Mirrors the liquid port but points down, uses the gas refrigerant fluid in green and the
        ''' name suffix ".OU.LGas"; it is also rebuilt on every read from the current dimensions.
        ''' </summary>
        Public ReadOnly Property ConnectionPortOU_Gas() As Piping.Products.ConnectionPort
            Get
                Dim pLine As Line = OU_GasPort2.GetVectorOnSurface(
                    Geometry.Point.Zero,
                    0, W1, D1, H1,
                    Piping.Products.ModelConnection.Directions.Down)

                Return New Piping.Products.ConnectionPort(pLine,
                    OU_GasPort2,
                    Piping.Products.ModelConnection.Directions.Down,
                    Piping.Products.ConnectionPort.ConnectionTypes.Accessories,
                    Piping.Elements.PipeRunningFluid.Refrigerant_Gas, System.Drawing.Color.Green,
                    String.Format("{0}.OU.LGas", Name),
                    Nothing, Nothing, 0.08)
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Returns an outline and an exit air arrow as two closed vdPolylines. Pen and fill colours
        ''' come from the selection state and the sketch type.
        ''' </summary>
        Public Function GetOutDoorUnit2DFigures(ByVal Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean, sketchType As Architectural.Sketches.Sketcher2D.SketchType) As List(Of vdFigure)
            Dim newFigures As New List(Of vdFigure)

            Dim penColor As System.Drawing.Color = Architectural.Sketches.Sketcher2D.GetProperPenColor2D(selected, sketchType)
            Dim fillColor As System.Drawing.Color = Architectural.Sketches.Sketcher2D.GetProperFillColor2D(selected, sketchType)

            Dim pLocationPoint0 As Geometry.Point = Point.Zero

            Dim pline1 As New Geometry.Polyline
            Dim pline2 As New Geometry.Polyline
            ' The outline is always built with the front-side fan layout, whatever the table's
            ' FanLocation says. pline1 and pline2 are handed to the helper, but only the returned
            ' polyline is added to the result.
            Dim pLine3 As Geometry.Polyline =
                CommonSketches.GetFilletedPolylineOutDoorUnit(
                    Drawings.Constants.FanLocationSide.FrontSide,
                    pLocationPoint0,
                    H1, W1, D1,
                    pline1, pline2)

            Dim vdPLine3 As VectorDraw.Professional.vdFigures.vdPolyline =
                pLine3.ToVdPolyline(Document,
                penColor,
                VectorDraw.Professional.Constants.VdConstLineWeight.vdLnWt000,
                Geometry.Polyline.ClosedFlagArgument.Closed,
                fillColor, False, "")

            vdPLine3.Label = "012"
            newFigures.Add(vdPLine3)

            ' Every arrow length below is divided by the same MultiplierToMeter factor of the
            ' current dimension unit, so all arrow parts scale together.
            Dim DH As Double = 100 / Units.MultiplierToMeter(Units.DimensionsUnit) ' 10cm
            ' The arrow base lies below the origin by half the depth plus half of DH; if D1 were
            ' 400 and DH 100, the base point would sit 250 below the origin.
            Dim pExitAirArrowBasePoint As Geometry.Point = pLocationPoint0.PolarDown(D1 / 2 + DH / 2)
            Dim ExitArrowlen As Double = 200 / Units.MultiplierToMeter(Units.DimensionsUnit) ' 20cm

            Dim pExitAirArrowPLine As Polyline = CommonSketches.GetExitAirArrowPolyline(pExitAirArrowBasePoint, ExitArrowlen,
                                                                               0.05 / Units.MultiplierToMeter(Units.DimensionsUnit),
                                                                               0.1 / Units.MultiplierToMeter(Units.DimensionsUnit),
                                                                               0.1 / Units.MultiplierToMeter(Units.DimensionsUnit))

            Dim vdExitAirArrowPLine As VectorDraw.Professional.vdFigures.vdPolyline = pExitAirArrowPLine.ToVdPolyline(Document,
                                                                                        penColor,
                                                                                        VectorDraw.Professional.Constants.VdConstLineWeight.vdLnWt000,
                                                                                        Geometry.Polyline.ClosedFlagArgument.Closed,
                                                                                        fillColor, False, "")

            newFigures.Add(vdExitAirArrowPLine)
            Return newFigures
        End Function

        ''' <summary>
        ''' Picks the body sketch from the owning table's FanLocation, then appends the liquid and
        ''' gas ports, so the body figures come first in the list. A FanLocation other than
        ''' FrontSide or TopSide leaves the body list empty, and only the two ports are returned.
        ''' With no table set, reading FanLocation throws NullReferenceException.
        ''' </summary>
        Public Function GetOutDoorUnit3DFiguresPlusPorts(Document As VectorDraw.Professional.vdObjects.vdDocument, pColor As System.Drawing.Color, LenUnit As Integer, RenderMode As ViewTypes3D, CurveResolution As Integer, lAssemblyView As Boolean) As List(Of vdFigure)
            Dim pOutDoorUnit3DFigures As New List(Of vdFigure)

            Dim pOutDoorUnitFigures As New List(Of vdFigure)
            Select Case DXAirConditionerOutDoorUnitTable.FanLocation
                Case FanLocations.FrontSide
                    pOutDoorUnitFigures = CommonSketches.GetOutDoorUnitWithFrontSideFans3DFigures(Document, H1, W1, D1, OU_NUMBER_OF_FANS, pColor, RenderMode) '20230215 RenderMode eklendi
                Case FanLocations.TopSide
                    pOutDoorUnitFigures = CommonSketches.GetOutDoorUnitWithTopSideFans3DFigures(Document, H1, W1, D1, OU_NUMBER_OF_FANS, pColor, RenderMode) '20230215 RenderMode eklendi
            End Select
            pOutDoorUnit3DFigures.AddRange(pOutDoorUnitFigures)

            ' The port sketches come from freshly built ConnectionPort objects, so they match the
            ' W1, D1 and H1 used for the body above.
            pOutDoorUnit3DFigures.AddRange(ConnectionPortOU_Liquid.GetSketch3D_WithoutArrow(Document, LenUnit, CurveResolution, lAssemblyView, False))

            pOutDoorUnit3DFigures.AddRange(ConnectionPortOU_Gas.GetSketch3D_WithoutArrow(Document, LenUnit, CurveResolution, lAssemblyView, False))

            Return pOutDoorUnit3DFigures

        End Function


        ''' <summary>
        ''' Delegates wholly to GetOutDoorUnit3DFiguresPlusPorts and copies its figures into a new
        ''' list, so callers get the body and both ports in the same order.
        ''' </summary>
        Public Function GetModel3DFigures(document As VectorDraw.Professional.vdObjects.vdDocument, pColor As System.Drawing.Color, LenUnit As Integer, RenderMode As ViewTypes3D, CurveResolution As Integer, lAssemblyView As Boolean) As List(Of vdFigure)

            Dim figures3D As New List(Of vdFigure)


            figures3D.AddRange(GetOutDoorUnit3DFiguresPlusPorts(document, pColor, LenUnit, RenderMode, CurveResolution, lAssemblyView))


            Return figures3D

        End Function


    End Class

End Namespace
