' Represents a placeable boiler element with an upper and a lower heat exchanger, built on
' HeatEmitter. Exchanger figures (flow, pressure drop, output, area, port) and stored volume come
' from the selected DHWBoilerModel and fall back to 0 or an empty string when no model is set. The
' circuit flow G is chosen by GwMode from these model values, from a flow worked out from
' exchanger output, from a heat-up time calculation, or from a user entry. The rest of the class
' supplies validation warnings, grid column and group layouts, connection ports, bounding boxes,
' riser block data and legend text.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VelmeMex.Projects
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.Units
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel.Validations
Imports VelmeMex.WindowsForms
Imports VelmeMex.Piping.Products

Namespace Elements

''' <summary>
''' Boiler με εναλλάκτες ζεστού νερού χρήσης και θέρμανσης.
''' </summary>
Public Class DHWBoiler
    Inherits HeatEmitter
    Implements IValidatableObject, IHasCategoryHelp

#Region " Stored - Properties - Access - Control "

    ''' <summary>
    ''' The flat is held through an ObjectReference, and the getter casts whatever object it holds,
    ''' so Nothing passes through as no flat.
    ''' </summary>
    Protected _Flat As ObjectReference = New ObjectReference
    Public Property Flat() As Flat
        Get
            Return CType(_Flat.Obj, Flat)
        End Get
        Set(ByVal value As Flat)
            _Flat.Obj = value
        End Set
    End Property

    ''' <summary>
    ''' Shows "-" when no flat is assigned or the flat has no name, so grid cells never receive
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property FlatName As String
        Get
            Return If(Flat?.Name, "-")
        End Get
    End Property

    Public Overrides ReadOnly Property TextInfo() As String
        Get
            ' The Qmin line is replaced by a placeholder when no model is set, even though Qmin
            ' itself would still compute (as 0, since m is then 0).
            Dim Qmin As String = If(Me.Model IsNot Nothing, $"Qmin = {Me.Qmin:N0} {Me.UnitW}", "Qmin= - ")
            Return $"{MyBase.TextInfo}" & vbNewLine & $"{ModelDimensions}" & vbNewLine & $"{Qmin}"
        End Get
    End Property

    Public Property ModelTable() As DHWBoilerTable
        Get
            Return CType(MyBase.ProductTable, DHWBoilerTable)
        End Get
        Set(ByVal value As DHWBoilerTable)
            MyBase.ProductTable = value
        End Set
    End Property

    ''' <summary>
    ''' The setter assigns the product model before calling Calculate, so Calculate reads the new
    ''' model; Calculate currently returns early without a model and does nothing further.
    ''' </summary>
    Public Property Model() As DHWBoilerModel
        Get
            Return CType(MyBase.ProductModel, DHWBoilerModel)
        End Get
        Set(ByVal value As DHWBoilerModel)
            ProductModel = value
            Calculate()
        End Set
    End Property

    ''' <summary>
    ''' The order of the members fixes their stored integer values, because GwMode persists the enum
    ''' through a TInteger via CInt; reordering would change what saved values mean.
    ''' </summary>
    Public Enum DHWBoiler_GwMode
        UpperExchangerPrimaryFlow
        LowerExchangerPrimaryFlow
        UpperExchangerCapacity
        LowerExchangerCapacity
        CalculatedFromHeatingTime
        ''' <summary>
        ''' Ορίστηκε ελεύθερα από τον χρήστη.
        ''' </summary>
        ByUser
    End Enum

    Public Property GwMode() As DHWBoiler_GwMode
        Get
            Return CType(_GwMode.Value, DHWBoiler_GwMode)
        End Get
        Set(ByVal value As DHWBoiler_GwMode)
            _GwMode.Value = CInt(value)
        End Set
    End Property
    ''' <summary>
    ''' The stored default 0 maps to the first enum member, UpperExchangerPrimaryFlow, so a new
    ''' boiler takes its flow from the upper exchanger of its model.
    ''' </summary>
    Protected _GwMode As New TInteger(0, "", "", , , 1, "", "", True, "Cat_FinalWaterFlow", SchemaInfo.PropType.LocStrPermanent, "")

    ''' <summary>
    ''' Die Wassermenge [l/s].
    ''' </summary>
    Public Overrides Property G() As Double
        Get
            ' Each mode reads a different source: the two primary-flow modes return the model's
            ' rated exchanger flow, the capacity modes convert exchanger output to flow, the
            ' heating-time mode sizes flow from volume and Dt, and any other value (ByUser)
            ' returns the stored user entry.
            Select Case Me.GwMode
                Case DHWBoiler_GwMode.LowerExchangerPrimaryFlow : Return Me.LOWER_G
                Case DHWBoiler_GwMode.UpperExchangerPrimaryFlow : Return Me.UPPER_G
                Case DHWBoiler_GwMode.UpperExchangerCapacity : Return Me.Gwc_UpperCapacity
                Case DHWBoiler_GwMode.LowerExchangerCapacity : Return Me.Gwc_LowerCapacity
                Case DHWBoiler_GwMode.CalculatedFromHeatingTime : Return Me.Gwc_HeatingTime
                Case Else : Return _G_User.Value
            End Select
        End Get
        Set(ByVal value As Double)
            ' Only ByUser mode writes the field the getter reads. In the computed modes the value
            ' goes to _G, which this getter never reads, so G keeps reporting the derived flow.
            Dim select_ = Me.GwMode
            Select Case select_
                Case DHWBoiler_GwMode.ByUser : _G_User.Value = value
                Case Else : _G.Value = value
            End Select
        End Set
    End Property
    ''' <summary>
    ''' The efficiency of the boiler.
    ''' </summary>
    Public Property Efficiency() As Double
        Get
            Return _Efficiency.Value
        End Get
        Set(ByVal value As Double)
            _Efficiency.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Efficiency defaults to 0.9 and is given a 0.1 to 1 range. Qmin and Gwc_HeatingTime divide by
    ''' it.
    ''' </summary>
    Protected _Efficiency As New TDouble(0.9, "", "N2", 0.1, 1, 0.01, "", "", True, "Cat_FinalWaterFlow", SchemaInfo.PropType.LocStrPermanent)
    ''' <summary>
    ''' Die eingangstemperatursw basis [Cο].
    ''' </summary>
    Public Property CW_T() As Double
        Get
            Return _CW_T.Value
        End Get
        Set(ByVal value As Double)
            _CW_T.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Cold-water temperature defaults to 15; with the 45 default for HW_T this gives a difference
    ''' of 30, the same as the sigma_DHW fallback used without a model.
    ''' </summary>
    Protected _CW_T As New TDoubleU(15.0, 201, "", "N1", Decimal.MinValue, , , "", "", True, "Cat_DesignTemperatures", SchemaInfo.PropType.LocStrPermanent)

    ''' <summary>
    ''' Die Ausgangstemperatur [Cο].
    ''' </summary>
    Public Property HW_T() As Double
        Get
            Return _HW_T.Value
        End Get
        Set(ByVal value As Double)
            _HW_T.Value = value
        End Set
    End Property
    Protected _HW_T As New TDoubleU(45.0, 201, "", "N1", Decimal.MinValue, , , "", "", True, "Cat_DesignTemperatures", SchemaInfo.PropType.LocStrPermanent)

    ''' <summary>
    ''' Das Zeitintervall [min].
    ''' </summary>
    Public Property Dt() As Integer
        Get
            Return _Dt.Value
        End Get
        Set(ByVal value As Integer)
            _Dt.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Heating time in minutes, default 120. It is converted to seconds (Dt * 60) in Qmin and
    ''' Gwc_HeatingTime.
    ''' </summary>
    Protected _Dt As New TInteger(120, "Δt", "N0", 10, , 5, "WaterBoiler_Dt_USER", "", True, "Cat_FinalWaterFlow", SchemaInfo.PropType.LocStrPermanent)


    ''' <summary>
    ''' The category keys match the category names given to this class's property schemas. Both
    ''' exchanger categories share one help topic.
    ''' </summary>
    Public ReadOnly Property CategoryHelpTopic(ByVal category As String) As String Implements IHasCategoryHelp.CategoryHelpTopic
        Get
            Dim topics As New Dictionary(Of String, String) From {
                {"Cat_General", "basic-data"},
                {"Cat_FinalWaterFlow", "final_water_flow"},
                {"Cat_Model", "model"},
                {"Cat_LowerHeatExchanger", "exchangers"},
                {"Cat_UpperHeatExchanger", "exchangers"},
                {"Cat_Layout", "floorplan"},
                {"Cat_LegendBox", "legend-box"},
                {"Cat_Accessories", "accessories-list"}}
            ' The dictionary is rebuilt on every read; an unknown or differently cased category
            ' yields an empty string rather than an exception.
            Return If(topics.ContainsKey(category), topics(category), String.Empty)
        End Get
    End Property

#Region "LOWER exchanger properties "

    ''' <summary>
    ''' Η μαζική ροή νερού πολλαπλασιαζόμενο επί Φ [kg/s].
    ''' </summary>
    Public ReadOnly Property LOWER_G() As Double
        Get
            ' Reading through Model? gives a nullable value, so every exchanger figure in this
            ' region becomes 0 until a model is chosen.
            Return If(Me.Model?.LOWER_G, 0)
        End Get
    End Property
    ''' <summary>
    ''' Each exchanger property is paired with a SchemaInfo (label, N2 format, exchanger category,
    ''' PropType.GetProduct) and, for numeric values, a unit code field. The capacity flows read
    ''' _LOWER_QUnit and _UPPER_QUnit as the source unit of the exchanger output.
    ''' </summary>
    Private _LOWER_GSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Gwn,Lower", "N2", Decimal.MinValue, , 1, , , False, "Cat_LowerHeatExchanger", SchemaInfo.PropType.GetProduct)
    Private _LOWER_GUnit As Integer = 2401
    ''' <summary>
    ''' Η πτώση πίεσης [kPa].
    ''' </summary>
    Public ReadOnly Property LOWER_Dp() As Double
        Get
            Return If(Me.Model?.LOWER_Dp, 0)
        End Get
    End Property
    Private _LOWER_DpSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Δpwn,Lower", "N2", Decimal.MinValue, , 1, , , False, "Cat_LowerHeatExchanger", SchemaInfo.PropType.GetProduct)
    Private _LOWER_DpUnit As Integer = 701

    ''' <summary>
    ''' Die Leistung[kW].
    ''' </summary>
    Public ReadOnly Property LOWER_Q() As Double
        Get
            Return If(Me.Model?.LOWER_Q, 0)
        End Get
    End Property
    Private _LOWER_QSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pn,Lower", "N2", Decimal.MinValue, , 1, , , False, "Cat_LowerHeatExchanger", SchemaInfo.PropType.GetProduct)
    Private _LOWER_QUnit As Integer = 1901
    ''' <summary>
    ''' Die Fläche des Wärmetauschers [m2].
    ''' </summary>
    Public ReadOnly Property LOWER_AREA() As Double
        Get
            Return If(Me.Model?.LOWER_AREA, 0)
        End Get
    End Property
    Private _LOWER_AREASchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "A", "N2", Decimal.MinValue, , 1, , , False, "Cat_LowerHeatExchanger", SchemaInfo.PropType.GetProduct)
    Private _LOWER_AREAUnit As Integer = 2101

    ''' <summary>
    ''' The lower exchanger reports the model's Port1 and the upper one Port3. An empty string
    ''' stands for no model.
    ''' </summary>
    Public ReadOnly Property LOWER_PORT() As String
        Get
            Return If(Me.Model IsNot Nothing, Model.Port1.ToString, "")
        End Get
    End Property
    Private _LOWER_PORTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, , 1, , , False, "Cat_LowerHeatExchanger", SchemaInfo.PropType.GetProduct)

    ''' <summary>
    ''' Die Leitung.
    ''' </summary>
    Public ReadOnly Property LOWER_PIPE() As String
        Get
            ' Reads the route's pipe model name, and shows a fixed text when either the route or
            ' its model is missing. UPPER_PIPE reads the same PipeRoute.
            Return If(Me.PipeRoute?.Model?.Name, "Not connected yet !!")
        End Get
    End Property
    Private _LOWER_PIPESchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, , 1, , , False, "Cat_LowerHeatExchanger", SchemaInfo.PropType.GetProduct)

#End Region

#Region "UPPER exchanger properties "

    ''' <summary>
    ''' Η μαζική ροή νερού πολλαπλασιαζόμενο επί Φ [kg/s].
    ''' </summary>
    Public ReadOnly Property UPPER_G() As Double
        Get
            Return If(Me.Model?.UPPER_G, 0)
        End Get
    End Property
    Private _UPPER_GSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Gwn,Upper", "N2", Decimal.MinValue, , 1, , , False, "Cat_UpperHeatExchanger", SchemaInfo.PropType.GetProduct)
    Private _UPPER_GUnit As Integer = 2401
    ''' <summary>
    ''' Die Druckabfall [kPa].
    ''' </summary>
    Public ReadOnly Property UPPER_Dp() As Double
        Get
            Return If(Me.Model?.UPPER_Dp, 0)
        End Get
    End Property
    Private _UPPER_DpSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Δpwn,Upper", "N2", Decimal.MinValue, , 1, , , False, "Cat_UpperHeatExchanger", SchemaInfo.PropType.GetProduct)
    Private _UPPER_DpUnit As Integer = 701

    ''' <summary>
    ''' Die Leistung[kW].
    ''' </summary>
    Public ReadOnly Property UPPER_Q() As Double
        Get
            Return If(Me.Model?.UPPER_Q, 0)
        End Get
    End Property
    Private _UPPER_QSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pn,Upper", "N2", Decimal.MinValue, , 1, , , False, "Cat_UpperHeatExchanger", SchemaInfo.PropType.GetProduct)
    Private _UPPER_QUnit As Integer = 1901
    ''' <summary>
    ''' Die Fläche des Wärmetauschers [m2].
    ''' </summary>
    Public ReadOnly Property UPPER_AREA() As Double
        Get
            Return If(Me.Model?.UPPER_AREA, 0)
        End Get
    End Property
    Private _UPPER_AREASchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "A", "N2", Decimal.MinValue, , 1, , , False, "Cat_UpperHeatExchanger", SchemaInfo.PropType.GetProduct)
    Private _UPPER_AREAUnit As Integer = 2101

    Public ReadOnly Property UPPER_PORT() As String
        Get
            Return If(Me.Model IsNot Nothing, Model.Port3.ToString, "")
        End Get
    End Property
    Private _UPPER_PORTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, , 1, , , False, "Cat_UpperHeatExchanger", SchemaInfo.PropType.GetProduct)

    ''' <summary>
    ''' Die Leitung.
    ''' </summary>
    Public ReadOnly Property UPPER_PIPE() As String
        Get
            Return If(Me.PipeRoute?.Model?.Name, "Not connected yet !!")
        End Get
    End Property
    Private _UPPER_PIPESchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, , 1, , , False, "Cat_UpperHeatExchanger", SchemaInfo.PropType.GetProduct)

