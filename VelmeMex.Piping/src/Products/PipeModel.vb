' Describes one pipe size inside a pipe table: outer and inner diameters, weight per metre and
' length, plus the sides a and b and the sheet thickness used for rectangular sections. Every
' derived value (wall thickness, volume, DN designation, areas, hydraulic diameter) is computed
' from these fields on each read, not stored. The hydraulic methods turn a flow into a velocity
' through the inner diameter D2, then into friction or fitting pressure drops. The 3D methods
' build revolved solids, with the layout picked by the table's type and extra layers added by its
' flags. PipeTable must be set before ShortName, the pressure-drop methods or the figure methods
' are used, since all of them read it.
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Products
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdPrimaries

Namespace Products

    Public Class PipeModel
        Inherits Model

#Region " Constructors "
        Public Sub New()

        End Sub

        ''' <summary>
        ''' sortNo is 1-based: sortNo 1 inserts at index 0 of table.Models, and later entries shift
        ''' down. With no table, the model is only filled in and not listed anywhere.
        ''' </summary>
        Public Sub New(ByVal sortNo As Integer, ByVal name As String, ByVal externalDiameterMM As Double, ByVal internalDiameterMM As Double, ByVal kg_per_m As Double, Optional ByVal table As PipeTable = Nothing)
            MyBase.New(name)
            Me.D1 = externalDiameterMM
            Me.D2 = internalDiameterMM
            Me.Kg_per_m = kg_per_m
            If table IsNot Nothing Then table.Models.Insert(sortNo - 1, Me)
        End Sub

#End Region

