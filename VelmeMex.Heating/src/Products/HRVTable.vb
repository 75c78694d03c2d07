' Describes a table of heat recovery ventilation models. Seven typed tag fields hold table-wide
' equipment flags and material codes, exposed through strongly typed properties. Overrides tell
' the product grid which table properties and columns to show, which per-model fields to offer,
' and how to gather model columns into coloured header groups. The four ports named in
' ConnectionProperties reappear as dotted field paths such as "Port1.X" and as their own grid
' groups. ModelGroupProperties reads HasDXCoil and HasHumidifier on every call, so the group
' layout follows the current flag values.
Imports System.Drawing
Imports VelmeMex.DataTypes
Imports VelmeMex.Piping.Products
Imports VelmeMex.Products
Imports VelmeMex.TSystem

Namespace Products

    ''' <summary>
    ''' Κλάση πίνακα μονάδων ανάκτησης θερμότητας (HRV).
    ''' </summary>
    Public Class HRVTable
        Inherits ModelTable
        Implements IModelWithConnections

#Region "Tags"

        ''' <summary>
        ''' The ventilator flag defaults to True, while the DX coil and humidifier flags default to
        ''' False.
        ''' </summary>
        Private ReadOnly _HasVentilator As New TBoolean(True, True, "", "", "Cat_Specific", SchemaInfo.PropType.[Boolean], "YesNo", "")
        Private ReadOnly _HasDXCoil As New TBoolean(False, True, "", "", "Cat_Specific", SchemaInfo.PropType.[Boolean], "YesNo", "")
        Private ReadOnly _HasHumidifier As New TBoolean(False, True, "", "", "Cat_Specific", SchemaInfo.PropType.[Boolean], "YesNo", "")
        ''' <summary>
        ''' Each material code defaults to 1 with step 1 and bounds Decimal.MinValue to
        ''' Decimal.MaxValue, so the tag itself puts no practical limit on the stored integer.
        ''' </summary>
        Private ReadOnly _CasingMaterial As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Specific", SchemaInfo.PropType.[Integer], "")
        Private ReadOnly _InsulationMaterial As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Specific", SchemaInfo.PropType.[Integer], "")
        Private ReadOnly _HeatExchangerMaterial As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Specific", SchemaInfo.PropType.[Integer], "")
        Private ReadOnly _AirFilterMaterial As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Specific", SchemaInfo.PropType.[Integer], "")

#End Region 'Tags

#Region "Constructors"

        Public Sub New()
        End Sub

        Public Sub New(Name As String)
            MyBase.New(Name)
        End Sub

#End Region 'Constructors

#Region "Properties"

        ''' <summary>
        ''' Διαθέτει ανεμιστήρα.
        ''' </summary>
        Public Property HasVentilator As Boolean
            Get
                Return _HasVentilator.Value
            End Get
            Set
                _HasVentilator.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Διαθέτει στοιχείο απευθείας εκτόνωσης (DX).
        ''' </summary>
        Public Property HasDXCoil As Boolean
            Get
                Return _HasDXCoil.Value
            End Get
            Set
                _HasDXCoil.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Διαθέτει υγραντήρα.
        ''' </summary>
        Public Property HasHumidifier As Boolean
            Get
                Return _HasHumidifier.Value
            End Get
            Set
                _HasHumidifier.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Υλικό περιβλήματος.
        ''' </summary>
        Public Property CasingMaterial As HRVCasingMaterial
            Get
                ' Converting the stored integer to the enum does not validate it, so a code with
                ' no matching enum member is returned as its raw number.
                Return CType(_CasingMaterial.Value, HRVCasingMaterial)
            End Get
            Set
                ' The enum is stored as its underlying integer value in the tag; the other
                ' material setters do the same.
                _CasingMaterial.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Υλικό μόνωσης.
        ''' </summary>
        Public Property InsulationMaterial As HRVInsulationMaterial
            Get
                Return CType(_InsulationMaterial.Value, HRVInsulationMaterial)
            End Get
            Set
                _InsulationMaterial.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Υλικό εναλλάκτη θερμότητας.
        ''' </summary>
        Public Property HeatExchangerMaterial As HRVHeatExchangerMaterial
            Get
                Return CType(_HeatExchangerMaterial.Value, HRVHeatExchangerMaterial)
            End Get
            Set
                _HeatExchangerMaterial.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Υλικό φίλτρου αέρα.
        ''' </summary>
        Public Property AirFilterMaterial As HRVAirFilterMaterial
            Get
                Return CType(_AirFilterMaterial.Value, HRVAirFilterMaterial)
            End Get
            Set
                _AirFilterMaterial.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Ονόματα ιδιοτήτων των συνδέσεων.
        ''' </summary>
        Public ReadOnly Property ConnectionProperties As String() Implements IModelWithConnections.ConnectionProperties
            Get
                ' A new array is returned on each read. Its order, Port1 to Port4, matches the
                ' port field paths and port groups used below.
                Return {"Port1", "Port2", "Port3", "Port4"}
            End Get
        End Property

        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                ' The key is the type name of the same panel class that GetModelMainPanel creates,
                ' so the key and the created panel stay matched.
                Return GetType(UI.pnlHeatingModels).Name
            End Get
        End Property

        Public Overrides Function GetModelMainPanel(pnl As VelmeMex.Products.UI.IProductsContainer) As VelmeMex.Products.UI.IModelMainPanel
            ' A new panel is built on every call, wrapping the given products container.
            Return New UI.pnlHeatingModels(pnl)
        End Function

        Public Overrides ReadOnly Property TableVisibleProperties As List(Of String)
            Get
                ' The base list is copied first and the seven table fields are appended after it.
                ' NameOf keeps these names in step if the properties are renamed.
                Dim p As New List(Of String)
                p.AddRange(MyBase.TableVisibleProperties)
                p.AddRange(
                {
                 NameOf(HasVentilator),
                 NameOf(HasDXCoil),
                 NameOf(HasHumidifier),
                 NameOf(CasingMaterial),
                 NameOf(InsulationMaterial),
                 NameOf(HeatExchangerMaterial),
                 NameOf(AirFilterMaterial)
             })
                Return p
            End Get
        End Property

        Public Overrides ReadOnly Property TableVisibleColumns As List(Of String)
            Get
                Dim p As New List(Of String)
                p.AddRange(MyBase.TableVisibleColumns)
                ' The seven names go in at index 3, right after the first three base columns.
                ' InsertRange throws ArgumentOutOfRangeException if the base list has fewer than
                ' three entries.
                p.InsertRange(3, {
                 NameOf(HasVentilator),
                 NameOf(HasDXCoil),
                 NameOf(HasHumidifier),
                 NameOf(CasingMaterial),
                 NameOf(InsulationMaterial),
                 NameOf(HeatExchangerMaterial),
                 NameOf(AirFilterMaterial)
                 })
                Return p
            End Get
        End Property

        Public Overrides ReadOnly Property ModelHiddenColumnsIfRowsAreZero As List(Of String)
            Get
                ' An empty list means no model column is hidden when there are no rows.
                Return New List(Of String)
            End Get
        End Property

        ''' <summary>
        ''' Επιλέξιμα πεδία της στήλης μοντέλου.
        ''' </summary>
        Public Overrides ReadOnly Property ModelVisibleProperties As List(Of String)
            Get
                ' Unlike the two properties above, this inserts into the list returned by the base
                ' rather than into a fresh copy. The fields enter at index 3, and the port entries
                ' are dotted paths into each port's own properties.
                Dim p As List(Of String) = MyBase.ModelVisibleProperties
                p.InsertRange(3, {
                                 "Length",
                                 "Height",
                                 "Depth",
                                 "KG",
                                 "QC",
                                 "QH",
                                 "HumidifierCapacity",
                                 "FanNumber",
                                 "FanMotorW",
                                 "FanFlowLow",
                                 "FanFlowHigh",
                                 "FanFlowVeryHigh",
                                 "FanPressureLow",
                                 "FanPressureHigh",
                                 "FanPressureVeryHigh",
                                 "FanSoundPressureLevelLow",
                                 "FanSoundPressureLevelHigh",
                                 "FanSoundPressureLevelVeryHigh",
                                 "Port1.Side",
                                 "Port1.X",
                                 "Port1.Y",
                                 "Port1.Z",
                                 "Port1.DNViewUnits",
                                 "Port1.DNViewValue",
                                 "Port2.Side",
                                 "Port2.X",
                                 "Port2.Y",
                                 "Port2.Z",
                                 "Port2.DNViewUnits",
                                 "Port2.DNViewValue",
                                 "Port3.Side",
                                 "Port3.X",
                                 "Port3.Y",
                                 "Port3.Z",
                                 "Port3.DNViewUnits",
                                 "Port3.DNViewValue",
                                 "Port4.Side",
                                 "Port4.X",
                                 "Port4.Y",
                                 "Port4.Z",
                                 "Port4.DNViewUnits",
                                 "Port4.DNViewValue"
             })

                ' For each of the four ports the result holds six fields: side, X, Y, Z, DN view
                ' units and DN view value.
                Return p
            End Get
        End Property

        Public Overrides ReadOnly Property ModelGroupProperties As List(Of Triple(Of String, String(), Color))
            Get
                ' Colours are looked up by group key. Item throws KeyNotFoundException if the
                ' dictionary lacks a key used below, including the DX and humidifier keys when
                ' those flags are set.
                Dim DictGridGroupColors = WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary()
                ' The base order is models, dimensions, fan motor, fan flow, fan static pressure,
                ' fan sound pressure, then one group per port. The optional groups below are
                ' inserted by position into this list.
                Dim g As New List(Of Triple(Of String, String(), Color)) From
                {
                 New Triple(Of String, String(), Color)("GridGroupModels", {"Name", "CatalogueNo", "ProductDataSheet", "UNBOUND_PDFButton", "UNBOUND_GSearch"}, DictGridGroupColors.Item("GridGroupModels")),
                 New Triple(Of String, String(), Color)("GridGroupDimensions", {"Height", "Length", "Depth", "kg"}, DictGridGroupColors.Item("GridGroupDimensions")),
                 New Triple(Of String, String(), Color)("GridGroupFanMotor", {"FanNumber", "FanMotorW"}, DictGridGroupColors.Item("GridGroupFanMotor")),
                 New Triple(Of String, String(), Color)("GridGroupFanFlowRate", {"FanFlowLow", "FanFlowHigh", "FanFlowVeryHigh"}, DictGridGroupColors.Item("GridGroupFanFlowRate")),
                 New Triple(Of String, String(), Color)("GridGroupFanStaticPressure", {"FanPressureLow", "FanPressureHigh", "FanPressureVeryHigh"}, DictGridGroupColors.Item("GridGroupFanStaticPressure")),
                 New Triple(Of String, String(), Color)("GridGroupFanSoundPressure", {"FanSoundPressureLevelLow", "FanSoundPressureLevelHigh", "FanSoundPressureLevelVeryHigh"}, DictGridGroupColors.Item("GridGroupFanSoundPressure")),
                 New Triple(Of String, String(), Color)("GridGroupSAOutlet", {"Port1.Side", "Port1.X", "Port1.Y", "Port1.Z", "Port1.DNViewUnits", "Port1.DNViewValue"}, DictGridGroupColors.Item("GridGroupSAOutlet")),
                 New Triple(Of String, String(), Color)("GridGroupRAInlet", {"Port2.Side", "Port2.X", "Port2.Y", "Port2.Z", "Port2.DNViewUnits", "Port2.DNViewValue"}, DictGridGroupColors.Item("GridGroupRAInlet")),
                 New Triple(Of String, String(), Color)("GridGroupOAInlet", {"Port3.Side", "Port3.X", "Port3.Y", "Port3.Z", "Port3.DNViewUnits", "Port3.DNViewValue"}, DictGridGroupColors.Item("GridGroupOAInlet")),
                 New Triple(Of String, String(), Color)("GridGroupEAOutlet", {"Port4.Side", "Port4.X", "Port4.Y", "Port4.Z", "Port4.DNViewUnits", "Port4.DNViewValue"}, DictGridGroupColors.Item("GridGroupEAOutlet"))
             }
                If HasDXCoil Then
                    Dim DXGroup = New Triple(Of String, String(), Color)("GridGroupDXCoil", {"QC", "QH"}, DictGridGroupColors.Item("GridGroupDXCoil"))
                    ' Index 2 places the DX coil group directly after dimensions and ahead of fan
                    ' motor.
                    g.Insert(2, DXGroup)
                End If
                If HasHumidifier Then
                    Dim HumidifierGroup = New Triple(Of String, String(), Color)("GridGroupHumidifier", {"HumidifierCapacity"}, DictGridGroupColors.Item("GridGroupHumidifier"))
                    ' Index 3 is applied after any DX insertion. With both flags set the order is
                    ' models, dimensions, DX, humidifier, fan motor. With only the humidifier flag
                    ' set it is models, dimensions, fan motor, humidifier.
                    g.Insert(3, HumidifierGroup)
                End If
                Return g
            End Get
        End Property

#End Region 'Properties

    End Class

End Namespace
