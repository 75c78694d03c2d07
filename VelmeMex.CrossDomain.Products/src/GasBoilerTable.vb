' Describes a gas boiler product table: it holds three table-wide settings (condensing, combi and
' fuel) and turns them into the lists of property names, column names and coloured grid groups
' that the grid and the model editor read. CondensingBoiler and CombiBoiler are the shared state
' that the list-building properties consult on every read, so flipping either flag changes which
' energy-label, hot-water power and Port4/Port5 entries the next read returns. Names come from
' NameOf against GasBoilerModel and ModelConnection, and port entries are dotted paths such as
' "Port1.X", so renaming a model member also changes the strings these lists carry. The five
' connection names exposed through IModelWithConnections match the Port1 to Port5 members used in
' the lists.
Imports System
Imports VelmeMex.Geometry
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Products
Imports VelmeMex.TSystem
Imports System.Collections.Generic
Imports System.Drawing
Imports VelmeMex.Products.UI
Imports VelmeMex.Products
Imports VelmeMex.CrossDomain.Products.UI

''' <summary>
''' Table-level description of gas boilers. It inherits the common list behaviour from ModelTable
''' and extends or reshapes each list with boiler-specific names.
''' </summary>
Public Class GasBoilerTable
    Inherits ModelTable
    Implements IModelWithConnections

    ''' <summary>
    ''' Starts at the origin (0, 0, 0) for every new table. A new Point is created for each
    ''' instance, so two tables never share the same default object.
    ''' </summary>
    Public Property Center As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(0, 0, 0)

    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Passes the table name straight to ModelTable; this class adds no extra setup beyond its
    ''' field initialisers.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(Name)

    End Sub

    ''' <summary>
    ''' The flag lives in a DataTypes.TBoolean wrapper built with the "Cat_Specific" and "YesNo"
    ''' arguments. The public property only forwards to the wrapper's Value, so all reads and writes
    ''' go through the wrapper. When true, ModelGroupProperties adds the energy-label group.
    ''' </summary>
    Private ReadOnly _CondensingBoiler As New DataTypes.TBoolean(True, True, , , "Cat_Specific", , "YesNo")
    Public Property CondensingBoiler As Boolean
        Get
            Return _CondensingBoiler.Value
        End Get
        Set(ByVal value As Boolean)
            _CondensingBoiler.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The fuel setting is held in a DataTypes.TInteger wrapper whose first argument is
    ''' BoilerFuels.GAS. It is tagged "Cat_Specific" in the same way as the two boolean flags.
    ''' </summary>
    Private ReadOnly _Fuel As New DataTypes.TInteger(BoilerFuels.GAS, , , , , , , ,
                                                              True, "Cat_Specific",
                                                                 , )
    ''' <summary>
    ''' Exposes the wrapper's stored value as the BoilerFuels enum, and writes the enum back into
    ''' the wrapper. No range check is made here, so any value the wrapper accepts is passed
    ''' through.
    ''' </summary>
    Public Property Fuel As BoilerFuels
        Get
            Return _Fuel.Value
        End Get
        Set(ByVal value As BoilerFuels)
            _Fuel.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Same wrapper setup as CondensingBoiler. This flag has the wider effect: it decides whether
    ''' the hot-water energy label, the DHW power columns and ports 4 and 5 appear in
    ''' ModelVisibleProperties. It also decides whether the DHW power, cold-water and
    ''' domestic-hot-water groups appear in ModelGroupProperties.
    ''' </summary>
    Private ReadOnly _CombiBoiler As New DataTypes.TBoolean(True, True, , , "Cat_Specific", , "YesNo")
    Public Property CombiBoiler As Boolean
        Get
            Return _CombiBoiler.Value
        End Get
        Set(ByVal value As Boolean)
            _CombiBoiler.Value = value
        End Set
    End Property

    ''' <summary>
    ''' A new five-element array is returned on each read, so callers may change it without
    ''' affecting later reads. The names must stay equal to the GasBoilerModel port members used in
    ''' the lists below; those lists build dotted paths from the same members. The array always
    ''' holds all five ports, whether or not the table is a combi boiler.
    ''' </summary>
    Public ReadOnly Property ConnectionProperties As String() Implements IModelWithConnections.ConnectionProperties
        Get
            Return {"Port1", "Port2", "Port3", "Port4", "Port5"}
        End Get
    End Property


    ''' <summary>
    ''' The key is the type name of pnlCrossDomainModels, the same type GetModelMainPanel creates.
    ''' If either is changed, the other must be changed to match so the key keeps naming the panel
    ''' that is actually built.
    ''' </summary>
    Public Overrides ReadOnly Property ModelMainPanelKey As String
        Get
            Return GetType(pnlCrossDomainModels).Name
        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh pnlCrossDomainModels around the given container on every call. No instance is
    ''' cached.
    ''' </summary>
    Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
        Return New pnlCrossDomainModels(pnl)
    End Function

    ''' <summary>
    ''' Copies the base list into a new list and appends the three boiler settings at the end. This
    ''' keeps the base property's own list unchanged. For example, a base list of [A, B] becomes [A,
    ''' B, CondensingBoiler, CombiBoiler, Fuel].
    ''' </summary>
    Public Overrides ReadOnly Property TableVisibleProperties As List(Of String)
        Get
            Dim res As New List(Of String)
            res.AddRange(MyBase.TableVisibleProperties)
            res.AddRange({NameOf(CondensingBoiler),
                            NameOf(CombiBoiler),
                            NameOf(Fuel)})
            Return res
        End Get
    End Property


    ''' <summary>
    ''' Unlike TableVisibleProperties, the three settings are inserted at index 3 rather than
    ''' appended. The base list must therefore hold at least three entries, or InsertRange throws
    ''' ArgumentOutOfRangeException. For example, a base list of [A, B, C, D] becomes [A, B, C,
    ''' CondensingBoiler, CombiBoiler, Fuel, D].
    ''' </summary>
    Public Overrides ReadOnly Property TableVisibleColumns As List(Of String)
        Get
            Dim res As New List(Of String)
            res.AddRange(MyBase.TableVisibleColumns)
            res.InsertRange(3, {NameOf(CondensingBoiler),
                                           NameOf(CombiBoiler),
                                           NameOf(Fuel)})
            Return res
        End Get
    End Property

    ''' <summary>
    ''' Names the six power columns (the two partial-load ranges and the DHW range) that the base
    ''' table may hide when their rows are zero. The 80/60 range is not in this list. A new list is
    ''' built on each read.
    ''' </summary>
    Public Overrides ReadOnly Property ModelHiddenColumnsIfRowsAreZero As List(Of String)
        Get
            Return New List(Of String) From {NameOf(GasBoilerModel.Q_50_30_min),
                                             NameOf(GasBoilerModel.Q_50_30_max),
                                             NameOf(GasBoilerModel.Q_40_30_min),
                                             NameOf(GasBoilerModel.Q_40_30_max),
                                             NameOf(GasBoilerModel.Q_DHWmin),
                                             NameOf(GasBoilerModel.Q_DHWmax)}
        End Get
    End Property


    ''' <summary>
    ''' The property name list depends on CombiBoiler at the moment of the read. A combi table gets
    ''' 56 names: Name, two energy labels, Efficiency, eight power values, nine size and electrical
    ''' values, and seven entries for each of the five ports. A non-combi table gets 39 names: it
    ''' drops EnergyLabel_DHW, Q_DHWmin, Q_DHWmax and ports 4 and 5.
    ''' </summary>
    Public Overrides ReadOnly Property ModelVisibleProperties As List(Of String)
        Get
            ' The boiler names are inserted straight into the list the base property returns; no
            ' copy is made first, unlike the two table lists above. Any caller holding that same
            ' list object sees the inserted names.
            Dim res As List(Of String) = MyBase.ModelVisibleProperties

            ' Both branches insert at index 3, so the base list needs at least three entries. Each
            ' port contributes its connection fields in the order Side, X, Y, Z, DNViewValue,
            ' ThreadType, DNViewUnits. That order is kept identical for every port so columns line
            ' up port by port.
            If Me.CombiBoiler Then
                res.InsertRange(3, {NameOf(Name),
                                              NameOf(GasBoilerModel.EnergyLabel_Heating),
                                              NameOf(GasBoilerModel.EnergyLabel_DHW),
                                              NameOf(GasBoilerModel.Efficiency),
                                              NameOf(GasBoilerModel.Q_80_60_min),
                                              NameOf(GasBoilerModel.Q_80_60_max),
                                              NameOf(GasBoilerModel.Q_50_30_min),
                                              NameOf(GasBoilerModel.Q_50_30_max),
                                              NameOf(GasBoilerModel.Q_40_30_min),
                                              NameOf(GasBoilerModel.Q_40_30_max),
                                              NameOf(GasBoilerModel.Q_DHWmin),
                                              NameOf(GasBoilerModel.Q_DHWmax),
                                              NameOf(GasBoilerModel.Height),
                                              NameOf(GasBoilerModel.Length),
                                              NameOf(GasBoilerModel.Depth),
                                              NameOf(GasBoilerModel.KG),
                                              NameOf(GasBoilerModel.WATER_LT),
                                              NameOf(GasBoilerModel.PHASES),
                                              NameOf(GasBoilerModel.VOLTAGE),
                                              NameOf(GasBoilerModel.FREQUENCY),
                                              NameOf(GasBoilerModel.POWER),
                                              (NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.Side)),
                                              (NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.X)),
                                              (NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.Y)),
                                              (NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.Z)),
                                              (NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.DNViewValue)),
                                              (NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.ThreadType)),
                                              (NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.DNViewUnits)),
                                              (NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.Side)),
                                              (NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.X)),
                                              (NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.Y)),
                                              (NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.Z)),
                                              (NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.DNViewValue)),
                                              (NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.ThreadType)),
                                              (NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.DNViewUnits)),
                                              (NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.Side)),
                                              (NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.X)),
                                              (NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.Y)),
                                              (NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.Z)),
                                              (NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.DNViewValue)),
                                              (NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.ThreadType)),
                                              (NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.DNViewUnits)),
                                              (NameOf(GasBoilerModel.Port4) & "." & NameOf(ModelConnection.Side)),
                                              (NameOf(GasBoilerModel.Port4) & "." & NameOf(ModelConnection.X)),
                                              (NameOf(GasBoilerModel.Port4) & "." & NameOf(ModelConnection.Y)),
                                              (NameOf(GasBoilerModel.Port4) & "." & NameOf(ModelConnection.Z)),
                                              (NameOf(GasBoilerModel.Port4) & "." & NameOf(ModelConnection.DNViewValue)),
                                              (NameOf(GasBoilerModel.Port4) & "." & NameOf(ModelConnection.ThreadType)),
                                              (NameOf(GasBoilerModel.Port4) & "." & NameOf(ModelConnection.DNViewUnits)),
                                              (NameOf(GasBoilerModel.Port5) & "." & NameOf(ModelConnection.Side)),
                                              (NameOf(GasBoilerModel.Port5) & "." & NameOf(ModelConnection.X)),
                                              (NameOf(GasBoilerModel.Port5) & "." & NameOf(ModelConnection.Y)),
                                              (NameOf(GasBoilerModel.Port5) & "." & NameOf(ModelConnection.Z)),
                                              (NameOf(GasBoilerModel.Port5) & "." & NameOf(ModelConnection.DNViewValue)),
                                              (NameOf(GasBoilerModel.Port5) & "." & NameOf(ModelConnection.ThreadType)),
                                              (NameOf(GasBoilerModel.Port5) & "." & NameOf(ModelConnection.DNViewUnits))})
            Else
                ' The non-combi branch repeats the combi list without the hot-water entries. It
                ' keeps the same relative order, so the shared columns appear in the same sequence
                ' whichever branch runs. Only ports 1 to 3 are listed, even though
                ' ConnectionProperties still reports five ports.
                res.InsertRange(3, {NameOf(Name),
                                              NameOf(GasBoilerModel.EnergyLabel_Heating),
                                              NameOf(GasBoilerModel.Efficiency),
                                              NameOf(GasBoilerModel.Q_80_60_min),
                                              NameOf(GasBoilerModel.Q_80_60_max),
                                              NameOf(GasBoilerModel.Q_50_30_min),
                                              NameOf(GasBoilerModel.Q_50_30_max),
                                              NameOf(GasBoilerModel.Q_40_30_min),
                                              NameOf(GasBoilerModel.Q_40_30_max),
                                              NameOf(GasBoilerModel.Height),
                                              NameOf(GasBoilerModel.Length),
                                              NameOf(GasBoilerModel.Depth),
                                              NameOf(GasBoilerModel.KG),
                                              NameOf(GasBoilerModel.WATER_LT),
                                              NameOf(GasBoilerModel.PHASES),
                                              NameOf(GasBoilerModel.VOLTAGE),
                                              NameOf(GasBoilerModel.FREQUENCY),
                                              NameOf(GasBoilerModel.POWER),
                                              (NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.Side)),
                                              (NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.X)),
                                              (NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.Y)),
                                              (NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.Z)),
                                              (NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.DNViewValue)),
                                              (NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.ThreadType)),
                                              (NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.DNViewUnits)),
                                              (NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.Side)),
                                              (NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.X)),
                                              (NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.Y)),
                                              (NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.Z)),
                                              (NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.DNViewValue)),
                                              (NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.ThreadType)),
                                              (NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.DNViewUnits)),
                                              (NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.Side)),
                                              (NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.X)),
                                              (NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.Y)),
                                              (NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.Z)),
                                              (NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.DNViewValue)),
                                              (NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.ThreadType)),
                                              (NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.DNViewUnits))})
            End If
            ' The returned list is the base list object with the insertions applied.
            Return res
        End Get
    End Property

    ''' <summary>
    ''' Each Triple pairs a group key with the member names that belong to it and the colour used
    ''' for that group. Groups are added in display order. Models always comes first, and the port
    ''' groups come last. The shortest result has 9 groups (neither flag set). CondensingBoiler adds
    ''' 1 group and CombiBoiler adds 3, so with both flags set the result has 13 groups.
    ''' </summary>
    Public Overrides ReadOnly Property ModelGroupProperties As List(Of Triple(Of String, String(), Color))
        Get
            Dim res As New List(Of Triple(Of String, String(), Color))

            ' The model group is the only one whose key comes from the GridGroups constant rather
            ' than a string literal. It mixes real GasBoilerModel members with two "UNBOUND_"
            ' entries that are not model members.
            res.Add(New Triple(Of String, String(), Color)(GridGroups.GridGroupModels, {NameOf(GasBoilerModel.Name),
                                                                                        NameOf(GasBoilerModel.CatalogueNo),
                                                                                        NameOf(GasBoilerModel.ProductDataSheet),
                                                                                        "UNBOUND_PDFButton",
                                                                                        "UNBOUND_GSearch"}, Color.Azure))


            ' The energy-label group depends only on CondensingBoiler. It therefore still lists
            ' EnergyLabel_DHW on a non-combi table, whose ModelVisibleProperties omits that name.
            If Me.CondensingBoiler Then res.Add(New Triple(Of String, String(), Color)("GridGroupEnergyLabels", {NameOf(GasBoilerModel.EnergyLabel_Heating),
                                                                                                                 NameOf(GasBoilerModel.EnergyLabel_DHW),
                                                                                                                 NameOf(GasBoilerModel.Efficiency)}, Color.Yellow))

            ' The three heating-power ranges are always present, each as a min/max pair. The two
            ' partial-load ranges share the PeachPuff colour, while the 80/60 range uses
            ' MistyRose.
            res.Add(New Triple(Of String, String(), Color)("GridGroupHeatingPower_80_60", {NameOf(GasBoilerModel.Q_80_60_min),
                                                                                           NameOf(GasBoilerModel.Q_80_60_max)}, Color.MistyRose))
            res.Add(New Triple(Of String, String(), Color)("GridGroupHeatingPower_50_30", {NameOf(GasBoilerModel.Q_50_30_min),
                                                                                           NameOf(GasBoilerModel.Q_50_30_max)}, Color.PeachPuff))
            res.Add(New Triple(Of String, String(), Color)("GridGroupHeatingPower_40_30", {NameOf(GasBoilerModel.Q_40_30_min),
                                                                                           NameOf(GasBoilerModel.Q_40_30_max)}, Color.PeachPuff))

            ' The DHW power pair only gets a group on combi tables. This matches
            ' ModelVisibleProperties, which only lists Q_DHWmin and Q_DHWmax when CombiBoiler is
            ' true.
            If Me.CombiBoiler Then res.Add(New Triple(Of String, String(), Color)("GridGroupDHWPower", {NameOf(GasBoilerModel.Q_DHWmin),
                                                                                                       NameOf(GasBoilerModel.Q_DHWmax)}, Color.YellowGreen))

            ' Dimensions and electrical values are always grouped. Both groups use AntiqueWhite,
            ' so they are told apart by their keys, not their colour.
            res.Add(New Triple(Of String, String(), Color)("GridGroupDimensions", {NameOf(GasBoilerModel.Height),
                                                                                   NameOf(GasBoilerModel.Length),
                                                                                   NameOf(GasBoilerModel.Depth),
                                                                                   NameOf(GasBoilerModel.kg),
                                                                                   NameOf(GasBoilerModel.WATER_LT)}, Color.AntiqueWhite))

            res.Add(New Triple(Of String, String(), Color)("GridGroupElectrical", {NameOf(GasBoilerModel.PHASES),
                                                                                          NameOf(GasBoilerModel.VOLTAGE),
                                                                                          NameOf(GasBoilerModel.FREQUENCY),
                                                                                          NameOf(GasBoilerModel.POWER)}, Color.AntiqueWhite))

            ' Each port gets its own group, and its key shows the role the code gives that port.
            ' Port1 is heating return, Port2 is heating flow and Port3 is gas inlet. Within these
            ' groups the field order is Side, X, Y, Z, DNViewUnits, DNViewValue, ThreadType. This
            ' differs from the order used in ModelVisibleProperties, so each list must be edited
            ' on its own when fields are added.
            res.Add(New Triple(Of String, String(), Color)("GridGroupHeatingReturn", {NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.Side),
                                                                                      NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.X),
                                                                                      NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.Y),
                                                                                      NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.Z),
                                                                                      NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.DNViewUnits),
                                                                                      NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.DNViewValue),
                                                                                      NameOf(GasBoilerModel.Port1) & "." & NameOf(ModelConnection.ThreadType)}, Color.PaleTurquoise))
            res.Add(New Triple(Of String, String(), Color)("GridGroupHeatingFlow", {NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.Side),
                                                                                    NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.X),
                                                                                    NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.Y),
                                                                                    NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.Z),
                                                                                    NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.DNViewUnits),
                                                                                    NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.DNViewValue),
                                                                                    NameOf(GasBoilerModel.Port2) & "." & NameOf(ModelConnection.ThreadType)}, Color.Pink))
            res.Add(New Triple(Of String, String(), Color)("GridGroupGasInlet", {NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.Side),
                                                                                    NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.X),
                                                                                    NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.Y),
                                                                                    NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.Z),
                                                                                    NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.DNViewUnits),
                                                                                    NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.DNViewValue),
                                                                                    NameOf(GasBoilerModel.Port3) & "." & NameOf(ModelConnection.ThreadType)}, Color.Yellow))

            ' Port4 (cold water) and Port5 (domestic hot water) are grouped only on combi tables.
            ' This matches the ports listed in ModelVisibleProperties for each branch.
            If Me.CombiBoiler Then
                res.Add(New Triple(Of String, String(), Color)("GridGroupColdWater", {NameOf(GasBoilerModel.Port4) & "." & NameOf(ModelConnection.Side),
                                                                                    NameOf(GasBoilerModel.Port4) & "." & NameOf(ModelConnection.X),
                                                                                    NameOf(GasBoilerModel.Port4) & "." & NameOf(ModelConnection.Y),
                                                                                    NameOf(GasBoilerModel.Port4) & "." & NameOf(ModelConnection.Z),
                                                                                    NameOf(GasBoilerModel.Port4) & "." & NameOf(ModelConnection.DNViewUnits),
                                                                                    NameOf(GasBoilerModel.Port4) & "." & NameOf(ModelConnection.DNViewValue),
                                                                                    NameOf(GasBoilerModel.Port4) & "." & NameOf(ModelConnection.ThreadType)}, Color.PaleGreen))

                res.Add(New Triple(Of String, String(), Color)("GridGroupDomesticHotWater", {NameOf(GasBoilerModel.Port5) & "." & NameOf(ModelConnection.Side),
                                                    NameOf(GasBoilerModel.Port5) & "." & NameOf(ModelConnection.X),
                                                    NameOf(GasBoilerModel.Port5) & "." & NameOf(ModelConnection.Y),
                                                    NameOf(GasBoilerModel.Port5) & "." & NameOf(ModelConnection.Z),
                                                    NameOf(GasBoilerModel.Port5) & "." & NameOf(ModelConnection.DNViewUnits),
                                                    NameOf(GasBoilerModel.Port5) & "." & NameOf(ModelConnection.DNViewValue),
                                                    NameOf(GasBoilerModel.Port5) & "." & NameOf(ModelConnection.ThreadType)}, Color.Orange))

            End If
            ' A new group list is built on every read, so the result always reflects the flag
            ' values at the time it is read.
            Return res
        End Get
    End Property


End Class
