' Three product-table classes describe DX air conditioners: outdoor units, indoor units and split
' systems. Each class derives from ModelTable and implements IModelWithConnections. Each stores
' the same five settings (fan location, heat pump operation, inverter drive, thermal solar support
' and hot water tank support) in TInteger and TBoolean holders and exposes them as typed
' properties. The list properties start from the base class's lists and add this table's own
' property names, and the group list pairs a group key with member names and a colour. Operation
' is read while the groups are built, so the heating group appears only for HeatingAndCooling.
Imports VelmeMex.DataTypes
Imports VelmeMex.DataTypes.SchemaInfo
Imports VelmeMex.Heating.Products.UI
Imports VelmeMex.Licensing
Imports VelmeMex.Piping.Products
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.TSystem
Imports System.ComponentModel


Namespace Products


    ''' <summary>
    ''' DX air conditioner outdoor unit products table.
    ''' </summary>
    Public Class DXAirConditionerOutDoorUnitTable : Inherits ModelTable : Implements IModelWithConnections

#Region "Properties"
        ''' <summary>
        ''' Fan Location
        ''' </summary>
        Private _FanLocation As New TInteger(1, , , Decimal.MinValue, , 1)
        ''' <summary>
        ''' Reads and writes the number kept in _FanLocation, converting it to FanLocations. The
        ''' cast does not check that the stored number is a defined member of the enumeration.
        ''' </summary>
        Public Property [FanLocation]() As FanLocations
            Get
                Return CType(_FanLocation.Value, FanLocations)
            End Get
            Set(ByVal value As FanLocations)
                _FanLocation.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Heat pump operation
        ''' </summary>
        Private _Operation As New TInteger(3, , , Decimal.MinValue, , 1)
        ''' <summary>
        ''' Kept as a number in _Operation and cast to HeatPumpOperations on read.
        ''' ModelGroupProperties reads this value, so changing it changes which groups that list
        ''' holds on its next read.
        ''' </summary>
        Public Property [Operation]() As HeatPumpOperations
            Get
                Return CType(_Operation.Value, HeatPumpOperations)
            End Get
            Set(value As HeatPumpOperations)
                _Operation.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Inverter driven or not
        ''' </summary>
        Private _InverterDriven As New TBoolean(True, True, , , "Cat_Specific", PropType.DisplaySelection, ,)
        ''' <summary>
        ''' Passes straight through to the TBoolean holder, which keeps the value. The holder is
        ''' built with the "Cat_Specific" category string and PropType.DisplaySelection, and each of
        ''' the three flags below follows the same pattern.
        ''' </summary>
        Public Property [InverterDriven]() As Boolean
            Get
                Return _InverterDriven.Value
            End Get
            Set(value As Boolean)
                _InverterDriven.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Has Thermal Solar Support
        ''' </summary>
        Private _HasThermalSolarSupport As New TBoolean(False, True, , , "Cat_Specific", PropType.DisplaySelection, ,)
        ''' <summary>
        ''' Same pass-through pattern as InverterDriven, but the holder is built with False where
        ''' InverterDriven's holder has True.
        ''' </summary>
        Public Property [HasThermalSolarSupport]() As Boolean
            Get
                Return _HasThermalSolarSupport.Value
            End Get
            Set(value As Boolean)
                _HasThermalSolarSupport.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Has hot water tank support
        ''' </summary>
        Private _HasDomesticHotWaterTank As New TBoolean(False, True, , , "Cat_Specific", PropType.DisplaySelection, ,)
        ''' <summary>
        ''' Same pass-through pattern as HasThermalSolarSupport, with its own holder.
        ''' </summary>
        Public Property [HasDomesticHotWaterTank]() As Boolean
            Get
                Return _HasDomesticHotWaterTank.Value
            End Get
            Set(value As Boolean)
                _HasDomesticHotWaterTank.Value = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' NameOf turns the two port members of DXAirConditionerOutDoorUnitModel into the strings
        ''' "OU_LiquidPort1" and "OU_GasPort2" when the code is compiled, so renaming those members
        ''' updates this array. The same names appear as prefixes in the plain string lists below,
        ''' and a rename does not update those.
        ''' </summary>
        Public ReadOnly Property ConnectionProperties() As String() Implements IModelWithConnections.ConnectionProperties
            Get
                Return {NameOf(DXAirConditionerOutDoorUnitModel.OU_LiquidPort1), NameOf(DXAirConditionerOutDoorUnitModel.OU_GasPort2)}
            End Get
        End Property

        ''' <summary>
        ''' Outdoor Main Form
        ''' </summary>
        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                ' Returns the type name of pnlHeatingModels, which is the same panel type that
                ' GetModelMainPanel constructs. The key therefore names the panel that is built
                ' for it.
                Return GetType(pnlHeatingModels).Name
            End Get
        End Property


        ''' <summary>
        ''' Builds a new pnlHeatingModels on every call and hands it the products container. No
        ''' instance is cached here.
        ''' </summary>
        Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
            Return New pnlHeatingModels(pnl)
        End Function

        ''' <summary>
        ''' Only this constructor assigns Image and DimensionDrawing. A table made with New(Name)
        ''' keeps whatever the base constructor leaves in them.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Image = "products\products_dx_airconditioners_outdoor_noname.png"
            DimensionDrawing = "Products\dimension_drawing_heat_pump_monobloc.jpg"
        End Sub

        Public Sub New(Name As String)
            MyBase.New(Name)
        End Sub


        ''' <summary>
        ''' Copies the base list into a fresh list and appends the five setting names at the end, so
        ''' the list returned by the base property is not changed.
        ''' </summary>
        Public Overrides ReadOnly Property TableVisibleProperties As List(Of String)
            Get
                Dim lst As New List(Of String)
                lst.AddRange(MyBase.TableVisibleProperties)
                lst.AddRange(New String() {"Operation", "InverterDriven", "FanLocation", "HasDomesticHotWaterTank", "HasThermalSolarSupport"})
                Return lst
            End Get
        End Property

        Public Overrides ReadOnly Property TableVisibleColumns As List(Of String)
            Get
                Dim lst As New List(Of String)
                lst.AddRange(MyBase.TableVisibleColumns)
                ' Inserting at index 3 places the five settings after the first three base
                ' columns. With base columns a, b, c, d the result is a, b, c, Operation,
                ' InverterDriven, FanLocation, HasDomesticHotWaterTank, HasThermalSolarSupport, d.
                ' The base list needs at least three entries, or InsertRange throws
                ' ArgumentOutOfRangeException.
                lst.InsertRange(3, New String() {"Operation", "InverterDriven", "FanLocation", "HasDomesticHotWaterTank", "HasThermalSolarSupport"})

                Return lst
            End Get
        End Property

        ''' <summary>
        ''' Model Properties 
        ''' </summary>
        Public Overrides ReadOnly Property ModelVisibleProperties() As List(Of String)
            Get
                ' Unlike the two table lists, this inserts directly into the list object returned
                ' by the base property, without copying it first.
                Dim lst As List(Of String) = MyBase.ModelVisibleProperties
                ' Thirty-two names go in at index 3, so the base list needs at least three
                ' entries. The heating figures are listed whatever Operation holds; only the group
                ' list depends on it. The dotted entries start with the port names returned by
                ' ConnectionProperties.
                lst.InsertRange(3, New String() {
                    "QH", "COP", "SCOP", "EnergyLabel_Heating", "AnnualConsumption_Heating",
                    "QC", "EER", "SEER", "EnergyLabel_Cooling", "AnnualConsumption_Cooling",
                    "OU_Length", "OU_Height", "OU_Depth", "OU_KG", "OU_SoundPowerLevel", "OU_SoundPressureLevel",
                    "PHASES", "VOLTAGE", "FREQUENCY", "OU_NUMBER_OF_FANS", "OU_RNC_A", "OU_CB_In",
                    "REFRIGERANT_PIPE_Lmin", "REFRIGERANT_PIPE_Lmax", "REFRIGERANT_PIPE_DHmax", "OU_LiquidPort1.DNViewValue", "OU_GasPort2.DNViewValue",
                    "OU_LiquidPort1.Side", "OU_LiquidPort1.X", "OU_LiquidPort1.Y", "OU_GasPort2.X", "OU_GasPort2.Y"
                })
                Return lst
            End Get
        End Property

        ''' <summary>
        ''' Property groups of the model grid; the heating group is shown only for heating and cooling operation
        ''' </summary>
        Public Overrides ReadOnly Property ModelGroupProperties() As List(Of Triple(Of String, String(), Color))
            Get
                ' Colours are looked up by key. Each key used below must exist in the dictionary,
                ' or the indexer throws KeyNotFoundException.
                Dim clrs As Dictionary(Of String, Color) = VelmeMex.WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary
                Dim col2 As List(Of Triple(Of String, String(), Color)) = MyBase.ModelGroupProperties

                ' oldValue is a second reference to the same list as col2, not a copy, so the
                ' AddRange below extends col2.
                Dim oldValue As List(Of Triple(Of String, String(), Color)) = col2

                ' Five outdoor groups, each a Triple of group key, member names and colour. The
                ' refrigerant pipe group takes a fixed LightYellow, and the connection point group
                ' reuses the cooling capacity colour.
                Dim lstGridGroupOutUnitProperties As New List(Of Triple(Of String, String(), Color))
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupCoolingCapacity2", New String() {"QC", "EER", "SEER", "EnergyLabel_Cooling", "AnnualConsumption_Cooling"}, clrs("GridGroupCoolingCapacity")))
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupOutUnitDimensions", New String() {"OU_Length", "OU_Height", "OU_Depth", "OU_KG", "OU_SoundPowerLevel", "OU_SoundPressureLevel"}, clrs("GridGroupDimensions")))
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupOutUnitElectrical", New String() {"PHASES", "VOLTAGE", "FREQUENCY", "OU_NUMBER_OF_FANS", "OU_RNC_A", "OU_CB_In"}, clrs("GridGroupOutUnitElectrical")))
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupRefrigerantPipe", New String() {"REFRIGERANT_PIPE_Lmin", "REFRIGERANT_PIPE_Lmax", "REFRIGERANT_PIPE_DHmax", "OU_LiquidPort1.DNViewValue", "OU_GasPort2.DNViewValue"}, Color.LightYellow))
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupOutdoorConnectionPoint", New String() {"OU_LiquidPort1.Side", "OU_LiquidPort1.X", "OU_LiquidPort1.Y", "OU_GasPort2.X", "OU_GasPort2.Y"}, clrs("GridGroupCoolingCapacity")))

                ' After this step the base groups come first, followed by the five outdoor groups
                ' in the order they were added.
                oldValue.AddRange(lstGridGroupOutUnitProperties)

                ' Any Operation other than HeatingAndCooling leaves the heating group out. With
                ' base groups A, B, C, Insert(2) gives A, B, heating, C, cooling, dimensions,
                ' electrical, pipe, connection point. The index is always valid because the five
                ' groups added above make the list at least five long.
                If (Operation = HeatPumpOperations.HeatingAndCooling) Then
                    col2.Insert(2, New Triple(Of String, String(), Color)("GridGroupHeatingCapacity2", New String() {"QH", "COP", "SCOP", "EnergyLabel_Heating", "AnnualConsumption_Heating"}, clrs("GridGroupHeatingCapacity")))
                End If

                ' The list returned here is the one the base property returned, now holding the
                ' added groups.
                Return col2
            End Get
        End Property

    End Class


    ''' <summary>
    ''' DX air conditioner indoor unit products table.
    ''' </summary>
    Public Class DXAirConditionerInDoorUnitTable : Inherits ModelTable : Implements IModelWithConnections


