' Models a pump element in a piping layout, keeping its placement, legend settings and a reference
' to a catalogue pump table and model. The inlet and outlet pipes are not stored. Every read finds
' them by scanning the floor's rigid pipes for one that ends or starts at this pump. Their route
' flow and the hydronic tree's maximum pressure drop feed Gmin and HPmin. SizeModel and
' FindPointOnCharacteristicCurve fit a parabola through three curve points of the selected speed,
' then use it to pick a model and to set the operating point G1/HP1. Most input setters rerun this
' sizing. UpdateGeometry refreshes the bounding boxes and rebuilds the two pipe links, and the
' sketch methods draw the model's figures, placed by ElementMatrix, plus an optional legend.
Option Explicit On

Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Graphs
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Drawings
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.Imaging
Imports VelmeMex.Units
Imports VelmeMex.Products
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Elements.ConnectionPipe
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Math
Imports Util = VelmeMex.Math.Util
Imports Polyline = VelmeMex.Geometry.Polyline


Namespace Elements
''' <summary>
''' Represents a pump in a Piping System.
''' </summary>
''' <remarks></remarks>
Public Class Pump
    Inherits Element
    Implements IPipeConnectableElement
    Implements IHasProductReferences
    Implements IHasResources
    Implements INeedsInitialization
    Implements ICountable, IBoqGroupable

#Region "Default properties"
    Private _Point As New Point
    Private _IsVertical As New TBoolean(False, True, "", "", "", SchemaInfo.PropType.Boolean, "YesNo", "")
    Private _Color As New TColor(Color.Red, True, "", "", "Cat_Layout", SchemaInfo.PropType.Color, "")
    Private _AngleAxis As New TDouble(0.0, "°", "N1", Decimal.MinValue, Decimal.MaxValue, 15D, "", "", True, "Cat_Layout", SchemaInfo.PropType.Normal, False, "")

    ''' <summary>
    ''' The ModelTable and Model setters keep these two references consistent with each other, and
    ''' GetProductReferences passes both to a single ProductReference.
    ''' </summary>
    Private _ModelTable As New ObjectReference
    Private _Model As New ObjectReference

    Private _ModelSizing As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Model", SchemaInfo.PropType.Normal, "")

    ''' <summary>
    ''' The legend fields are Protected so derived types can reach them. LegendWidth and LegendLines
    ''' are Overridable, and GetLegendBoundingBox uses them to size the legend rectangle.
    ''' </summary>
    Protected _LegendVisible As New TBoolean(True, True, "", "", "Cat_LegendBox", SchemaInfo.PropType.Boolean, "YesNo", "")
    Protected _LegendPoint As New Point
    Protected _LegendAngle As New TDouble(0.0, "°", "N1", 0D, 360D, 1D, "", "", True, "Cat_LegendBox", SchemaInfo.PropType.Normal, False, "")
    Protected _LegendBoundingBox As New Box
    Protected _LegendTextHeight As New TDoubleU(0.1, 801, "", "", 0.05, 1, 0.01, "", "", True, "Cat_LegendBox", SchemaInfo.PropType.Normal, False, "")
    Protected _ElementBoundingBox As New Box 'Contains only symbol bounding box

    ''' <summary>
    ''' Ge and HPe are user-entered amounts. They are added to the network-derived G and HP to give
    ''' Gmin and HPmin, and their setters rerun SizeModel.
    ''' </summary>
    Private _Ge As New TDoubleU(0.0, 401, "Ge", "N2", Decimal.MinValue, Decimal.MaxValue, 0.1, "", "", True, "Cat_FlowRate", SchemaInfo.PropType.Normal, False, "")
    Private _HPe As New TDoubleU(0.0, 701, "HPe", "N2", Decimal.MinValue, Decimal.MaxValue, 0.1, "", "", True, "Cat_HeadPressure", SchemaInfo.PropType.Normal, False, "")

    ''' <summary>
    ''' _Speed selects which entry of the model's Velocities supplies the curve points.
    ''' _OperationPoint holds a PumpOperationPoints value that selects how the operating point is
    ''' intersected.
    ''' </summary>
    Private _Speed As New TInteger(0, "", "", 0, 3, 1, "", "", True, "Cat_OperationPoint", SchemaInfo.PropType.Normal, "")
    Private _OperationPoint As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_OperationPoint", SchemaInfo.PropType.Normal, "")

    ''' <summary>
    ''' _G1 and _HP1 hold the computed operating point. Their setters do not call SizeModel, so
    ''' FindPointOnCharacteristicCurve can write them without triggering another sizing pass.
    ''' </summary>
    Private _G1 As New TDoubleU(0.0, 401, "G1", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_OperationPoint", SchemaInfo.PropType.Normal, False, "")
    Private _HP1 As New TDoubleU(0.0, 701, "HP1", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_OperationPoint", SchemaInfo.PropType.Normal, False, "")

    Private _Building As New ObjectReference
    ''' <summary>
    ''' Held as Object and cast to IProjectWithPiping by the Project property.
    ''' </summary>
    Private _Project As Object

    ''' <summary>
    ''' Emptied and refilled by UpdateGeometry with an inlet link first and an outlet link second.
    ''' </summary>
    Protected _PipeLinks As New PipeLinkCollection

    ''' <summary>
    ''' Read-only schema descriptors and unit codes whose names match the derived read-only
    ''' properties below (ConnectionThread, Weight, G, Gmin, HP, HPmin, Length and others). They
    ''' hold no computed values themselves.
    ''' </summary>
    Private _ConnectionThreadSchema            As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.Readonly, False, "")
    Private _ConnectionPipeSchema              As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.Readonly, False, "")
    Private _WeightSchema                      As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Wt", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.Readonly, False, "")
    Private _WeightUnit                        As Integer = 1101
    Private _NoOfVelocitiesSchema              As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Wt", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.Readonly, False, "")
    Private _ElectricalSupplySchema            As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.Readonly, False, "")
    Private _GSchema                           As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "G", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_FlowRate", SchemaInfo.PropType.Readonly, False, "")
    Private _GUnit                             As Integer = 401
    Private _GminSchema                        As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Gmin", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_FlowRate", SchemaInfo.PropType.Readonly, False, "")
    Private _GminUnit                          As Integer = 401
    Private _HPSchema                          As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "HP", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeadPressure", SchemaInfo.PropType.Readonly, False, "")
    Private _HPUnit                            As Integer = 701
    Private _HPminSchema                       As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "HPmin", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeadPressure", SchemaInfo.PropType.Readonly, False, "")
    Private _HPminUnit                         As Integer = 701
    Private _LengthSchema                      As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "L0", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.Readonly, False, "")
    Private _LengthUnit                        As Integer = 2001

