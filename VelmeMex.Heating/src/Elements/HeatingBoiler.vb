' Represents a heating boiler element built on the generic heat generator. It exposes the
' inherited product table and model as boiler-specific types. It turns the model's ratings into
' display strings that feed the text info, the legend box and the riser block attributes. It also
' builds the boiler's transformed water ports and its bounding boxes.
Imports System.Collections.Generic
Imports VelmeMex.Applications
Imports VelmeMex.Products
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms

Namespace Elements

    Public Class HeatingBoiler
        Inherits HeatGenerator
        Implements IHasCategoryHelp

#Region "Private Fields"

        ''' <summary>
        ''' Each schema descriptor is built with the Cat_Model category, the Double property type
        ''' and Decimal.MinValue/MaxValue as its two bounds. Three of them share the "Pn" key, while
        ''' the efficiency one has an empty key.
        ''' </summary>
        Private _Q_DHWSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pn", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.Double, False, "")
        Private _EfficiencySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.Double, False, "")
        Private _Q80_60Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pn", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.Double, False, "")
        Private _Q50_30Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pn", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.Double, False, "")

#End Region 'Private Fields

#Region "Construction"

        ''' <summary>
        ''' Parameterless constructor that adds no setup of its own beyond the base defaults.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Forwards every argument to HeatGenerator, so a boiler is created with a model typed as
        ''' HeatBoilerModel, which may still be Nothing.
        ''' </summary>
        Public Sub New(name As String, point As Point, angle As Double, elevation As Double, ByVal Model As Heating.Products.HeatBoilerModel, fFloor As Architectural.Elements.Floor, Flat As Flat, project As HeatingProject)
            MyBase.New(name, point, angle, elevation, Model, fFloor, Flat, project)
        End Sub

#End Region 'Construction

#Region "Properties"

        Public Overloads Property ModelTable As Heating.Products.HeatBoilerTable
            Get
                ' CType throws InvalidCastException if the inherited table holds another table
                ' type.
                Return CType(ProductTable, Heating.Products.HeatBoilerTable)
            End Get
            Set
                ProductTable = Value
                ' Called after the table is assigned. The override below is empty, so setting a
                ' table does not choose a model.
                SizeModel()
            End Set
        End Property

        Public Overloads Property Model As Heating.Products.HeatBoilerModel
            Get
                ' Like the table getter, this is a cast of the inherited model. Assigning a model
                ' does not call SizeModel.
                Return CType(ProductModel, Heating.Products.HeatBoilerModel)
            End Get
            Set
                ProductModel = Value
            End Set
        End Property

#End Region 'Properties

#Region "Category Helps"

        Public ReadOnly Property CategoryHelpTopic(ByVal category As String) As String Implements IHasCategoryHelp.CategoryHelpTopic
            Get
                ' The dictionary is rebuilt on every read. Keys use the default case-sensitive
                ' comparer.
                Dim TopicsDict As New Dictionary(Of String, String) From {
                    {"Cat_General", "basic-data"},
                    {"Cat_Model", "heat-pump-model"},
                    {"Cat_HeatingPower", "heat-pump-heating-capacity"},
                    {"Cat_CoolingPower", "heat-pump-cooling-capacity"},
                    {"Cat_Layout", "floorplan"},
                    {"Cat_LegendBox", "legend-box"},
                    {"Cat_Accessories", "accessories-list"}
                }
                ' Any unknown category gives String.Empty rather than throwing.
                Return If(TopicsDict.ContainsKey(category), TopicsDict(category), String.Empty)
            End Get
        End Property

#End Region 'Category Helps

#Region "Methods"

        ''' <summary>
        ''' Empty override, so sizing never changes the chosen model for a boiler.
        ''' </summary>
        Public Overrides Sub SizeModel()
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function

#End Region 'Methods

