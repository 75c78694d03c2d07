' Describes a heating boiler product table on top of ModelTable. Three settings (fuel, condensing,
' hot-water tank) are kept in typed backing objects and exposed as plain properties. Several
' overrides add property names to the name lists the base class supplies, to control which fields
' the table and model views show. ModelGroupProperties reads the condensing and tank flags to
' decide which field groups to build. The Port1 to Port4 names returned for connections are the
' same prefixes used by the port fields in those lists.
Imports VelmeMex.Piping.Products
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Projects
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem
Namespace Products
Public Class HeatBoilerTable
    Inherits ModelTable
    Implements IModelWithConnections
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(Name As String)
        MyBase.New(Name)
    End Sub
    ''' <summary>
    ''' Shadows hides the base Center, so code that reaches this object through a ModelTable
    ''' reference sees the base member, not this point, which starts at the origin.
    ''' </summary>
    Public Shadows Property Center As New Point(0, 0, 0)
    Public Property Fuel As BoilerFuels
        Get
            ' The enum is stored as an integer in _Fuel, so the getter casts it back to
            ' BoilerFuels.
            Return CType(_Fuel.Value, BoilerFuels)
        End Get
        Set(value As BoilerFuels)
            _Fuel.Value = value
        End Set
    End Property
    Private ReadOnly _Fuel As New TInteger(2,,,,, 1,,, True,, PropType.Enum,)
    Public Property CondensingBoiler As Boolean
        Get
            Return _CondensingBoiler.Value
        End Get
        Set(value As Boolean)
            _CondensingBoiler.Value = value
        End Set
    End Property
    Private ReadOnly _CondensingBoiler As New TBoolean(, , "", "", , PropType.YesNo)
    Public Property HasDomesticHotWaterTank As Boolean
        Get
            Return _HasDomesticHotWaterTank.Value
        End Get
        Set(value As Boolean)
            _HasDomesticHotWaterTank.Value = value
        End Set
    End Property
    Private ReadOnly _HasDomesticHotWaterTank As New TBoolean(, , "", "", , PropType.YesNo)

    ''' <summary>
    ''' This key is the type name of the panel that GetModelMainPanel creates, so the two must
    ''' change together.
    ''' </summary>
    Public Overrides ReadOnly Property ModelMainPanelKey As String
        Get
            Return GetType(UI.pnlHeatingModels).Name
        End Get
    End Property
    Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
        ' A new panel is built on every call; none is cached here.
        Return New UI.pnlHeatingModels(pnl)
    End Function
    Public Overrides ReadOnly Property TableVisibleProperties As List(Of String)
        Get
            ' The base entries are copied into a fresh list and the three settings are appended at
            ' the end, so the list the base returns is left unchanged.
            Dim ReturnValue As New List(Of String)
            ReturnValue.AddRange(MyBase.TableVisibleProperties)
            ReturnValue.AddRange({NameOf(CondensingBoiler), NameOf(HasDomesticHotWaterTank), NameOf(Fuel)})
            Return ReturnValue
        End Get
    End Property
    Public Overrides ReadOnly Property TableVisibleColumns As List(Of String)
        Get
            Dim ReturnValue As New List(Of String)
            ReturnValue.AddRange(MyBase.TableVisibleColumns)
            ' Inserting at index 3 puts the three settings right after the first three base
            ' columns; if the base list has fewer than three entries, InsertRange throws
            ' ArgumentOutOfRangeException.
            ReturnValue.InsertRange(3, {NameOf(CondensingBoiler), NameOf(HasDomesticHotWaterTank), NameOf(Fuel)})
            Return ReturnValue
        End Get
    End Property
    Public Overrides ReadOnly Property ModelVisibleProperties As List(Of String)
        Get
            ' Unlike the two properties above, the insert goes into the very list object the base
            ' property returns, not into a copy; index 3 needs at least three base entries.
            Dim ReturnValue = MyBase.ModelVisibleProperties
            ReturnValue.InsertRange(3, {"EnergyLabel_Heating", "EnergyLabel_DHW", "Efficiency",
                                        "Q_80_60_min", "Q_80_60_max",
                                        "Q_50_30_min", "Q_50_30_max",
                                        "Q_40_30_min", "Q_40_30_max",
                                        "Q_DHWmin", "Q_DHWmax",
                                        "Qmin", "Qmax",
                                        "Length", "Height", "Depth", "KG", "WATER_LT", "Dp",
                                        "FLUE_GAS_FLOW_RATE", "FLUE_GAS_TEMPERATURE", "FLUE_GAS_PRESSURE" _
                                        ,
                                        "Port1.Side", "Port1.X", "Port1.Y", "Port1.Z", "Port1.DNViewUnits", "Port1.DNViewValue", "Port1.ThreadType",
                                        "Port2.Side", "Port2.X", "Port2.Y", "Port2.Z", "Port2.DNViewUnits", "Port2.DNViewValue", "Port2.ThreadType",
                                        "Port4.Side", "Port4.X", "Port4.Y", "Port4.Z", "Port4.DNViewUnits", "Port4.DNViewValue", "Port4.ThreadType",
                                        "Port3.Side", "Port3.X", "Port3.Y", "Port3.Z", "Port3.DNViewUnits", "Port3.DNViewValue", "Port3.ThreadType"})
            Return ReturnValue
        End Get
    End Property
    Public Overrides ReadOnly Property ModelGroupProperties As List(Of Triple(Of String, String(), Color))
        Get
            ' The groups are rebuilt on every read from the current flags. For example, a
            ' condensing boiler without a tank gets an energy label group with two fields, the
            ' three heating power groups and no hot-water group. A non-condensing boiler with a
            ' tank gets a Qmin/Qmax group and the hot-water group instead.
            Dim L As New List(Of Triple(Of String, String(), Color))
            L.Add(New Triple(Of String, String(), Color)("GridGroupModels", {"Name", "CatalogueNo", "ProductDataSheet", "UNBOUND_PDFButton", "UNBOUND_GSearch"}, Color.Azure))
            If CondensingBoiler Then

                ' The hot-water energy label is only listed when a tank is present.
                If HasDomesticHotWaterTank Then
                    L.Add(New Triple(Of String, String(), Color)("GridGroupEnergyLabels", {"EnergyLabel_Heating", "EnergyLabel_DHW", "Efficiency"}, Color.Yellow))
                Else
                    L.Add(New Triple(Of String, String(), Color)("GridGroupEnergyLabels", {"EnergyLabel_Heating", "Efficiency"}, Color.Yellow))
                End If
                L.Add(New Triple(Of String, String(), Color)("GridGroupHeatingPower_80_60", {"Q_80_60_min", "Q_80_60_max"}, Color.MistyRose))
                L.Add(New Triple(Of String, String(), Color)("GridGroupHeatingPower_50_30", {"Q_50_30_min", "Q_50_30_max"}, Color.PeachPuff))
                L.Add(New Triple(Of String, String(), Color)("GridGroupHeatingPower_40_30", {"Q_40_30_min", "Q_40_30_max"}, Color.PeachPuff))
            Else
                ' This group reuses the key of the first group, so both entries carry the
                ' "GridGroupModels" name.
                L.Add(New Triple(Of String, String(), Color)("GridGroupModels", {"Qmin", "Qmax"}, Color.Azure))
            End If
            If HasDomesticHotWaterTank Then
                L.Add(New Triple(Of String, String(), Color)("GridDHWPower", {"Q_DHWmin", "Q_DHWmax"}, Color.YellowGreen))
            End If
            ' The flue gas, dimension and port groups are added whatever the flags are.
            L.Add(New Triple(Of String, String(), Color)("GridGroupFlueGas", {"FLUE_GAS_FLOW_RATE", "FLUE_GAS_TEMPERATURE", "FLUE_GAS_PRESSURE"}, Color.Yellow))

            L.Add(New Triple(Of String, String(), Color)("GridGroupDimensions", {"Height", "Length", "Depth", "kg", "WATER_LT", "Dp"}, Color.AntiqueWhite))
            ' The port groups follow the order Port1, Port2, Port4, Port3, the same order as the
            ' port fields in ModelVisibleProperties.
            L.Add(New Triple(Of String, String(), Color)("GridGroupHeatingReturn", {"Port1.Side", "Port1.X", "Port1.Y", "Port1.Z", "Port1.DNViewUnits", "Port1.DNViewValue", "Port1.ThreadType"}, Color.PaleTurquoise))
            L.Add(New Triple(Of String, String(), Color)("GridGroupHeatingFlow", {"Port2.Side", "Port2.X", "Port2.Y", "Port2.Z", "Port2.DNViewUnits", "Port2.DNViewValue", "Port2.ThreadType"}, Color.Pink))
            L.Add(New Triple(Of String, String(), Color)("GridGroupFlueGasOutlet", {"Port4.Side", "Port4.X", "Port4.Y", "Port4.Z", "Port4.DNViewUnits", "Port4.DNViewValue", "Port4.ThreadType"}, Color.PaleGreen))
            L.Add(New Triple(Of String, String(), Color)("GridGroupDrainOutlet", {"Port3.Side", "Port3.X", "Port3.Y", "Port3.Z", "Port3.DNViewUnits", "Port3.DNViewValue", "Port3.ThreadType"}, Color.PaleGoldenrod))
            Return L
        End Get
    End Property

#Region "IModelWithConnections"
    ReadOnly Property ConnectionProperties As String() Implements IModelWithConnections.ConnectionProperties
        Get
            ' Each name is a prefix of the port fields listed in the groups above, such as
            ' "Port1.Side".
            Return {"Port1", "Port2", "Port3", "Port4"}
        End Get

    End Property
#End Region

End Class

End Namespace