#End Region

#Region "Initialization"
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The order of assignments matters. The ModelTable and Model setters run sizing, and sizing
    ''' reads G through the inlet pipe search, which needs Floor. When an inlet exists, HP also
    ''' reads Project.HydronicTree. So Floor and Project must be assigned before the model table and
    ''' model.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal point As Point, ByVal modelTable As PumpTable, ByVal model As PumpModel,
                   floor As Floor, project As IProjectWithPiping)
        MyBase.New()

        Me.Name = name
        Me.Point = New Point(point)
        If floor IsNot Nothing Then Me.Building = floor.Building

        ' The legend is placed a fixed 0.2 length (converted into the building's length unit) from
        ' the pump point at an angle of pi/2. With the pump at (5, 3) and a converted distance of
        ' 0.2, the legend point is (5, 3.2).
        Dim Distance As Double = UnitConverter.Convert(0.2, 801, floor.Building.LengthUnit)
        _LegendPoint = point.Polar(System.Math.PI / 2, Distance)
        Me.Floor = floor

        Me.Project = project

        Me.ModelTable = modelTable
        ' Assigning the model after the table overrides whatever model the table's sizing picked.
        ' The Model setter then recomputes the operating point for the model given.
        Me.Model = model
        ' Builds the bounding boxes and the two pipe links. This uses ConnectionPortInlet and
        ' ConnectionPortOutlet, which dereference Model.
        Me.UpdateGeometry(Nothing)

    End Sub
    
    ''' <summary>
    ''' Nothing to do: the constructors and setters already bring the pump to a consistent state.
    ''' </summary>
    Public Sub Initialize() Implements INeedsInitialization.Initialize
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property ConnectionThread As String
        Get
            ' Yields the text of the model's first port, or an empty string when no model is set.
            Return If(Model?.Port1.ToString(), "")
        End Get
    End Property
    ''' <summary>
    ''' Reports the catalogue name of the model on the inlet pipe's route. When no rigid inlet pipe
    ''' reaches this pump, it returns a fixed message instead.
    ''' </summary>
    Public ReadOnly Property ConnectionPipe As String
        Get
            If InletConnectedPipe IsNot Nothing Then
                Return InletConnectedPipe.PipeRoute.Model.Name
            Else
                Return "Not connected yet !!"
            End If
        End Get
    End Property

    Public ReadOnly Property Weight As Double
        Get
            ' With no model set, Weight, NoOfVelocities and ElectricalSupply fall back to 0, 1 and
            ' a placeholder string respectively.
            Return If(Model?.KG, 0.0)
        End Get
    End Property
    Public ReadOnly Property NoOfVelocities As Integer
        Get
            Return If(Model?.PumpTable.NoOfVelocities, 1)
        End Get
    End Property
    Public ReadOnly Property ElectricalSupply As String
        Get
            Return If(Model?.ElectricalSupply, "!!!")
        End Get
    End Property
    Public Overrides ReadOnly Property Domain As Element.Domains
        Get
            Return Element.Domains.Piping
        End Get
    End Property
    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Heating.Elements.Pump"
        End Get
    End Property
    
    Public Property IsVertical As Boolean
        Get
            Return _IsVertical.Value
        End Get
        Set(value As Boolean)
            _IsVertical.Value = value
        End Set
    End Property
    Public Property Color As Color
        Get
            Return _Color.SystemColor
        End Get
        Set(value As Color)
            _Color.SystemColor = value
        End Set
    End Property
    Public Property Building As Building
        Get
            Return CType(_Building.Obj, Building)
        End Get
        Set(value As Building)
            _Building.Obj = value
        End Set
    End Property
    Public Property Project As IProjectWithPiping
        Get
            Return CType(_Project, IProjectWithPiping)
        End Get
        Set(value As IProjectWithPiping)
            _Project = value
        End Set
    End Property

    ''' <summary>
    ''' Two lines for display: the element name, a line break, then the model name, or "-" when no
    ''' model is set.
    ''' </summary>
    Public Overridable ReadOnly Property TextInfo As String
        Get
            Dim ModelInfo As String = If(Model IsNot Nothing, Model.Name, "-")
            Return String.Format("{0}{1}{2}", Me.Name, vbNewLine, ModelInfo)
        End Get
    End Property
    ''' <summary>
    ''' Nothing is cached. Each read asks the building for the pipes on this floor and walks them
    ''' again, and it returns the first match. G, HP, Angle, the connection ports and UpdateGeometry
    ''' all read it repeatedly.
    ''' </summary>
    Public ReadOnly Property InletConnectedPipe() As ConnectionPipe
        Get

            'Do not use Me.Project
            For Each Pipe As ConnectionPipe In Me.Floor.Building.GetPipes(Me.Floor, Nothing, Nothing, Nothing, Nothing)
                ' Only rigid pipes count as the pump's connection. A pipe of another material
                ' ending at the pump is ignored.
                If Pipe.Material <> PipeMaterials.Rigid Then Continue For
                If Pipe.ToElement Is Me Then Return Pipe
            Next

            Return Nothing

        End Get
    End Property
    Public ReadOnly Property OutletConnectedPipe() As ConnectionPipe
        Get

            ' Mirrors InletConnectedPipe but matches the pipe's start element instead of its end.
            For Each Pipe As ConnectionPipe In Me.Floor.Building.GetPipes(Me.Floor, Nothing, Nothing, Nothing, Nothing)
                If Pipe.Material <> PipeMaterials.Rigid Then Continue For
                If Pipe.FromElement Is Me Then Return Pipe
            Next

            Return Nothing

        End Get
    End Property

    ''' <summary>
    ''' Setting a table preselects its first model by writing the field directly, so the Model
    ''' setter's side effects are skipped. SizeModel then either keeps that model, when sizing is by
    ''' user, or searches the table for a better one. An empty or Nothing table clears the model.
    ''' </summary>
    Public Property ModelTable As PumpTable
        Get
            Return CType(_ModelTable.Obj, PumpTable)
        End Get
        Set(value As PumpTable)
            _ModelTable.Obj = value

            If value Is Nothing OrElse value.Models.Count = 0 Then
                _Model.Obj = Nothing
            Else
                _Model.Obj = value.Models(0)
            End If
            SizeModel()
        End Set
    End Property
    Public Property Model As PumpModel
        Get
            Return CType(_Model.Obj, PumpModel)
        End Get
        Set(value As PumpModel)
            ' A model from another table pulls the table along, so ModelTable always refers to the
            ' current model's table. The operating point is recomputed, but the table search in
            ' SizeModel is not rerun.
            _Model.Obj = value

            If value IsNot Nothing AndAlso value.Table IsNot _ModelTable.Obj Then
                _ModelTable.Obj = value.Table
            End If
            FindPointOnCharacteristicCurve()
        End Set
    End Property
    Public Function GetProductReferences() As IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
        Dim list As New List(Of IProductReference)
        list.Add(New ProductReference(Me, _ModelTable, _Model))
        Return list
    End Function
    ''' <summary>
    ''' Selects how the operating point is found on the pump curve. The options are an intersection
    ''' with the system parabola HP = k·G² through (Gmin, HPmin), with the vertical line G = Gmin,
    ''' or with the horizontal line HP = HPmin.
    ''' </summary>
    Public Enum PumpOperationPoints
        PointOfTwoParabola = 0
        PointOfVerticalAndParabola = 1
        PointOfHorizontalAndParabola = 2
    End Enum

    ''' <summary>
    ''' Changing the sizing mode reruns SizeModel. When the mode is ByUser, sizing only refreshes
    ''' the operating point and keeps the chosen model.
    ''' </summary>
    Public Property ModelSizing As Sizing
        Get
            Return CType(_ModelSizing.Value, Sizing)
        End Get
        Set(value As Sizing)
            _ModelSizing.Value = value
            SizeModel()
        End Set
    End Property
    ''' <summary>
    ''' Fits the pump's head curve HP = a·G² + b·G + c through three (flow, head) points, then
    ''' intersects it according to OperationPoint to set G1 and HP1. It returns without changes when
    ''' no model is set.
    ''' </summary>
    Private Sub FindPointOnCharacteristicCurve()
        If Model Is Nothing Then Return

        ' Velocity 0 always provides the default curve points, so speed 0 and any speed whose
        ' curve is unset both use it.
        Dim V_POINT_Q1 As Double = Model.Velocities(0).V_POINT_Q1, V_POINT_H1 As Double = Model.Velocities(0).V_POINT_H1, V_POINT_Q2 As Double = Model.Velocities(0).V_POINT_Q2, V_POINT_H2 As Double = Model.Velocities(0).V_POINT_H2,
            V_POINT_Q3 As Double = Model.Velocities(0).V_POINT_Q3, V_POINT_H3 As Double = Model.Velocities(0).V_POINT_H3

        ' Speeds 1 to 3 switch to the matching Velocities entry only when that entry's first head
        ' value is positive. For example, with Speed 2 and Velocities(2).V_POINT_H1 = 0, the
        ' velocity 0 points stay in use.
        Select Case Speed
            Case 1
                If Model.Velocities(1).V_POINT_H1 > 0 Then
                    V_POINT_Q1 = Model.Velocities(1).V_POINT_Q1 : V_POINT_H1 = Model.Velocities(1).V_POINT_H1 : V_POINT_Q2 = Model.Velocities(1).V_POINT_Q2 : V_POINT_H2 = Model.Velocities(1).V_POINT_H2
                    V_POINT_Q3 = Model.Velocities(1).V_POINT_Q3 : V_POINT_H3 = Model.Velocities(1).V_POINT_H3
                End If
            Case 2
                If Model.Velocities(2).V_POINT_H1 > 0 Then
                    V_POINT_Q1 = Model.Velocities(2).V_POINT_Q1 : V_POINT_H1 = Model.Velocities(2).V_POINT_H1 : V_POINT_Q2 = Model.Velocities(2).V_POINT_Q2 : V_POINT_H2 = Model.Velocities(2).V_POINT_H2
                    V_POINT_Q3 = Model.Velocities(2).V_POINT_Q3 : V_POINT_H3 = Model.Velocities(2).V_POINT_H3
                End If
            Case 3
                If Model.Velocities(3).V_POINT_H1 > 0 Then
                    V_POINT_Q1 = Model.Velocities(3).V_POINT_Q1 : V_POINT_H1 = Model.Velocities(3).V_POINT_H1 : V_POINT_Q2 = Model.Velocities(3).V_POINT_Q2 : V_POINT_H2 = Model.Velocities(3).V_POINT_H2
                    V_POINT_Q3 = Model.Velocities(3).V_POINT_Q3 : V_POINT_H3 = Model.Velocities(3).V_POINT_H3
                End If
        End Select

        ' When all six points are zero, the curve is treated as undefined and the operating point
        ' is reset to zero.
        If V_POINT_Q1 = 0.0 And V_POINT_H1 = 0.0 And V_POINT_Q2 = 0.0 And V_POINT_H2 = 0.0 And V_POINT_Q3 = 0.0 And V_POINT_H3 = 0.0 Then ' The object must be not yet defined'
            G1 = 0.0
            HP1 = 0.0
            Exit Sub
        End If


        'Find the coefficient of parabola'
        Dim CoeffParabola() As Double = Util.CoefficientOfParabola(V_POINT_Q1, V_POINT_H1, V_POINT_Q2, V_POINT_H2, V_POINT_Q3, V_POINT_H3)
        ' When no parabola can be fitted, the method returns and G1 and HP1 keep their previous
        ' values.
        If CoeffParabola Is Nothing Then Return
        Dim a As Double = CoeffParabola(0), b As Double = CoeffParabola(1), c As Double = CoeffParabola(2)

        ' An OperationPoint value outside the three cases assigns nothing, so G1 and HP1 keep
        ' their previous values.
        Select Case OperationPoint
            Case PumpOperationPoints.PointOfTwoParabola 'Point of two  Parabola
                ' a is reused for the system curve through (Gmin, HPmin). CoeffParabola still
                ' holds the pump's own coefficients. Example: Gmin = 2 and HPmin = 5 give a =
                ' 1.25, the system curve HP = 1.25·G². With Gmin of zero or less, nothing changes.
                If Gmin > 0 Then
                    a = HPmin / (Gmin ^ 2)
                    Dim CoeffParabola1() As Double = {a, 0, 0} 'HP = a*G^2
                    Dim Result() As Single = Util.IntersectionOfTwoParabola(CoeffParabola, CoeffParabola1)
                    If Result IsNot Nothing Then
                        ' Of the two intersection flows, the larger one is taken, and the head is
                        ' read back from the system curve at that flow.
                        G1 = System.Math.Max(Result(0), Result(1))
                        HP1 = a * (G1 ^ 2)
                    End If
                End If
            Case PumpOperationPoints.PointOfVerticalAndParabola  'Point of vertical line and Parabola
                ' Reads the pump curve at G = Gmin. With a = -1, b = 0, c = 10 and Gmin = 2, this
                ' gives G1 = 2 and HP1 = 6.
                G1 = Gmin
                HP1 = a * Gmin ^ 2 + b * Gmin + c
            Case PumpOperationPoints.PointOfHorizontalAndParabola      'Point of horizontal line and Parabola
                ' Solves a·G² + b·G + (c − HPmin) = 0 and keeps the larger root. With a = -1, b =
                ' 0, c = 10 and HPmin = 6, the roots are ±2, giving G1 = 2 and HP1 = 6.
                Dim Result() As Single = Util.RootsOfParabola(a, b, c - HPmin)
                If Result IsNot Nothing Then
                    G1 = System.Math.Max(Result(0), Result(1))
                    HP1 = HPmin
                End If
        End Select

    End Sub
    ''' <summary>
    ''' When the sizing mode is automatic, SizeModel walks the table in order and selects the first
    ''' model whose curve, at the current speed, delivers at least HPmin at Gmin while Gmin stays
    ''' below the curve's third flow point. If no model qualifies, the table's last model is used.
    ''' Either way, the operating point is refreshed.
    ''' </summary>
    Public Sub SizeModel()
        If ModelSizing = Sizing.ByUser OrElse ModelTable Is Nothing Then
            FindPointOnCharacteristicCurve()
            Return
        End If

        ' The loop variable Model shadows the Model property inside the loop. Me.Model below is
        ' the property, while unqualified Model is the candidate being tested.
        For Each Model As PumpModel In ModelTable.Models
            Dim V_POINT_Q1 As Double = Model.Velocities(0).V_POINT_Q1, V_POINT_H1 As Double = Model.Velocities(0).V_POINT_H1, V_POINT_Q2 As Double = Model.Velocities(0).V_POINT_Q2, V_POINT_H2 As Double = Model.Velocities(0).V_POINT_H2,
            V_POINT_Q3 As Double = Model.Velocities(0).V_POINT_Q3, V_POINT_H3 As Double = Model.Velocities(0).V_POINT_H3

            Select Case Speed
                Case 1
                    If Model.Velocities(1).V_POINT_H1 > 0 Then
                        V_POINT_Q1 = Model.Velocities(1).V_POINT_Q1 : V_POINT_H1 = Model.Velocities(1).V_POINT_H1 : V_POINT_Q2 = Model.Velocities(1).V_POINT_Q2 : V_POINT_H2 = Model.Velocities(1).V_POINT_H2
                        V_POINT_Q3 = Model.Velocities(1).V_POINT_Q3 : V_POINT_H3 = Model.Velocities(1).V_POINT_H3
                    End If
                Case 2
                    If Model.Velocities(2).V_POINT_H1 > 0 Then
                        V_POINT_Q1 = Model.Velocities(2).V_POINT_Q1 : V_POINT_H1 = Model.Velocities(2).V_POINT_H1 : V_POINT_Q2 = Model.Velocities(2).V_POINT_Q2 : V_POINT_H2 = Model.Velocities(2).V_POINT_H2
                        V_POINT_Q3 = Model.Velocities(2).V_POINT_Q3 : V_POINT_H3 = Model.Velocities(2).V_POINT_H3
                    End If
                Case 3
                    If Model.Velocities(3).V_POINT_H1 > 0 Then
                        V_POINT_Q1 = Model.Velocities(3).V_POINT_Q1 : V_POINT_H1 = Model.Velocities(3).V_POINT_H1 : V_POINT_Q2 = Model.Velocities(3).V_POINT_Q2 : V_POINT_H2 = Model.Velocities(3).V_POINT_H2
                        V_POINT_Q3 = Model.Velocities(3).V_POINT_Q3 : V_POINT_H3 = Model.Velocities(3).V_POINT_H3
                    End If
            End Select

            ' Models whose curve at this speed is undefined (all six points zero) are skipped.
            If V_POINT_Q1 = 0.0 And V_POINT_H1 = 0.0 And V_POINT_Q2 = 0.0 And V_POINT_H2 = 0.0 And V_POINT_Q3 = 0.0 And V_POINT_H3 = 0.0 Then
                Continue For
            Else
                Dim CoeffParabola() As Double = Util.CoefficientOfParabola(V_POINT_Q1, V_POINT_H1, V_POINT_Q2, V_POINT_H2, V_POINT_Q3, V_POINT_H3)
                ' A failed fit ends the whole search. The current model and operating point are
                ' left untouched, and the last-model fallback is not applied.
                If CoeffParabola Is Nothing Then Return
                Dim a As Double = CoeffParabola(0), b As Double = CoeffParabola(1), c As Double = CoeffParabola(2)

                ' Example: a candidate with a = -1, b = 0, c = 10 and V_POINT_Q3 = 3 yields 6 at
                ' Gmin = 2. With HPmin = 5 it is accepted because 6 ≥ 5 and 2 < 3. With HPmin = 7,
                ' the search moves on to the next model.
                If _
                    a*Gmin^2 + b*Gmin + c >= HPmin And Gmin < V_POINT_Q3 Then
                    ' The Model setter recomputes G1 and HP1 for the accepted model before
                    ' returning.
                    Me.Model = Model
                    Return
                End If
            End If
        Next

        ' Outside the loop, Model is the property again. It is set to the largest entry as the
        ' fallback, and the operating point is computed for it.
        If ModelTable.Models.Count > 0 Then Model = CType(ModelTable.Models.LastItem, PumpModel)

        Me.FindPointOnCharacteristicCurve()
    End Sub

    ''' <summary>
    ''' Speed, OperationPoint, Ge, HPe, ModelSizing and ModelTable all rerun SizeModel on change.
    ''' Setting any of them may therefore swap the model.
    ''' </summary>
    Public Property Speed As Integer
        Get
            Return _Speed.Value
        End Get
        Set(value As Integer)
            _Speed.Value = value
            SizeModel()
        End Set
    End Property
    Public Property OperationPoint As PumpOperationPoints
        Get
            Return CType(_OperationPoint.Value, PumpOperationPoints)
        End Get
        Set(value As PumpOperationPoints)
            _OperationPoint.Value = value
            SizeModel()
        End Set
    End Property
    Public ReadOnly Property G As Double
        Get
            ' Takes the flow from the inlet pipe's route, or 0 when no rigid inlet reaches this
            ' pump.
            Return If(InletConnectedPipe?.PipeRoute.G, 0.0)
        End Get
    End Property
    Public ReadOnly Property Gmin As Double
        Get
            ' Required flow: for example, G = 1.5 with Ge = 0.5 gives Gmin = 2.
            Return G + Ge
        End Get
    End Property
    Public Property Ge As Double
        Get
            Return _Ge.Value
        End Get
        Set(value As Double)
            _Ge.Value = value
            SizeModel()
        End Set
    End Property
    Public Property G1 As Double
        Get
            Return _G1.Value
        End Get
        Set(value As Double)
            _G1.Value = value
        End Set
    End Property

    Public Property HPe As Double
        Get
            Return _HPe.Value
        End Get
        Set(value As Double)
            _HPe.Value = value
            SizeModel()
        End Set
    End Property
    Public Property HP1 As Double
        Get
            Return _HP1.Value
        End Get
        Set(value As Double)
            _HP1.Value = value
        End Set
    End Property
    Public ReadOnly Property HP As Double
        Get
            ' Finds the hydronic tree node for the inlet pipe's route and returns the maximum
            ' pressure drop found recursively from that node. The result is 0 when there is no
            ' inlet or the route has no node.
            If InletConnectedPipe Is Nothing Then Return 0.0

            Dim cp As TreeNode(Of HydronicTree.NodeData) = Project.HydronicTree.FindNode(InletConnectedPipe.PipeRoute, Nothing)

            If cp IsNot Nothing Then
                Return Project.HydronicTree.MaxPressureDrop_Recursive(cp)
            Else
                Return 0.0
            End If
        End Get
    End Property
    Public ReadOnly Property HPmin As Double
        Get
            ' Required head: for example, HP = 4 with HPe = 1 gives HPmin = 5.
            Return HP + HPe
        End Get
    End Property

    'Dimensions for graphic representation'
    Public ReadOnly Property Length As Double
        Get
            ' The model's L0 dimension, or 130 when no model is set. LengthU converts it into the
            ' building's length unit for drawing.
            Return If(Model?.DIM_L0, 130.0)
        End Get
    End Property
    Public ReadOnly Property LengthU As Double
        Get
            Return ConvertDimensionsToLength(Length, Me.Building.LengthUnit)
        End Get
    End Property

    Public ReadOnly Property Height As Double
        Get
            ' Height and Depth are fixed at 0.06 regardless of model.
            Return 0.06
        End Get
    End Property
    Public ReadOnly Property HeightU As Double
        Get
            Return ConvertDimensionsToLength(Height, Me.Building.LengthUnit)
        End Get
    End Property

    Public ReadOnly Property Depth As Double
        Get
            Return 0.06
        End Get
    End Property
    Public ReadOnly Property DepthU As Double
        Get
            Return ConvertDimensionsToLength(Depth, Me.Building.LengthUnit)
        End Get
    End Property

    Public Property Point As Point
        Get
            ' Returns the stored Point instance itself, so Displace on it moves the pump in place.
            Return _Point
        End Get
        Set(value As Point)
            _Point = value
        End Set
    End Property
    ''' <summary>
    ''' Returned in degrees. The inlet's last segment gives the direction. If there is no inlet, the
    ''' outlet's first segment is used, which already points the same way along the flow.
    ''' </summary>
    Public ReadOnly Property Angle As Double
        Get
            '
            ' Find the supply (inlet) or return (outlet) pipe and return the angle from it
            '
            Dim s As Line
            If Me.InletConnectedPipe IsNot Nothing Then
                s = Me.InletConnectedPipe.Polyline.LastSegment
            ElseIf Me.OutletConnectedPipe IsNot Nothing Then
                s = Me.OutletConnectedPipe.Polyline.FirstSegment
            Else
                Return 0
            End If

            ' A vertical segment has no plan angle. A rising segment maps to 45° and a falling one
            ' to 225°.
            If s.IsVertical3D Then
                If s.FromPoint.Z < s.ToPoint.Z Then
                    Return VelmeMex.Geometry.Angle.RToD(System.Math.PI / 4, False)
                Else
                    Return VelmeMex.Geometry.Angle.RToD(System.Math.PI * 5 / 4, False)
                End If
            Else
                Return VelmeMex.Geometry.Angle.RToD(s.Angle, False)
            End If
        End Get
    End Property
    Public Property AngleAxis As Double
        Get
            Return _AngleAxis.Value
        End Get
        Set(value As Double)
            _AngleAxis.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The rotation and translation calls are applied in order. First the rotation about Y by
    ''' AngleAxis is applied. Then either a quarter turn about X for a vertical pump, or a rotation
    ''' about Z by (Angle − 90°) to align with the flow. Finally, the translation to the pump point
    ''' is applied.
    ''' </summary>
    Public Overridable ReadOnly Property ElementMatrix(Optional LimitOn2D As Boolean = False) As VectorDraw.Geometry.Matrix
        Get
            Dim MtrNew As New VectorDraw.Geometry.Matrix
            Dim ConnectedPipe = InletConnectedPipe

            MtrNew.RotateYMatrix(VelmeMex.Geometry.Angle.DToR(AngleAxis, False))

            If IsVertical Then
                MtrNew.RotateXMatrix(System.Math.PI / 2)
            Else
                MtrNew.RotateZMatrix(VelmeMex.Geometry.Angle.DToR(Angle, False) - System.Math.PI / 2)
            End If

            ' The 2D variant drops the point's Z and ignores floor elevation. The 3D variant
            ' raises by the floor elevation first, then moves to the point with its own Z.
            If LimitOn2D Then
                Dim point2D As New Point(Point.X, Point.Y, 0, -1, -1)
                MtrNew.TranslateMatrix(point2D.TogPoint())
            Else

                MtrNew.TranslateMatrix(New VectorDraw.Geometry.gPoint(0, 0, Floor.Elevation))
                MtrNew.TranslateMatrix(Point.TogPoint())

            End If

            Return MtrNew

        End Get
    End Property

    ''' <summary>
    ''' Two points at SymbolRadius on either side of the pump point along the flow direction. With
    ''' Angle = 90° and the pump at (0, 0), they are (0, 0.1) and (0, −0.1).
    ''' </summary>
    Public ReadOnly Property AnchorPoints As List(Of aPoint)
        Get
            Dim MylistOfaPoint As New List(Of aPoint)
            Dim angleU = VelmeMex.Geometry.Angle.DToR(Angle, False)
            MylistOfaPoint.Add(New aPoint(Point.Polar(angleU, SymbolRadius), Me, aPoint.PointType.Pump, -1, "pump"))
            MylistOfaPoint.Add(New aPoint(Point.Polar(angleU + System.Math.PI, SymbolRadius), Me, aPoint.PointType.Pump, -1, "pump"))

            Return MylistOfaPoint
        End Get
    End Property
    Public Shared ReadOnly Property SymbolRadius As Single
        Get
            Return 0.1F
        End Get
    End Property

    ''' <summary>
    ''' The pump point is always a grip. The legend point is added only while the legend is shown.
    ''' </summary>
    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            Dim list = New List(Of Architectural.Elements.aPoint) From {
                    New Architectural.Elements.aPoint(Point, Me, Architectural.Elements.aPoint.PointType.Pump_HVAC, -1, Nothing)
                }
            If LegendVisible Then list.Add(New Architectural.Elements.aPoint(LegendPoint, Me, Architectural.Elements.aPoint.PointType.Legend, -1, Nothing))

            Return list
        End Get
    End Property

    ''' <summary>
    ''' Both points are mutated in place. The bounding boxes and pipe links reflect the move only
    ''' after UpdateGeometry runs again.
    ''' </summary>
    Public Overrides Sub Displace(ByVal DisplacementVector As Line)
        Point.Displace(DisplacementVector)
        LegendPoint.Displace(DisplacementVector)
    End Sub


    ''' <summary>
    ''' The point must lie in the overall box and in either the body box or the legend box.
    ''' _BoundingBox includes the legend only when it is visible, so a hidden legend cannot widen
    ''' the hit area beyond the body box.
    ''' </summary>
    Public Overrides Function IsPointInside(p As Point, Optional ByVal Threshold As Double = 0.05) As Boolean


        Dim _Result As Boolean = Me._BoundingBox.IsPointInside(p, 0) AndAlso
                                (Me._ElementBoundingBox.IsPointInside(p, 0) OrElse Me._LegendBoundingBox.IsPointInside(p, 0))

        Return _Result
    End Function
    Public Overrides ReadOnly Property HasMoveConstraints() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Always Nothing: the pump reports no overlap polyline with any element.
    ''' </summary>
    Public Overrides Function Overlaps(other As Element) As Polyline
        Return Nothing
    End Function
#Region "Legend"
    Public Property LegendVisible As Boolean
        Get
            Return _LegendVisible.Value
        End Get
        Set(ByVal value As Boolean)
            _LegendVisible.Value = value
        End Set
    End Property

    Public Property LegendPoint As Point
        Get
            Return _LegendPoint
        End Get
        Set(ByVal value As Point)
            _LegendPoint = value
        End Set
    End Property

    Public Property LegendAngle As Double
        Get
            Return _LegendAngle.Value
        End Get
        Set(ByVal value As Double)
            _LegendAngle.Value = value 'in degrees
        End Set
    End Property

    ''' <summary>
    ''' Represents the bounding box of the Legend (the texts that contains the info to be show that are attached on the object).
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property LegendBoundingBox As Box
        Get
            Return _LegendBoundingBox
        End Get
    End Property

    ''' <summary>
    ''' Builds the legend rectangle from LegendPoint: LegendWidth along LegendAngle and LegendLines
    ''' rows of 1.7 × text height perpendicular to it. With a text height of 0.1 at 0°, the result
    ''' is a 1.6 × 0.68 box starting at the legend point.
    ''' </summary>
    Protected Function GetLegendBoundingBox() As Box
        Dim TextHeight = Me.LegendTextHeight * 1.7
        Dim legendHeight = LegendLines * TextHeight
        Dim P1 = LegendPoint.Polar(VelmeMex.Geometry.Angle.DToR(LegendAngle, False), LegendWidth)
        Dim P2 = P1.Polar(VelmeMex.Geometry.Angle.DToR(LegendAngle, False) + System.Math.PI / 2, legendHeight)
        Dim P3 = LegendPoint.Polar(VelmeMex.Geometry.Angle.DToR(LegendAngle, False) + System.Math.PI / 2, legendHeight)
        Return Box.FromPoints({P1, P2, P3, LegendPoint})
    End Function

    Public Property LegendTextHeight As Double
        Get
            Return _LegendTextHeight.Value
        End Get
        Set(ByVal value As Double)
            _LegendTextHeight.Value = value
        End Set
    End Property

    Public Overridable ReadOnly Property LegendWidth As Double
        Get
            ' The legend width scales with text height: a height of 0.1 gives a width of 1.6.
            Return 16 * LegendTextHeight
        End Get
    End Property

    Public Overridable ReadOnly Property LegendLines As Integer
        Get
            Return 4
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Represents the bounding box of the object (it is used also to represent the bounding box of the object body).
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ElementBoundingBox As Box
        Get
            Return _ElementBoundingBox
        End Get
    End Property

    ''' <summary>
    ''' Recomputes the body box (a square of SymbolRadius around the point) and the legend box. It
    ''' then rebuilds the overall box and, last, the pipe links.
    ''' </summary>
    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)

        ' Update element bounding box
        _ElementBoundingBox = New Box(_Point, Pump.SymbolRadius)

        ' Update legend bounding box
        _LegendBoundingBox = GetLegendBoundingBox()

        ' Update bounding box
        _BoundingBox = Box.FromBoxes({_ElementBoundingBox})

        ' The legend box is always computed but is merged into the overall box only while the
        ' legend is visible.
        If (LegendVisible) Then _BoundingBox.ExpandToInclude(_LegendBoundingBox)

        'This must be always at the end (of updategemetry)!!!!
        _PipeLinks.Clear()

        ' Both links are always added, even without a pipe, so PipeLinks holds exactly two
        ' entries, inlet then outlet, after every update. Building the ports requires Model to be
        ' set.
        Dim link = New PipeLink(Me, Me.ConnectionPortInlet, Nothing, Nothing, Nothing)
        Dim pipe = Me.InletConnectedPipe
        If pipe IsNot Nothing Then
            ' The pump's inlet meets the far end of its inlet pipe, so it takes that pipe's outlet
            ' accessories. The outlet link takes the outlet pipe's inlet accessories.
            link.Accessories = pipe.OutletAccessories
            link.SetPipe(pipe)
        End If
        _PipeLinks.Add(link)

        link = New PipeLink(Me, Me.ConnectionPortOutlet, Nothing, Nothing, Nothing)
        pipe = Me.OutletConnectedPipe
        If pipe IsNot Nothing Then
            link.Accessories = pipe.InletAccessories
            link.SetPipe(pipe)
        End If
        _PipeLinks.Add(link)

        _PipeLinks.UpdateGeometry(False, False)

    End Sub
    Public ReadOnly Property ModelName As String
        Get
            ' Returns a placeholder string rather than Nothing when no model is set, so legend and
            ' report text always have a value.
            Return If(Model IsNot Nothing, Model.Name, "!!!")
        End Get
    End Property