#Region " Properties "

        Private _Port1 As New ModelConnection

        ''' <summary>
        ''' Each value sits in a typed wrapper that also carries display metadata. These
        ''' declarations differ only in the leading number (0, 6 or 0.6), the numeric code, the
        ''' label and the format ("N1"/"N2").
        ''' </summary>
        Private ReadOnly _d1 As New TDoubleU(0, 2001, "d1", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", CType(1, SchemaInfo.PropType), False, "")
        Private ReadOnly _d2 As New TDoubleU(0, 2001, "d2", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", CType(1, SchemaInfo.PropType), False, "")
        Private ReadOnly _Kg_per_m As New TDouble(0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", CType(1, SchemaInfo.PropType), False, "")
        Private ReadOnly _Length As New TDoubleU(6, 801, "L", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", CType(1, SchemaInfo.PropType), False, "")

        Private ReadOnly _Side_b As New TDoubleU(0, 2001, "b", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", CType(1, SchemaInfo.PropType), False, "")
        Private ReadOnly _Side_a As New TDoubleU(0, 2001, "a", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", CType(1, SchemaInfo.PropType), False, "")
        Private ReadOnly _Sheet_Thickness As New TDoubleU(0.6, 2001, "t", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", CType(1, SchemaInfo.PropType), False, "")

        Public Property Side_b As Double
            Get
                Return _Side_b.Value
            End Get
            Set(value As Double)

                _Side_b.Value = value
            End Set
        End Property

        Public Property Side_a As Double
            Get
                Return _Side_a.Value
            End Get
            Set(value As Double)
                _Side_a.Value = value
            End Set
        End Property

        Public Property Sheet_Thickness As Double
            Get
                Return _Sheet_Thickness.Value
            End Get
            Set(value As Double)
                _Sheet_Thickness.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Sides are taken in millimetres and divided by 1000, so the result is in square metres:
        ''' a=200, b=100 gives 0.2 × 0.1 = 0.02.
        ''' </summary>
        Public ReadOnly Property Ac As Double
            Get
                Return (Me.Side_a / 1000 * (Me.Side_b / 1000))
            End Get
        End Property

        ''' <summary>
        ''' Each derived property has its own schema and a separate public unit code. The schema
        ''' only holds formatting and metadata; the property computes the value.
        ''' </summary>
        Private ReadOnly _AcSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Ac", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        Public _AcUnit As Integer = 2101

        ''' <summary>
        ''' 2ab/(a+b) keeps the sides' units: a=200, b=100 gives 40000/300 ≈ 133.3. With both sides
        ''' 0, Double division gives NaN.
        ''' </summary>
        Public ReadOnly Property dh As Double
            Get
                Return 2 * Me.Side_a * Me.Side_b / (Me.Side_a + Me.Side_b)
            End Get
        End Property

        Private ReadOnly _dhSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "dh", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        Public _dhUnit As Integer = 2001

        ''' <summary>
        ''' Perimeter in metres times Length: a=200, b=100, L=6 gives 2 × 0.3 × 6 = 3.6.
        ''' </summary>
        Public ReadOnly Property Ai As Double
            Get
                Return 2 * (Me.Side_a / 1000 + Me.Side_b / 1000) * Me.Length
            End Get
        End Property

        Private ReadOnly _AiSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Ai", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        Public _AiUnit As Integer = 2101


        Private ReadOnly _ThicknessSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")

        Private ReadOnly _LittersSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")

        ''' <summary>
        ''' Typed view of the base Table. CType throws InvalidCastException if Table holds some
        ''' other type.
        ''' </summary>
        Public Property PipeTable As PipeTable
            Get
                Return CType(Me.Table, PipeTable)
            End Get
            Set(ByVal value As PipeTable)
                Me.Table = value
            End Set

        End Property

        ''' <summary>
        ''' Starts as a new ModelConnection; ShortName reads its DNViewValue.
        ''' </summary>
        Public Property Port1 As ModelConnection
            Get
                Return _Port1
            End Get
            Set(ByVal value As ModelConnection)
                _Port1 = value
            End Set
        End Property

        ''' <summary>
        ''' Walks the sizes from largest to smallest and returns the first that is strictly below
        ''' D2. D2=65.3 gives DN65, but D2=65 exactly gives DN50. D2 of 6 or less falls through to
        ''' "DN20".
        ''' </summary>
        Public ReadOnly Property DN As String
            Get
                Dim lst As New TList(Of Integer) From {250, 200, 150, 125, 100, 80, 65, 50, 40, 32, 25, 20, 15, 10, 8, 6}
                For Each item As Integer In lst
                    If D2 > item Then Return $"DN{item}"
                Next
                Return "DN20"
            End Get
        End Property

        Public ReadOnly Property DN_NearestToEN12845 As String
            Get
                'map with english official table DN 8-.. count in 20.25.32.40.50.65.80.100.200.250 mm distances
                Dim IECTable As New TList(Of Integer) From {20, 25, 32, 40, 50, 65, 80, 100, 150, 200, 250}
                ' DN is recomputed on each access. The four smallest designations are raised to
                ' DN20 and DN125 to DN150; any other value passes through unchanged.
                Select Case DN
                    Case "DN15", "DN10", "DN8", "DN6" : Return "DN20"
                    Case "DN125" : Return "DN150"
                    Case Else
                End Select
                Return DN
            End Get
        End Property

        '  Ã˜d1         d2                   
        '<---> Ã¸		f
        Public ReadOnly Property ExternalDiameter_mm As Double
            Get
                Return D1
            End Get
        End Property

        ''' <summary>
        ''' Millimetres to metres: 22 mm gives 0.022.
        ''' </summary>
        Public ReadOnly Property ExternalDiameter_m As Double
            Get
                Return Me.ExternalDiameter_mm / 1000
            End Get
        End Property

        Public Property D1 As Double
            Get
                Return _d1.Value
            End Get
            Set(ByVal value As Double)
                _d1.Value = value
            End Set
        End Property

        Public ReadOnly Property InternalDiameter_mm As Double
            Get
                Return D2
            End Get
        End Property

        Public Property D2 As Double
            Get
                Return _d2.Value
            End Get
            Set(ByVal value As Double)
                _d2.Value = value
            End Set
        End Property

        Public Property Length As Double
            Get
                Return _Length.Value
            End Get
            Set(ByVal value As Double)
                _Length.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Needs both PipeTable and Port1 to be non-null. Thickness is shown with one decimal:
        ''' D1=22, D2=20 gives "...x1.0 mm".
        ''' </summary>
        Public ReadOnly Property ShortName As String
            Get
                Return $"{PipeTable.MaterialShortName} {Port1.DNViewValue}x{Thickness:N1} mm"
            End Get
        End Property

        ''' <summary>
        ''' Wall thickness is half the diameter difference: 22 and 20 give 1. A model with no inner
        ''' diameter (D2=0) reports 0 rather than half of D1.
        ''' </summary>
        Public ReadOnly Property Thickness As Double
            Get
                ' Smin = pâ€¢D/(20â€¢f â€¢z - p)
                ' 0,6 = 1,9 â€¢ 65,3 /(20â€¢ 109 â€¢ 1 - 1,9)
                Return If(D2 = 0, 0, (D1 - D2) / 2)
            End Get
        End Property

        Public ReadOnly Property Litters As Double
            Get
                ' The result is π/4·D2²/1000, the cross-section in mm² scaled by 1/1000, which
                ' gives litres per metre when D2 is in millimetres: D2=20 gives 400 × 0.000785 =
                ' 0.314.
                Return D2 ^ 2 * 0.000785
            End Get
        End Property

        Public Property Kg_per_m As Double
            Get
                Return _Kg_per_m.Value
            End Get
            Set(ByVal value As Double)
                _Kg_per_m.Value = value
            End Set
        End Property

#End Region

#Region " Methods "

        Public Function GetFluidVelocity(ByVal G_m3_h As Double) As Double
            ' Velocity depends only on the flow and the inner diameter D2; D1 plays no part.
            Return Calculations.Hydraulics.FindWaterVelocity(G_m3_h, D2)
        End Function

        ''' <summary>
        ''' Roughness defaults to the VPE value and is replaced only for copper and threaded steel;
        ''' every other material keeps the VPE roughness.
        ''' </summary>
        Public Function GetFrictionPressureDrop(ByVal project As IProjectWithPiping, ByVal G_m3_h As Double, ByVal Length_m As Double) As Double
            Dim DENSITY As Double = project.PipeSettings.DENSITY
            Dim water_v As Double = project.PipeSettings.Water_v
            Dim PIPE_e As Double = project.PipeSettings.PIPE_VPE_e
            Select Case PipeTable.Material
                Case PipeTable.TubeMaterial.Copper
                    PIPE_e = project.PipeSettings.PIPE_COPPER_e
                Case PipeTable.TubeMaterial.Steel_Threaded_Connection
                    PIPE_e = project.PipeSettings.PIPE_STEEL_e
            End Select
            Dim Velocity As Double = GetFluidVelocity(G_m3_h)
            Dim Value_Re As Double = 0.0
            ' The Colebrook friction factor depends on D2, the velocity, the chosen roughness and
            ' the water property from the settings.
            Dim f As Double = Calculations.Hydraulics.Colebrook(D2, Velocity, PIPE_e, water_v, Value_Re)

            Dim p_1_m As Double = f * DENSITY * Math.Pow(Velocity, 2) / (20 * (D2 / 1000))    'p=lâ€¢p1.m = f â€¢  Ï â€¢ v2/ 20â€¢ d   , Pa
            ' The per-metre drop is scaled by 1/1000 and multiplied by Length_m, so it grows
            ' linearly with length. For f=0.03, ρ=1000, v=1, d=0.02 m: 30/0.4 = 75 per metre, and
            ' over 10 m that gives 0.75. A D2 of 0 divides by zero.
            Return p_1_m / 1000 * Length_m  'in kPa
        End Function

        Public Function GetComponentPressureDrop(ByVal project As IProjectWithPiping, ByVal G_m3_h As Double, ByVal Sum_Z As Double) As Double
            Dim Velocity As Double = GetFluidVelocity(G_m3_h)
            ' Sum_Z is the total loss coefficient of the fittings: Sum_Z=2, density 1000, v=1
            ' gives 2 × 0.05 × 1 = 0.1 kPa.
            Return Sum_Z * (project.PipeSettings.DENSITY / 20000) * Math.Pow(Velocity, 2)     'kPa				
        End Function

        ''' <summary>
        ''' Only FlexiblePipe takes the layered build; every other tube type gets the single
        ''' straight segment.
        ''' </summary>
        Public Function GetModel3DFigures(ByVal doc As Document, ByVal renderMode As ViewTypes3D, ByVal curveResolution As Integer) As Generic.List(Of vdFigure)
            Select Case Me.PipeTable.Type
                Case PipeTable.TubeType.FlexiblePipe
                    Return Me.Get3DFigures_FlexiblePipe(doc, renderMode, curveResolution)
                Case Else
                    Return Me.Get3DFigures_StaightPipe(doc, renderMode, curveResolution)
            End Select
        End Function

        Public Function Get3DFigures_StaightPipe(ByVal doc As Document, ByVal RenderMode As ViewTypes3D, ByVal resolution As Integer) As Generic.List(Of vdFigure)

            ' A fixed 50-unit segment, not the model's Length, revolved from the D1/D2 ring with
            ' the table's colour.
            Dim segmentLength As Double = 50
            Dim matr As New Matrix()
            Dim figures As New List(Of vdFigure)

            figures.Add(CommonSketches.GetPipeSegmentFromRevolution(doc.vdDoc, segmentLength, Me.D1, Me.D2, resolution, Me.PipeTable.PipeColor, matr))
            Return figures

        End Function

        Public Function Get3DFigures_FlexiblePipe(ByVal doc As Document, ByVal RenderMode As ViewTypes3D, ByVal resolution As Integer) As Generic.List(Of vdFigure)

            Dim Pipe3DModel As New List(Of vdFigure)
            'starting with length 100 points
            Dim segmentLength As Double = 100
            Dim CorrugationLayerWidth As Double = 1
            Dim CorrugationLayerWidthHeight As Double = 3
            ' The same Matrix instance is passed to every segment call in this method.
            Dim matr As New Matrix()
            Pipe3DModel.Add(CommonSketches.GetPipeSegmentFromRevolution(doc.vdDoc, segmentLength, Me.D1, Me.D2, resolution, Me.PipeTable.PipeColor, matr))

            If Me.PipeTable.IsCorrugatedPipe Then
                ' The corrugation layer is half the base length and is wrapped around D1 with a
                ' width of 1 and a height of 3.
                Pipe3DModel.Add(
                    CommonSketches.GetPipeCorrugatedSegmentFromRevolution(doc.vdDoc, segmentLength / 2, Me.D1, CorrugationLayerWidth, CorrugationLayerWidthHeight,
                                                                          Me.PipeTable.CorrugatedPipeColor, RenderMode, resolution, matr))

            End If
            If Me.PipeTable.IsPreInsulation Then
                If Me.PipeTable.IsCorrugatedPipe Then
                    ' Over corrugation, the insulation's inner diameter clears six layer widths:
                    ' D1=20 with insulation 10 gives inner 26 and outer 46, over a quarter length
                    ' (25).
                    Dim d11 As Double = Me.D1 + 6 * CorrugationLayerWidth + (2 * Me.PipeTable.InsulationThickness)
                    Dim d22 As Double = Me.D1 + 6 * CorrugationLayerWidth
                    Pipe3DModel.Add(CommonSketches.GetPipeSegmentFromRevolution(doc.vdDoc, segmentLength / 4, d11, d22, resolution, Me.PipeTable.PreInsulationColor, matr))

                Else
                    ' Without corrugation, only two layer widths are added: D1=20 with insulation
                    ' 10 gives inner 22 and outer 42, over half the length (50).
                    Dim d11 As Double = Me.D1 + 2 * CorrugationLayerWidth + 2 * Me.PipeTable.InsulationThickness
                    Dim d22 As Double = Me.D1 + 2 * CorrugationLayerWidth
                    Pipe3DModel.Add(CommonSketches.GetPipeSegmentFromRevolution(doc.vdDoc, segmentLength / 2, d11, d22, resolution, Me.PipeTable.PreInsulationColor, matr))

                End If
            End If
            ' The list holds one to three figures in build order: pipe, then corrugation if
            ' present, then insulation if present.
            Return Pipe3DModel
        End Function

#End Region

    End Class

End Namespace