#End Region

    ''' <summary>
    ''' Das gesamt Volumen [ltr].
    ''' </summary>
    Public ReadOnly Property m() As Double
        Get
            ' Stored water volume in litres from the model. Gwc_HeatingTime and Qmin multiply it
            ' by 4190 as if it were a mass in kg.
            Return If(Me.Model?.WATER_LT, 0)
        End Get
    End Property
    Private _mSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "V", "N2", Decimal.MinValue, , 1, , , False, "Cat_Model", SchemaInfo.PropType.GetProduct)
    Private _mUnit As Integer = 3401

    ''' <summary>
    ''' Der Wasserverbrauch [l/s].
    ''' </summary>
    Public ReadOnly Property Gwc_UpperCapacity() As Double
        Get
            ' The output is brought to unit code 1901; _UPPER_QUnit is also 1901, so this converts
            ' between the same code. Sigma is converted from code 2301 into the project's
            ' temperature-difference unit.
            Dim new_Q As Double = Units.UnitConverter.Convert(UPPER_Q, _UPPER_QUnit, 1901)
            Dim new_d_Θ As Double = Units.UnitConverter.Convert(sigma, 2301, Project.Units.Unit_TemperatureDifference)

            ' Output is multiplied by 1000 before the flow lookup, the same kW-to-W step
            ' Gwc_HeatingTime uses. The resulting flow is then converted from code 2401 into the
            ' project's circuit flow unit. Gwc_LowerCapacity repeats this for the lower exchanger.
            Dim new_G As Double = Piping.Calculations.Hydraulics.FindWaterFlowRate(new_Q * 1000, new_d_Θ)
            Return Units.UnitConverter.Convert(new_G, 2401, Project.Units.Unit_CircuitWaterFlowRate)
        End Get
    End Property
    ''' <summary>
    ''' Der Wasserverbrauch [l/s].
    ''' </summary>
    Public ReadOnly Property Gwc_LowerCapacity() As Double
        Get
            Dim new_Q As Double = Units.UnitConverter.Convert(LOWER_Q, _LOWER_QUnit, 1901)
            Dim new_d_Θ As Double = Units.UnitConverter.Convert(sigma, 2301, Project.Units.Unit_TemperatureDifference)

            Dim new_G As Double = Piping.Calculations.Hydraulics.FindWaterFlowRate(new_Q * 1000, new_d_Θ)
            Return Units.UnitConverter.Convert(new_G, 2401, Project.Units.Unit_CircuitWaterFlowRate)
        End Get
    End Property

#Region "Calculation - DHW"

    ''' <summary>
    ''' Der Wasserverbrauch [l/s].
    ''' </summary>
    Public ReadOnly Property Gwc_HeatingTime() As Double
        Get
            ' Δυναμικότητα σε kwatt.
            Dim new_Q As Double = (Me.m * 4190 * Me.sigma_DHW) / 1000

            ' Load with the efficiency.
            Dim new_P As Double = (new_Q / (Me.Dt * 60 * Me.Efficiency))

            ' The flow of water in l/sec.
            Dim new_G As Double = Piping.Calculations.Hydraulics.FindWaterFlowRate(new_P * 1000, Me.sigma)

            ' Trace with m = 200, sigma_DHW = 30, Dt = 120, Efficiency = 0.9. Heat is 200 * 4190 *
            ' 30 / 1000 = 25140, and dividing by 120 * 60 * 0.9 = 6480 gives 3.88 kW, passed on as
            ' about 3880 W with sigma. Unlike Qmin there is no guard, so a zero Dt or Efficiency
            ' makes the Double division give Infinity or NaN instead of an exception.
            Return Units.UnitConverter.Convert(new_G, 2401, Project.Units.Unit_CircuitWaterFlowRate)
        End Get
    End Property
    ''' <summary>
    ''' Die Temperaturdifferenz T(hot water)-T(cold water) [Cο].
    ''' </summary>
    Public ReadOnly Property sigma_DHW() As Double
        Get
            ' The absolute value keeps the difference positive even if the hot and cold
            ' temperatures are entered the other way round. With no model the value is fixed at 30
            ' whatever the temperatures are.
            Return If(Me.Model Is Nothing, 30, Math.Abs(Me.HW_T - Me.CW_T))
        End Get
    End Property

    ''' <summary>
    ''' Die mindestens erforderliche Heizleistung [W]: the output that heats the stored volume m by
    ''' sigma_DHW within the heating time Dt [min] at the boiler's Efficiency, as in
    ''' Gwc_HeatingTime. Example: m = 200 l, sigma_DHW = 30, Dt = 120, Efficiency = 0.9 give
    ''' about 3880 W. A zero Dt or Efficiency gives 0.
    ''' </summary>
    Public ReadOnly Property Qmin() As Double
        Get
            ' The guard returns 0 instead of dividing by zero or by a negative heating time or
            ' efficiency.
            If Me.Dt <= 0 OrElse Me.Efficiency <= 0 Then Return 0
            Return (Me.m * 4190 * Me.sigma_DHW) / (Me.Dt * 60 * Me.Efficiency)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Both checks only warn, each keyed to the named property: one when no flat is assigned and
    ''' one when no pipe route connects the boiler.
    ''' </summary>
    Public Function Validate() As ValidationResultGroup Implements IValidatableObject.Validate
        Return New ValidationResultGroup(Me).With(
            ValidationResult.Validation("Flat").WarnWhen(Function() Me.Flat Is Nothing).WithWarnMessage("Δεν ορίστηκε διαμέρισμα").NotifyOnPass,
            ValidationResult.Validation("PipeRouteName").WarnWhen(Function() Me.PipeRoute Is Nothing).WithWarnMessage("Δεν συνδέθηκε υδραυλικά").NotifyOnPass)
    End Function

#End Region

#Region "Construction - Finalization"

    ''' <summary>
    ''' Initializes a new instance of DHWBoiler class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Initializes a new instance of DHWBoiler class.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal point As Point, ByVal angle As Double, ByVal elevation As Double, ByVal ModelTable As DHWBoilerTable, ByVal Model As DHWBoilerModel, ByVal fFloor As Floor, flat As Flat, project As HeatingProject)
        ' The base constructor stores the name, placement, product table, model, floor and
        ' project. Only the flat is set here.
        MyBase.New(Name, point, angle, elevation, ModelTable, Model, fFloor, project)

        Me.Flat = flat

        ' The geometry is rebuilt after the flat is set, so the element and legend boxes are
        ' current once construction ends.
        Me.UpdateGeometry()

    End Sub
#End Region

#Region "Validations/Calculations"

    Public Overrides Sub Calculate()

        ' Returns at once when no model is set; with a model it also does nothing.
        If Me.Model Is Nothing Then Exit Sub

    End Sub

    ''' <summary>
    ''' Die automatische Auslegung.
    ''' </summary>
    Public Overrides Sub SizeModel()

    End Sub

