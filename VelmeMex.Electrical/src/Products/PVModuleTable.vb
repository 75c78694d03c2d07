' Describes a photovoltaic module as a product table that extends ModelTable with construction,
' electrical, dimensional and temperature data. Each public property is a thin wrapper over a
' private typed field (TString, TDouble, TDoubleU or TInteger) that carries the default value and
' display settings, so reading or writing a property only touches that field's Value. The
' overridden list properties tell the base table which property names to show as columns and how
' to group and colour the model grid. GetModelMainPanel and ModelMainPanelKey both refer to
' pnlElectricalModels, so the panel and its key stay paired.
Imports VelmeMex.DataTypes

Namespace Products

	''' <summary>
	''' Adds module-specific fields to the generic ModelTable; the enums below are nested here and
	''' are used by the enum-typed properties.
	''' </summary>
	Public Class PVModuleTable
        Inherits VelmeMex.Products.ModelTable

        ''' <summary>
        ''' Both constructors only forward to the base class; all module defaults come from the
        ''' inline field initializers, so every new instance starts with the same values.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(Name As String)
            MyBase.New(Name)
        End Sub

#Region "PROPERTIES"

        ''' <summary>
        ''' The string properties (OutputCable, PowerTolerance, OperatingTemperature, BlockIEC) are
        ''' free text with no parsing, so a value such as "-40 °C ~ +85 °C" is kept exactly as
        ''' entered.
        ''' </summary>
        Public Property OutputCable As String
            Get
                Return _OutputCable.Value
            End Get
            Set(value As String)
                _OutputCable.Value = value
            End Set
        End Property

        Public Property PowerTolerance As String
            Get
                Return _PowerTolerance.Value
            End Get
            Set(value As String)
                _PowerTolerance.Value = value
            End Set
        End Property

        Public Property OperatingTemperature As String
            Get
                Return _OperatingTemperature.Value
            End Get
            Set(value As String)
                _OperatingTemperature.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Numeric properties read and write the wrapped field's Value directly; no range check or
        ''' unit conversion happens in this class.
        ''' </summary>
        Public Property MaxSeriesFuse As Double
            Get
                Return _MaxSeriesFuse.Value
            End Get
            Set(value As Double)
                _MaxSeriesFuse.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The enum-typed properties are backed by TInteger fields, so the getter turns the stored
        ''' Value back into the enum and the setter stores the enum's underlying number.
        ''' </summary>
        Public Property CellMaterial As CellMaterials
            Get
                Return _CellMaterial.Value
            End Get
            Set(value As CellMaterials)
                _CellMaterial.Value = value
            End Set
        End Property

        Public Property CellSize As CellSizes
            Get
                Return _CellSize.Value
            End Get
            Set(value As CellSizes)
                _CellSize.Value = value
            End Set
        End Property

        Public Property BackSheet As BackSheets
            Get
                Return _BackSheet.Value
            End Get
            Set(value As BackSheets)
                _BackSheet.Value = value
            End Set
        End Property

        Public Property FrontSheet As FrontSheets
            Get
                Return _FrontSheet.Value
            End Get
            Set(value As FrontSheets)
                _FrontSheet.Value = value
            End Set
        End Property

        Public Property FrameMaterial As FrameMaterials
            Get
                Return _FrameMaterial.Value
            End Get
            Set(value As FrameMaterials)
                _FrameMaterial.Value = value
            End Set
        End Property

        Public Property Connectors As PlugConnectors
            Get
                Return _Connectors.Value
            End Get
            Set(value As PlugConnectors)
                _Connectors.Value = value
            End Set
        End Property

        Public Property NominalOperatingCellTemperature As Double
            Get
                Return _NominalOperatingCellTemperature.Value
            End Get
            Set(value As Double)
                _NominalOperatingCellTemperature.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The three coefficients are plain TDouble fields with no unit, shown with three decimals,
        ''' and are grouped with NominalOperatingCellTemperature under the same category string.
        ''' </summary>
        Public Property Coefficient_a As Double
            Get
                Return _Coefficient_a.Value
            End Get
            Set(value As Double)
                _Coefficient_a.Value = value
            End Set
        End Property

        Public Property Coefficient_b As Double
            Get
                Return _Coefficient_b.Value
            End Get
            Set(value As Double)
                _Coefficient_b.Value = value
            End Set
        End Property

        Public Property Coefficient_c As Double
            Get
                Return _Coefficient_c.Value
            End Get
            Set(value As Double)
                _Coefficient_c.Value = value
            End Set
        End Property


        Public Property Height As Double
            Get
                Return _Height.Value
            End Get
            Set(value As Double)
                _Height.Value = value
            End Set
        End Property

        Public Property Depth As Double
            Get
                Return _Depth.Value
            End Get
            Set(value As Double)
                _Depth.Value = value
            End Set
        End Property

        Public Property Width As Double
            Get
                Return _Width.Value
            End Get
            Set(value As Double)
                _Width.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Formats in the order Height x Width x Depth with N0, so fractions are rounded away and
        ''' group separators follow the current culture; with the defaults 1660, 990 and 50 this
        ''' gives "1,660 x 990 x 50 mm" under an English culture. The "mm" suffix is fixed text.
        ''' </summary>
        Public ReadOnly Property Dimensions As String
            Get
                Return String.Format("{0:N0} x {1:N0} x {2:N0} mm", Height, Width, Depth)
            End Get
        End Property

        Public Property Weight As Double
            Get
                Return _Weight.Value
            End Get
            Set(value As Double)
                _Weight.Value = value
            End Set
        End Property

        ''' <summary>
        ''' NumberOfCells and NumberOfBypassDiodes default to 60 and 3 through their TInteger
        ''' fields.
        ''' </summary>
        Public Property NumberOfCells As Integer
            Get
                Return _NumberOfCells.Value
            End Get
            Set(value As Integer)
                _NumberOfCells.Value = value
            End Set
        End Property

        Public Property NumberOfBypassDiodes As Integer
            Get
                Return _NumberOfBypassDiodes.Value
            End Get
            Set(value As Integer)
                _NumberOfBypassDiodes.Value = value
            End Set
        End Property

        Public Property MaxSystemVoltage As Double
            Get
                Return _MaxSystemVoltage.Value
            End Get
            Set(value As Double)
                _MaxSystemVoltage.Value = value
            End Set
        End Property

        Public Property BlockIEC As String
            Get
                Return _BlockIEC.Value
            End Get
            Set(value As String)
                _BlockIEC.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Builds a new list on every call: the base columns come first, followed by 21 module
        ''' names in display order. The names are plain strings that must match the property names
        ''' exactly, so renaming a property means editing this list too; BlockIEC and Dimensions are
        ''' not listed.
        ''' </summary>
        Public Overrides ReadOnly Property TableVisibleProperties() As List(Of String)
            Get
                Dim ls As New List(Of String)
                ls.AddRange(MyBase.TableVisibleProperties)
                ls.AddRange({"PowerTolerance", "MaxSystemVoltage", "OperatingTemperature", "MaxSeriesFuse",
                             "CellMaterial", "CellSize", "NumberOfCells", "NumberOfBypassDiodes", "FrontSheet",
                             "BackSheet", "FrameMaterial", "OutputCable", "Connectors",
                             "Height", "Width", "Depth", "Weight", "NominalOperatingCellTemperature",
                             "Coefficient_a", "Coefficient_b", "Coefficient_c"})
                Return ls
            End Get
        End Property


        ' Overrides is the vb way of implementing the famous Template method design pattern
        Public Overrides ReadOnly Property ModelVisibleProperties As List(Of String)
            Get
                ' Inserts the eleven STC and NOCT names straight into the list the base getter
                ' returns, without copying it here, placing them after the first three base
                ' entries. For example, a base list A, B, C, D becomes A, B, C, then P_MPP_STC
                ' through I_sc_NOCT, then D. InsertRange throws if the base list holds fewer than
                ' three items.
                Dim ls As List(Of String) = MyBase.ModelVisibleProperties
                ls.InsertRange(3,
                               {"P_MPP_STC", "U_MPP_STC", "I_MPP_STC", "U_oc_STC", "I_sc_STC", "Efficiency_STC",
                                "P_MPP_NOCT", "U_MPP_NOCT", "I_MPP_NOCT", "U_oc_NOCT", "I_sc_NOCT"})
                Return ls
            End Get
        End Property

        ''' <summary>
        ''' Creates a new pnlElectricalModels for the given container on each call; the caller owns
        ''' the returned panel.
        ''' </summary>
        Public Overrides Function GetModelMainPanel(pnl As VelmeMex.Products.UI.IProductsContainer) As VelmeMex.Products.UI.IModelMainPanel
            Return New UI.pnlElectricalModels(pnl)
        End Function

        ''' <summary>
        ''' Uses the type name of the same panel class that GetModelMainPanel creates, so changing
        ''' the panel type means changing both members together.
        ''' </summary>
        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                Return GetType(UI.pnlElectricalModels).Name
            End Get
        End Property

        ''' <summary>
        ''' Each triple holds a grid group name, the property names in that group and its background
        ''' colour. The STC and NOCT groups repeat the names inserted by ModelVisibleProperties; the
        ''' UNBOUND_ entries appear only in the first group and in no visible-property list.
        ''' </summary>
        Public Overrides ReadOnly Property ModelGroupProperties As List(Of TSystem.Triple(Of String, String(), Color))
            Get
                Dim mod_group_props As New List(Of TSystem.Triple(Of String, String(), Color))
                mod_group_props.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupModels",
                                                                              New String() {"Name", "CatalogueNo", "ProductDataSheet", "UNBOUND_PDFButton", "UNBOUND_GSearch"}, Color.Azure))
                mod_group_props.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupSTCElectricalData",
                   New String() {"P_MPP_STC", "U_MPP_STC", "I_MPP_STC", "U_oc_STC", "I_sc_STC", "Efficiency_STC"}, Color.Lavender))
                mod_group_props.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupNOCTElectricalData",
                   New String() {"P_MPP_NOCT", "U_MPP_NOCT", "I_MPP_NOCT", "U_oc_NOCT", "I_sc_NOCT"}, Color.AntiqueWhite))
                Return mod_group_props
            End Get
        End Property