#Region "Display String Properties"

        Public Overrides ReadOnly Property TextInfo As String
            Get
                ' N0 rounds the maximum power to whole kW, so 24.6 shows as "25 kW". With no
                ' model, the null-conditional yields an empty value and the last line is just the
                ' unit.
                Return $"{MyBase.TextInfo}{vbCrLf}{ModelDimensions}{vbCrLf}{Model?.Qmax:N0} {UnitkW}"
            End Get
        End Property

        Public ReadOnly Property Q_DHW As String
            Get
                If Model Is Nothing Then Return "-"
                ' Any minimum that is not positive, including a negative one, counts as no range.
                ' For example, min 0 and max 24 gives "24.0 kW", while min 5 and max 24 gives
                ' "5.0-24.0 kW". A zero maximum still prints "0.0 kW".
                If Not (Model.Q_DHWmin > 0) Then
                    Return $"{Model.Q_DHWmax:N1} {UnitkW}"
                End If
                Return $"{Model.Q_DHWmin:N1}-{Model.Q_DHWmax:N1} {UnitkW}"
            End Get
        End Property

        Public ReadOnly Property Efficiency As String
            Get
                If Model Is Nothing Then Return "-"
                ' An efficiency of exactly 0 is treated as unset. A value of 92.456 shows as "92.5
                ' %".
                If Model.Efficiency = 0 Then Return "-"
                Return $"{Model.Efficiency:N1} %"
            End Get
        End Property

        Public ReadOnly Property Q80_60 As String
            Get
                If Model Is Nothing Then Return "-"
                ' Uses the same min/max rule as Q_DHW.
                If Not (Model.Q_80_60_min > 0) Then
                    Return $"{Model.Q_80_60_max:N1} {UnitkW}"
                End If
                Return $"{Model.Q_80_60_min:N1}-{Model.Q_80_60_max:N1} {UnitkW}"
            End Get
        End Property

        Public ReadOnly Property Q80_60_Legend As String
            Get
                ' With no model this still produces a label, "(80/60°C)=-".
                Return $"(80/60°C)={Q80_60}"
            End Get
        End Property

        Public ReadOnly Property Q50_30 As String
            Get
                If Model Is Nothing Then Return "-"
                ' Unlike Q80_60, this property ends in "-" when both values are non-positive. For
                ' example, min 0 and max 0 gives "-", and min 0 and max 20 gives "20.0 kW".
                If Model.Q_50_30_min > 0 Then
                    Return $"{Model.Q_50_30_min:N1}-{Model.Q_50_30_max:N1} {UnitkW}"
                End If
                If Model.Q_50_30_max > 0 Then
                    Return $"{Model.Q_50_30_max:N1} {UnitkW}"
                End If
                Return "-"
            End Get
        End Property

        Public ReadOnly Property Q50_30_Legend As String
            Get
                Return $"(50/30°C)={Q50_30}"
            End Get
        End Property

#End Region 'Display String Properties

#Region "Legend Box"

        Public Overrides ReadOnly Property LegendContents As List(Of String)
            Get
                ' A new list is built on each read, and the order here is the order of the legend
                ' lines.
                Return New List(Of String) From {
                    ModelName,
                    ModelDimensions,
                    Q80_60_Legend,
                    Q50_30_Legend
                }
            End Get
        End Property

#End Region 'Legend Box

