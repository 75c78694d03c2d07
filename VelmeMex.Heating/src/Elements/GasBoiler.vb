' Represents a gas boiler placed as a heat generator. Typed ModelTable and Model properties sit
' over the base product table and model. Ratings read from the model (DHW output, efficiency,
' 80/60 and 50/30 outputs) are formatted as display strings that feed the text info, the legend
' lines and the riser drawing attributes. UpdateGeometry recomputes the element and legend boxes
' and merges them into the overall box. Connection ports come from the model, transformed by the
' element matrix. A fixed map turns property categories into help topics.
Imports VelmeMex.Products
Imports VelmeMex.Geometry
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.Architectural
Imports VelmeMex.Localization
Imports VelmeMex.DataTypes
Imports VelmeMex.Piping.Products

Namespace Elements

    Public Class GasBoiler
        Inherits HeatGenerator
        Implements WindowsForms.IHasCategoryHelp

        Public Sub New()

        End Sub

        Public Sub New(Name As String, point As Geometry.Point, angle As Double, elevation As Double,
                       Model As GasBoilerModel, fFloor As Architectural.Elements.Floor,
                       flat As Flat, Project As HeatingProject)

            MyBase.new(Name, point, angle, elevation, Model, fFloor, flat, Project)
        End Sub

        ''' <summary>
        ''' The table is stored in the base ProductTable before SizeModel runs, so an override of
        ''' SizeModel sees the new table.
        ''' </summary>
        Public Overloads Property ModelTable() As GasBoilerTable
            Get
                Return ProductTable
            End Get
            Set(Value As GasBoilerTable)
                ProductTable = Value
                SizeModel()
            End Set
        End Property

        ''' <summary>
        ''' Unlike ModelTable, setting the model does not call SizeModel.
        ''' </summary>
        Public Overloads Property Model() As GasBoilerModel
            Get
                Return ProductModel
            End Get
            Set(Value As GasBoilerModel)
                ProductModel = Value

            End Set
        End Property

        ''' <summary>
        ''' The map is rebuilt on every read, and an unknown category gives an empty string. A
        ''' Nothing category makes Dictionary.ContainsKey throw ArgumentNullException.
        ''' </summary>
        Public ReadOnly Property CategoryHelpTopic(category As String) As String Implements WindowsForms.IHasCategoryHelp.CategoryHelpTopic
            Get
                Dim aDictionary As New System.Collections.Generic.Dictionary(Of String, String) From
                        {
                            {"Cat_General", "basic-data"},
                            {"Cat_Model", "boiler-model"},
                            {"Cat_Layout", "floorplan"},
                            {"Cat_LegendBox", "legend-box"},
                            {"Cat_Accessories", "accessories-list"}
                        }

                Return If(aDictionary.ContainsKey(category), aDictionary(category), String.Empty)
            End Get
        End Property

#Region "Schema Info"

        ''' <summary>
        ''' Appends the model dimensions and the maximum 80/60 output (two decimals plus UnitkW) to
        ''' the base text, each on its own line.
        ''' </summary>
        Public Overrides ReadOnly Property TextInfo As String
            Get
                Return String.Format("{0}{1}{2}{3}{4:N2} {5}",
                                     MyBase.TextInfo, vbCrLf, ModelDimensions, vbCrLf, Model.Q_80_60_max, UnitkW)
            End Get

        End Property

        ''' <summary>
        ''' Gives "-" with no model or for a boiler that is not combi. It shows a range only when a
        ''' minimum is set: min 8 and max 24 give "8.0-24.0" followed by UnitkW, and min 0 gives
        ''' just "24.0" and the unit.
        ''' </summary>
        Public ReadOnly Property Q_DHW As String
            Get
                If Model Is Nothing Then
                    Return "-"
                Else

                    If Model.GasBoilerTable.CombiBoiler Then

                        If Model.Q_DHWmin > 0 Then
                            Return String.Format("{0:N1}-{1:N1} {2}", Model.Q_DHWmin, Model.Q_DHWmax, UnitkW)
                        Else
                            Return String.Format("{0:N1} {1}", Model.Q_DHWmax, UnitkW)
                        End If
                    Else

                        Return "-"

                    End If

                End If
            End Get

        End Property
        ''' <summary>
        ''' An efficiency of 0 counts as not given and shows "-"; 92.5 shows "92.5 %".
        ''' </summary>
        Public ReadOnly Property Efficiency As String
            Get
                If Model Is Nothing Then
                    Return "-"
                Else
                    If Model.Efficiency = 0 Then
                        Return "-"
                    Else
                        Return String.Format("{0:N1} %", Model.Efficiency)
                    End If
                End If
            End Get

        End Property

        ''' <summary>
        ''' A range when the minimum is above 0, otherwise just the maximum. Unlike Q50_30, a zero
        ''' maximum still prints as "0.0" with the unit.
        ''' </summary>
        Public ReadOnly Property Q80_60 As String
            Get
                If Model Is Nothing Then
                    Return "-"
                Else

                    If Model.Q_80_60_min > 0 Then
                        Return String.Format("{0:N1}-{1:N1} {2}", Model.Q_80_60_min, Model.Q_80_60_max, UnitkW)
                    Else
                        Return String.Format("{0:N1} {1}", Model.Q_80_60_max, UnitkW)
                    End If

                End If
            End Get

        End Property

        ''' <summary>
        ''' With no model this reads "(80/60°C)=-".
        ''' </summary>
        Public ReadOnly Property Q80_60_Legend As String
            Get
                Return String.Format("(80/60°C)={0}", Q80_60)
            End Get
        End Property

        ''' <summary>
        ''' Checks three cases: a range if the minimum is above 0, the maximum alone if only it is
        ''' set, and "-" when both are 0.
        ''' </summary>
        Public ReadOnly Property Q50_30 As String
            Get
                If Model Is Nothing Then
                    Return "-"
                Else

                    If Model.Q_50_30_min > 0 Then
                        Return String.Format("{0:N1}-{1:N1} {2}", Model.Q_50_30_min, Model.Q_50_30_max, UnitkW)
                    ElseIf Model.Q_50_30_max > 0 Then
                        Return String.Format("{0:N1} {1}", Model.Q_50_30_max, UnitkW)
                    Else

                        Return "-"

                    End If

                End If
            End Get

        End Property

        Public ReadOnly Property Q50_30_Legend As String
            Get
                Return String.Format("(50/30°C)={0}", Q50_30)
            End Get
        End Property


        ''' <summary>
        ''' The "Cat_Model" category ties these schemas to the "boiler-model" topic returned by
        ''' CategoryHelpTopic.
        ''' </summary>
        Private _Q_DHWSchema As SchemaInfo =
        SchemaInfo.GetSchemaInfo(0, "Pn", "", Decimal.MinValue, Decimal.MaxValue, 1, , , , "Cat_Model")

        Public Overrides Sub SizeModel()

        End Sub

        Private _EfficiencySchema As SchemaInfo =
        SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, , , , "Cat_Model")

        Private _Q80_60Schema As SchemaInfo =
        SchemaInfo.GetSchemaInfo(0, "Pn", "", Decimal.MinValue, Decimal.MaxValue, 1, , , , "Cat_Model")

        Private _Q50_30Schema As SchemaInfo =
        SchemaInfo.GetSchemaInfo(0, "Pn", "", Decimal.MinValue, Decimal.MaxValue, 1, , , , "Cat_Model")

        ''' <summary>
        ''' Builds a new list on each read, in this order: name, dimensions, 80/60 legend, 50/30
        ''' legend.
        ''' </summary>
        Public Overrides ReadOnly Property LegendContents As System.Collections.Generic.List(Of String)
            Get
                Return New System.Collections.Generic.List(Of String) From
                        {
                            ModelName,
                            ModelDimensions,
                            Q80_60_Legend,
                            Q50_30_Legend
                        }
            End Get
        End Property