#End Region

#Region "2D Sketching"
    ''' <summary>
    ''' Combines the body figures with, when visible, a legend listing the model name, G/Ge, Gmin,
    ''' HP/HPe and HPmin. Each value is formatted with two decimals and the building's flow or
    ''' pressure-drop unit, and a connection line joins the legend to the body.
    ''' </summary>
    Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
        Dim objSketch As New Sketch(Me)

        objSketch.Figures.AddRange(GetSketchWithoutLegend(Document, selected, sketchType).Figures)

        If LegendVisible Then
            Dim col As Color = Color.Black

            ' Precedence: a Template or Selection sketch type overrides the selection color, which
            ' in turn overrides the default black.
            If selected Then col = Color.FromArgb(0, 255, 0)
            If sketchType = Sketcher2D.SketchType.Template Then
                col = Color.LightGray
            ElseIf sketchType = Sketcher2D.SketchType.Selection Then
                col = Color.Red
            End If

            Dim unitG = UnitConverter.GetUnitDescription(Building.Units.Unit_WaterFlowRate, False)
            Dim unitHP = UnitConverter.GetUnitDescription(Building.Units.Unit_WaterPressureDrop, False)
            Dim legendSketch As New Sketch(Me)

            'Object Info
            legendSketch.Figures.AddRange(CommonSketches.GetLegendFigures(Document,
                                                                       LegendPoint, Name, New List(Of String) From {ModelName, _
                                                        String.Format("G/Ge={0:N2}/{1:N2} {2}", G, Ge, unitG), _
                                                        String.Format("Gmin={0:N2} {1}", Gmin, unitG), _
                                                         String.Format("HP/HPe={0:N2}/{1:N2} {2}", HP, HPe, unitHP), _
                                                          String.Format("HPmin={0:N2} {1}", HPmin, unitHP)},
                                                                       LegendTextHeight, LegendWidth,
                                                                       VelmeMex.Geometry.Angle.DToR(LegendAngle, False), col, False))

            legendSketch.Figures.AddRange(Sketcher2D.GetConnectionLineFigs(Document, ElementBoundingBox, LegendBoundingBox, col))
            ' The legend figures get their own draw-order label, replacing any set earlier. This
            ' keeps them separate from the body figures' order.
            Sketcher2D.SetDrawOrder(legendSketch.Figures, "018", Sketcher2D.SetDrawOrderMethod.Replace)
            objSketch.Figures.AddRange(legendSketch.Figures)

        End If

        ' A debug outline of the overall bounding box, drawn only when the building's view
        ' settings request it.
        If Building.ViewSettings.DebugBoundingBoxes Then
            Dim poly As vdPolyline = Me.BoundingBox.ToPolyline().ToVdPolyline(Document, Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)
            poly.Label = "099"
            objSketch.Figures.Add(poly)
        End If


        Return objSketch
    End Function
    ''' <summary>
    ''' Draws only the model's 2D symbol, rotated by Angle and placed at Point. It needs both Model
    ''' and Building to be set.
    ''' </summary>
    Public Function GetSketchWithoutLegend(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType) As Sketch
        Dim objSketch As New Sketch(Me)

        Dim bodyColor As Color = Color
        Dim outlineColor As Color = Color
        If selected Then outlineColor = Color.FromArgb(0, 255, 0)
        If sketchType = Sketcher2D.SketchType.Template Then
            bodyColor = Color.LightGray
            outlineColor = Color.White
        End If

        ' This check runs after the Template check. A vertical pump therefore never has an
        ' outline, and a selected vertical pump shows selection on the body color instead.
        If IsVertical Then
            outlineColor = Color.Transparent
            If selected Then
                bodyColor = Color.FromArgb(0, 255, 0)
            End If
        End If

        objSketch.Figures.AddRange(Model.GetModel2DFigures(Document, Point, VelmeMex.Geometry.Angle.DToR(Angle, False), _
                                                            Building.LengthUnit, bodyColor, outlineColor))


        objSketch.SetDrawOrder(objSketch.Figures, "012")

        If Building.ViewSettings.DebugBoundingBoxes Then
            Dim poly As vdPolyline = Me.BoundingBox.ToPolyline().ToVdPolyline(Document, Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)
            poly.Label = "099"
            objSketch.Figures.Add(poly)
        End If

        Return objSketch
    End Function
#End Region

#Region "3D Sketching"
    Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
        Dim objSketch As New Sketch(Me)
        ' The model's 3D figures are built in the model's own frame. ElementMatrix then places and
        ' orients them.
        objSketch.Figures.AddRange(Model.GetModel3DFigures(Document, Building.LengthUnit, Building.ViewSettings.ViewType3D, False, 12))

        If selected Then
            Dim col As Color = Color.FromArgb(0, 255, 0)

            objSketch.Figures.ForEach(Sub(f) f.PenColor.SystemColor = col)
        End If

        ' Uses the 3D matrix variant, so the figures pick up the floor elevation and the pump's Z.
        objSketch.TransformBy(Me.ElementMatrix(False))

        Return objSketch
    End Function

#End Region

#Region "Piping"
    Public ReadOnly Property PipeLinks As PipeLinkCollection Implements IPipeConnectableElement.PipeLinks
        Get
            Return _PipeLinks
        End Get
    End Property

    ''' <summary>
    ''' Matches ports by reference. The port passed in must be the instance held in a link, such as
    ''' one returned by GetConnectionPorts.
    ''' </summary>
    Public Function GetPipeLink(ByVal elementPort As ConnectionPort) As PipeLink Implements IPipeConnectableElement.GetPipeLink
        For Each link As PipeLink In PipeLinks
            If link.PortOnElement Is elementPort Then
                Return link
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Always empty, whatever the status and pairing requested.
    ''' </summary>
    Public Function GetConnectionPoints(status As ConnectionPoint.Status, pairing As ConnectionPoint.Pairing) As IEnumerable(Of ConnectionPoint) Implements IPipeConnectableElement.GetConnectionPoints
        Return New List(Of ConnectionPoint)
    End Function

    ''' <summary>
    ''' Returns the ports stored in the links, which are in place only after UpdateGeometry has run.
    ''' </summary>
    Public Function GetConnectionPorts() As IEnumerable(Of ConnectionPort) Implements IPipeConnectableElement.GetConnectionPorts
        Return PipeLinks.GetPorts
    End Function

    ''' <summary>
    ''' Maps the model's inlet port through the 3D element matrix, names it with the localized
    ''' "PortInlet" suffix when the resource file has one, and copies the connected pipe's fluid.
    ''' The fluid is copied only when it is heating supply or heating return.
    ''' </summary>
    Public ReadOnly Property ConnectionPortInlet As ConnectionPort
        Get
            Dim cpInletElement As ConnectionPort

            cpInletElement = Model.ConnectionPortInlet.GetNewTransformed(Me.ElementMatrix(False))

            Dim objInfo As Dictionary(Of String, String) = ResourceFiles.LoadLocalizedObjectInfo(ResourceFile, Application.Current.Language)
            If objInfo.ContainsKey("PortInlet") Then
                cpInletElement.Name = String.Concat(Name, " ", objInfo("PortInlet"))
            End If

            Dim connPipeIn As ConnectionPipe = Me.InletConnectedPipe
            If connPipeIn IsNot Nothing Then
                If connPipeIn.PipeFluid = PipeRunningFluid.HeatingWaterSupply Then
                    cpInletElement.PipeFluid = PipeRunningFluid.HeatingWaterSupply
                ElseIf connPipeIn.PipeFluid = PipeRunningFluid.HeatingWaterReturn Then
                    cpInletElement.PipeFluid = PipeRunningFluid.HeatingWaterReturn
                End If
            End If
            Return cpInletElement
        End Get
    End Property

    Public ReadOnly Property ConnectionPortOutlet As ConnectionPort
        Get
            Dim cpOutletElement As ConnectionPort

            ' Same steps as ConnectionPortInlet, using the model's outlet port, the "PortOutlet"
            ' resource entry and the outlet pipe's fluid.
            cpOutletElement = Model.ConnectionPortOutlet.GetNewTransformed(Me.ElementMatrix(False))

            Dim objInfo As Dictionary(Of String, String) = ResourceFiles.LoadLocalizedObjectInfo(ResourceFile, Application.Current.Language)
            If objInfo.ContainsKey("PortOutlet") Then
                cpOutletElement.Name = String.Concat(Name, " ", objInfo("PortOutlet"))
            End If


            Dim connPipeIn As ConnectionPipe = Me.OutletConnectedPipe
            If connPipeIn IsNot Nothing Then
                If connPipeIn.PipeFluid = PipeRunningFluid.HeatingWaterSupply Then
                    cpOutletElement.PipeFluid = PipeRunningFluid.HeatingWaterSupply
                ElseIf connPipeIn.PipeFluid = PipeRunningFluid.HeatingWaterReturn Then
                    cpOutletElement.PipeFluid = PipeRunningFluid.HeatingWaterReturn
                End If
            End If
            Return cpOutletElement
        End Get
    End Property

    ''' <summary>
    ''' Holds at most one pipe: the rigid pipe that ends at this pump.
    ''' </summary>
    Public Function GetIncomingPipes() As IEnumerable(Of ConnectionPipe) Implements IPipeConnectableElement.GetIncomingPipes
        Dim list As New ExtendedList(Of ConnectionPipe)           'Pump has one pipe

        If InletConnectedPipe IsNot Nothing Then
            list.Add(InletConnectedPipe)
        End If
        Return list
    End Function

    Public Function GetOutgoingPipes() As IEnumerable(Of ConnectionPipe) Implements IPipeConnectableElement.GetOutgoingPipes
        Dim list As New ExtendedList(Of ConnectionPipe)             'Pump has one pipe

        If OutletConnectedPipe IsNot Nothing Then
            list.Add(OutletConnectedPipe)
        End If
        Return list
    End Function

    ''' <summary>
    ''' Lists incoming pipes before outgoing ones. A Nothing exclusion list is treated as empty.
    ''' </summary>
    Public Function GetConnectedPipes(Optional excludedPipes As IEnumerable(Of ConnectionPipe) = Nothing) As IEnumerable(Of ConnectionPipe) Implements IPipeConnectableElement.GetConnectedPipes
        Dim list = New ExtendedList(Of ConnectionPipe)
        If excludedPipes Is Nothing Then excludedPipes = New List(Of ConnectionPipe)

        For Each pipe In Me.GetIncomingPipes()
            If Not excludedPipes.Contains(pipe) Then
                list.Add(pipe)
            End If
        Next

        For Each pipe In Me.GetOutgoingPipes()
            If Not excludedPipes.Contains(pipe) Then
                list.Add(pipe)
            End If
        Next

        Return list
    End Function

    ''' <summary>
    ''' Reports a single route: the inlet's when there is one, otherwise the outlet's, or none when
    ''' the pump is unconnected.
    ''' </summary>
    Public Function GetDistinctPipeRoutes() As IEnumerable(Of PipeRoute) Implements IPipeConnectableElement.GetDistinctPipeRoutes
        Dim list As New ExtendedList(Of PipeRoute)

        If InletConnectedPipe IsNot Nothing Then
            list.Add(InletConnectedPipe.PipeRoute) ' One Pipe
        ElseIf OutletConnectedPipe IsNot Nothing Then
            list.Add(OutletConnectedPipe.PipeRoute)
        End If
        Return list
    End Function

    ''' <summary>
    ''' The pump is always a Union node in the hydronic tree, whatever fluid is asked for.
    ''' </summary>
    Public Function GetHydronicNodeType(Optional fluid As PipeRunningFluid = PipeRunningFluid.Undefined) As HydronicNodeTypes Implements IPipeConnectableElement.GetHydronicNodeType
        Return HydronicNodeTypes.Union
    End Function

    ''' <summary>
    ''' Represents the minimum diameter of the parts of a pipe-route that are
    ''' contained in this connectable.
    ''' </summary>
    ''' <remarks>
    ''' Since all parts of a pipe-route contained in this connectable are reduced
    ''' to this diameter, the resulting reduction representing this diameter
    ''' may be ommited during documentation.
    ''' </remarks>
    Public ReadOnly Property PipeDmin As Double Implements IPipeConnectableElement.PipeDmin
        Get
            ' Taken from the project's pipe settings, so it is the same for every pump in the
            ' project.
            Return Project.PipeSettings.DminGen
        End Get
    End Property