#End Region

#Region "PRIVATE MEMBERS"

        ''' <summary>
        ''' Fields are initialized inline per instance and hold the defaults shown by the properties
        ''' above. Every TString field uses SchemaInfo.PropType.Commercial and every other field
        ''' uses Ordinary; the category string places each field in a group such as
        ''' Cat_Electrical_Data.
        ''' </summary>
        Private _MaxSystemVoltage As New TDoubleU(1000, UnitTypes.Voltage, "Umax", "N0", Decimal.MinValue, Decimal.MaxValue, 1, , , True, "Cat_Electrical_Data", SchemaInfo.PropType.Ordinary)
        Private _PowerTolerance As New TString("+5/-0 %", True, , , "Cat_Electrical_Data", SchemaInfo.PropType.Commercial)
        Private _OperatingTemperature As New TString("-40 °C ~ +85 °C", True, , , "Cat_Electrical_Data", SchemaInfo.PropType.Commercial)
        Private _MaxSeriesFuse As New TDoubleU(15, UnitTypes.ElectricCurrentLowVoltage, "In", "N0", Decimal.MinValue, Decimal.MaxValue, 1, , , True, "Cat_Electrical_Data", SchemaInfo.PropType.Ordinary)

        ''' <summary>
        ''' Enum defaults are passed as enum members, so the stored default is that member's number,
        ''' for example 1 for Mono_crystalline_Silicon.
        ''' </summary>
        Private _CellMaterial As New TInteger(PVModuleTable.CellMaterials.Mono_crystalline_Silicon, , , Decimal.MinValue, Decimal.MaxValue, 1, , , True, "Cat_Basic_Data", SchemaInfo.PropType.Ordinary)
        Private _CellSize As New TInteger(PVModuleTable.CellSizes.Cell_156x156mm_6x6inch, , , Decimal.MinValue, Decimal.MaxValue, 1, , , True, "Cat_Basic_Data", SchemaInfo.PropType.Ordinary)
        Private _NumberOfCells As New TInteger(60, , , Decimal.MinValue, Decimal.MaxValue, 1, , , True, "Cat_Basic_Data", SchemaInfo.PropType.Ordinary)
        Private _NumberOfBypassDiodes As New TInteger(3, , , Decimal.MinValue, Decimal.MaxValue, 1, , , True, "Cat_Basic_Data", SchemaInfo.PropType.Ordinary)

        ''' <summary>
        ''' Height and Width use 10 where Depth and Weight use 1 in the same argument position; all
        ''' four share the Cat_Dimensions category.
        ''' </summary>
        Private _Height As New TDoubleU(1660, UnitTypes.Length, "H", "N1", Decimal.MinValue, Decimal.MaxValue, 10, , , True, "Cat_Dimensions", SchemaInfo.PropType.Ordinary)
        Private _Width As New TDoubleU(990, UnitTypes.Length, "W", "N1", Decimal.MinValue, Decimal.MaxValue, 10, , , True, "Cat_Dimensions", SchemaInfo.PropType.Ordinary)
        Private _Depth As New TDoubleU(50, UnitTypes.Length, "D", "N1", Decimal.MinValue, Decimal.MaxValue, 1, , , True, "Cat_Dimensions", SchemaInfo.PropType.Ordinary)
        Private _Weight As New TDoubleU(20, UnitTypes.Weight, "G", "N1", Decimal.MinValue, Decimal.MaxValue, 1, , , True, "Cat_Dimensions", SchemaInfo.PropType.Ordinary)

        Private _FrontSheet As New TInteger(PVModuleTable.FrontSheets.Solar_glass_TSG, , , Decimal.MinValue, Decimal.MaxValue, 1, , , True, "Cat_Construction", SchemaInfo.PropType.Ordinary)
        Private _BackSheet As New TInteger(PVModuleTable.BackSheets.Polymer_sheet, , , Decimal.MinValue, Decimal.MaxValue, 1, , , True, "Cat_Construction", SchemaInfo.PropType.Ordinary)
        Private _FrameMaterial As New TInteger(PVModuleTable.FrameMaterials.Aluminium_alloy, , , Decimal.MinValue, Decimal.MaxValue, 1, , , True, "Cat_Construction", SchemaInfo.PropType.Ordinary)
        Private _OutputCable As New TString("4mm² / L=1000mm", True, , , "Cat_Construction", SchemaInfo.PropType.Commercial)
        ''' <summary>
        ''' Connectors defaults to Not_Specified, which is 0, unlike the other enum fields, whose
        ''' defaults are 1.
        ''' </summary>
        Private _Connectors As New TInteger(PVModuleTable.PlugConnectors.Not_Specified, , , Decimal.MinValue, Decimal.MaxValue, 1, , , True, "Cat_Construction", SchemaInfo.PropType.Ordinary)


        Private _NominalOperatingCellTemperature As New TDoubleU(45, UnitTypes.Temperature, "NOCT", "N1", Decimal.MinValue, Decimal.MaxValue, 1, , , True, "Cat_Temperature_Parameters", SchemaInfo.PropType.Ordinary)
        Private _Coefficient_a As New TDouble(0.04, , "N3", Decimal.MinValue, Decimal.MaxValue, 0.001, , , True, "Cat_Temperature_Parameters", SchemaInfo.PropType.Ordinary)
        Private _Coefficient_b As New TDouble(-0.31, , "N3", Decimal.MinValue, Decimal.MaxValue, 0.01, , , True, "Cat_Temperature_Parameters", SchemaInfo.PropType.Ordinary)
        Private _Coefficient_c As New TDouble(-0.44, , "N3", Decimal.MinValue, Decimal.MaxValue, 0.01, , , True, "Cat_Temperature_Parameters", SchemaInfo.PropType.Ordinary)

        Private _BlockIEC As New TString("GEN1P1L_I.DWG", True, , , "Cat_Miscellaneous", SchemaInfo.PropType.Commercial)