#End Region

#Region "Updates Interface"

        ''' <summary>
        ''' Places the model's heating-water inlet at the boiler's position and rotation by
        ''' transforming it with ElementMatrix(False).
        ''' </summary>
        Protected Overrides ReadOnly Property ConnectionPortInletOnModel() As ConnectionPort
            Get
                Dim aPort As ConnectionPort = Model.ConnectionPortHeatingWaterInlet.GetNewTransformed(Me.ElementMatrix(False))

                If aPort Is Nothing Then
                    Return Nothing
                Else
                    Return aPort
                End If

            End Get
        End Property

        ''' <summary>
        ''' Same transform as the inlet, applied to the model's heating-water outlet.
        ''' </summary>
        Protected Overrides ReadOnly Property ConnectionPortOutletOnModel() As ConnectionPort
            Get
                Dim aPort As ConnectionPort = Model.ConnectionPortHeatingWaterOutlet.GetNewTransformed(Me.ElementMatrix(False))

                If aPort Is Nothing Then
                    Return Nothing
                Else
                    Return aPort
                End If

            End Get
        End Property

        ''' <summary>
        ''' Runs after the base update. Both boxes are cached in fields, but the overall box starts
        ''' from the element box alone and grows to include the legend only while the legend is
        ''' visible, so a hidden legend never enlarges it.
        ''' </summary>
        Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
            MyBase.UpdateGeometry(Args)

            _ElementBoundingBox = GetElementBoundingBox()
            _LegendBoundingBox = GetLegendBoundingBox()

            _BoundingBox = Geometry.Box.FromBoxes(New Geometry.Box() {_ElementBoundingBox})

            If IsLegendVisible Then
                _BoundingBox.ExpandToInclude(_LegendBoundingBox)
            End If
        End Sub

        ''' <summary>
        ''' Walks the corners of a LengthU × DepthU rectangle centred on Point and rotated by Angle,
        ''' then boxes them. At angle 0 with Point (0,0), LengthU 600 and DepthU 400, the corners
        ''' are (-300,200), (300,200), (300,-200) and (-300,-200).
        ''' </summary>
        Private Function GetElementBoundingBox() As Geometry.Box
            Dim aAngle As Double = Angle.DToR
            Dim aHalfDepth As Double = DepthU / 2
            Dim p1 As Geometry.Point = Point.Polar(aAngle + System.Math.PI / 2, aHalfDepth)
            p1 = p1.Polar(aAngle + System.Math.PI, LengthU / 2)
            Dim p2 As Geometry.Point = p1.Polar(aAngle, LengthU)
            Dim p3 As Geometry.Point = p2.Polar(aAngle - System.Math.PI / 2, DepthU)
            Dim p4 As Geometry.Point = p3.Polar(aAngle + System.Math.PI, LengthU)

            Return Geometry.Box.FromPoints(New Geometry.Point() {p1, p2, p3, p4})
        End Function

#End Region

#Region "DWG Drawing"

        ''' <summary>
        ''' Fixed coordinates, identical for every boiler and independent of its placement. A new
        ''' Point is returned on each read.
        ''' </summary>
        Public Overrides ReadOnly Property RiserSupplyPoint As Geometry.Point
            Get
                Return New Geometry.Point(41, 4, 0)
            End Get
        End Property

        Public Overrides ReadOnly Property RiserReturnPoint As Geometry.Point
            Get
                Return New Geometry.Point(45, 0, 0)
            End Get
        End Property

        Public Overrides ReadOnly Property RiserBlockDWG As String
            Get
                Return "_gas_boiler1_new.dwg"
            End Get
        End Property

        ''' <summary>
        ''' Passes tag and value pairs in order to Drawings.General.Att. L, H and D use Length,
        ''' Height and Depth, not the LengthU and DepthU that the geometry uses: Length 600 gives
        ''' "600" followed by UnitDim.
        ''' </summary>
        Public Overrides ReadOnly Property RiserAttributes As String(,)
            Get
                Return Drawings.General.Att("FLAT",
                                   FlatName,
                                   "NO",
                                   [Name],
                                   "MODEL",
                                   ModelName,
                                   "Q1",
                                   String.Format("Q80/60={0}", Q80_60),
                                   "Q2",
                                   String.Format("Q50/30={0}", Q50_30),
                                   "L",
                                   String.Format("{0:N0} {1}", Length, UnitDim),
                                   "H",
                                   String.Format("{0:N0} {1}", Height, UnitDim),
                                   "D",
                                   String.Format("{0:N0} {1}", Depth, UnitDim)
                                  )
            End Get
        End Property


#End Region

    End Class

End Namespace