#End Region

#Region "Quantity estimation"
    ''' <summary>
    ''' One quantity item per pump with a count of 1, carrying the model's table image, names and
    ''' catalogue number. It needs a model with a table.
    ''' </summary>
    Public Function GetQuantityEstimationItems() As List(Of Item) Implements ICountable.GetQuantityEstimationItems
        Dim items As New List(Of QuantityEstimation.Item)
        Dim imageCache = New Cache(Cache.CachingModes.Storage)

        items.Add(New Item(Me.Model, imageCache.GetCachedImage(Me.Model.Table.Image), Me.Name, Me.Model.Table.Name, Me.Model.Name, 1, -1, 0, Me.Model.CatalogueNo))

        Return items
    End Function

    Public ReadOnly Property BoqGroupingKey As String Implements IBoqGroupable.BoqGroupingKey
        Get
            ' Keyed on the model's guid, so pumps sharing a model fall into the same
            ' bill-of-quantities group.
            Return String.Format("{0} Pump", Me.Model.guid)
        End Get
    End Property

    Public Function GetPointTooltip(point As ConnectionPoint) As String Implements IPipeConnectableElement.GetPointTooltip
        ' Connection points carry no tooltip text for pumps.
        Return String.Empty
    End Function
#End Region

End Class
End Namespace