#Region "Properties"

        ''' <summary>
        ''' Fan Location
        ''' </summary>
        Private _FanLocation As New TInteger(1, , , Decimal.MinValue, , 1)
        ''' <summary>
        ''' Same storage and unchecked cast as the outdoor table's FanLocation.
        ''' </summary>
        Public Property [FanLocation]() As FanLocations
            Get
                Return CType(_FanLocation.Value, FanLocations)
            End Get
            Set(ByVal value As FanLocations)
                _FanLocation.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Heat pump operation
        ''' </summary>
        Private _Operation As New TInteger(3, , , Decimal.MinValue, , 1)
        ''' <summary>
        ''' As in the outdoor table, ModelGroupProperties reads this value to decide whether the
        ''' heating group is built.
        ''' </summary>
        Public Property [Operation]() As HeatPumpOperations
            Get
                Return CType(_Operation.Value, HeatPumpOperations)
            End Get
            Set(value As HeatPumpOperations)
                _Operation.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Inverter driven or not
        ''' </summary>
        Private _InverterDriven As New TBoolean(True, True, , , "Cat_Specific", PropType.DisplaySelection, ,)
        ''' <summary>
        ''' Pass-through to the TBoolean holder, set up the same way as in the outdoor table.
        ''' </summary>
        Public Property [InverterDriven]() As Boolean
            Get
                Return _InverterDriven.Value
            End Get
            Set(value As Boolean)
                _InverterDriven.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Has Thermal Solar Support
        ''' </summary>
        Private _HasThermalSolarSupport As New TBoolean(False, True, , , "Cat_Specific", PropType.DisplaySelection, ,)
        ''' <summary>
        ''' Pass-through to its own TBoolean holder.
        ''' </summary>
        Public Property [HasThermalSolarSupport]() As Boolean
            Get
                Return _HasThermalSolarSupport.Value
            End Get
            Set(value As Boolean)
                _HasThermalSolarSupport.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Has hot water tank support
        ''' </summary>
        Private _HasDomesticHotWaterTank As New TBoolean(False, True, , , "Cat_Specific", PropType.DisplaySelection, ,)
        ''' <summary>
        ''' Pass-through to its own TBoolean holder.
        ''' </summary>
        Public Property [HasDomesticHotWaterTank]() As Boolean
            Get
                Return _HasDomesticHotWaterTank.Value
            End Get
            Set(value As Boolean)
                _HasDomesticHotWaterTank.Value = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Main panel key
        ''' </summary>
        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                ' Names the same panel type that GetModelMainPanel below constructs.
                Return GetType(pnlHeatingModels).Name
            End Get
        End Property


        ''' <summary>
        ''' A new panel is built for each call.
        ''' </summary>
        Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
            Return New pnlHeatingModels(pnl)
        End Function

        ''' <summary>
        ''' This indoor table is given its own image, but a dimension drawing path that does not
        ''' follow the naming of the other two tables.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Image = "products\products_dx_airconditioners_indoor_noname.png"
            DimensionDrawing = "products\dimension_drawing_fcus_aermec_fcwi.png"
        End Sub

        ''' <summary>
        ''' Leaves Image and DimensionDrawing as the base constructor sets them.
        ''' </summary>
        Public Sub New(Name As String)
            MyBase.New(Name)
        End Sub


        Public Overrides ReadOnly Property TableVisibleProperties As List(Of String)
            Get
                ' A fresh copy of the base list with the five settings appended, so the base list
                ' stays unchanged.
                Dim lst As New List(Of String)
                lst.AddRange(MyBase.TableVisibleProperties)
                lst.AddRange(New String() {"Operation", "InverterDriven", "FanLocation", "HasDomesticHotWaterTank", "HasThermalSolarSupport"})
                Return lst
            End Get
        End Property


        Public Overrides ReadOnly Property TableVisibleColumns As List(Of String)
            Get
                Dim lst As New List(Of String)
                lst.AddRange(MyBase.TableVisibleColumns)
                ' Same index-3 insert as the outdoor table, so the base list needs at least three
                ' columns.
                lst.InsertRange(3, New String() {"Operation", "InverterDriven", "FanLocation", "HasDomesticHotWaterTank", "HasThermalSolarSupport"})
                Return lst
            End Get
        End Property


        ''' <summary>
        ''' Model Properties 
        ''' </summary>
        Public Overrides ReadOnly Property ModelVisibleProperties() As List(Of String)
            Get
                ' Works on the base property's own list object, as in the outdoor table.
                Dim lst As List(Of String) = MyBase.ModelVisibleProperties
                ' Fifteen indoor names go in at index 3. Only QH and QC are listed here, without
                ' the efficiency, energy label or electrical fields of the outdoor table.
                lst.InsertRange(3, New String() {
                    "QH", "QC",
                    "IU_Length", "IU_Height", "IU_Depth", "IU_KG", "IU_SoundPowerLevel", "IU_SoundPressureLevel",
                    "IU_LiquidPort1.DNViewValue", "IU_GasPort2.DNViewValue",
                    "IU_LiquidPort1.Side", "IU_LiquidPort1.X", "IU_LiquidPort1.Y", "IU_GasPort2.X", "IU_GasPort2.Y"
                })
                Return lst
            End Get
        End Property

        Public ReadOnly Property ConnectionProperties() As String() Implements IModelWithConnections.ConnectionProperties
            Get
                ' Names the two indoor port members of DXAirConditionerInDoorUnitModel. The IU_
                ' prefixes in the string lists must match these names.
                Return {NameOf(DXAirConditionerInDoorUnitModel.IU_LiquidPort1), NameOf(DXAirConditionerInDoorUnitModel.IU_GasPort2)}
            End Get
        End Property

        ''' <summary>
        ''' Property groups of the model grid
        ''' </summary>
        Public Overrides ReadOnly Property ModelGroupProperties() As List(Of Triple(Of String, String(), Color))
            Get
                ' Every colour key used below must exist in this dictionary.
                Dim clrs As Dictionary(Of String, Color) = VelmeMex.WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary
                Dim col2 As List(Of Triple(Of String, String(), Color)) = MyBase.ModelGroupProperties

                ' oldValue and col2 are the same list, so the groups added through oldValue are
                ' part of what is returned.
                Dim oldValue As List(Of Triple(Of String, String(), Color)) = col2

                Dim lstGridGroupOutUnitProperties As New List(Of Triple(Of String, String(), Color))
                ' The indoor cooling group carries QC alone.
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupCoolingCapacity2", New String() {"QC"}, clrs("GridGroupCoolingCapacity")))
                ' Here the heating group follows the cooling group. As in the outdoor and split
                ' tables, it is added only for HeatingAndCooling.
                If (Operation = HeatPumpOperations.HeatingAndCooling) Then
                    lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupHeatingCapacity2", New String() {"QH"}, clrs("GridGroupHeatingCapacity")))
                End If
                ' Because the heating group was appended before this one, not inserted later, the
                ' order with base groups A, B, C and HeatingAndCooling is A, B, C, cooling,
                ' heating, dimensions, pipe, connection point. Without heating it is A, B, C,
                ' cooling, dimensions, pipe, connection point.
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupInUnitDimensions", New String() {"IU_Length", "IU_Height", "IU_Depth", "IU_KG", "IU_SoundPowerLevel", "IU_SoundPressureLevel"}, clrs("GridGroupDimensions")))
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupRefrigerantPipe", New String() {"IU_LiquidPort1.DNViewValue", "IU_GasPort2.DNViewValue"}, Color.LightYellow))
                ' The indoor connection point group uses the heating capacity colour, where the
                ' outdoor table's connection group uses the cooling capacity colour.
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupIndoorConnectionPoint", New String() {"IU_LiquidPort1.Side", "IU_LiquidPort1.X", "IU_LiquidPort1.Y", "IU_GasPort2.X", "IU_GasPort2.Y"}, clrs("GridGroupHeatingCapacity")))
                oldValue.AddRange(lstGridGroupOutUnitProperties)

                ' The base property's list is returned with the indoor groups appended.
                Return col2
            End Get
        End Property

    End Class

    ''' <summary>
    ''' DX air conditioner split system products table.
    ''' </summary>
    Public Class DXAirConditionerSplitSystemTable : Inherits ModelTable : Implements IModelWithConnections