#End Region


#Region "ENUMERATORS"

        ''' <summary>
        ''' Starts at 1 with no zero member, so later members count up from there:
        ''' Thin_Film_Cadmium_Telluride is 4. Because the field holds the number, reordering or
        ''' inserting members changes which material an existing number means.
        ''' </summary>
        Public Enum CellMaterials
            Mono_crystalline_Silicon = 1
            Poly_crystalline_Silicon
            Thin_Film_or_amorhous_silicon
            Thin_Film_Cadmium_Telluride
            Thin_Film_Copper_Indium_Selenide
        End Enum

        ''' <summary>
        ''' None takes 0, so the sizes are numbered 1 to 4 and the default Cell_156x156mm_6x6inch is
        ''' 1.
        ''' </summary>
        Public Enum CellSizes
            None = 0
            Cell_156x156mm_6x6inch
            Cell_78x156mm_3x6inch
            Cell_5x5_inch
            Cell_6x6_inch
        End Enum

        ''' <summary>
        ''' Numbered 1 to 4; tempered_glass_3_point_2_mm is 3 here and also 3 in BackSheets, but the
        ''' two enums are separate types.
        ''' </summary>
        Public Enum FrontSheets
            Solar_glass_TSG = 1
            AR_coated_tempered_glass
            tempered_glass_3_point_2_mm
            tempered_glass_4_mm
        End Enum

        Public Enum BackSheets
            Polymer_sheet = 1
            Weatherproof_film
            tempered_glass_3_point_2_mm
        End Enum

        ''' <summary>
        ''' Aluminium_alloy is set to 1 explicitly, which matches the value implicit numbering would
        ''' give after None; Clear_Anodized_Aluminium_Alloy becomes 2.
        ''' </summary>
        Public Enum FrameMaterials
            None = 0
            Aluminium_alloy = 1
            Clear_Anodized_Aluminium_Alloy
        End Enum

        ''' <summary>
        ''' Numbered 0 to 5, with 0 meaning no connector chosen; MC4 is 3 and UTX is 5.
        ''' </summary>
        Public Enum PlugConnectors
            Not_Specified = 0
            T4_1000V = 1
            PV4
            MC4
            SMK
            UTX
        End Enum

#End Region

    End Class

End Namespace
