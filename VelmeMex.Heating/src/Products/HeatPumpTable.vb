' Describes a heat pump product table on top of the shared model table. It keeps its
' category-specific settings in typed value wrappers, exposed as enum or Boolean properties. It
' also reports which property names the table grid, the model grid and the column groups should
' show, and builds the detail panels from string keys. The Operation, HeatPumpType,
' HasElectricHeater and HasDomesticHotWaterTank values are read each time ModelGroupProperties is
' evaluated, so they decide which column groups appear. The "Port1" and "Port2" prefixes in the
' column lists match the names returned by ConnectionProperties.
Imports VelmeMex.DataTypes
Imports VelmeMex.Piping.Products
Imports VelmeMex.Reports
Imports VelmeMex.Units
Imports VelmeMex.Utilities
Imports VelmeMex.Serialization
Imports VelmeMex.Localization.Heating
Imports System.Drawing
Imports System.Windows.Forms

Namespace Products

  ''' <summary>
  ''' Adds the heat pump settings and grid layout to ModelTable, and exposes two water ports through
  ''' IModelWithConnections.
  ''' </summary>
  Public Class HeatPumpTable
    Inherits VelmeMex.Products.ModelTable
    Implements VelmeMex.Piping.Products.IModelWithConnections


    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal Name As String)
      MyBase.New(Name)
    End Sub

    ''' <summary>
    ''' The value is held as an integer and the property casts it to FanLocations. CType on an enum
    ''' does not check the value, so a stored integer outside the enum's members is returned
    ''' unchanged.
    ''' </summary>
    Private _FanLocation As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Specific", SchemaInfo.PropType.Integer, "")
    Public Property FanLocation() As FanLocations
      Get
        ' An undefined integer here comes back as an enum value that matches none of the named
        ' members.
        Return CType(_FanLocation.Value, FanLocations)
      End Get
      Set(ByVal Value As FanLocations)
        _FanLocation.Value = Value
      End Set
    End Property

    ''' <summary>
    ''' Works like _FanLocation: an integer store that is cast to HeatPumpTypes, with no range check
    ''' on the enum.
    ''' </summary>
    Private _HeatPumpType As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Specific", SchemaInfo.PropType.Integer, "")
    Public Property HeatPumpType() As HeatPumpTypes
      Get
        Return CType(_HeatPumpType.Value, HeatPumpTypes)
      End Get
      Set(ByVal Value As HeatPumpTypes)
        _HeatPumpType.Value = Value
      End Set
    End Property

    ''' <summary>
    ''' Built the same way as the three other flag wrappers below except for its first constructor
    ''' argument, which is True here and False for them.
    ''' </summary>
    Private _InverterDriven As New TBoolean(True, True, "", "", "Cat_Specific", SchemaInfo.PropType.Boolean, "YesNo", "")
    Public Property InverterDriven() As Boolean
      Get
        Return _InverterDriven.Value
      End Get
      Set(ByVal Value As Boolean)
        _InverterDriven.Value = Value
      End Set
    End Property

    Private _HasThermalSolarSupport As New TBoolean(False, True, "", "", "Cat_Specific", SchemaInfo.PropType.Boolean, "YesNo", "")
    Public Property HasThermalSolarSupport() As Boolean
      Get
        Return _HasThermalSolarSupport.Value
      End Get
      Set(ByVal Value As Boolean)
        _HasThermalSolarSupport.Value = Value
      End Set
    End Property

    Private _HasDomesticHotWaterTank As New TBoolean(False, True, "", "", "Cat_Specific", SchemaInfo.PropType.Boolean, "YesNo", "")
    Public Property HasDomesticHotWaterTank() As Boolean
      Get
        Return _HasDomesticHotWaterTank.Value
      End Get
      Set(ByVal Value As Boolean)
        _HasDomesticHotWaterTank.Value = Value
      End Set
    End Property

    Private _HasElectricHeater As New TBoolean(False, True, "", "", "Cat_Specific", SchemaInfo.PropType.Boolean, "YesNo", "")
    Public Property HasElectricHeater() As Boolean
      Get
        Return _HasElectricHeater.Value
      End Get
      Set(ByVal Value As Boolean)
        _HasElectricHeater.Value = Value
      End Set
    End Property

    ''' <summary>
    ''' Operation is read by ModelGroupProperties to decide whether the cooling column group is
    ''' added.
    ''' </summary>
    Private _Operation As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Specific", SchemaInfo.PropType.Integer, "")
    Public Property Operation() As HeatPumpOperations
      Get
        Return CType(_Operation.Value, HeatPumpOperations)
      End Get
      Set(ByVal Value As HeatPumpOperations)
        _Operation.Value = Value
      End Set
    End Property

    'Port 1 = Input port, port 2 = Output Port
    ReadOnly Property ConnectionProperties() As String() Implements IModelWithConnections.ConnectionProperties
      Get
        ' A new array is built on every read. The names are the prefixes used in column names such
        ' as "Port1.X", so a rename must be made in those column lists too.
        Return {"Port1", "Port2"}
      End Get
    End Property

    Public Overrides ReadOnly Property TableVisibleProperties() As System.Collections.Generic.List(Of String)
      Get
        ' Copies the base names into a new list so that the appends below never touch the list the
        ' base returned.
        Dim vp As List(Of String) = New List(Of String)
        vp.AddRange(MyBase.TableVisibleProperties)
        ' The seven settings are added after all base entries, in this order.
        vp.AddRange(New String() {NameOf(HeatPumpType), NameOf(Operation), NameOf(InverterDriven), NameOf(FanLocation), NameOf(HasDomesticHotWaterTank), NameOf(HasThermalSolarSupport), NameOf(HasElectricHeater)})
        Return vp
      End Get
    End Property

    Public Overrides ReadOnly Property TableVisibleColumns() As System.Collections.Generic.List(Of String)
      Get
        Dim vp As List(Of String) = New List(Of String)
        vp.AddRange(MyBase.TableVisibleColumns)
        ' Inserts the settings at index 3, which needs at least three base columns; fewer would
        ' make InsertRange throw. For example, base [A,B,C,D] becomes
        ' [A,B,C,HeatPumpType,…,HasElectricHeater,D].
        vp.InsertRange(3, New String() {NameOf(HeatPumpType), NameOf(Operation), NameOf(InverterDriven), NameOf(FanLocation), NameOf(HasDomesticHotWaterTank), NameOf(HasThermalSolarSupport), NameOf(HasElectricHeater)})
        Return vp
      End Get

    End Property

    Public Overrides ReadOnly Property ModelVisibleProperties() As System.Collections.Generic.List(Of String)
      Get
        ' Unlike the two properties above, this inserts into the list returned by the base rather
        ' than into a copy.
        Dim vp As List(Of String) = MyBase.ModelVisibleProperties
        ' Inserted at index 3, which likewise needs the base list to hold at least three entries.
        ' These names must match the column keys grouped in ModelGroupProperties.
        vp.InsertRange(3, New String() {"Port1.Side", "Port1.X", "Port1.Y", "Port1.Z", "Port1.DNViewValue", "Port1.ThreadType", "Port1.DNViewUnits",
                                             "Port2.Side", "Port2.X", "Port2.Y", "Port2.Z", "Port2.DNViewValue", "Port2.ThreadType", "Port2.DNViewUnits",
                                                  "QH_30_35", "COP_30_35", "QH_40_45", "COP_40_45", "QH_47_55", "COP_47_55",
                                                  "QH_55_65", "COP_55_65", "QC_18_23", "EER_18_23", "QC_7_12", "EER_7_12",
                                                  "OU_Length", "OU_Height", "OU_Depth", "OU_KG", "OU_REFRIGERANT", "PHASES", "VOLTAGE", "FREQUENCY", "OU_NUMBER_OF_FANS", "OU_RNC_A", "OU_CB_In",
                                                  "NoOfElectricHeater", "ElectricHeaterkW",
                                                  "IU_Catalogue_No", "IU_Length", "IU_Height", "IU_Depth", "IU_KG", "IU_TANK_VOLUME",
                                                  "REFRIGERANT_PIPE_Lmin", "REFRIGERANT_PIPE_Lmax", "REFRIGERANT_PIPE_DHmax",
                                                  "FreonPort1.Side", "FreonPort1.X", "FreonPort1.Y",
                                                  "FreonPort2.Side", "FreonPort2.X", "FreonPort2.Y"})
        Return vp
      End Get
    End Property

    Public Overrides ReadOnly Property ModelHiddenColumnsIfRowsAreZero() As System.Collections.Generic.List(Of String)
      Get
        ' QH_30_35 and COP_30_35 are left out of this list, so that first capacity pair stays
        ' visible even when every row holds zero.
        Return New List(Of String) From {"QH_40_45", "COP_40_45", "QH_47_55", "COP_47_55",
                                         "QH_55_65", "COP_55_65", "QC_18_23", "EER_18_23", "QC_7_12", "EER_7_12"}
      End Get
    End Property

    ''' <summary>
    ''' Gets the grouping of properties for the model/grid. 
    ''' </summary>
    Public Overrides ReadOnly Property ModelGroupProperties() As System.Collections.Generic.List(Of TSystem.Triple(Of String, String(), Color))
      Get
        ' Colours are looked up by key. Both dimension groups use the "GridGroupDimensions" colour
        ' rather than a key named after their own group.
        Dim gridColorDict = WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary
        ' New groups are appended to the base groups, so the base groups come first in the grid.
        Dim ug As List(Of TSystem.Triple(Of String, String(), Color)) = MyBase.ModelGroupProperties

        ug.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupHeatingCapacity", {"QH_30_35", "COP_30_35", "QH_40_45", "COP_40_45",
                                                             "QH_47_55", "COP_47_55", "QH_55_65", "COP_55_65"}, gridColorDict("GridGroupHeatingCapacity")))

        ' The cooling group is added only for HeatingAndCooling. For any other operation its
        ' columns stay in the visible list but belong to no group.
        If Operation = HeatPumpOperations.HeatingAndCooling Then
          ug.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupCoolingCapacity", {"QC_18_23", "EER_18_23",
            "QC_7_12", "EER_7_12"}, gridColorDict("GridGroupCoolingCapacity")))
        End If


        ug.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupOutUnitDimensions", {"OU_Length", "OU_Height", "OU_Depth",
                                                            "OU_KG", "OU_REFRIGERANT"}, gridColorDict("GridGroupDimensions")))

        ug.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupOutUnitElectrical", {"PHASES", "VOLTAGE", "FREQUENCY", "OU_NUMBER_OF_FANS", "OU_RNC_A", "OU_CB_In"}, gridColorDict("GridGroupOutUnitElectrical")))

        ' Uses a fixed colour instead of a dictionary entry, the same one used for the refrigerant
        ' pipe group.
        If HasElectricHeater Then ug.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupElectricHeater", {"NoOfElectricHeater", "ElectricHeaterkW"}, Color.LightYellow))

        ' Only split units get the indoor-unit and refrigerant-pipe groups. With a hot water tank,
        ' the indoor group gains IU_TANK_VOLUME as its last column.
        If HeatPumpType = HeatPumpTypes.Split Then
          If HasDomesticHotWaterTank Then
            ug.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupInUnitDimensions", {"IU_Catalogue_No", "IU_Length", "IU_Height",
                                                              "IU_Depth", "IU_KG", "IU_REFRIGERANT", "IU_TANK_VOLUME"}, gridColorDict("GridGroupDimensions")))
          Else
            ug.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupInUnitDimensions", {"IU_Catalogue_No", "IU_Length", "IU_Height",
                                                              "IU_Depth", "IU_KG", "IU_REFRIGERANT"}, gridColorDict("GridGroupDimensions")))
          End If


          ug.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupRefrigerantPipe", {"REFRIGERANT_PIPE_Lmin", "REFRIGERANT_PIPE_Lmax",
                                       "REFRIGERANT_PIPE_DHmax", "FreonPort1.Side", "FreonPort1.X", "FreonPort1.Y", "FreonPort2.Side", "FreonPort2.X", "FreonPort2.Y"}, Color.LightYellow))
        End If


        ' The inlet and outlet groups are added last, so the water port columns always follow
        ' every other group.
        ug.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupWInlet", {"Port1.Side", "Port1.X", "Port1.Y", "Port1.Z", "Port1.DNViewUnits",
                                                              "Port1.DNViewValue", "Port1.ThreadType"}, Color.PaleTurquoise))

        ug.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupWOutlet", {"Port2.Side", "Port2.X", "Port2.Y", "Port2.Z", "Port2.DNViewUnits",
                                                                      "Port2.DNViewValue", "Port2.ThreadType"}, Color.Pink))

        Return ug
      End Get
    End Property

    Public Overrides ReadOnly Property ModelMainPanelKey() As String
      Get
        ' The key is the type name of the panel that GetModelMainPanel creates, so the two must
        ' name the same type.
        Return GetType(VelmeMex.Heating.Products.UI.pnlHeatingModels).Name
      End Get
    End Property

    Public Overrides Function GetModelMainPanel(pnl As VelmeMex.Products.UI.IProductsContainer) As VelmeMex.Products.UI.IModelMainPanel
      Return New VelmeMex.Heating.Products.UI.pnlHeatingModels(pnl)
    End Function

    Public Overrides ReadOnly Property ModelPanelKeys As String()
      Get
        ' Lists one key, and GetModelPanel recognises exactly that key.
        Return {GetType(VelmeMex.Heating.Products.UI.pnlHeatPumpModelSpecific).Name}
      End Get
    End Property

    ''' <summary>
    ''' Compares the key with the panel type name. Any other key falls through to Nothing, which
    ''' callers must handle.
    ''' </summary>
    Public Overrides Function GetModelPanel(key As String, units As VelmeMex.Units, language As String) As VelmeMex.Products.UI.IModelSpecificPanel
      Select Case key
        Case GetType(VelmeMex.Heating.Products.UI.pnlHeatPumpModelSpecific).Name
          Return New VelmeMex.Heating.Products.UI.pnlHeatPumpModelSpecific(units)
      End Select
      Return Nothing
    End Function

  End Class

End Namespace