#Region "Properties"

        ''' <summary>
        ''' Fan Location
        ''' </summary>
        Private _FanLocation As New TInteger(1, , , Decimal.MinValue, , 1)
        ''' <summary>
        ''' Same storage and unchecked cast as in the other two tables.
        ''' </summary>
        Public Property [FanLocation]() As FanLocations
            Get
                Return CType(_FanLocation.Value, FanLocations)
            End Get
            Set(ByVal value As FanLocations)
                _FanLocation.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Heat pump operation
        ''' </summary>
        Private _Operation As New TInteger(3, , , Decimal.MinValue, , 1)
        ''' <summary>
        ''' Read by ModelGroupProperties to decide whether the heating group is inserted.
        ''' </summary>
        Public Property [Operation]() As HeatPumpOperations
            Get
                Return CType(_Operation.Value, HeatPumpOperations)
            End Get
            Set(value As HeatPumpOperations)
                _Operation.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Inverter driven or not
        ''' </summary>
        Private _InverterDriven As New TBoolean(True, True, , , "Cat_Specific", PropType.DisplaySelection, ,)
        ''' <summary>
        ''' Pass-through to the TBoolean holder, set up the same way as in the other tables.
        ''' </summary>
        Public Property [InverterDriven]() As Boolean
            Get
                Return _InverterDriven.Value
            End Get
            Set(value As Boolean)
                _InverterDriven.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Has Thermal Solar Support
        ''' </summary>
        Private _HasThermalSolarSupport As New TBoolean(False, True, , , "Cat_Specific", PropType.DisplaySelection, ,)
        ''' <summary>
        ''' Pass-through to its own TBoolean holder.
        ''' </summary>
        Public Property [HasThermalSolarSupport]() As Boolean
            Get
                Return _HasThermalSolarSupport.Value
            End Get
            Set(value As Boolean)
                _HasThermalSolarSupport.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Has hot water tank support
        ''' </summary>
        Private _HasDomesticHotWaterTank As New TBoolean(False, True, , , "Cat_Specific", PropType.DisplaySelection, ,)
        ''' <summary>
        ''' Pass-through to its own TBoolean holder.
        ''' </summary>
        Public Property [HasDomesticHotWaterTank]() As Boolean
            Get
                Return _HasDomesticHotWaterTank.Value
            End Get
            Set(value As Boolean)
                _HasDomesticHotWaterTank.Value = value
            End Set
        End Property