#Region "Graphical Display"

        Protected Overrides ReadOnly Property ConnectionPortInletOnModel As Piping.Products.ConnectionPort
            Get
                ' Create model inlet connection port transformed on the boiler
                Dim ModelInletPort As Piping.Products.ConnectionPort = Model.ConnectionPortWaterInlet(Nothing)?.GetNewTransformed(Me.ElementMatrix(False))

                If ModelInletPort Is Nothing Then Return Nothing

                'Update connection port name
                Dim ResourceDict As Dictionary(Of String, String) = ResourceFiles.LoadLocalizedObjectInfo(ResourceFile, Applications.Application.Current.Language)
                ' The localized resource is loaded on every read. If the key is absent, the port
                ' keeps the model's own name.
                If ResourceDict.ContainsKey("PortFinalInlet") Then ModelInletPort.Name = Name & " " & ResourceDict("PortFinalInlet")

                'Return model inlet port
                Return ModelInletPort
            End Get
        End Property

        Protected Overrides ReadOnly Property ConnectionPortOutletOnModel As Piping.Products.ConnectionPort
            Get
                ' Mirrors the inlet property, using the outlet port and the "PortFinalOutlet"
                ' resource key.
                Dim ModelOutletPort As Piping.Products.ConnectionPort = Model.ConnectionPortWaterOutlet(Nothing)?.GetNewTransformed(Me.ElementMatrix(False))

                If ModelOutletPort Is Nothing Then Return Nothing

                'Update connection port name
                Dim ResourceDict As Dictionary(Of String, String) = ResourceFiles.LoadLocalizedObjectInfo(ResourceFile, Applications.Application.Current.Language)
                If ResourceDict.ContainsKey("PortFinalOutlet") Then ModelOutletPort.Name = Name & " " & ResourceDict("PortFinalOutlet")

                'Return model outlet port
                Return ModelOutletPort
            End Get
        End Property

        ''' <summary>
        ''' The element and legend boxes are refreshed after the base update. The overall box starts
        ''' from the element box and grows to the legend box only while the legend is visible.
        ''' </summary>
        Public Overloads Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
            MyBase.UpdateGeometry(Args)

            _ElementBoundingBox = GetElementBoundingBox()
            _LegendBoundingBox = GetLegendBoundingBox()

            _BoundingBox = Box.FromBoxes({_ElementBoundingBox})
            If IsLegendVisible Then _BoundingBox.ExpandToInclude(_LegendBoundingBox)
        End Sub

        Private Function GetElementBoundingBox() As Box
            ' Traces a LengthU by DepthU rectangle around Point, rotated by the element angle
            ' converted to radians. With angle 0, length 100 and depth 60, the corners relative to
            ' Point are (-50,30), (50,30), (50,-30) and (-50,-30).
            Dim TravelAngleRad As Double = Geometry.Angle.DToR(Angle, False)

            Dim pA As Point = Point.Polar(TravelAngleRad + System.Math.PI / 2, DepthU / 2)
            pA = pA.Polar(TravelAngleRad + System.Math.PI, LengthU / 2)
            Dim pB As Point = pA.Polar(TravelAngleRad, LengthU)
            Dim pC As Point = pB.Polar(TravelAngleRad - System.Math.PI / 2, DepthU)
            Dim pD As Point = pC.Polar(TravelAngleRad + System.Math.PI, LengthU)

            Return Box.FromPoints({pA, pB, pC, pD})
        End Function

        Public Overrides ReadOnly Property RiserSupplyPoint As Point
            Get
                ' Fixed coordinate that does not depend on the model or its size.
                Return New Point(44, 45, 0, -1, -1)
            End Get
        End Property

        Public Overrides ReadOnly Property RiserReturnPoint As Point
            Get
                ' Fixed coordinate that does not depend on the model or its size.
                Return New Point(54, 5, 0, -1, -1)
            End Get
        End Property

        Public Overrides ReadOnly Property RiserBlockDWG As String
            Get
                Return "_floor_Standing_boiler1_new.dwg"
            End Get
        End Property

        Public Overrides ReadOnly Property RiserAttributes As String(,)
            Get
                ' Att takes tag/value pairs in sequence. The Q values reuse the legend strings, so
                ' a missing rating appears as "Q80/60=-". The dimensions are rounded to whole
                ' units.
                Return Drawings.General.Att(
                    "FLAT", FlatName,
                    "NO", Name,
                    "MODEL", ModelName,
                    "Q1", $"Q80/60={Q80_60}",
                    "Q2", $"Q50/30={Q50_30}",
                    "L", $"{Length:N0} {UnitDim}",
                    "H", $"{Height:N0} {UnitDim}",
                    "D", $"{Depth:N0} {UnitDim}"
                )
            End Get
        End Property

#End Region 'Graphical Display

    End Class

End Namespace