#End Region

#Region "GridController"

    ''' <summary>
    ''' These column keys include dotted paths such as Model.DHWBoilerTable.DHWBoilerType.
    ''' GridGroupProperties splits exactly this list, in the same order, into colour groups, so a
    ''' column added here must also be added to a group.
    ''' </summary>
    Public Shared ReadOnly Property GridVisibleColumns() As String()
        Get
            Return New String() {"Name", "FlatName", "CONNECTION_PIPE", "Model.DHWBoilerTable.DHWBoilerType",
                                 "ModelBrandName", "ModelSeriesName", "ModelTable.Name", "Model.Name", "ModelSizing", "ModelDimensions", "m",
                                 "Thita_V", "Thita_R",
                                 "UPPER_Q", "UPPER_AREA", "UPPER_G", "UPPER_Dp", "UPPER_PORT", "UPPER_PIPE",
                                 "LOWER_Q", "LOWER_AREA", "LOWER_G", "LOWER_Dp", "LOWER_PORT", "LOWER_PIPE",
                                 "LegendVisible", "LegendAngle", "LegendTextHeight", "LegendPoint.X", "LegendPoint.Y",
                                 "Point.X", "Point.Y", "Elevation", "Angle"}
        End Get
    End Property

    Public Shared ReadOnly Property GridGroupProperties() As List(Of Triple(Of String, String(), Color))
        Get
            ' Colours are looked up by group key, so each group name below must exist in the
            ' shared colour dictionary.
            Dim GridGroupColors = WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary

            Dim list As New List(Of Triple(Of String, String(), Color))

            list.Add(New Triple(Of String, String(), Color)("GridGroupBasicData", New String() {"Name", "FlatName", "CONNECTION_PIPE", "Model.DHWBoilerTable.DHWBoilerType"}, GridGroupColors("GridGroupBasicData")))
            list.Add(New Triple(Of String, String(), Color)("GridGroupBIMModelData", New String() {"ModelBrandName", "ModelSeriesName", "ModelTable.Name", "Model.Name", "ModelSizing", "ModelDimensions", "m"}, GridGroupColors("GridGroupBIMModelData")))
            list.Add(New Triple(Of String, String(), Color)("GridGroupDesignTemperatures", New String() {"Thita_V", "Thita_R"}, GridGroupColors("GridGroupDesignTemperatures")))
            list.Add(New Triple(Of String, String(), Color)("GridGroupUpperHeatExchanger", New String() {"UPPER_Q", "UPPER_AREA", "UPPER_G", "UPPER_Dp", "UPPER_PORT", "UPPER_PIPE"}, GridGroupColors("GridGroupUpperHeatExchanger")))
            list.Add(New Triple(Of String, String(), Color)("GridGroupLowerHeatExchanger", New String() {"LOWER_Q", "LOWER_AREA", "LOWER_G", "LOWER_Dp", "LOWER_PORT", "LOWER_PIPE"}, GridGroupColors("GridGroupLowerHeatExchanger")))
            list.Add(New Triple(Of String, String(), Color)("GridGroupLegendBox", New String() {"LegendVisible", "LegendAngle", "LegendTextHeight", "LegendPoint.X", "LegendPoint.Y"}, GridGroupColors("GridGroupLegendBox")))
            list.Add(New Triple(Of String, String(), Color)("GridGroupFloorplan", New String() {"Point.X", "Point.Y", "Elevation", "Angle"}, GridGroupColors("GridGroupFloorplan")))

            Return list
        End Get
    End Property

#End Region

#Region "Drawing"

    Protected Overrides ReadOnly Property ConnectionPortInletOnModel As ConnectionPort
        Get
            ' Needs Model to be set, because Model is read without a null check. The model's
            ' boiler inlet port is moved by the element's 3D transform and renamed after the
            ' element, and Nothing passes through unchanged. The outlet property below works the
            ' same way.
            Dim result = Me.Model.ConnectionPortBoilerInlet(Nothing).GetNewTransformed(Me.TransfMatr3D(False))
            If result Is Nothing Then Return Nothing
            result.Name = $"{Me.Name} Inlet"
            Return result
        End Get
    End Property
    Protected Overrides ReadOnly Property ConnectionPortOutletOnModel As ConnectionPort
        Get
            Dim result = Me.Model.ConnectionPortBoilerOutlet(Nothing).GetNewTransformed(Me.TransfMatr3D(False))
            If result Is Nothing Then Return Nothing
            result.Name = $"{Me.Name} Outlet"
            Return result
        End Get
    End Property
    Public ReadOnly Property ConnectionPointOffsetΧ As Double
        Get
            ' A fixed offset of 0.03 in unit code 801, expressed in the building's length unit.
            Return Units.UnitConverter.Convert(0.03, 801, Me.Building.LengthUnit)
        End Get
    End Property

    ''' <summary>
    ''' Το σημείο αναφοράς (Center-point) του στοιχείου.
    ''' </summary>
    Public ReadOnly Property CenterPoint() As Point
        Get
            Return Me.Point
        End Get
    End Property

    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            Dim result As New List(Of aPoint)
            ' The centre grip is always present. The legend grip is added only while the legend is
            ' visible, so the grip count is one or two.
            result.Add(New aPoint(Me.Point, Me, aPoint.PointType.SymbolCenterPoint, -1, ""))
            If IsLegendVisible Then result.Add(New aPoint(Me.LegendPoint, Me, aPoint.PointType.Legend, -1, Nothing))
            Return result
        End Get
    End Property

    ''' <summary>
    ''' The base geometry is updated first. Both boxes are then recomputed, the legend box even when
    ''' the legend is hidden, and the overall box includes the legend only while it is visible.
    ''' </summary>
    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        MyBase.UpdateGeometry(Args)
        _ElementBoundingBox = GetElementBoundingBox()
        _LegendBoundingBox = GetLegendBoundingBox()
        _BoundingBox = Box.FromBoxes(_ElementBoundingBox)
        If IsLegendVisible Then _BoundingBox.ExpandToInclude(_LegendBoundingBox)
    End Sub
    Private Function GetElementBoundingBox() As Box
        ' Polar steps from a point by a distance along an angle in radians. With DiameterU = 1 and
        ' Point at (0,0): centre (0.5,0), pointIn (0.5,0.5), pointOut (0.5,-0.5), P2 (-0.5,-0.5).
        ' The box is therefore a square of side DiameterU centred on Point.
        Dim diameter_U As Double = Me.DiameterU
        Dim centerPoint As Point = Me.CenterPoint.Polar(0, diameter_U / 2)
        Dim pointIn As Point = centerPoint.Polar(Math.PI / 2, diameter_U / 2)
        Dim pointOut As Point = centerPoint.Polar(Math.PI / 2 * 3, diameter_U / 2)

        Dim P2 As Point = pointOut.Polar(Math.PI, diameter_U)
        Dim result As New Box(P2, pointIn)
        Return result
    End Function
    ''' <summary>
    ''' Riser supply and return points are fixed coordinates that do not depend on the element's
    ''' placement.
    ''' </summary>
    Public Overrides ReadOnly Property RiserSupplyPoint As Point
        Get
            Return New Point(0, 12, 0)
        End Get
    End Property
    Public Overrides ReadOnly Property RiserReturnPoint As Point
        Get
            Return New Point(0, 5, 0)
        End Get
    End Property
    ''' <summary>
    ''' Attribute tag and value pairs for the riser block: element name, model name and model
    ''' dimensions.
    ''' </summary>
    Public Overrides ReadOnly Property RiserAttributes As String(,)
        Get
            Return Drawings.General.Att("NO", Me.Name,
                                "MODEL", Me.ModelName,
                                "DIMS", Me.ModelDimensions)
        End Get
    End Property
    Public Overrides ReadOnly Property RiserBlockDWG As String
        Get
            Return "_dhw_boiler_with_one_coil.dwg"
        End Get
    End Property

    Public Overrides ReadOnly Property LegendLines As Integer
        Get
            Return 4
        End Get
    End Property
    ''' <summary>
    ''' The legend shows model name and dimensions, then only lower-exchanger output, flow and
    ''' pressure drop, formatted N1, N1 and N2 in the project's display units.
    ''' </summary>
    Public Overrides ReadOnly Property LegendContents As List(Of String)
        Get
            Dim row2 As String = $"P = {Me.LOWER_Q:N1} {Me.UnitkW}"
            Dim row3 As String = $"G = {Me.LOWER_G:N1} {Me.UnitCircuitG}"
            Dim row4 As String = $"Δp = {Me.LOWER_Dp:N2} {Me.UnitDp}"
            Return New List(Of String) From {Me.ModelName, Me.ModelDimensions, row2, row3, row4}
        End Get
    End Property
    Public Overrides Property Visible3D As Boolean
        Get
            ' The element shows in 3D only when its own flag and the project's boiler view setting
            ' are both on.
            Return MyBase.Visible3D AndAlso Me.Project.ViewSettings.ViewBoilers
        End Get
        Set(value As Boolean)
            ' The setter changes only the element's own flag, so reading the value back can still
            ' give False while boilers are hidden project-wide.
            MyBase.Visible3D = value
        End Set
    End Property

#End Region

End Class

End Namespace