#End Region

        Public ReadOnly Property ConnectionProperties() As String() Implements IModelWithConnections.ConnectionProperties
            Get
                ' Only the outdoor ports of DXAirConditionerSplitSystemModel are returned. The IU_
                ' port entries below are plain strings that do not appear in this array.
                Return {NameOf(DXAirConditionerSplitSystemModel.OU_LiquidPort1), NameOf(DXAirConditionerSplitSystemModel.OU_GasPort2)}
            End Get
        End Property

        ''' <summary>
        ''' Main panel key
        ''' </summary>
        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                ' Names the same panel type that GetModelMainPanel builds.
                Return GetType(pnlHeatingModels).Name
            End Get
        End Property


        ''' <summary>
        ''' A new panel is built for each call.
        ''' </summary>
        Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
            Return New pnlHeatingModels(pnl)
        End Function

        ''' <summary>
        ''' Sets the split system image and drawing; the named constructor below does not set them.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Image = "products\products_dx_split_systems_noname.png"
            DimensionDrawing = "products\dimension_drawing_dx_split_systems_noname.png"
        End Sub

        Public Sub New(Name As String)
            MyBase.New(Name)
        End Sub

        ''' <summary>
        ''' Appends the five settings to a copy of the base list.
        ''' </summary>
        Public Overrides ReadOnly Property TableVisibleProperties As List(Of String)
            Get
                Dim lst As New List(Of String)
                lst.AddRange(MyBase.TableVisibleProperties)
                lst.AddRange(New String() {"Operation", "InverterDriven", "FanLocation", "HasDomesticHotWaterTank", "HasThermalSolarSupport"})
                Return lst
            End Get
        End Property

        ''' <summary>
        ''' Inserts the five settings after the third base column, as in the other tables.
        ''' </summary>
        Public Overrides ReadOnly Property TableVisibleColumns As List(Of String)
            Get
                Dim lst As New List(Of String)
                lst.AddRange(MyBase.TableVisibleColumns)
                lst.InsertRange(3, New String() {"Operation", "InverterDriven", "FanLocation", "HasDomesticHotWaterTank", "HasThermalSolarSupport"})
                Return lst
            End Get
        End Property

        ''' <summary>
        ''' Model Properties 
        ''' </summary>
        Public Overrides ReadOnly Property ModelVisibleProperties() As List(Of String)
            Get
                ' Inserts into the base property's own list object.
                Dim lst As List(Of String) = MyBase.ModelVisibleProperties
                ' Forty-five names go in at index 3. They include both units' catalogue numbers,
                ' dimensions and connection points. Only the outdoor port sizes (DNViewValue) are
                ' listed; the indoor ones are not.
                lst.InsertRange(3, New String() {
                    "QH", "COP", "SCOP", "EnergyLabel_Heating", "AnnualConsumption_Heating",
                    "QC", "EER", "SEER", "EnergyLabel_Cooling", "AnnualConsumption_Cooling",
                    "OU_Catalogue_No", "OU_Length", "OU_Height", "OU_Depth", "OU_KG", "OU_SoundPowerLevel", "OU_SoundPressureLevel",
                    "PHASES", "VOLTAGE", "FREQUENCY", "OU_NUMBER_OF_FANS", "OU_RNC_A", "OU_CB_In",
                    "IU_Catalogue_No", "IU_Length", "IU_Height", "IU_Depth", "IU_KG", "IU_SoundPowerLevel", "IU_SoundPressureLevel",
                    "REFRIGERANT_PIPE_Lmin", "REFRIGERANT_PIPE_Lmax", "REFRIGERANT_PIPE_DHmax", "OU_LiquidPort1.DNViewValue", "OU_GasPort2.DNViewValue",
                    "OU_LiquidPort1.Side", "OU_LiquidPort1.X", "OU_LiquidPort1.Y", "OU_GasPort2.X", "OU_GasPort2.Y",
                    "IU_LiquidPort1.Side", "IU_LiquidPort1.X", "IU_LiquidPort1.Y", "IU_GasPort2.X", "IU_GasPort2.Y"
                })
                Return lst
            End Get
        End Property


        ''' <summary>
        ''' Property groups of the model grid; the heating group is shown only for heating and cooling operation
        ''' </summary>
        Public Overrides ReadOnly Property ModelGroupProperties() As List(Of Triple(Of String, String(), Color))
            Get
                ' Every colour key below must exist in this dictionary, or the indexer throws
                ' KeyNotFoundException.
                Dim clrs As Dictionary(Of String, Color) = VelmeMex.WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary
                Dim col2 As List(Of Triple(Of String, String(), Color)) = MyBase.ModelGroupProperties

                ' oldValue aliases col2, so the AddRange at the end of this block extends col2.
                Dim oldValue As List(Of Triple(Of String, String(), Color)) = col2

                ' Seven groups, covering both units. The two dimension groups share the
                ' GridGroupDimensions colour, and the pipe group lists only outdoor port sizes.
                Dim lstGridGroupOutUnitProperties As New List(Of Triple(Of String, String(), Color))
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupCoolingCapacity2", New String() {"QC", "EER", "SEER", "EnergyLabel_Cooling", "AnnualConsumption_Cooling"}, clrs("GridGroupCoolingCapacity")))
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupOutUnitDimensions", New String() {"OU_Catalogue_No", "OU_Length", "OU_Height", "OU_Depth", "OU_KG", "OU_SoundPowerLevel", "OU_SoundPressureLevel"}, clrs("GridGroupDimensions")))
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupOutUnitElectrical", New String() {"PHASES", "VOLTAGE", "FREQUENCY", "OU_NUMBER_OF_FANS", "OU_RNC_A", "OU_CB_In"}, clrs("GridGroupOutUnitElectrical")))
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupInUnitDimensions", New String() {"IU_Catalogue_No", "IU_Length", "IU_Height", "IU_Depth", "IU_KG", "IU_SoundPowerLevel", "IU_SoundPressureLevel"}, clrs("GridGroupDimensions")))
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupRefrigerantPipe", New String() {"REFRIGERANT_PIPE_Lmin", "REFRIGERANT_PIPE_Lmax", "REFRIGERANT_PIPE_DHmax", "OU_LiquidPort1.DNViewValue", "OU_GasPort2.DNViewValue"}, Color.LightYellow))
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupOutdoorConnectionPoint", New String() {"OU_LiquidPort1.Side", "OU_LiquidPort1.X", "OU_LiquidPort1.Y", "OU_GasPort2.X", "OU_GasPort2.Y"}, clrs("GridGroupCoolingCapacity")))
                lstGridGroupOutUnitProperties.Add(New Triple(Of String, String(), Color)("GridGroupIndoorConnectionPoint", New String() {"IU_LiquidPort1.Side", "IU_LiquidPort1.X", "IU_LiquidPort1.Y", "IU_GasPort2.X", "IU_GasPort2.Y"}, clrs("GridGroupHeatingCapacity")))

                ' The seven split groups now follow the base groups in the order they were added.
                oldValue.AddRange(lstGridGroupOutUnitProperties)
                ' HeatingAndCooling puts the heating group at index 2. With base groups A, B, C
                ' the result is A, B, heating, C, cooling, outdoor dimensions and the rest. The
                ' list already has at least seven entries, so index 2 is always valid.
                If (Operation = HeatPumpOperations.HeatingAndCooling) Then
                    col2.Insert(2, New Triple(Of String, String(), Color)("GridGroupHeatingCapacity2", New String() {"QH", "COP", "SCOP", "EnergyLabel_Heating", "AnnualConsumption_Heating"}, clrs("GridGroupHeatingCapacity")))
                End If

                ' The base property's list is returned with the split groups, plus the heating
                ' group when Operation is HeatingAndCooling.
                Return col2
            End Get
        End Property

    End Class

End Namespace
